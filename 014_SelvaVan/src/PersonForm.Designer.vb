Partial Class PersonForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.WorkPlaceTextBox = New System.Windows.Forms.TextBox()
        Me.AddressTextBox = New System.Windows.Forms.TextBox()
        Me.EditModeLabel = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GccExpiryDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.IdPictureBox = New System.Windows.Forms.PictureBox()
        Me.GccIdIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.GccId_TXT = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GccIdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GccIdNoteTextBox = New System.Windows.Forms.TextBox()
        Me.GccIdPictureBox = New System.Windows.Forms.PictureBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.IqamaExpiryDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GccId_TP = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtBirthday = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.IDType_CMB = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Male_RB = New System.Windows.Forms.RadioButton()
        Me.Female_RB = New System.Windows.Forms.RadioButton()
        Me.grdSearch = New System.Windows.Forms.DataGridView()
        Me.txtNationality = New System.Windows.Forms.TextBox()
        Me.PrivateComments_TXT = New System.Windows.Forms.TextBox()
        Me.GuestCategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.Tc1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PrivateComments_PNL = New System.Windows.Forms.Panel()
        Me.EmailAddressTextBox = New System.Windows.Forms.TextBox()
        Me.IdNoteTextBox = New System.Windows.Forms.TextBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.WorkPhoneTextBox = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Search_BTN = New System.Windows.Forms.Button()
        Me.Blocked_PIC = New System.Windows.Forms.PictureBox()
        Me.Blocked_LBL = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Close_BTN = New System.Windows.Forms.Button()
        Me.Save_BTN = New System.Windows.Forms.Button()
        Me.RemovePicButton = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CommentsTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.IqamaIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PassportExpiryDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PassportIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.VisaNoTextBox = New System.Windows.Forms.TextBox()
        Me.PassportNum_TXT = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.PassportNoteTextBox = New System.Windows.Forms.TextBox()
        Me.PassportPictureBox = New System.Windows.Forms.PictureBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Passport_TP = New System.Windows.Forms.TabPage()
        Me.IdExpiryDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.idIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.IdNum_TXT = New System.Windows.Forms.TextBox()
        Me.IdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.FirstName_TXT = New System.Windows.Forms.TextBox()
        Me.BrowsePicButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Mobile_TXT = New System.Windows.Forms.TextBox()
        Me.GuestType_CMB = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.IDNumber_TP = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Nationality_CMB = New System.Windows.Forms.ComboBox()
        Me.Doc_TAB = New System.Windows.Forms.TabControl()
        Me.FamilyID_TP = New System.Windows.Forms.TabPage()
        Me.FamilyIdPictureBox = New System.Windows.Forms.PictureBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.FamilyIdNoteTextBox = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.FamilyIdExpiryDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.FamilyIdIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.FamilyIdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.FamilyId_TXT = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Iqama_TP = New System.Windows.Forms.TabPage()
        Me.IqamaPictureBox = New System.Windows.Forms.PictureBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.IqamaNoteTextBox = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.IqamaIdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.IqamaNo_TXT = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        CType(Me.IdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.GccIdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.GccId_TP.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tc1.SuspendLayout()
        Me.PrivateComments_PNL.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.Blocked_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PassportPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.Passport_TP.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.IDNumber_TP.SuspendLayout()
        Me.Doc_TAB.SuspendLayout()
        Me.FamilyID_TP.SuspendLayout()
        CType(Me.FamilyIdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Iqama_TP.SuspendLayout()
        CType(Me.IqamaPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(330, 457)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 99
        Me.Label4.Text = "Work Phone"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(401, 455)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 103
        Me.Label7.Text = "Work Place"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(262, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 15)
        Me.Label5.TabIndex = 97
        Me.Label5.Text = "Mobile Phone"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(175, 10)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(30, 13)
        Me.Label33.TabIndex = 78
        Me.Label33.Text = "Note"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(57, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Address"
        '
        'WorkPlaceTextBox
        '
        Me.WorkPlaceTextBox.Location = New System.Drawing.Point(-89, 0)
        Me.WorkPlaceTextBox.Name = "WorkPlaceTextBox"
        Me.WorkPlaceTextBox.Size = New System.Drawing.Size(206, 20)
        Me.WorkPlaceTextBox.TabIndex = 11
        '
        'AddressTextBox
        '
        Me.AddressTextBox.Location = New System.Drawing.Point(-87, 0)
        Me.AddressTextBox.Multiline = True
        Me.AddressTextBox.Name = "AddressTextBox"
        Me.AddressTextBox.Size = New System.Drawing.Size(222, 26)
        Me.AddressTextBox.TabIndex = 13
        '
        'EditModeLabel
        '
        Me.EditModeLabel.AutoSize = True
        Me.EditModeLabel.Location = New System.Drawing.Point(15, 7)
        Me.EditModeLabel.Name = "EditModeLabel"
        Me.EditModeLabel.Size = New System.Drawing.Size(29, 13)
        Me.EditModeLabel.TabIndex = 69
        Me.EditModeLabel.Text = "View"
        Me.EditModeLabel.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(44, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 13)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "ID Type"
        Me.Label12.Visible = False
        '
        'GccExpiryDateTimePicker
        '
        Me.GccExpiryDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.GccExpiryDateTimePicker.Location = New System.Drawing.Point(4, 28)
        Me.GccExpiryDateTimePicker.Name = "GccExpiryDateTimePicker"
        Me.GccExpiryDateTimePicker.Size = New System.Drawing.Size(123, 20)
        Me.GccExpiryDateTimePicker.TabIndex = 73
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(313, 31)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(61, 13)
        Me.Label29.TabIndex = 72
        Me.Label29.Text = "Issue Place"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(330, 8)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(47, 13)
        Me.Label30.TabIndex = 71
        Me.Label30.Text = "ID Serial"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(133, 34)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(63, 13)
        Me.Label31.TabIndex = 70
        Me.Label31.Text = "Expiry Date"
        '
        'IdPictureBox
        '
        Me.IdPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IdPictureBox.Location = New System.Drawing.Point(-53, 4)
        Me.IdPictureBox.Name = "IdPictureBox"
        Me.IdPictureBox.Size = New System.Drawing.Size(85, 16)
        Me.IdPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IdPictureBox.TabIndex = 82
        Me.IdPictureBox.TabStop = False
        '
        'GccIdIssuePlaceTextBox
        '
        Me.GccIdIssuePlaceTextBox.Location = New System.Drawing.Point(202, 31)
        Me.GccIdIssuePlaceTextBox.Name = "GccIdIssuePlaceTextBox"
        Me.GccIdIssuePlaceTextBox.Size = New System.Drawing.Size(105, 20)
        Me.GccIdIssuePlaceTextBox.TabIndex = 69
        '
        'GccId_TXT
        '
        Me.GccId_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GccId_TXT.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GccId_TXT.Location = New System.Drawing.Point(3, 5)
        Me.GccId_TXT.Name = "GccId_TXT"
        Me.GccId_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GccId_TXT.Size = New System.Drawing.Size(123, 29)
        Me.GccId_TXT.TabIndex = 66
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(143, 8)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(53, 13)
        Me.Label32.TabIndex = 65
        Me.Label32.Text = "GCC ID #"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(139, 29)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(63, 13)
        Me.Label27.TabIndex = 61
        Me.Label27.Text = "Expiry Date"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.GccExpiryDateTimePicker)
        Me.Panel5.Controls.Add(Me.Label29)
        Me.Panel5.Controls.Add(Me.Label30)
        Me.Panel5.Controls.Add(Me.Label31)
        Me.Panel5.Controls.Add(Me.GccIdIssuePlaceTextBox)
        Me.Panel5.Controls.Add(Me.GccIdSerialTextBox)
        Me.Panel5.Controls.Add(Me.GccId_TXT)
        Me.Panel5.Controls.Add(Me.Label32)
        Me.Panel5.Location = New System.Drawing.Point(5, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(411, 57)
        Me.Panel5.TabIndex = 77
        '
        'GccIdSerialTextBox
        '
        Me.GccIdSerialTextBox.Location = New System.Drawing.Point(202, 5)
        Me.GccIdSerialTextBox.Name = "GccIdSerialTextBox"
        Me.GccIdSerialTextBox.Size = New System.Drawing.Size(105, 20)
        Me.GccIdSerialTextBox.TabIndex = 67
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(22, 10)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(30, 13)
        Me.Label37.TabIndex = 78
        Me.Label37.Text = "Note"
        '
        'GccIdNoteTextBox
        '
        Me.GccIdNoteTextBox.Location = New System.Drawing.Point(66, 8)
        Me.GccIdNoteTextBox.Name = "GccIdNoteTextBox"
        Me.GccIdNoteTextBox.Size = New System.Drawing.Size(141, 20)
        Me.GccIdNoteTextBox.TabIndex = 77
        '
        'GccIdPictureBox
        '
        Me.GccIdPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GccIdPictureBox.Location = New System.Drawing.Point(245, 74)
        Me.GccIdPictureBox.Name = "GccIdPictureBox"
        Me.GccIdPictureBox.Size = New System.Drawing.Size(43, 40)
        Me.GccIdPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GccIdPictureBox.TabIndex = 82
        Me.GccIdPictureBox.TabStop = False
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Silver
        Me.Panel10.Controls.Add(Me.Label37)
        Me.Panel10.Controls.Add(Me.GccIdNoteTextBox)
        Me.Panel10.Location = New System.Drawing.Point(-5, 71)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(317, 47)
        Me.Panel10.TabIndex = 83
        '
        'IqamaExpiryDateTimePicker
        '
        Me.IqamaExpiryDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.IqamaExpiryDateTimePicker.Location = New System.Drawing.Point(12, 26)
        Me.IqamaExpiryDateTimePicker.Name = "IqamaExpiryDateTimePicker"
        Me.IqamaExpiryDateTimePicker.Size = New System.Drawing.Size(125, 20)
        Me.IqamaExpiryDateTimePicker.TabIndex = 64
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(317, 29)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(61, 13)
        Me.Label25.TabIndex = 63
        Me.Label25.Text = "Issue Place"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(320, 3)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(47, 13)
        Me.Label26.TabIndex = 62
        Me.Label26.Text = "ID Serial"
        '
        'GccId_TP
        '
        Me.GccId_TP.Controls.Add(Me.GccIdPictureBox)
        Me.GccId_TP.Controls.Add(Me.Panel10)
        Me.GccId_TP.Controls.Add(Me.Panel5)
        Me.GccId_TP.Location = New System.Drawing.Point(4, 34)
        Me.GccId_TP.Name = "GccId_TP"
        Me.GccId_TP.Size = New System.Drawing.Size(472, 69)
        Me.GccId_TP.TabIndex = 4
        Me.GccId_TP.Text = "بطاقة دولة الخليج"
        Me.GccId_TP.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(92, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Email Address"
        '
        'txtBirthday
        '
        Me.txtBirthday.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBirthday.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBirthday.Location = New System.Drawing.Point(145, 96)
        Me.txtBirthday.MaxLength = 10
        Me.txtBirthday.Multiline = True
        Me.txtBirthday.Name = "txtBirthday"
        Me.txtBirthday.Size = New System.Drawing.Size(111, 25)
        Me.txtBirthday.TabIndex = 117
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(267, 102)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(60, 15)
        Me.Label39.TabIndex = 116
        Me.Label39.Text = "تاريخ الميلاد"
        '
        'IDType_CMB
        '
        Me.IDType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IDType_CMB.FormattingEnabled = True
        Me.IDType_CMB.Location = New System.Drawing.Point(239, 455)
        Me.IDType_CMB.Name = "IDType_CMB"
        Me.IDType_CMB.Size = New System.Drawing.Size(85, 21)
        Me.IDType_CMB.TabIndex = 115
        Me.IDType_CMB.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Male_RB)
        Me.GroupBox1.Controls.Add(Me.Female_RB)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 329)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(211, 47)
        Me.GroupBox1.TabIndex = 114
        Me.GroupBox1.TabStop = False
        '
        'Male_RB
        '
        Me.Male_RB.AutoSize = True
        Me.Male_RB.Checked = True
        Me.Male_RB.Location = New System.Drawing.Point(150, 19)
        Me.Male_RB.Name = "Male_RB"
        Me.Male_RB.Size = New System.Drawing.Size(47, 17)
        Me.Male_RB.TabIndex = 79
        Me.Male_RB.TabStop = True
        Me.Male_RB.Text = "Male"
        Me.Male_RB.UseVisualStyleBackColor = True
        '
        'Female_RB
        '
        Me.Female_RB.AutoSize = True
        Me.Female_RB.Location = New System.Drawing.Point(28, 19)
        Me.Female_RB.Name = "Female_RB"
        Me.Female_RB.Size = New System.Drawing.Size(59, 17)
        Me.Female_RB.TabIndex = 78
        Me.Female_RB.Text = "Female"
        Me.Female_RB.UseVisualStyleBackColor = True
        '
        'grdSearch
        '
        Me.grdSearch.AllowUserToAddRows = False
        Me.grdSearch.AllowUserToDeleteRows = False
        Me.grdSearch.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdSearch.BackgroundColor = System.Drawing.Color.White
        Me.grdSearch.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
        Me.grdSearch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSearch.ColumnHeadersVisible = False
        Me.grdSearch.Location = New System.Drawing.Point(10, 143)
        Me.grdSearch.Name = "grdSearch"
        Me.grdSearch.ReadOnly = True
        Me.grdSearch.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.grdSearch.RowHeadersVisible = False
        Me.grdSearch.Size = New System.Drawing.Size(243, 140)
        Me.grdSearch.TabIndex = 113
        Me.grdSearch.Visible = False
        '
        'txtNationality
        '
        Me.txtNationality.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtNationality.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtNationality.Location = New System.Drawing.Point(10, 123)
        Me.txtNationality.Name = "txtNationality"
        Me.txtNationality.Size = New System.Drawing.Size(243, 26)
        Me.txtNationality.TabIndex = 112
        Me.txtNationality.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrivateComments_TXT
        '
        Me.PrivateComments_TXT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrivateComments_TXT.ForeColor = System.Drawing.Color.Red
        Me.PrivateComments_TXT.Location = New System.Drawing.Point(358, 146)
        Me.PrivateComments_TXT.Multiline = True
        Me.PrivateComments_TXT.Name = "PrivateComments_TXT"
        Me.PrivateComments_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrivateComments_TXT.Size = New System.Drawing.Size(254, 38)
        Me.PrivateComments_TXT.TabIndex = 100
        Me.PrivateComments_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GuestCategoryComboBox
        '
        Me.GuestCategoryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuestCategoryComboBox.FormattingEnabled = True
        Me.GuestCategoryComboBox.Location = New System.Drawing.Point(471, 455)
        Me.GuestCategoryComboBox.Name = "GuestCategoryComboBox"
        Me.GuestCategoryComboBox.Size = New System.Drawing.Size(66, 21)
        Me.GuestCategoryComboBox.TabIndex = 96
        Me.GuestCategoryComboBox.Visible = False
        '
        'Tc1
        '
        Me.Tc1.Controls.Add(Me.TabPage1)
        Me.Tc1.Controls.Add(Me.TabPage2)
        Me.Tc1.Location = New System.Drawing.Point(10, 295)
        Me.Tc1.Name = "Tc1"
        Me.Tc1.SelectedIndex = 0
        Me.Tc1.Size = New System.Drawing.Size(245, 53)
        Me.Tc1.TabIndex = 106
        Me.Tc1.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(237, 27)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(237, 27)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PrivateComments_PNL
        '
        Me.PrivateComments_PNL.Controls.Add(Me.Label33)
        Me.PrivateComments_PNL.Controls.Add(Me.Label6)
        Me.PrivateComments_PNL.Controls.Add(Me.EmailAddressTextBox)
        Me.PrivateComments_PNL.Controls.Add(Me.IdNoteTextBox)
        Me.PrivateComments_PNL.Controls.Add(Me.Panel7)
        Me.PrivateComments_PNL.Controls.Add(Me.Label11)
        Me.PrivateComments_PNL.Controls.Add(Me.Label8)
        Me.PrivateComments_PNL.Location = New System.Drawing.Point(36, 439)
        Me.PrivateComments_PNL.Name = "PrivateComments_PNL"
        Me.PrivateComments_PNL.Size = New System.Drawing.Size(230, 37)
        Me.PrivateComments_PNL.TabIndex = 111
        Me.PrivateComments_PNL.Visible = False
        '
        'EmailAddressTextBox
        '
        Me.EmailAddressTextBox.Location = New System.Drawing.Point(3, 14)
        Me.EmailAddressTextBox.Name = "EmailAddressTextBox"
        Me.EmailAddressTextBox.Size = New System.Drawing.Size(222, 20)
        Me.EmailAddressTextBox.TabIndex = 10
        '
        'IdNoteTextBox
        '
        Me.IdNoteTextBox.Location = New System.Drawing.Point(53, 14)
        Me.IdNoteTextBox.Name = "IdNoteTextBox"
        Me.IdNoteTextBox.Size = New System.Drawing.Size(141, 20)
        Me.IdNoteTextBox.TabIndex = 77
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Silver
        Me.Panel7.Controls.Add(Me.Label9)
        Me.Panel7.Controls.Add(Me.WorkPlaceTextBox)
        Me.Panel7.Controls.Add(Me.WorkPhoneTextBox)
        Me.Panel7.Controls.Add(Me.IdPictureBox)
        Me.Panel7.Controls.Add(Me.AddressTextBox)
        Me.Panel7.Controls.Add(Me.EditModeLabel)
        Me.Panel7.Controls.Add(Me.Label12)
        Me.Panel7.Location = New System.Drawing.Point(92, 3)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(102, 23)
        Me.Panel7.TabIndex = 83
        '
        'WorkPhoneTextBox
        '
        Me.WorkPhoneTextBox.Location = New System.Drawing.Point(-77, 0)
        Me.WorkPhoneTextBox.Name = "WorkPhoneTextBox"
        Me.WorkPhoneTextBox.Size = New System.Drawing.Size(176, 20)
        Me.WorkPhoneTextBox.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(36, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(94, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Private Comments"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(157, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Category"
        '
        'Search_BTN
        '
        Me.Search_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Search_BTN.BackColor = System.Drawing.SystemColors.Control
        Me.Search_BTN.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Search_BTN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Search_BTN.Location = New System.Drawing.Point(6, 37)
        Me.Search_BTN.Name = "Search_BTN"
        Me.Search_BTN.Size = New System.Drawing.Size(58, 24)
        Me.Search_BTN.TabIndex = 110
        Me.Search_BTN.Text = "Search"
        Me.Search_BTN.UseVisualStyleBackColor = False
        '
        'Blocked_PIC
        '
        Me.Blocked_PIC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Blocked_PIC.Location = New System.Drawing.Point(465, 36)
        Me.Blocked_PIC.Name = "Blocked_PIC"
        Me.Blocked_PIC.Size = New System.Drawing.Size(57, 35)
        Me.Blocked_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Blocked_PIC.TabIndex = 107
        Me.Blocked_PIC.TabStop = False
        '
        'Blocked_LBL
        '
        Me.Blocked_LBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Blocked_LBL.BackColor = System.Drawing.Color.Red
        Me.Blocked_LBL.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Blocked_LBL.ForeColor = System.Drawing.Color.White
        Me.Blocked_LBL.Location = New System.Drawing.Point(367, 34)
        Me.Blocked_LBL.Name = "Blocked_LBL"
        Me.Blocked_LBL.Size = New System.Drawing.Size(123, 58)
        Me.Blocked_LBL.TabIndex = 109
        Me.Blocked_LBL.Text = "العميل محظور"
        Me.Blocked_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Blocked_LBL.Visible = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(552, 456)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(47, 16)
        Me.Label38.TabIndex = 108
        Me.Label38.Text = "Mode"
        Me.Label38.Visible = False
        '
        'Close_BTN
        '
        Me.Close_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_BTN.BackColor = System.Drawing.SystemColors.Control
        Me.Close_BTN.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Close_BTN.Location = New System.Drawing.Point(243, 380)
        Me.Close_BTN.Name = "Close_BTN"
        Me.Close_BTN.Size = New System.Drawing.Size(100, 29)
        Me.Close_BTN.TabIndex = 102
        Me.Close_BTN.Text = "Close"
        Me.Close_BTN.UseVisualStyleBackColor = False
        '
        'Save_BTN
        '
        Me.Save_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Save_BTN.BackColor = System.Drawing.SystemColors.Control
        Me.Save_BTN.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Save_BTN.Location = New System.Drawing.Point(349, 380)
        Me.Save_BTN.Name = "Save_BTN"
        Me.Save_BTN.Size = New System.Drawing.Size(100, 29)
        Me.Save_BTN.TabIndex = 101
        Me.Save_BTN.Text = "Save"
        Me.Save_BTN.UseVisualStyleBackColor = False
        '
        'RemovePicButton
        '
        Me.RemovePicButton.Location = New System.Drawing.Point(528, 100)
        Me.RemovePicButton.Name = "RemovePicButton"
        Me.RemovePicButton.Size = New System.Drawing.Size(27, 20)
        Me.RemovePicButton.TabIndex = 92
        Me.RemovePicButton.Text = "x"
        Me.RemovePicButton.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(528, 38)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(84, 59)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 105
        Me.PictureBox1.TabStop = False
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsTextBox.ForeColor = System.Drawing.Color.Red
        Me.CommentsTextBox.Location = New System.Drawing.Point(239, 338)
        Me.CommentsTextBox.Multiline = True
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(360, 36)
        Me.CommentsTextBox.TabIndex = 98
        Me.CommentsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(490, 311)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 24)
        Me.Label10.TabIndex = 104
        Me.Label10.Text = "Comments"
        '
        'txtCompany
        '
        Me.txtCompany.BackColor = System.Drawing.Color.White
        Me.txtCompany.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompany.Location = New System.Drawing.Point(66, 4)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(189, 26)
        Me.txtCompany.TabIndex = 87
        Me.txtCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCompany.Visible = False
        '
        'IqamaIssuePlaceTextBox
        '
        Me.IqamaIssuePlaceTextBox.Location = New System.Drawing.Point(208, 26)
        Me.IqamaIssuePlaceTextBox.Name = "IqamaIssuePlaceTextBox"
        Me.IqamaIssuePlaceTextBox.Size = New System.Drawing.Size(106, 20)
        Me.IqamaIssuePlaceTextBox.TabIndex = 60
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(398, 38)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 13)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "Issue Place"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PassportExpiryDateTimePicker)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.PassportIssuePlaceTextBox)
        Me.Panel2.Controls.Add(Me.VisaNoTextBox)
        Me.Panel2.Controls.Add(Me.PassportNum_TXT)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Location = New System.Drawing.Point(6, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(463, 69)
        Me.Panel2.TabIndex = 74
        '
        'PassportExpiryDateTimePicker
        '
        Me.PassportExpiryDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PassportExpiryDateTimePicker.Location = New System.Drawing.Point(70, 38)
        Me.PassportExpiryDateTimePicker.Name = "PassportExpiryDateTimePicker"
        Me.PassportExpiryDateTimePicker.Size = New System.Drawing.Size(117, 20)
        Me.PassportExpiryDateTimePicker.TabIndex = 48
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(401, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(37, 13)
        Me.Label18.TabIndex = 46
        Me.Label18.Text = "Visa #"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(198, 39)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 13)
        Me.Label19.TabIndex = 45
        Me.Label19.Text = "Expiry Date"
        '
        'PassportIssuePlaceTextBox
        '
        Me.PassportIssuePlaceTextBox.Location = New System.Drawing.Point(272, 35)
        Me.PassportIssuePlaceTextBox.Name = "PassportIssuePlaceTextBox"
        Me.PassportIssuePlaceTextBox.Size = New System.Drawing.Size(123, 20)
        Me.PassportIssuePlaceTextBox.TabIndex = 44
        '
        'VisaNoTextBox
        '
        Me.VisaNoTextBox.Location = New System.Drawing.Point(272, 6)
        Me.VisaNoTextBox.Name = "VisaNoTextBox"
        Me.VisaNoTextBox.Size = New System.Drawing.Size(123, 20)
        Me.VisaNoTextBox.TabIndex = 42
        '
        'PassportNum_TXT
        '
        Me.PassportNum_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PassportNum_TXT.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PassportNum_TXT.Location = New System.Drawing.Point(70, 7)
        Me.PassportNum_TXT.Name = "PassportNum_TXT"
        Me.PassportNum_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PassportNum_TXT.Size = New System.Drawing.Size(117, 29)
        Me.PassportNum_TXT.TabIndex = 41
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(198, 9)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 13)
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "Passport #"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(22, 10)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(30, 13)
        Me.Label34.TabIndex = 78
        Me.Label34.Text = "Note"
        '
        'PassportNoteTextBox
        '
        Me.PassportNoteTextBox.Location = New System.Drawing.Point(66, 8)
        Me.PassportNoteTextBox.Name = "PassportNoteTextBox"
        Me.PassportNoteTextBox.Size = New System.Drawing.Size(141, 20)
        Me.PassportNoteTextBox.TabIndex = 77
        '
        'PassportPictureBox
        '
        Me.PassportPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PassportPictureBox.Location = New System.Drawing.Point(254, 75)
        Me.PassportPictureBox.Name = "PassportPictureBox"
        Me.PassportPictureBox.Size = New System.Drawing.Size(43, 40)
        Me.PassportPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PassportPictureBox.TabIndex = 82
        Me.PassportPictureBox.TabStop = False
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Silver
        Me.Panel8.Controls.Add(Me.Label34)
        Me.Panel8.Controls.Add(Me.PassportNoteTextBox)
        Me.Panel8.Location = New System.Drawing.Point(3, 72)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(309, 47)
        Me.Panel8.TabIndex = 83
        '
        'Passport_TP
        '
        Me.Passport_TP.Controls.Add(Me.PassportPictureBox)
        Me.Passport_TP.Controls.Add(Me.Panel8)
        Me.Passport_TP.Controls.Add(Me.Panel2)
        Me.Passport_TP.Location = New System.Drawing.Point(4, 34)
        Me.Passport_TP.Name = "Passport_TP"
        Me.Passport_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.Passport_TP.Size = New System.Drawing.Size(472, 69)
        Me.Passport_TP.TabIndex = 1
        Me.Passport_TP.Text = "جواز السفر"
        Me.Passport_TP.UseVisualStyleBackColor = True
        '
        'IdExpiryDateTimePicker
        '
        Me.IdExpiryDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.IdExpiryDateTimePicker.Location = New System.Drawing.Point(12, 31)
        Me.IdExpiryDateTimePicker.Name = "IdExpiryDateTimePicker"
        Me.IdExpiryDateTimePicker.Size = New System.Drawing.Size(160, 20)
        Me.IdExpiryDateTimePicker.TabIndex = 40
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.IdExpiryDateTimePicker)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.idIssuePlaceTextBox)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.IdNum_TXT)
        Me.Panel1.Controls.Add(Me.IdSerialTextBox)
        Me.Panel1.Location = New System.Drawing.Point(6, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(463, 61)
        Me.Panel1.TabIndex = 73
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(397, 36)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(61, 13)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Issue Place"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(408, 9)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(47, 13)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "ID Serial"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(176, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Expiry Date"
        '
        'idIssuePlaceTextBox
        '
        Me.idIssuePlaceTextBox.Location = New System.Drawing.Point(243, 35)
        Me.idIssuePlaceTextBox.Name = "idIssuePlaceTextBox"
        Me.idIssuePlaceTextBox.Size = New System.Drawing.Size(152, 20)
        Me.idIssuePlaceTextBox.TabIndex = 36
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(181, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(58, 13)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "ID Number"
        '
        'IdNum_TXT
        '
        Me.IdNum_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.IdNum_TXT.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IdNum_TXT.Location = New System.Drawing.Point(12, 5)
        Me.IdNum_TXT.Name = "IdNum_TXT"
        Me.IdNum_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IdNum_TXT.Size = New System.Drawing.Size(160, 29)
        Me.IdNum_TXT.TabIndex = 33
        '
        'IdSerialTextBox
        '
        Me.IdSerialTextBox.Location = New System.Drawing.Point(243, 6)
        Me.IdSerialTextBox.Name = "IdSerialTextBox"
        Me.IdSerialTextBox.Size = New System.Drawing.Size(152, 20)
        Me.IdSerialTextBox.TabIndex = 34
        '
        'FirstName_TXT
        '
        Me.FirstName_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FirstName_TXT.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstName_TXT.Location = New System.Drawing.Point(66, 36)
        Me.FirstName_TXT.Name = "FirstName_TXT"
        Me.FirstName_TXT.Size = New System.Drawing.Size(189, 26)
        Me.FirstName_TXT.TabIndex = 86
        Me.FirstName_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BrowsePicButton
        '
        Me.BrowsePicButton.Location = New System.Drawing.Point(550, 100)
        Me.BrowsePicButton.Name = "BrowsePicButton"
        Me.BrowsePicButton.Size = New System.Drawing.Size(62, 20)
        Me.BrowsePicButton.TabIndex = 91
        Me.BrowsePicButton.Text = "Browse"
        Me.BrowsePicButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(274, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 15)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "Full Name"
        '
        'Mobile_TXT
        '
        Me.Mobile_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Mobile_TXT.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mobile_TXT.Location = New System.Drawing.Point(10, 158)
        Me.Mobile_TXT.Name = "Mobile_TXT"
        Me.Mobile_TXT.Size = New System.Drawing.Size(243, 26)
        Me.Mobile_TXT.TabIndex = 93
        Me.Mobile_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GuestType_CMB
        '
        Me.GuestType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuestType_CMB.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuestType_CMB.FormattingEnabled = True
        Me.GuestType_CMB.Location = New System.Drawing.Point(10, 68)
        Me.GuestType_CMB.Name = "GuestType_CMB"
        Me.GuestType_CMB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GuestType_CMB.Size = New System.Drawing.Size(247, 25)
        Me.GuestType_CMB.TabIndex = 88
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(264, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 15)
        Me.Label2.TabIndex = 94
        Me.Label2.Text = "Customer Type"
        '
        'IDNumber_TP
        '
        Me.IDNumber_TP.Controls.Add(Me.Panel1)
        Me.IDNumber_TP.Location = New System.Drawing.Point(4, 34)
        Me.IDNumber_TP.Name = "IDNumber_TP"
        Me.IDNumber_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.IDNumber_TP.Size = New System.Drawing.Size(472, 69)
        Me.IDNumber_TP.TabIndex = 0
        Me.IDNumber_TP.Text = "ID Number"
        Me.IDNumber_TP.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(264, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 15)
        Me.Label3.TabIndex = 95
        Me.Label3.Text = "Nationality"
        '
        'Nationality_CMB
        '
        Me.Nationality_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Nationality_CMB.FormattingEnabled = True
        Me.Nationality_CMB.Location = New System.Drawing.Point(26, 158)
        Me.Nationality_CMB.Name = "Nationality_CMB"
        Me.Nationality_CMB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Nationality_CMB.Size = New System.Drawing.Size(200, 21)
        Me.Nationality_CMB.TabIndex = 89
        '
        'Doc_TAB
        '
        Me.Doc_TAB.Controls.Add(Me.IDNumber_TP)
        Me.Doc_TAB.Controls.Add(Me.Passport_TP)
        Me.Doc_TAB.Controls.Add(Me.FamilyID_TP)
        Me.Doc_TAB.Controls.Add(Me.Iqama_TP)
        Me.Doc_TAB.Controls.Add(Me.GccId_TP)
        Me.Doc_TAB.HotTrack = True
        Me.Doc_TAB.ItemSize = New System.Drawing.Size(63, 30)
        Me.Doc_TAB.Location = New System.Drawing.Point(132, 188)
        Me.Doc_TAB.Name = "Doc_TAB"
        Me.Doc_TAB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Doc_TAB.RightToLeftLayout = True
        Me.Doc_TAB.SelectedIndex = 0
        Me.Doc_TAB.Size = New System.Drawing.Size(480, 107)
        Me.Doc_TAB.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.Doc_TAB.TabIndex = 90
        '
        'FamilyID_TP
        '
        Me.FamilyID_TP.Controls.Add(Me.FamilyIdPictureBox)
        Me.FamilyID_TP.Controls.Add(Me.Panel9)
        Me.FamilyID_TP.Controls.Add(Me.Panel3)
        Me.FamilyID_TP.Location = New System.Drawing.Point(4, 34)
        Me.FamilyID_TP.Name = "FamilyID_TP"
        Me.FamilyID_TP.Size = New System.Drawing.Size(472, 69)
        Me.FamilyID_TP.TabIndex = 2
        Me.FamilyID_TP.Text = "Family ID"
        Me.FamilyID_TP.UseVisualStyleBackColor = True
        '
        'FamilyIdPictureBox
        '
        Me.FamilyIdPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.FamilyIdPictureBox.Location = New System.Drawing.Point(245, 74)
        Me.FamilyIdPictureBox.Name = "FamilyIdPictureBox"
        Me.FamilyIdPictureBox.Size = New System.Drawing.Size(43, 40)
        Me.FamilyIdPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.FamilyIdPictureBox.TabIndex = 82
        Me.FamilyIdPictureBox.TabStop = False
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.Silver
        Me.Panel9.Controls.Add(Me.Label35)
        Me.Panel9.Controls.Add(Me.FamilyIdNoteTextBox)
        Me.Panel9.Location = New System.Drawing.Point(-5, 71)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(315, 47)
        Me.Panel9.TabIndex = 83
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(22, 10)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(30, 13)
        Me.Label35.TabIndex = 78
        Me.Label35.Text = "Note"
        '
        'FamilyIdNoteTextBox
        '
        Me.FamilyIdNoteTextBox.Location = New System.Drawing.Point(66, 8)
        Me.FamilyIdNoteTextBox.Name = "FamilyIdNoteTextBox"
        Me.FamilyIdNoteTextBox.Size = New System.Drawing.Size(141, 20)
        Me.FamilyIdNoteTextBox.TabIndex = 77
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.FamilyIdExpiryDateTimePicker)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.FamilyIdIssuePlaceTextBox)
        Me.Panel3.Controls.Add(Me.FamilyIdSerialTextBox)
        Me.Panel3.Controls.Add(Me.FamilyId_TXT)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Location = New System.Drawing.Point(5, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(380, 55)
        Me.Panel3.TabIndex = 75
        '
        'FamilyIdExpiryDateTimePicker
        '
        Me.FamilyIdExpiryDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FamilyIdExpiryDateTimePicker.Location = New System.Drawing.Point(8, 29)
        Me.FamilyIdExpiryDateTimePicker.Name = "FamilyIdExpiryDateTimePicker"
        Me.FamilyIdExpiryDateTimePicker.Size = New System.Drawing.Size(130, 20)
        Me.FamilyIdExpiryDateTimePicker.TabIndex = 56
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(316, 30)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(61, 13)
        Me.Label21.TabIndex = 55
        Me.Label21.Text = "Issue Place"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(321, 7)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(47, 13)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "ID Serial"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(140, 30)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 13)
        Me.Label23.TabIndex = 53
        Me.Label23.Text = "Expiry Date"
        '
        'FamilyIdIssuePlaceTextBox
        '
        Me.FamilyIdIssuePlaceTextBox.Location = New System.Drawing.Point(207, 27)
        Me.FamilyIdIssuePlaceTextBox.Name = "FamilyIdIssuePlaceTextBox"
        Me.FamilyIdIssuePlaceTextBox.Size = New System.Drawing.Size(98, 20)
        Me.FamilyIdIssuePlaceTextBox.TabIndex = 52
        '
        'FamilyIdSerialTextBox
        '
        Me.FamilyIdSerialTextBox.Location = New System.Drawing.Point(207, 4)
        Me.FamilyIdSerialTextBox.Name = "FamilyIdSerialTextBox"
        Me.FamilyIdSerialTextBox.Size = New System.Drawing.Size(98, 20)
        Me.FamilyIdSerialTextBox.TabIndex = 50
        '
        'FamilyId_TXT
        '
        Me.FamilyId_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FamilyId_TXT.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FamilyId_TXT.Location = New System.Drawing.Point(8, 3)
        Me.FamilyId_TXT.Name = "FamilyId_TXT"
        Me.FamilyId_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyId_TXT.Size = New System.Drawing.Size(130, 29)
        Me.FamilyId_TXT.TabIndex = 49
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(139, 7)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(62, 13)
        Me.Label24.TabIndex = 48
        Me.Label24.Text = "Family ID #"
        '
        'Iqama_TP
        '
        Me.Iqama_TP.Controls.Add(Me.IqamaPictureBox)
        Me.Iqama_TP.Controls.Add(Me.Panel6)
        Me.Iqama_TP.Controls.Add(Me.Panel4)
        Me.Iqama_TP.Location = New System.Drawing.Point(4, 34)
        Me.Iqama_TP.Name = "Iqama_TP"
        Me.Iqama_TP.Size = New System.Drawing.Size(472, 69)
        Me.Iqama_TP.TabIndex = 3
        Me.Iqama_TP.Text = "الإقامة"
        Me.Iqama_TP.UseVisualStyleBackColor = True
        '
        'IqamaPictureBox
        '
        Me.IqamaPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IqamaPictureBox.Location = New System.Drawing.Point(246, 76)
        Me.IqamaPictureBox.Name = "IqamaPictureBox"
        Me.IqamaPictureBox.Size = New System.Drawing.Size(43, 40)
        Me.IqamaPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IqamaPictureBox.TabIndex = 79
        Me.IqamaPictureBox.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Silver
        Me.Panel6.Controls.Add(Me.Label36)
        Me.Panel6.Controls.Add(Me.IqamaNoteTextBox)
        Me.Panel6.Location = New System.Drawing.Point(-4, 73)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(316, 47)
        Me.Panel6.TabIndex = 81
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(22, 10)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(30, 13)
        Me.Label36.TabIndex = 78
        Me.Label36.Text = "Note"
        '
        'IqamaNoteTextBox
        '
        Me.IqamaNoteTextBox.Location = New System.Drawing.Point(66, 8)
        Me.IqamaNoteTextBox.Name = "IqamaNoteTextBox"
        Me.IqamaNoteTextBox.Size = New System.Drawing.Size(141, 20)
        Me.IqamaNoteTextBox.TabIndex = 77
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.IqamaExpiryDateTimePicker)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.IqamaIssuePlaceTextBox)
        Me.Panel4.Controls.Add(Me.IqamaIdSerialTextBox)
        Me.Panel4.Controls.Add(Me.IqamaNo_TXT)
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Location = New System.Drawing.Point(6, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(425, 55)
        Me.Panel4.TabIndex = 76
        '
        'IqamaIdSerialTextBox
        '
        Me.IqamaIdSerialTextBox.Location = New System.Drawing.Point(208, 3)
        Me.IqamaIdSerialTextBox.Name = "IqamaIdSerialTextBox"
        Me.IqamaIdSerialTextBox.Size = New System.Drawing.Size(106, 20)
        Me.IqamaIdSerialTextBox.TabIndex = 58
        '
        'IqamaNo_TXT
        '
        Me.IqamaNo_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.IqamaNo_TXT.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IqamaNo_TXT.Location = New System.Drawing.Point(12, 3)
        Me.IqamaNo_TXT.Name = "IqamaNo_TXT"
        Me.IqamaNo_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IqamaNo_TXT.Size = New System.Drawing.Size(125, 29)
        Me.IqamaNo_TXT.TabIndex = 57
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(147, 6)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(48, 13)
        Me.Label28.TabIndex = 56
        Me.Label28.Text = "Iqama #"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(274, 11)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(88, 15)
        Me.Label40.TabIndex = 84
        Me.Label40.Text = "CompanyName"
        Me.Label40.Visible = False
        '
        'PersonForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ClientSize = New System.Drawing.Size(619, 416)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtBirthday)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.IDType_CMB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grdSearch)
        Me.Controls.Add(Me.txtNationality)
        Me.Controls.Add(Me.PrivateComments_TXT)
        Me.Controls.Add(Me.GuestCategoryComboBox)
        Me.Controls.Add(Me.Tc1)
        Me.Controls.Add(Me.PrivateComments_PNL)
        Me.Controls.Add(Me.Search_BTN)
        Me.Controls.Add(Me.Blocked_PIC)
        Me.Controls.Add(Me.Blocked_LBL)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.Close_BTN)
        Me.Controls.Add(Me.Save_BTN)
        Me.Controls.Add(Me.RemovePicButton)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CommentsTextBox)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.FirstName_TXT)
        Me.Controls.Add(Me.BrowsePicButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Mobile_TXT)
        Me.Controls.Add(Me.GuestType_CMB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Nationality_CMB)
        Me.Controls.Add(Me.Doc_TAB)
        Me.Controls.Add(Me.Label40)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "PersonForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.IdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.GccIdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.GccId_TP.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.grdSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tc1.ResumeLayout(False)
        Me.PrivateComments_PNL.ResumeLayout(False)
        Me.PrivateComments_PNL.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.Blocked_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PassportPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Passport_TP.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.IDNumber_TP.ResumeLayout(False)
        Me.Doc_TAB.ResumeLayout(False)
        Me.FamilyID_TP.ResumeLayout(False)
        CType(Me.FamilyIdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Iqama_TP.ResumeLayout(False)
        CType(Me.IqamaPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
