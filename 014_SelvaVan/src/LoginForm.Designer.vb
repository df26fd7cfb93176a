<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.tabbedView = New DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView(Me.components)
        Me.Label2 = New DevExpress.XtraEditors.LabelControl()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.Label4 = New DevExpress.XtraEditors.LabelControl()
        Me.Hw_LBL = New DevExpress.XtraEditors.LabelControl()
        Me.Button1 = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.CMB_YEAR = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboUser = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LoginName_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.CloseButton = New DevExpress.XtraEditors.SimpleButton()
        Me.LoginButton = New DevExpress.XtraEditors.SimpleButton()
        Me.Password_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.txtVersion = New DevExpress.XtraEditors.LabelControl()
        CType(Me.tabbedView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CMB_YEAR.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoginName_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Password_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(336, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "كلمة المرور"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(336, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "المستخدم"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(14, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(3, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "."
        '
        'Hw_LBL
        '
        Me.Hw_LBL.Location = New System.Drawing.Point(38, 119)
        Me.Hw_LBL.Name = "Hw_LBL"
        Me.Hw_LBL.Size = New System.Drawing.Size(9, 15)
        Me.Hw_LBL.TabIndex = 11
        Me.Hw_LBL.Text = "..."
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(59, 119)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 28)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Download"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(353, 6)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(27, 15)
        Me.LabelControl1.TabIndex = 14
        Me.LabelControl1.Text = "السنة"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(336, 31)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(90, 15)
        Me.LabelControl2.TabIndex = 15
        Me.LabelControl2.Text = "شجرة المستخدمين"
        '
        'CMB_YEAR
        '
        Me.CMB_YEAR.Location = New System.Drawing.Point(45, 3)
        Me.CMB_YEAR.Name = "CMB_YEAR"
        Me.CMB_YEAR.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CMB_YEAR.Size = New System.Drawing.Size(281, 22)
        Me.CMB_YEAR.TabIndex = 13
        '
        'cboUser
        '
        Me.cboUser.Location = New System.Drawing.Point(45, 28)
        Me.cboUser.Name = "cboUser"
        Me.cboUser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboUser.Size = New System.Drawing.Size(283, 22)
        Me.cboUser.TabIndex = 12
        '
        'LoginName_TXT
        '
        Me.LoginName_TXT.EditValue = ""
        Me.LoginName_TXT.Location = New System.Drawing.Point(44, 53)
        Me.LoginName_TXT.Name = "LoginName_TXT"
        Me.LoginName_TXT.Properties.ContextImageOptions.Image = CType(resources.GetObject("LoginName_TXT.Properties.ContextImageOptions.Image"), System.Drawing.Image)
        Me.LoginName_TXT.Size = New System.Drawing.Size(283, 22)
        Me.LoginName_TXT.TabIndex = 4
        '
        'CloseButton
        '
        Me.CloseButton.ImageOptions.Image = CType(resources.GetObject("CloseButton.ImageOptions.Image"), System.Drawing.Image)
        Me.CloseButton.Location = New System.Drawing.Point(156, 119)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 28)
        Me.CloseButton.TabIndex = 9
        Me.CloseButton.Text = "خروج"
        '
        'LoginButton
        '
        Me.LoginButton.ImageOptions.Image = CType(resources.GetObject("LoginButton.ImageOptions.Image"), System.Drawing.Image)
        Me.LoginButton.Location = New System.Drawing.Point(239, 119)
        Me.LoginButton.Name = "LoginButton"
        Me.LoginButton.Size = New System.Drawing.Size(78, 28)
        Me.LoginButton.TabIndex = 8
        Me.LoginButton.Text = "دخول"
        '
        'Password_TXT
        '
        Me.Password_TXT.EditValue = ""
        Me.Password_TXT.Location = New System.Drawing.Point(44, 84)
        Me.Password_TXT.Name = "Password_TXT"
        Me.Password_TXT.Properties.BeepOnError = False
        Me.Password_TXT.Properties.ContextImageOptions.Image = CType(resources.GetObject("Password_TXT.Properties.ContextImageOptions.Image"), System.Drawing.Image)
        Me.Password_TXT.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password_TXT.Size = New System.Drawing.Size(283, 22)
        Me.Password_TXT.TabIndex = 5
        '
        'txtVersion
        '
        Me.txtVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersion.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersion.Appearance.Options.UseFont = True
        Me.txtVersion.Location = New System.Drawing.Point(430, 136)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(0, 15)
        Me.txtVersion.TabIndex = 16
        '
        'LoginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 162)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.CMB_YEAR)
        Me.Controls.Add(Me.cboUser)
        Me.Controls.Add(Me.Hw_LBL)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LoginName_TXT)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.LoginButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Password_TXT)
        Me.FormBorderEffect = DevExpress.XtraEditors.FormBorderEffect.Glow
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة الدخول"
        CType(Me.tabbedView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CMB_YEAR.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoginName_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Password_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents tabbedView As DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView
    Friend WithEvents LoginName_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CloseButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LoginButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Password_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Button1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Hw_LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cboUser As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CMB_YEAR As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtVersion As DevExpress.XtraEditors.LabelControl

End Class
