<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompanyInfoForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form moèæ ÊßæíäÕõ ÈÊäÙíÝ ÇáãæÇÑÏ.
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

    'ãØáæÈ Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'ãáÇÍÙÉ: Çáãæ÷ áÇ íÊØáÈ áåÐÇ ÇáÅÌÑÇÁ ÇáÎÇÕ Èãæ÷ Windows Form Designer.
    'íãßä ÊÚÏíáå ÈÇÓÊÎÏÇã ãæ÷ Windows Form Designer.  
    'áÇ ÊÞã ÈÅÌÑÇÁ ÇáÊÚÏíá ÇáãæÌæÏ Ýí Ï÷ÑÉ ÇáÊÚáíãÇÊ ÈÇÓÊÎÏÇã ÇáãÍÑÑ.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CompanyInfoForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblBookingId = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.txtCompany = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtPostal = New DevExpress.XtraEditors.TextEdit()
        Me.txtStreet = New DevExpress.XtraEditors.TextEdit()
        Me.txtBulding = New DevExpress.XtraEditors.TextEdit()
        Me.txtCity = New DevExpress.XtraEditors.TextEdit()
        Me.txtvat = New DevExpress.XtraEditors.TextEdit()
        Me.Button1 = New DevExpress.XtraEditors.ButtonEdit()
        CType(Me.txtCompany.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPostal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStreet.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBulding.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Button1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(350, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "الرقم الضريبي"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(350, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "المدينة"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(350, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "الشارع"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(350, 175)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 15)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "الرقم البريدي"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(350, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 15)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "رقم المبنى"
        '
        'lblBookingId
        '
        Me.lblBookingId.AutoSize = True
        Me.lblBookingId.Location = New System.Drawing.Point(362, 238)
        Me.lblBookingId.Name = "lblBookingId"
        Me.lblBookingId.Size = New System.Drawing.Size(0, 15)
        Me.lblBookingId.TabIndex = 3
        Me.lblBookingId.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(350, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Tag = ""
        Me.Label6.Text = "اسم الشركة"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(196, 216)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "حفظ"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(115, 216)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "خروج"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(45, 21)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Properties.Appearance.Options.UseTextOptions = True
        Me.txtCompany.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtCompany.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.txtCompany.Size = New System.Drawing.Size(287, 22)
        Me.txtCompany.TabIndex = 0
        '
        'txtPostal
        '
        Me.txtPostal.Location = New System.Drawing.Point(45, 172)
        Me.txtPostal.Name = "txtPostal"
        Me.txtPostal.Properties.Appearance.Options.UseTextOptions = True
        Me.txtPostal.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtPostal.Size = New System.Drawing.Size(287, 22)
        Me.txtPostal.TabIndex = 5
        '
        'txtStreet
        '
        Me.txtStreet.Location = New System.Drawing.Point(45, 143)
        Me.txtStreet.Name = "txtStreet"
        Me.txtStreet.Properties.Appearance.Options.UseTextOptions = True
        Me.txtStreet.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtStreet.Size = New System.Drawing.Size(287, 22)
        Me.txtStreet.TabIndex = 4
        '
        'txtBulding
        '
        Me.txtBulding.Location = New System.Drawing.Point(45, 113)
        Me.txtBulding.Name = "txtBulding"
        Me.txtBulding.Properties.Appearance.Options.UseTextOptions = True
        Me.txtBulding.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtBulding.Size = New System.Drawing.Size(287, 22)
        Me.txtBulding.TabIndex = 3
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(45, 78)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Properties.Appearance.Options.UseTextOptions = True
        Me.txtCity.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtCity.Size = New System.Drawing.Size(287, 22)
        Me.txtCity.TabIndex = 2
        '
        'txtvat
        '
        Me.txtvat.EditValue = CType(0, Short)
        Me.txtvat.Location = New System.Drawing.Point(45, 48)
        Me.txtvat.Name = "txtvat"
        Me.txtvat.Properties.Appearance.Options.UseTextOptions = True
        Me.txtvat.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtvat.Size = New System.Drawing.Size(287, 22)
        Me.txtvat.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(7, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.Button1.Properties.ContextImageOptions.Image = CType(resources.GetObject("Button1.Properties.ContextImageOptions.Image"), System.Drawing.Image)
        Me.Button1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.Button1.Size = New System.Drawing.Size(35, 20)
        Me.Button1.TabIndex = 19
        '
        'CompanyInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(423, 249)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtPostal)
        Me.Controls.Add(Me.txtStreet)
        Me.Controls.Add(Me.txtBulding)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.txtvat)
        Me.Controls.Add(Me.lblBookingId)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CompanyInfoForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "بيانات الشركات"
        CType(Me.txtCompany.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPostal.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStreet.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBulding.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Button1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblBookingId As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents txtvat As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCity As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtBulding As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtStreet As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtPostal As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtCompany As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Button1 As DevExpress.XtraEditors.ButtonEdit
End Class
