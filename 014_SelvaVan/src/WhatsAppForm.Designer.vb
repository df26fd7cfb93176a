<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WhatsAppForm
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.Number_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.OK_BTN = New DevExpress.XtraEditors.SimpleButton()
        Me.Cancel_BTN = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.Number_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 15)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(260, 16)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "رقم الواتس آب (مع رمز الدولة)"
        '
        'Number_TXT
        '
        Me.Number_TXT.Location = New System.Drawing.Point(12, 38)
        Me.Number_TXT.Name = "Number_TXT"
        Me.Number_TXT.Size = New System.Drawing.Size(260, 22)
        Me.Number_TXT.TabIndex = 1
        '
        'OK_BTN
        '
        Me.OK_BTN.Location = New System.Drawing.Point(12, 72)
        Me.OK_BTN.Name = "OK_BTN"
        Me.OK_BTN.Size = New System.Drawing.Size(125, 30)
        Me.OK_BTN.TabIndex = 2
        Me.OK_BTN.Text = "موافق"
        '
        'Cancel_BTN
        '
        Me.Cancel_BTN.Location = New System.Drawing.Point(147, 72)
        Me.Cancel_BTN.Name = "Cancel_BTN"
        Me.Cancel_BTN.Size = New System.Drawing.Size(125, 30)
        Me.Cancel_BTN.TabIndex = 3
        Me.Cancel_BTN.Text = "إلغاء"
        '
        'WhatsAppForm
        '
        Me.AcceptButton = Me.OK_BTN
        Me.CancelButton = Me.Cancel_BTN
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 114)
        Me.Controls.Add(Me.Cancel_BTN)
        Me.Controls.Add(Me.OK_BTN)
        Me.Controls.Add(Me.Number_TXT)
        Me.Controls.Add(Me.LabelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WhatsAppForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "واتس آب"
        CType(Me.Number_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Number_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents OK_BTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Cancel_BTN As DevExpress.XtraEditors.SimpleButton
End Class
