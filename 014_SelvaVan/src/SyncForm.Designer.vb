<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyncForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.Close_BTN = New DevExpress.XtraEditors.SimpleButton()
        Me.ListBox1 = New DevExpress.XtraEditors.ListBoxControl()
        Me.Msg_LBL = New DevExpress.XtraEditors.LabelControl()
        CType(Me.ListBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(299, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Local Not Connected"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(14, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 15)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Cloud Not Connected"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'PB1
        '
        Me.PB1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PB1.ForeColor = System.Drawing.Color.SlateGray
        Me.PB1.Location = New System.Drawing.Point(3, 29)
        Me.PB1.Maximum = 110
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(415, 10)
        Me.PB1.TabIndex = 9
        '
        'Close_BTN
        '
        Me.Close_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_BTN.Location = New System.Drawing.Point(348, 425)
        Me.Close_BTN.Name = "Close_BTN"
        Me.Close_BTN.Size = New System.Drawing.Size(75, 23)
        Me.Close_BTN.TabIndex = 12
        Me.Close_BTN.Text = "Close"
        Me.Close_BTN.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.Location = New System.Drawing.Point(3, 45)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(420, 369)
        Me.ListBox1.TabIndex = 13
        '
        'Msg_LBL
        '
        Me.Msg_LBL.Appearance.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Msg_LBL.Appearance.Options.UseFont = True
        Me.Msg_LBL.Appearance.Options.UseTextOptions = True
        Me.Msg_LBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Msg_LBL.Location = New System.Drawing.Point(17, 417)
        Me.Msg_LBL.Name = "Msg_LBL"
        Me.Msg_LBL.Size = New System.Drawing.Size(172, 21)
        Me.Msg_LBL.TabIndex = 14
        Me.Msg_LBL.Text = "Download Completed!"
        '
        'SyncForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 460)
        Me.Controls.Add(Me.Msg_LBL)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Close_BTN)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SyncForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.ListBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Close_BTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ListBox1 As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents Msg_LBL As DevExpress.XtraEditors.LabelControl
End Class
