<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfirm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CloseButton = New DevExpress.XtraEditors.SimpleButton()
        Me.LoginButton = New DevExpress.XtraEditors.SimpleButton()
        Me.txtFName = New System.Windows.Forms.TextBox()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Password_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.LoginName_TXT = New DevExpress.XtraEditors.TextEdit()
        CType(Me.Password_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoginName_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(40, 87)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "خروج"
        '
        'LoginButton
        '
        Me.LoginButton.Location = New System.Drawing.Point(121, 87)
        Me.LoginButton.Name = "LoginButton"
        Me.LoginButton.Size = New System.Drawing.Size(75, 23)
        Me.LoginButton.TabIndex = 0
        Me.LoginButton.Text = "موافق"
        '
        'txtFName
        '
        Me.txtFName.Location = New System.Drawing.Point(2, 1)
        Me.txtFName.Name = "txtFName"
        Me.txtFName.Size = New System.Drawing.Size(33, 23)
        Me.txtFName.TabIndex = 47
        Me.txtFName.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(211, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 15)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Login Name"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(213, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 15)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Password"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(1, 30)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(33, 23)
        Me.txtID.TabIndex = 49
        Me.txtID.Visible = False
        '
        'Password_TXT
        '
        Me.Password_TXT.Location = New System.Drawing.Point(40, 59)
        Me.Password_TXT.Name = "Password_TXT"
        Me.Password_TXT.Properties.UseSystemPasswordChar = True
        Me.Password_TXT.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Password_TXT.Size = New System.Drawing.Size(165, 22)
        Me.Password_TXT.TabIndex = 0
        '
        'LoginName_TXT
        '
        Me.LoginName_TXT.Location = New System.Drawing.Point(40, 31)
        Me.LoginName_TXT.Name = "LoginName_TXT"
        Me.LoginName_TXT.Properties.ReadOnly = True
        Me.LoginName_TXT.Properties.UseReadOnlyAppearance = False
        Me.LoginName_TXT.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LoginName_TXT.Size = New System.Drawing.Size(165, 22)
        Me.LoginName_TXT.TabIndex = 0
        '
        'frmConfirm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 130)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFName)
        Me.Controls.Add(Me.LoginButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.Password_TXT)
        Me.Controls.Add(Me.LoginName_TXT)
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfirm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة التأكيد"
        CType(Me.Password_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoginName_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LoginName_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Password_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CloseButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LoginButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtFName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtID As TextBox
End Class
