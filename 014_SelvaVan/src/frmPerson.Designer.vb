Partial Class frmPerson
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim GridFormatRule1 As DevExpress.XtraGrid.GridFormatRule = New DevExpress.XtraGrid.GridFormatRule()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerson))
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.txtB_Bid = New DevExpress.XtraEditors.TextEdit()
        Me.txtHijriDate = New DevExpress.XtraEditors.TextEdit()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.GccIdNoteTextBox = New System.Windows.Forms.TextBox()
        Me.lblCustomerName = New DevExpress.XtraEditors.SimpleButton()
        Me.lblRelation = New DevExpress.XtraEditors.LabelControl()
        Me.GridControl4 = New DevExpress.XtraGrid.GridControl()
        Me.grdDependants = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.x = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.LabelControl53 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl52 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl40 = New DevExpress.XtraEditors.LabelControl()
        Me.CommentsTextBox = New DevExpress.XtraEditors.MemoEdit()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtBase64ToHex = New System.Windows.Forms.TextBox()
        Me.txtReceipt = New System.Windows.Forms.TextBox()
        Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl()
        Me.Else_RB = New System.Windows.Forms.RadioButton()
        Me.Female_RB = New System.Windows.Forms.RadioButton()
        Me.Male_RB = New System.Windows.Forms.RadioButton()
        Me.LBLdays = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.FamilyIdPictureBox = New System.Windows.Forms.PictureBox()
        Me.IqamaPictureBox = New System.Windows.Forms.PictureBox()
        Me.GccIdPictureBox = New System.Windows.Forms.PictureBox()
        Me.PassportPictureBox = New System.Windows.Forms.PictureBox()
        Me.Relation_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.GuestType_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.ChequeNoTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.BankNameTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.Search_BTN = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.IDType_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.GuestCategoryComboBox = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.Nationality_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.SearchLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.IdNoteTextBox = New System.Windows.Forms.TextBox()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.PrivateComments_TXT = New System.Windows.Forms.TextBox()
        Me.IdPictureBox = New System.Windows.Forms.PictureBox()
        Me.Tc1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.Blocked_PIC = New System.Windows.Forms.PictureBox()
        Me.Blocked_LBL = New System.Windows.Forms.Label()
        Me.Doc_TAB = New System.Windows.Forms.TabControl()
        Me.IDNumber_TP = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.IdExpiryDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.idIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.IdNum_TXT = New System.Windows.Forms.TextBox()
        Me.Passport_TP = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PassportExpiryDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PassportIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.VisaNoTextBox = New System.Windows.Forms.TextBox()
        Me.PassportNum_TXT = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.FamilyID_TP = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.FamilyIdExpiryDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.FamilyIdIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.FamilyIdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.FamilyId_TXT = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Iqama_TP = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.IqamaExpiryDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.IqamaIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.IqamaNo_TXT = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GccId_TP = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GccExpiryDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.GccIdIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.GccIdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.GccId_TXT = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.Mobile_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.txtBirthday = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.FirstName_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.IdSerialTextBox = New DevExpress.XtraEditors.SpinEdit()
        Me.IqamaIdSerialTextBox = New DevExpress.XtraEditors.SpinEdit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.txtB_Bid.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHijriDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.GridControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdDependants, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommentsTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FamilyIdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IqamaPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GccIdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PassportPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Relation_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GuestType_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChequeNoTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BankNameTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Search_BTN.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IDType_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GuestCategoryComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nationality_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tc1.SuspendLayout()
        CType(Me.Blocked_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Doc_TAB.SuspendLayout()
        Me.IDNumber_TP.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.IdExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Passport_TP.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PassportExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PassportExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FamilyID_TP.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.FamilyIdExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FamilyIdExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Iqama_TP.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.IqamaExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IqamaExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GccId_TP.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.GccExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GccExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mobile_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBirthday.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirstName_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdSerialTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IqamaIdSerialTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl3
        '
        Me.GroupControl3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupControl3.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupControl3.Appearance.Options.UseBackColor = True
        Me.GroupControl3.Controls.Add(Me.txtB_Bid)
        Me.GroupControl3.Controls.Add(Me.txtHijriDate)
        Me.GroupControl3.Controls.Add(Me.ToolStrip1)
        Me.GroupControl3.Controls.Add(Me.GccIdNoteTextBox)
        Me.GroupControl3.Controls.Add(Me.lblCustomerName)
        Me.GroupControl3.Controls.Add(Me.lblRelation)
        Me.GroupControl3.Controls.Add(Me.GridControl4)
        Me.GroupControl3.Controls.Add(Me.LabelControl53)
        Me.GroupControl3.Controls.Add(Me.LabelControl52)
        Me.GroupControl3.Controls.Add(Me.LabelControl40)
        Me.GroupControl3.Controls.Add(Me.CommentsTextBox)
        Me.GroupControl3.Controls.Add(Me.Button2)
        Me.GroupControl3.Controls.Add(Me.txtBase64ToHex)
        Me.GroupControl3.Controls.Add(Me.txtReceipt)
        Me.GroupControl3.Controls.Add(Me.GroupControl7)
        Me.GroupControl3.Controls.Add(Me.LBLdays)
        Me.GroupControl3.Controls.Add(Me.PictureBox1)
        Me.GroupControl3.Controls.Add(Me.FamilyIdPictureBox)
        Me.GroupControl3.Controls.Add(Me.IqamaPictureBox)
        Me.GroupControl3.Controls.Add(Me.GccIdPictureBox)
        Me.GroupControl3.Controls.Add(Me.PassportPictureBox)
        Me.GroupControl3.Controls.Add(Me.Relation_CMB)
        Me.GroupControl3.Controls.Add(Me.GuestType_CMB)
        Me.GroupControl3.Controls.Add(Me.ChequeNoTextBox)
        Me.GroupControl3.Controls.Add(Me.BankNameTextBox)
        Me.GroupControl3.Controls.Add(Me.Search_BTN)
        Me.GroupControl3.Controls.Add(Me.IDType_CMB)
        Me.GroupControl3.Controls.Add(Me.GuestCategoryComboBox)
        Me.GroupControl3.Controls.Add(Me.Nationality_CMB)
        Me.GroupControl3.Controls.Add(Me.Label41)
        Me.GroupControl3.Controls.Add(Me.IdNoteTextBox)
        Me.GroupControl3.Controls.Add(Me.LabelControl12)
        Me.GroupControl3.Controls.Add(Me.PrivateComments_TXT)
        Me.GroupControl3.Controls.Add(Me.IdPictureBox)
        Me.GroupControl3.Controls.Add(Me.Tc1)
        Me.GroupControl3.Controls.Add(Me.LabelControl16)
        Me.GroupControl3.Controls.Add(Me.Blocked_PIC)
        Me.GroupControl3.Controls.Add(Me.Blocked_LBL)
        Me.GroupControl3.Controls.Add(Me.Doc_TAB)
        Me.GroupControl3.Controls.Add(Me.LabelControl15)
        Me.GroupControl3.Controls.Add(Me.Mobile_TXT)
        Me.GroupControl3.Controls.Add(Me.LabelControl14)
        Me.GroupControl3.Controls.Add(Me.txtBirthday)
        Me.GroupControl3.Controls.Add(Me.LabelControl13)
        Me.GroupControl3.Controls.Add(Me.FirstName_TXT)
        Me.GroupControl3.Controls.Add(Me.LabelControl6)
        Me.GroupControl3.Location = New System.Drawing.Point(0, 3)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupControl3.Size = New System.Drawing.Size(649, 546)
        Me.GroupControl3.TabIndex = 6
        Me.GroupControl3.Text = "شاشة العملاء"
        '
        'txtB_Bid
        '
        Me.txtB_Bid.Enabled = False
        Me.txtB_Bid.Location = New System.Drawing.Point(170, 51)
        Me.txtB_Bid.Name = "txtB_Bid"
        Me.txtB_Bid.Properties.Appearance.Options.UseTextOptions = True
        Me.txtB_Bid.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtB_Bid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtB_Bid.Size = New System.Drawing.Size(78, 22)
        Me.txtB_Bid.TabIndex = 173
        Me.txtB_Bid.Visible = False
        '
        'txtHijriDate
        '
        Me.txtHijriDate.Location = New System.Drawing.Point(382, 49)
        Me.txtHijriDate.Name = "txtHijriDate"
        Me.txtHijriDate.Properties.Appearance.Options.UseTextOptions = True
        Me.txtHijriDate.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtHijriDate.Properties.AppearanceFocused.BackColor = System.Drawing.Color.LightCyan
        Me.txtHijriDate.Properties.AppearanceFocused.Options.UseBackColor = True
        Me.txtHijriDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHijriDate.Size = New System.Drawing.Size(169, 22)
        Me.txtHijriDate.TabIndex = 172
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(2, 506)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ToolStrip1.Size = New System.Drawing.Size(645, 38)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 166
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = My.Resources.Resources.upload_16x16
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(39, 35)
        Me.ToolStripButton2.Text = "إرسال"
        Me.ToolStripButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = My.Resources.Resources.close_16x16
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 35)
        Me.ToolStripButton1.Text = "خروج"
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'GccIdNoteTextBox
        '
        Me.GccIdNoteTextBox.Location = New System.Drawing.Point(196, 437)
        Me.GccIdNoteTextBox.Name = "GccIdNoteTextBox"
        Me.GccIdNoteTextBox.Size = New System.Drawing.Size(11, 23)
        Me.GccIdNoteTextBox.TabIndex = 165
        Me.GccIdNoteTextBox.Visible = False
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomerName.Appearance.BackColor2 = System.Drawing.Color.White
        Me.lblCustomerName.Appearance.Font = New System.Drawing.Font("Segoe UI Light", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCustomerName.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
        Me.lblCustomerName.Appearance.ForeColor = System.Drawing.Color.Black
        Me.lblCustomerName.Appearance.Options.UseBackColor = True
        Me.lblCustomerName.Appearance.Options.UseFont = True
        Me.lblCustomerName.Appearance.Options.UseForeColor = True
        Me.lblCustomerName.Appearance.Options.UseImage = True
        Me.lblCustomerName.Appearance.Options.UseTextOptions = True
        Me.lblCustomerName.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblCustomerName.Appearance.TextOptions.HotkeyPrefix = DevExpress.Utils.HKeyPrefix.Show
        Me.lblCustomerName.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.Character
        Me.lblCustomerName.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblCustomerName.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblCustomerName.Location = New System.Drawing.Point(21, 19)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(246, 23)
        Me.lblCustomerName.TabIndex = 164
        '
        'lblRelation
        '
        Me.lblRelation.Appearance.ForeColor = System.Drawing.Color.Black
        Me.lblRelation.Appearance.Options.UseForeColor = True
        Me.lblRelation.Appearance.Options.UseTextOptions = True
        Me.lblRelation.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblRelation.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblRelation.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblRelation.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblRelation.Location = New System.Drawing.Point(554, 227)
        Me.lblRelation.Name = "lblRelation"
        Me.lblRelation.Size = New System.Drawing.Size(82, 25)
        Me.lblRelation.TabIndex = 163
        Me.lblRelation.Text = "صلة القرابة"
        Me.lblRelation.Visible = False
        '
        'GridControl4
        '
        Me.GridControl4.Location = New System.Drawing.Point(5, 126)
        Me.GridControl4.LookAndFeel.SkinName = "iMaginary"
        Me.GridControl4.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControl4.MainView = Me.grdDependants
        Me.GridControl4.Name = "GridControl4"
        Me.GridControl4.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1})
        Me.GridControl4.Size = New System.Drawing.Size(258, 140)
        Me.GridControl4.TabIndex = 162
        Me.GridControl4.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.grdDependants})
        Me.GridControl4.Visible = False
        '
        'grdDependants
        '
        Me.grdDependants.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.grdDependants.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.grdDependants.Appearance.Row.Options.UseTextOptions = True
        Me.grdDependants.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.grdDependants.Appearance.SelectedRow.BackColor = System.Drawing.Color.Salmon
        Me.grdDependants.Appearance.SelectedRow.Options.UseBackColor = True
        Me.grdDependants.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn19, Me.GridColumn20, Me.x})
        Me.grdDependants.DetailHeight = 404
        GridFormatRule1.Name = "Format0"
        GridFormatRule1.Rule = Nothing
        Me.grdDependants.FormatRules.Add(GridFormatRule1)
        Me.grdDependants.GridControl = Me.GridControl4
        Me.grdDependants.Name = "grdDependants"
        Me.grdDependants.OptionsBehavior.ReadOnly = True
        Me.grdDependants.OptionsFind.FindNullPrompt = ""
        Me.grdDependants.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.grdDependants.OptionsView.ShowGroupPanel = False
        '
        'GridColumn19
        '
        Me.GridColumn19.Caption = "اسم المرافق"
        Me.GridColumn19.FieldName = "ch_name"
        Me.GridColumn19.Name = "GridColumn19"
        Me.GridColumn19.Visible = True
        Me.GridColumn19.VisibleIndex = 0
        Me.GridColumn19.Width = 122
        '
        'GridColumn20
        '
        Me.GridColumn20.Caption = "صلة القرابة"
        Me.GridColumn20.FieldName = "CR_Name_ar"
        Me.GridColumn20.Name = "GridColumn20"
        Me.GridColumn20.Visible = True
        Me.GridColumn20.VisibleIndex = 1
        Me.GridColumn20.Width = 59
        '
        'x
        '
        Me.x.FieldName = "x"
        Me.x.Name = "x"
        Me.x.Visible = True
        Me.x.VisibleIndex = 2
        Me.x.Width = 25
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit1.ContextImageOptions.Image = CType(resources.GetObject("RepositoryItemButtonEdit1.ContextImageOptions.Image"), System.Drawing.Image)
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'LabelControl53
        '
        Me.LabelControl53.Appearance.Options.UseTextOptions = True
        Me.LabelControl53.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl53.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl53.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl53.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl53.Location = New System.Drawing.Point(579, 193)
        Me.LabelControl53.Name = "LabelControl53"
        Me.LabelControl53.Size = New System.Drawing.Size(46, 22)
        Me.LabelControl53.TabIndex = 161
        Me.LabelControl53.Text = "الجنس"
        '
        'LabelControl52
        '
        Me.LabelControl52.Appearance.Options.UseTextOptions = True
        Me.LabelControl52.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl52.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl52.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl52.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl52.Location = New System.Drawing.Point(560, 99)
        Me.LabelControl52.Name = "LabelControl52"
        Me.LabelControl52.Size = New System.Drawing.Size(76, 25)
        Me.LabelControl52.TabIndex = 160
        Me.LabelControl52.Text = "نوع الإثبات"
        '
        'LabelControl40
        '
        Me.LabelControl40.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.LabelControl40.Appearance.Options.UseForeColor = True
        Me.LabelControl40.Appearance.Options.UseTextOptions = True
        Me.LabelControl40.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl40.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl40.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl40.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl40.Location = New System.Drawing.Point(14, 43)
        Me.LabelControl40.Name = "LabelControl40"
        Me.LabelControl40.Size = New System.Drawing.Size(75, 15)
        Me.LabelControl40.TabIndex = 159
        Me.LabelControl40.Text = "بحث عن العملاء"
        Me.LabelControl40.Visible = False
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Location = New System.Drawing.Point(14, 407)
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CommentsTextBox.Size = New System.Drawing.Size(564, 79)
        Me.CommentsTextBox.TabIndex = 158
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(271, 451)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(66, 23)
        Me.Button2.TabIndex = 155
        Me.Button2.Text = "Button1"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'txtBase64ToHex
        '
        Me.txtBase64ToHex.Enabled = False
        Me.txtBase64ToHex.Location = New System.Drawing.Point(473, 451)
        Me.txtBase64ToHex.Multiline = True
        Me.txtBase64ToHex.Name = "txtBase64ToHex"
        Me.txtBase64ToHex.Size = New System.Drawing.Size(74, 15)
        Me.txtBase64ToHex.TabIndex = 153
        Me.txtBase64ToHex.Visible = False
        '
        'txtReceipt
        '
        Me.txtReceipt.Enabled = False
        Me.txtReceipt.Location = New System.Drawing.Point(397, 451)
        Me.txtReceipt.MaxLength = 3
        Me.txtReceipt.Name = "txtReceipt"
        Me.txtReceipt.Size = New System.Drawing.Size(57, 23)
        Me.txtReceipt.TabIndex = 154
        Me.txtReceipt.Visible = False
        '
        'GroupControl7
        '
        Me.GroupControl7.Controls.Add(Me.Else_RB)
        Me.GroupControl7.Controls.Add(Me.Female_RB)
        Me.GroupControl7.Controls.Add(Me.Male_RB)
        Me.GroupControl7.Location = New System.Drawing.Point(273, 184)
        Me.GroupControl7.Name = "GroupControl7"
        Me.GroupControl7.ShowCaption = False
        Me.GroupControl7.Size = New System.Drawing.Size(277, 40)
        Me.GroupControl7.TabIndex = 121
        Me.GroupControl7.Text = "GroupControl7"
        '
        'Else_RB
        '
        Me.Else_RB.AutoSize = True
        Me.Else_RB.Location = New System.Drawing.Point(4, 9)
        Me.Else_RB.Name = "Else_RB"
        Me.Else_RB.Size = New System.Drawing.Size(64, 19)
        Me.Else_RB.TabIndex = 80
        Me.Else_RB.Text = "غير ذلك"
        Me.Else_RB.UseVisualStyleBackColor = True
        '
        'Female_RB
        '
        Me.Female_RB.AutoSize = True
        Me.Female_RB.Location = New System.Drawing.Point(109, 9)
        Me.Female_RB.Name = "Female_RB"
        Me.Female_RB.Size = New System.Drawing.Size(46, 19)
        Me.Female_RB.TabIndex = 78
        Me.Female_RB.Text = "أنثى"
        Me.Female_RB.UseVisualStyleBackColor = True
        '
        'Male_RB
        '
        Me.Male_RB.AutoSize = True
        Me.Male_RB.Checked = True
        Me.Male_RB.Location = New System.Drawing.Point(210, 9)
        Me.Male_RB.Name = "Male_RB"
        Me.Male_RB.Size = New System.Drawing.Size(42, 19)
        Me.Male_RB.TabIndex = 79
        Me.Male_RB.TabStop = True
        Me.Male_RB.Text = "ذكر"
        Me.Male_RB.UseVisualStyleBackColor = True
        '
        'LBLdays
        '
        Me.LBLdays.AutoSize = True
        Me.LBLdays.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLdays.ForeColor = System.Drawing.Color.White
        Me.LBLdays.Location = New System.Drawing.Point(477, 442)
        Me.LBLdays.Name = "LBLdays"
        Me.LBLdays.Size = New System.Drawing.Size(43, 18)
        Me.LBLdays.TabIndex = 156
        Me.LBLdays.Text = "days"
        Me.LBLdays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBLdays.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Gainsboro
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(21, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(242, 72)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 120
        Me.PictureBox1.TabStop = False
        '
        'FamilyIdPictureBox
        '
        Me.FamilyIdPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.FamilyIdPictureBox.Location = New System.Drawing.Point(365, 454)
        Me.FamilyIdPictureBox.Name = "FamilyIdPictureBox"
        Me.FamilyIdPictureBox.Size = New System.Drawing.Size(50, 24)
        Me.FamilyIdPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.FamilyIdPictureBox.TabIndex = 82
        Me.FamilyIdPictureBox.TabStop = False
        Me.FamilyIdPictureBox.Visible = False
        '
        'IqamaPictureBox
        '
        Me.IqamaPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IqamaPictureBox.Location = New System.Drawing.Point(309, 454)
        Me.IqamaPictureBox.Name = "IqamaPictureBox"
        Me.IqamaPictureBox.Size = New System.Drawing.Size(50, 24)
        Me.IqamaPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IqamaPictureBox.TabIndex = 79
        Me.IqamaPictureBox.TabStop = False
        Me.IqamaPictureBox.Visible = False
        '
        'GccIdPictureBox
        '
        Me.GccIdPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GccIdPictureBox.Location = New System.Drawing.Point(244, 454)
        Me.GccIdPictureBox.Name = "GccIdPictureBox"
        Me.GccIdPictureBox.Size = New System.Drawing.Size(50, 24)
        Me.GccIdPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GccIdPictureBox.TabIndex = 82
        Me.GccIdPictureBox.TabStop = False
        Me.GccIdPictureBox.Visible = False
        '
        'PassportPictureBox
        '
        Me.PassportPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PassportPictureBox.Location = New System.Drawing.Point(181, 444)
        Me.PassportPictureBox.Name = "PassportPictureBox"
        Me.PassportPictureBox.Size = New System.Drawing.Size(50, 24)
        Me.PassportPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PassportPictureBox.TabIndex = 82
        Me.PassportPictureBox.TabStop = False
        Me.PassportPictureBox.Visible = False
        '
        'Relation_CMB
        '
        Me.Relation_CMB.Location = New System.Drawing.Point(273, 230)
        Me.Relation_CMB.Name = "Relation_CMB"
        Me.Relation_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Relation_CMB.Properties.ShowClearButton = False
        Me.Relation_CMB.Size = New System.Drawing.Size(277, 22)
        Me.Relation_CMB.TabIndex = 119
        Me.Relation_CMB.Visible = False
        '
        'GuestType_CMB
        '
        Me.GuestType_CMB.Location = New System.Drawing.Point(272, 75)
        Me.GuestType_CMB.Name = "GuestType_CMB"
        Me.GuestType_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GuestType_CMB.Properties.ShowClearButton = False
        Me.GuestType_CMB.Size = New System.Drawing.Size(278, 22)
        Me.GuestType_CMB.TabIndex = 119
        '
        'ChequeNoTextBox
        '
        Me.ChequeNoTextBox.Enabled = False
        Me.ChequeNoTextBox.Location = New System.Drawing.Point(316, 449)
        Me.ChequeNoTextBox.Name = "ChequeNoTextBox"
        Me.ChequeNoTextBox.Size = New System.Drawing.Size(121, 22)
        Me.ChequeNoTextBox.TabIndex = 138
        Me.ChequeNoTextBox.Visible = False
        '
        'BankNameTextBox
        '
        Me.BankNameTextBox.Enabled = False
        Me.BankNameTextBox.Location = New System.Drawing.Point(316, 449)
        Me.BankNameTextBox.Name = "BankNameTextBox"
        Me.BankNameTextBox.Size = New System.Drawing.Size(121, 22)
        Me.BankNameTextBox.TabIndex = 138
        Me.BankNameTextBox.Visible = False
        '
        'Search_BTN
        '
        Me.Search_BTN.EditValue = "بحث"
        Me.Search_BTN.Location = New System.Drawing.Point(5, 62)
        Me.Search_BTN.Name = "Search_BTN"
        Me.Search_BTN.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Search_BTN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Search_BTN.Size = New System.Drawing.Size(97, 22)
        Me.Search_BTN.TabIndex = 118
        Me.Search_BTN.Visible = False
        '
        'IDType_CMB
        '
        Me.IDType_CMB.Location = New System.Drawing.Point(272, 102)
        Me.IDType_CMB.Name = "IDType_CMB"
        Me.IDType_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IDType_CMB.Properties.ReadOnly = True
        Me.IDType_CMB.Properties.ShowClearButton = False
        Me.IDType_CMB.Properties.UseReadOnlyAppearance = False
        Me.IDType_CMB.Size = New System.Drawing.Size(275, 22)
        Me.IDType_CMB.TabIndex = 117
        '
        'GuestCategoryComboBox
        '
        Me.GuestCategoryComboBox.Location = New System.Drawing.Point(260, 435)
        Me.GuestCategoryComboBox.Name = "GuestCategoryComboBox"
        Me.GuestCategoryComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GuestCategoryComboBox.Size = New System.Drawing.Size(68, 22)
        Me.GuestCategoryComboBox.TabIndex = 117
        Me.GuestCategoryComboBox.Visible = False
        '
        'Nationality_CMB
        '
        Me.Nationality_CMB.Location = New System.Drawing.Point(272, 130)
        Me.Nationality_CMB.Name = "Nationality_CMB"
        Me.Nationality_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Nationality_CMB.Properties.PopupView = Me.SearchLookUpEdit1View
        Me.Nationality_CMB.Properties.ShowClearButton = False
        Me.Nationality_CMB.Size = New System.Drawing.Size(278, 22)
        Me.Nationality_CMB.TabIndex = 117
        '
        'SearchLookUpEdit1View
        '
        Me.SearchLookUpEdit1View.DetailHeight = 404
        Me.SearchLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.SearchLookUpEdit1View.Name = "SearchLookUpEdit1View"
        Me.SearchLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.SearchLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(442, 456)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(0, 15)
        Me.Label41.TabIndex = 115
        '
        'IdNoteTextBox
        '
        Me.IdNoteTextBox.Location = New System.Drawing.Point(43, 434)
        Me.IdNoteTextBox.Name = "IdNoteTextBox"
        Me.IdNoteTextBox.Size = New System.Drawing.Size(164, 23)
        Me.IdNoteTextBox.TabIndex = 114
        Me.IdNoteTextBox.Visible = False
        '
        'LabelControl12
        '
        Me.LabelControl12.Appearance.Options.UseTextOptions = True
        Me.LabelControl12.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl12.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl12.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl12.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl12.Location = New System.Drawing.Point(560, 129)
        Me.LabelControl12.Name = "LabelControl12"
        Me.LabelControl12.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl12.TabIndex = 87
        Me.LabelControl12.Text = "الجنسية"
        '
        'PrivateComments_TXT
        '
        Me.PrivateComments_TXT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrivateComments_TXT.ForeColor = System.Drawing.Color.Red
        Me.PrivateComments_TXT.Location = New System.Drawing.Point(174, 454)
        Me.PrivateComments_TXT.Multiline = True
        Me.PrivateComments_TXT.Name = "PrivateComments_TXT"
        Me.PrivateComments_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrivateComments_TXT.Size = New System.Drawing.Size(241, 12)
        Me.PrivateComments_TXT.TabIndex = 113
        Me.PrivateComments_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PrivateComments_TXT.Visible = False
        '
        'IdPictureBox
        '
        Me.IdPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IdPictureBox.Location = New System.Drawing.Point(181, 445)
        Me.IdPictureBox.Name = "IdPictureBox"
        Me.IdPictureBox.Size = New System.Drawing.Size(99, 18)
        Me.IdPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IdPictureBox.TabIndex = 112
        Me.IdPictureBox.TabStop = False
        Me.IdPictureBox.Visible = False
        '
        'Tc1
        '
        Me.Tc1.Controls.Add(Me.TabPage1)
        Me.Tc1.Controls.Add(Me.TabPage2)
        Me.Tc1.Location = New System.Drawing.Point(238, 454)
        Me.Tc1.Name = "Tc1"
        Me.Tc1.SelectedIndex = 0
        Me.Tc1.Size = New System.Drawing.Size(72, 16)
        Me.Tc1.TabIndex = 108
        Me.Tc1.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(64, 0)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(64, 0)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LabelControl16
        '
        Me.LabelControl16.Appearance.Options.UseTextOptions = True
        Me.LabelControl16.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl16.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl16.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl16.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl16.Location = New System.Drawing.Point(582, 435)
        Me.LabelControl16.Name = "LabelControl16"
        Me.LabelControl16.Size = New System.Drawing.Size(51, 25)
        Me.LabelControl16.TabIndex = 106
        Me.LabelControl16.Text = "ملاحظات"
        '
        'Blocked_PIC
        '
        Me.Blocked_PIC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Blocked_PIC.Location = New System.Drawing.Point(334, 434)
        Me.Blocked_PIC.Name = "Blocked_PIC"
        Me.Blocked_PIC.Size = New System.Drawing.Size(25, 20)
        Me.Blocked_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Blocked_PIC.TabIndex = 103
        Me.Blocked_PIC.TabStop = False
        Me.Blocked_PIC.Visible = False
        '
        'Blocked_LBL
        '
        Me.Blocked_LBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Blocked_LBL.BackColor = System.Drawing.Color.Gray
        Me.Blocked_LBL.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Blocked_LBL.ForeColor = System.Drawing.Color.White
        Me.Blocked_LBL.Location = New System.Drawing.Point(10, 29)
        Me.Blocked_LBL.Name = "Blocked_LBL"
        Me.Blocked_LBL.Size = New System.Drawing.Size(0, 51)
        Me.Blocked_LBL.TabIndex = 102
        Me.Blocked_LBL.Text = "العميل محظور"
        Me.Blocked_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Blocked_LBL.Visible = False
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
        Me.Doc_TAB.Location = New System.Drawing.Point(10, 270)
        Me.Doc_TAB.Multiline = True
        Me.Doc_TAB.Name = "Doc_TAB"
        Me.Doc_TAB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Doc_TAB.RightToLeftLayout = True
        Me.Doc_TAB.SelectedIndex = 0
        Me.Doc_TAB.Size = New System.Drawing.Size(632, 131)
        Me.Doc_TAB.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.Doc_TAB.TabIndex = 98
        '
        'IDNumber_TP
        '
        Me.IDNumber_TP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.IDNumber_TP.Controls.Add(Me.Panel1)
        Me.IDNumber_TP.Location = New System.Drawing.Point(4, 34)
        Me.IDNumber_TP.Name = "IDNumber_TP"
        Me.IDNumber_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.IDNumber_TP.Size = New System.Drawing.Size(624, 93)
        Me.IDNumber_TP.TabIndex = 0
        Me.IDNumber_TP.Text = "بطاقة الأحوال"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.IdSerialTextBox)
        Me.Panel1.Controls.Add(Me.IdExpiryDateTimePicker)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.idIssuePlaceTextBox)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.IdNum_TXT)
        Me.Panel1.Location = New System.Drawing.Point(7, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(540, 70)
        Me.Panel1.TabIndex = 73
        '
        'IdExpiryDateTimePicker
        '
        Me.IdExpiryDateTimePicker.EditValue = New Date(2024, 3, 17, 20, 27, 10, 896)
        Me.IdExpiryDateTimePicker.Location = New System.Drawing.Point(14, 37)
        Me.IdExpiryDateTimePicker.Name = "IdExpiryDateTimePicker"
        Me.IdExpiryDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IdExpiryDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IdExpiryDateTimePicker.Properties.MaskSettings.Set("mask", "d")
        Me.IdExpiryDateTimePicker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IdExpiryDateTimePicker.Size = New System.Drawing.Size(186, 22)
        Me.IdExpiryDateTimePicker.TabIndex = 144
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(463, 42)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 15)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "مكان الإصدار"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(476, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 15)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "رقم النسخة"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(227, 43)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 15)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "تاريخ الإنتهاء"
        '
        'idIssuePlaceTextBox
        '
        Me.idIssuePlaceTextBox.Location = New System.Drawing.Point(310, 40)
        Me.idIssuePlaceTextBox.Name = "idIssuePlaceTextBox"
        Me.idIssuePlaceTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.idIssuePlaceTextBox.Size = New System.Drawing.Size(150, 23)
        Me.idIssuePlaceTextBox.TabIndex = 36
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(211, 10)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(93, 15)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "رقم بطاقة الأحوال"
        '
        'IdNum_TXT
        '
        Me.IdNum_TXT.BackColor = System.Drawing.SystemColors.Window
        Me.IdNum_TXT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.IdNum_TXT.Location = New System.Drawing.Point(14, 6)
        Me.IdNum_TXT.Name = "IdNum_TXT"
        Me.IdNum_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IdNum_TXT.Size = New System.Drawing.Size(186, 23)
        Me.IdNum_TXT.TabIndex = 33
        Me.IdNum_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Passport_TP
        '
        Me.Passport_TP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Passport_TP.Controls.Add(Me.Panel2)
        Me.Passport_TP.Location = New System.Drawing.Point(4, 34)
        Me.Passport_TP.Name = "Passport_TP"
        Me.Passport_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.Passport_TP.Size = New System.Drawing.Size(624, 93)
        Me.Passport_TP.TabIndex = 1
        Me.Passport_TP.Text = "جواز السفر"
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
        Me.Panel2.Location = New System.Drawing.Point(7, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(540, 74)
        Me.Panel2.TabIndex = 74
        '
        'PassportExpiryDateTimePicker
        '
        Me.PassportExpiryDateTimePicker.EditValue = New Date(2024, 3, 17, 20, 27, 48, 446)
        Me.PassportExpiryDateTimePicker.Location = New System.Drawing.Point(12, 40)
        Me.PassportExpiryDateTimePicker.Name = "PassportExpiryDateTimePicker"
        Me.PassportExpiryDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PassportExpiryDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PassportExpiryDateTimePicker.Properties.MaskSettings.Set("mask", "d")
        Me.PassportExpiryDateTimePicker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PassportExpiryDateTimePicker.Size = New System.Drawing.Size(170, 22)
        Me.PassportExpiryDateTimePicker.TabIndex = 145
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(464, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 15)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "مكان الإصدار"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(468, 12)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 15)
        Me.Label18.TabIndex = 46
        Me.Label18.Text = "رقم التأشيرة"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(194, 45)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(66, 15)
        Me.Label19.TabIndex = 45
        Me.Label19.Text = "تاريخ الإنتهاء"
        '
        'PassportIssuePlaceTextBox
        '
        Me.PassportIssuePlaceTextBox.Location = New System.Drawing.Point(317, 40)
        Me.PassportIssuePlaceTextBox.Name = "PassportIssuePlaceTextBox"
        Me.PassportIssuePlaceTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PassportIssuePlaceTextBox.Size = New System.Drawing.Size(143, 23)
        Me.PassportIssuePlaceTextBox.TabIndex = 44
        '
        'VisaNoTextBox
        '
        Me.VisaNoTextBox.Location = New System.Drawing.Point(317, 7)
        Me.VisaNoTextBox.Name = "VisaNoTextBox"
        Me.VisaNoTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VisaNoTextBox.Size = New System.Drawing.Size(143, 23)
        Me.VisaNoTextBox.TabIndex = 42
        '
        'PassportNum_TXT
        '
        Me.PassportNum_TXT.BackColor = System.Drawing.SystemColors.Window
        Me.PassportNum_TXT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.PassportNum_TXT.Location = New System.Drawing.Point(12, 8)
        Me.PassportNum_TXT.Name = "PassportNum_TXT"
        Me.PassportNum_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PassportNum_TXT.Size = New System.Drawing.Size(167, 23)
        Me.PassportNum_TXT.TabIndex = 41
        Me.PassportNum_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(189, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(79, 15)
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "رقم جواز السفر"
        '
        'FamilyID_TP
        '
        Me.FamilyID_TP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FamilyID_TP.Controls.Add(Me.Panel3)
        Me.FamilyID_TP.Location = New System.Drawing.Point(4, 34)
        Me.FamilyID_TP.Name = "FamilyID_TP"
        Me.FamilyID_TP.Size = New System.Drawing.Size(624, 93)
        Me.FamilyID_TP.TabIndex = 2
        Me.FamilyID_TP.Text = "دفتر العائلة"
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
        Me.Panel3.Location = New System.Drawing.Point(6, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(609, 63)
        Me.Panel3.TabIndex = 75
        '
        'FamilyIdExpiryDateTimePicker
        '
        Me.FamilyIdExpiryDateTimePicker.EditValue = New Date(2024, 3, 17, 20, 28, 8, 436)
        Me.FamilyIdExpiryDateTimePicker.Location = New System.Drawing.Point(9, 32)
        Me.FamilyIdExpiryDateTimePicker.Name = "FamilyIdExpiryDateTimePicker"
        Me.FamilyIdExpiryDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FamilyIdExpiryDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FamilyIdExpiryDateTimePicker.Properties.MaskSettings.Set("mask", "d")
        Me.FamilyIdExpiryDateTimePicker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyIdExpiryDateTimePicker.Size = New System.Drawing.Size(151, 22)
        Me.FamilyIdExpiryDateTimePicker.TabIndex = 146
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(443, 35)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 15)
        Me.Label21.TabIndex = 55
        Me.Label21.Text = "مكان الإصدار"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(448, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 15)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "رقم النسخة"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(175, 35)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(66, 15)
        Me.Label23.TabIndex = 53
        Me.Label23.Text = "تاريخ الإنتهاء"
        '
        'FamilyIdIssuePlaceTextBox
        '
        Me.FamilyIdIssuePlaceTextBox.Location = New System.Drawing.Point(273, 31)
        Me.FamilyIdIssuePlaceTextBox.Name = "FamilyIdIssuePlaceTextBox"
        Me.FamilyIdIssuePlaceTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyIdIssuePlaceTextBox.Size = New System.Drawing.Size(156, 23)
        Me.FamilyIdIssuePlaceTextBox.TabIndex = 52
        '
        'FamilyIdSerialTextBox
        '
        Me.FamilyIdSerialTextBox.Location = New System.Drawing.Point(273, 5)
        Me.FamilyIdSerialTextBox.Name = "FamilyIdSerialTextBox"
        Me.FamilyIdSerialTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyIdSerialTextBox.Size = New System.Drawing.Size(156, 23)
        Me.FamilyIdSerialTextBox.TabIndex = 50
        '
        'FamilyId_TXT
        '
        Me.FamilyId_TXT.BackColor = System.Drawing.SystemColors.Window
        Me.FamilyId_TXT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FamilyId_TXT.Location = New System.Drawing.Point(9, 3)
        Me.FamilyId_TXT.Name = "FamilyId_TXT"
        Me.FamilyId_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyId_TXT.Size = New System.Drawing.Size(151, 23)
        Me.FamilyId_TXT.TabIndex = 49
        Me.FamilyId_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(166, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 15)
        Me.Label24.TabIndex = 48
        Me.Label24.Text = "رقم بطاقة العائلة"
        '
        'Iqama_TP
        '
        Me.Iqama_TP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Iqama_TP.Controls.Add(Me.Panel4)
        Me.Iqama_TP.Location = New System.Drawing.Point(4, 34)
        Me.Iqama_TP.Name = "Iqama_TP"
        Me.Iqama_TP.Size = New System.Drawing.Size(624, 93)
        Me.Iqama_TP.TabIndex = 3
        Me.Iqama_TP.Text = "الإقامة"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.IqamaIdSerialTextBox)
        Me.Panel4.Controls.Add(Me.IqamaExpiryDateTimePicker)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.IqamaIssuePlaceTextBox)
        Me.Panel4.Controls.Add(Me.IqamaNo_TXT)
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Location = New System.Drawing.Point(7, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(496, 63)
        Me.Panel4.TabIndex = 76
        '
        'IqamaExpiryDateTimePicker
        '
        Me.IqamaExpiryDateTimePicker.EditValue = New Date(2024, 3, 17, 20, 28, 24, 6)
        Me.IqamaExpiryDateTimePicker.Location = New System.Drawing.Point(14, 35)
        Me.IqamaExpiryDateTimePicker.Name = "IqamaExpiryDateTimePicker"
        Me.IqamaExpiryDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IqamaExpiryDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IqamaExpiryDateTimePicker.Properties.MaskSettings.Set("mask", "d")
        Me.IqamaExpiryDateTimePicker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IqamaExpiryDateTimePicker.Size = New System.Drawing.Size(145, 22)
        Me.IqamaExpiryDateTimePicker.TabIndex = 147
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(390, 35)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(70, 15)
        Me.Label25.TabIndex = 63
        Me.Label25.Text = "مكان الإصدار"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(393, 6)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(61, 15)
        Me.Label26.TabIndex = 62
        Me.Label26.Text = "رقم النسخة"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(165, 38)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(66, 15)
        Me.Label27.TabIndex = 61
        Me.Label27.Text = "تاريخ الإنتهاء"
        '
        'IqamaIssuePlaceTextBox
        '
        Me.IqamaIssuePlaceTextBox.Location = New System.Drawing.Point(263, 32)
        Me.IqamaIssuePlaceTextBox.Name = "IqamaIssuePlaceTextBox"
        Me.IqamaIssuePlaceTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IqamaIssuePlaceTextBox.Size = New System.Drawing.Size(123, 23)
        Me.IqamaIssuePlaceTextBox.TabIndex = 60
        '
        'IqamaNo_TXT
        '
        Me.IqamaNo_TXT.BackColor = System.Drawing.SystemColors.Window
        Me.IqamaNo_TXT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.IqamaNo_TXT.Location = New System.Drawing.Point(14, 6)
        Me.IqamaNo_TXT.Name = "IqamaNo_TXT"
        Me.IqamaNo_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IqamaNo_TXT.Size = New System.Drawing.Size(145, 23)
        Me.IqamaNo_TXT.TabIndex = 57
        Me.IqamaNo_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(171, 10)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(59, 15)
        Me.Label28.TabIndex = 56
        Me.Label28.Text = "رقم الإفامة"
        '
        'GccId_TP
        '
        Me.GccId_TP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GccId_TP.Controls.Add(Me.Panel5)
        Me.GccId_TP.Location = New System.Drawing.Point(4, 34)
        Me.GccId_TP.Name = "GccId_TP"
        Me.GccId_TP.Size = New System.Drawing.Size(624, 93)
        Me.GccId_TP.TabIndex = 4
        Me.GccId_TP.Text = "بطاقة التعاون الخليجي"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel5.Controls.Add(Me.GccExpiryDateTimePicker)
        Me.Panel5.Controls.Add(Me.Label29)
        Me.Panel5.Controls.Add(Me.Label30)
        Me.Panel5.Controls.Add(Me.Label31)
        Me.Panel5.Controls.Add(Me.GccIdIssuePlaceTextBox)
        Me.Panel5.Controls.Add(Me.GccIdSerialTextBox)
        Me.Panel5.Controls.Add(Me.GccId_TXT)
        Me.Panel5.Controls.Add(Me.Label32)
        Me.Panel5.Location = New System.Drawing.Point(6, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(578, 66)
        Me.Panel5.TabIndex = 77
        '
        'GccExpiryDateTimePicker
        '
        Me.GccExpiryDateTimePicker.EditValue = New Date(2024, 3, 17, 20, 28, 34, 626)
        Me.GccExpiryDateTimePicker.Location = New System.Drawing.Point(3, 36)
        Me.GccExpiryDateTimePicker.Name = "GccExpiryDateTimePicker"
        Me.GccExpiryDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GccExpiryDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GccExpiryDateTimePicker.Properties.MaskSettings.Set("mask", "d")
        Me.GccExpiryDateTimePicker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GccExpiryDateTimePicker.Size = New System.Drawing.Size(145, 22)
        Me.GccExpiryDateTimePicker.TabIndex = 148
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(430, 38)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(70, 15)
        Me.Label29.TabIndex = 72
        Me.Label29.Text = "مكان الإصدار"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(439, 9)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(61, 15)
        Me.Label30.TabIndex = 71
        Me.Label30.Text = "رقم النسخة"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(175, 38)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(66, 15)
        Me.Label31.TabIndex = 70
        Me.Label31.Text = "تاريخ الإنتهاء"
        '
        'GccIdIssuePlaceTextBox
        '
        Me.GccIdIssuePlaceTextBox.Location = New System.Drawing.Point(278, 36)
        Me.GccIdIssuePlaceTextBox.Name = "GccIdIssuePlaceTextBox"
        Me.GccIdIssuePlaceTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GccIdIssuePlaceTextBox.Size = New System.Drawing.Size(134, 23)
        Me.GccIdIssuePlaceTextBox.TabIndex = 69
        '
        'GccIdSerialTextBox
        '
        Me.GccIdSerialTextBox.Location = New System.Drawing.Point(278, 6)
        Me.GccIdSerialTextBox.Name = "GccIdSerialTextBox"
        Me.GccIdSerialTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GccIdSerialTextBox.Size = New System.Drawing.Size(134, 23)
        Me.GccIdSerialTextBox.TabIndex = 67
        '
        'GccId_TXT
        '
        Me.GccId_TXT.BackColor = System.Drawing.SystemColors.Window
        Me.GccId_TXT.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.GccId_TXT.Location = New System.Drawing.Point(5, 6)
        Me.GccId_TXT.Name = "GccId_TXT"
        Me.GccId_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GccId_TXT.Size = New System.Drawing.Size(143, 23)
        Me.GccId_TXT.TabIndex = 66
        Me.GccId_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(156, 9)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(94, 15)
        Me.Label32.TabIndex = 65
        Me.Label32.Text = "رقم بطاقة التعاون"
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.Options.UseTextOptions = True
        Me.LabelControl15.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl15.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl15.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl15.Location = New System.Drawing.Point(560, 74)
        Me.LabelControl15.Name = "LabelControl15"
        Me.LabelControl15.Size = New System.Drawing.Size(76, 25)
        Me.LabelControl15.TabIndex = 97
        Me.LabelControl15.Text = "نوع العميل"
        '
        'Mobile_TXT
        '
        Me.Mobile_TXT.Location = New System.Drawing.Point(272, 157)
        Me.Mobile_TXT.Name = "Mobile_TXT"
        Me.Mobile_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.Mobile_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Mobile_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mobile_TXT.Size = New System.Drawing.Size(278, 22)
        Me.Mobile_TXT.TabIndex = 96
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.Options.UseTextOptions = True
        Me.LabelControl14.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl14.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl14.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl14.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl14.Location = New System.Drawing.Point(560, 156)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl14.TabIndex = 96
        Me.LabelControl14.Text = "رقم الجوال"
        '
        'txtBirthday
        '
        Me.txtBirthday.Enabled = False
        Me.txtBirthday.Location = New System.Drawing.Point(273, 49)
        Me.txtBirthday.Name = "txtBirthday"
        Me.txtBirthday.Properties.Appearance.Options.UseTextOptions = True
        Me.txtBirthday.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtBirthday.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBirthday.Size = New System.Drawing.Size(108, 22)
        Me.txtBirthday.TabIndex = 96
        '
        'LabelControl13
        '
        Me.LabelControl13.Appearance.Options.UseTextOptions = True
        Me.LabelControl13.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl13.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl13.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl13.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl13.Location = New System.Drawing.Point(560, 48)
        Me.LabelControl13.Name = "LabelControl13"
        Me.LabelControl13.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl13.TabIndex = 96
        Me.LabelControl13.Text = "تاريخ الميلاد"
        '
        'FirstName_TXT
        '
        Me.FirstName_TXT.Location = New System.Drawing.Point(273, 22)
        Me.FirstName_TXT.Name = "FirstName_TXT"
        Me.FirstName_TXT.Size = New System.Drawing.Size(277, 22)
        Me.FirstName_TXT.TabIndex = 96
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Options.UseTextOptions = True
        Me.LabelControl6.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl6.Location = New System.Drawing.Point(560, 21)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl6.TabIndex = 96
        Me.LabelControl6.Text = "الاسم كامل"
        '
        'IdSerialTextBox
        '
        Me.IdSerialTextBox.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.IdSerialTextBox.Location = New System.Drawing.Point(310, 6)
        Me.IdSerialTextBox.Name = "IdSerialTextBox"
        Me.IdSerialTextBox.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.IdSerialTextBox.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IdSerialTextBox.Properties.Appearance.Options.UseFont = True
        Me.IdSerialTextBox.Properties.Appearance.Options.UseTextOptions = True
        Me.IdSerialTextBox.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.IdSerialTextBox.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.IdSerialTextBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IdSerialTextBox.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.IdSerialTextBox.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.NumericMaskManager))
        Me.IdSerialTextBox.Properties.MaskSettings.Set("MaskManagerSignature", "allowNull=False")
        Me.IdSerialTextBox.Properties.MaskSettings.Set("mask", "d")
        Me.IdSerialTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IdSerialTextBox.Size = New System.Drawing.Size(150, 22)
        Me.IdSerialTextBox.TabIndex = 145
        Me.IdSerialTextBox.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        '
        'IqamaIdSerialTextBox
        '
        Me.IqamaIdSerialTextBox.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.IqamaIdSerialTextBox.Location = New System.Drawing.Point(263, 4)
        Me.IqamaIdSerialTextBox.Name = "IqamaIdSerialTextBox"
        Me.IqamaIdSerialTextBox.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.IqamaIdSerialTextBox.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IqamaIdSerialTextBox.Properties.Appearance.Options.UseFont = True
        Me.IqamaIdSerialTextBox.Properties.Appearance.Options.UseTextOptions = True
        Me.IqamaIdSerialTextBox.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.IqamaIdSerialTextBox.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.IqamaIdSerialTextBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IqamaIdSerialTextBox.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.IqamaIdSerialTextBox.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.NumericMaskManager))
        Me.IqamaIdSerialTextBox.Properties.MaskSettings.Set("MaskManagerSignature", "allowNull=False")
        Me.IqamaIdSerialTextBox.Properties.MaskSettings.Set("mask", "d")
        Me.IqamaIdSerialTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IqamaIdSerialTextBox.Size = New System.Drawing.Size(123, 22)
        Me.IqamaIdSerialTextBox.TabIndex = 148
        Me.IqamaIdSerialTextBox.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        '
        'frmPerson
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(649, 553)
        Me.Controls.Add(Me.GroupControl3)
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPerson"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        CType(Me.txtB_Bid.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHijriDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.GridControl4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdDependants, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommentsTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7.ResumeLayout(False)
        Me.GroupControl7.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FamilyIdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IqamaPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GccIdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PassportPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Relation_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GuestType_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChequeNoTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BankNameTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Search_BTN.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IDType_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GuestCategoryComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nationality_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tc1.ResumeLayout(False)
        CType(Me.Blocked_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Doc_TAB.ResumeLayout(False)
        Me.IDNumber_TP.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.IdExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Passport_TP.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PassportExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PassportExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FamilyID_TP.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.FamilyIdExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FamilyIdExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Iqama_TP.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.IqamaExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IqamaExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GccId_TP.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.GccExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GccExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mobile_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBirthday.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirstName_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdSerialTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IqamaIdSerialTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
