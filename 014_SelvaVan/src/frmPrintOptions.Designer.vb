<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPrintOptions
    Inherits System.Windows.Forms.Form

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
        Me.Layout_GB = New System.Windows.Forms.GroupBox()
        Me.NewarReceipt_RB = New System.Windows.Forms.RadioButton()
        Me.arReceipt_RB = New System.Windows.Forms.RadioButton()
        Me.arReceipt2_RB = New System.Windows.Forms.RadioButton()
        Me.Receipt_RB = New System.Windows.Forms.RadioButton()
        Me.Print_BTN = New System.Windows.Forms.Button()
        Me.Close_BTN = New System.Windows.Forms.Button()
        Me.Layout_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Layout_GB
        '
        Me.Layout_GB.Controls.Add(Me.NewarReceipt_RB)
        Me.Layout_GB.Controls.Add(Me.arReceipt_RB)
        Me.Layout_GB.Controls.Add(Me.arReceipt2_RB)
        Me.Layout_GB.Controls.Add(Me.Receipt_RB)
        Me.Layout_GB.Location = New System.Drawing.Point(12, 12)
        Me.Layout_GB.Name = "Layout_GB"
        Me.Layout_GB.Size = New System.Drawing.Size(260, 125)
        Me.Layout_GB.TabIndex = 0
        Me.Layout_GB.TabStop = False
        Me.Layout_GB.Text = "Layout"
        '
        'NewarReceipt_RB
        '
        Me.NewarReceipt_RB.Checked = True
        Me.NewarReceipt_RB.Location = New System.Drawing.Point(12, 20)
        Me.NewarReceipt_RB.Name = "NewarReceipt_RB"
        Me.NewarReceipt_RB.Size = New System.Drawing.Size(230, 20)
        Me.NewarReceipt_RB.TabIndex = 0
        Me.NewarReceipt_RB.TabStop = True
        Me.NewarReceipt_RB.Text = "سند قبض (عربي / إنجليزي)"
        '
        'arReceipt_RB
        '
        Me.arReceipt_RB.Location = New System.Drawing.Point(12, 45)
        Me.arReceipt_RB.Name = "arReceipt_RB"
        Me.arReceipt_RB.Size = New System.Drawing.Size(230, 20)
        Me.arReceipt_RB.TabIndex = 1
        Me.arReceipt_RB.Text = "سند قبض (عربي)"
        '
        'arReceipt2_RB
        '
        Me.arReceipt2_RB.Location = New System.Drawing.Point(12, 70)
        Me.arReceipt2_RB.Name = "arReceipt2_RB"
        Me.arReceipt2_RB.Size = New System.Drawing.Size(230, 20)
        Me.arReceipt2_RB.TabIndex = 2
        Me.arReceipt2_RB.Text = "سند قبض (عربي) 2"
        '
        'Receipt_RB
        '
        Me.Receipt_RB.Location = New System.Drawing.Point(12, 95)
        Me.Receipt_RB.Name = "Receipt_RB"
        Me.Receipt_RB.Size = New System.Drawing.Size(230, 20)
        Me.Receipt_RB.TabIndex = 3
        Me.Receipt_RB.Text = "Receipt (English)"
        '
        'Print_BTN
        '
        Me.Print_BTN.Location = New System.Drawing.Point(12, 145)
        Me.Print_BTN.Name = "Print_BTN"
        Me.Print_BTN.Size = New System.Drawing.Size(125, 30)
        Me.Print_BTN.TabIndex = 1
        Me.Print_BTN.Text = "Print"
        '
        'Close_BTN
        '
        Me.Close_BTN.Location = New System.Drawing.Point(147, 145)
        Me.Close_BTN.Name = "Close_BTN"
        Me.Close_BTN.Size = New System.Drawing.Size(125, 30)
        Me.Close_BTN.TabIndex = 2
        Me.Close_BTN.Text = "Close"
        '
        'frmPrintOptions
        '
        Me.AcceptButton = Me.Print_BTN
        Me.CancelButton = Me.Close_BTN
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 187)
        Me.Controls.Add(Me.Close_BTN)
        Me.Controls.Add(Me.Print_BTN)
        Me.Controls.Add(Me.Layout_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        Me.Layout_GB.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Layout_GB As System.Windows.Forms.GroupBox
    Friend WithEvents NewarReceipt_RB As System.Windows.Forms.RadioButton
    Friend WithEvents arReceipt_RB As System.Windows.Forms.RadioButton
    Friend WithEvents arReceipt2_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Receipt_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Print_BTN As System.Windows.Forms.Button
    Friend WithEvents Close_BTN As System.Windows.Forms.Button
End Class
