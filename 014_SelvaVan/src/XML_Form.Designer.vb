<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XML_Form
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XML_Form))
        Me.Button1_DEP = New System.Windows.Forms.Button()
        Me.Button2_DEP = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl3_DEP = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl53_DEP = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl52_DEP = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl40_DEP = New DevExpress.XtraEditors.LabelControl()
        Me.ToolStrip3_DEP = New System.Windows.Forms.ToolStrip()
        Me.Save_BTN_DEP = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1_DEP = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUpdate_DEP = New System.Windows.Forms.ToolStripButton()
        Me.CommentsTextBox_DEP = New DevExpress.XtraEditors.MemoEdit()
        Me.Button5_DEP = New System.Windows.Forms.Button()
        Me.txtBase64ToHex_DEP = New System.Windows.Forms.TextBox()
        Me.GroupControl7_DEP = New DevExpress.XtraEditors.GroupControl()
        Me.Else_RB_DEP = New System.Windows.Forms.RadioButton()
        Me.Female_RB_DEP = New System.Windows.Forms.RadioButton()
        Me.Male_RB_DEP = New System.Windows.Forms.RadioButton()
        Me.LBLdays_DEP = New System.Windows.Forms.Label()
        Me.PictureBox1_DEP = New System.Windows.Forms.PictureBox()
        Me.FamilyIdPictureBox_DEP = New System.Windows.Forms.PictureBox()
        Me.IqamaPictureBox_DEP = New System.Windows.Forms.PictureBox()
        Me.GccIdPictureBox_DEP = New System.Windows.Forms.PictureBox()
        Me.PassportPictureBox_DEP = New System.Windows.Forms.PictureBox()
        Me.GuestType_CMB_DEP = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ChequeNoTextBox_DEP = New DevExpress.XtraEditors.TextEdit()
        Me.BankNameTextBox_DEP = New DevExpress.XtraEditors.TextEdit()
        Me.Search_BTN_DEP = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.GridView1_DEP = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.IDType_CMB_DEP = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.GridView6_DEP = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GuestCategoryComboBox_DEP = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.GridView4_DEP = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Nationality_CMB_DEP = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.SearchLookUpEdit1View_DEP = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label41_DEP = New System.Windows.Forms.Label()
        Me.IdNoteTextBox_DEP = New System.Windows.Forms.TextBox()
        Me.LabelControl12_DEP = New DevExpress.XtraEditors.LabelControl()
        Me.PrivateComments_TXT_DEP = New System.Windows.Forms.TextBox()
        Me.IdPictureBox_DEP = New System.Windows.Forms.PictureBox()
        Me.Tc1_DEP = New System.Windows.Forms.TabControl()
        Me.TabPage1_DEP = New System.Windows.Forms.TabPage()
        Me.TabPage2_DEP = New System.Windows.Forms.TabPage()
        Me.LabelControl16_DEP = New DevExpress.XtraEditors.LabelControl()
        Me.Blocked_PIC_DEP = New System.Windows.Forms.PictureBox()
        Me.Blocked_LBL_DEP = New System.Windows.Forms.Label()
        Me.Doc_TAB_DEP = New System.Windows.Forms.TabControl()
        Me.IDNumber_TP_DEP = New System.Windows.Forms.TabPage()
        Me.Panel1_DEP = New System.Windows.Forms.Panel()
        Me.IdExpiryDateTimePicker_DEP = New DevExpress.XtraEditors.DateEdit()
        Me.Label16_DEP = New System.Windows.Forms.Label()
        Me.Label13_DEP = New System.Windows.Forms.Label()
        Me.Label14_DEP = New System.Windows.Forms.Label()
        Me.idIssuePlaceTextBox_DEP = New System.Windows.Forms.TextBox()
        Me.Label15_DEP = New System.Windows.Forms.Label()
        Me.IdNum_TXT_DEP = New System.Windows.Forms.TextBox()
        Me.IdSerialTextBox_DEP = New System.Windows.Forms.TextBox()
        Me.Passport_TP_DEP = New System.Windows.Forms.TabPage()
        Me.Panel2_DEP = New System.Windows.Forms.Panel()
        Me.PassportExpiryDateTimePicker_DEP = New DevExpress.XtraEditors.DateEdit()
        Me.Label17_DEP = New System.Windows.Forms.Label()
        Me.Label18_DEP = New System.Windows.Forms.Label()
        Me.Label19_DEP = New System.Windows.Forms.Label()
        Me.PassportIssuePlaceTextBox_DEP = New System.Windows.Forms.TextBox()
        Me.VisaNoTextBox_DEP = New System.Windows.Forms.TextBox()
        Me.PassportNum_TXT_DEP = New System.Windows.Forms.TextBox()
        Me.Label20_DEP = New System.Windows.Forms.Label()
        Me.FamilyID_TP_DEP = New System.Windows.Forms.TabPage()
        Me.Panel3_DEP = New System.Windows.Forms.Panel()
        Me.FamilyIdExpiryDateTimePicker_DEP = New DevExpress.XtraEditors.DateEdit()
        Me.Label21_DEP = New System.Windows.Forms.Label()
        Me.Label22_DEP = New System.Windows.Forms.Label()
        Me.Label23_DEP = New System.Windows.Forms.Label()
        Me.FamilyIdIssuePlaceTextBox_DEP = New System.Windows.Forms.TextBox()
        Me.FamilyIdSerialTextBox_DEP = New System.Windows.Forms.TextBox()
        Me.FamilyId_TXT_DEP = New System.Windows.Forms.TextBox()
        Me.Label24_DEP = New System.Windows.Forms.Label()
        Me.Iqama_TP_DEP = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.IqamaExpiryDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.IqamaIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.IqamaIdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.IqamaNo_TXT = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GccId_TP_DEP = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GccExpiryDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.GccIdIssuePlaceTextBox = New System.Windows.Forms.TextBox()
        Me.GccIdSerialTextBox = New System.Windows.Forms.TextBox()
        Me.GccId_TXT = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.GuestType_CMB1 = New System.Windows.Forms.ComboBox()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.Mobile_TXT_DEP = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.txtBirthday_DEP = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.FirstName_TXT_DEP = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.GroupControl3_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3_DEP.SuspendLayout()
        Me.ToolStrip3_DEP.SuspendLayout()
        CType(Me.CommentsTextBox_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl7_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl7_DEP.SuspendLayout()
        CType(Me.PictureBox1_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FamilyIdPictureBox_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IqamaPictureBox_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GccIdPictureBox_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PassportPictureBox_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GuestType_CMB_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChequeNoTextBox_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BankNameTextBox_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Search_BTN_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IDType_CMB_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView6_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GuestCategoryComboBox_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nationality_CMB_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchLookUpEdit1View_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdPictureBox_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tc1_DEP.SuspendLayout()
        CType(Me.Blocked_PIC_DEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Doc_TAB_DEP.SuspendLayout()
        Me.IDNumber_TP_DEP.SuspendLayout()
        Me.Panel1_DEP.SuspendLayout()
        CType(Me.IdExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IdExpiryDateTimePicker_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Passport_TP_DEP.SuspendLayout()
        Me.Panel2_DEP.SuspendLayout()
        CType(Me.PassportExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PassportExpiryDateTimePicker_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FamilyID_TP_DEP.SuspendLayout()
        Me.Panel3_DEP.SuspendLayout()
        CType(Me.FamilyIdExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FamilyIdExpiryDateTimePicker_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Iqama_TP_DEP.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.IqamaExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IqamaExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GccId_TP_DEP.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.GccExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GccExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mobile_TXT_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBirthday_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirstName_TXT_DEP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1_DEP
        '
        Me.Button1_DEP.Location = New System.Drawing.Point(610, 27)
        Me.Button1_DEP.Name = "Button1_DEP"
        Me.Button1_DEP.Size = New System.Drawing.Size(75, 23)
        Me.Button1_DEP.TabIndex = 0
        Me.Button1_DEP.Text = "Receipts"
        Me.Button1_DEP.UseVisualStyleBackColor = True
        '
        'Button2_DEP
        '
        Me.Button2_DEP.Location = New System.Drawing.Point(530, 27)
        Me.Button2_DEP.Name = "Button2_DEP"
        Me.Button2_DEP.Size = New System.Drawing.Size(75, 23)
        Me.Button2_DEP.TabIndex = 1
        Me.Button2_DEP.Text = "Refunds"
        Me.Button2_DEP.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(446, 27)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Save"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.Location = New System.Drawing.Point(12, 56)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(425, 382)
        Me.DataGridView1.TabIndex = 3
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(365, 27)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 30)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(351, 20)
        Me.TextBox1.TabIndex = 5
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Location = New System.Drawing.Point(446, 12)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabControl1.Size = New System.Drawing.Size(1002, 679)
        Me.XtraTabControl1.TabIndex = 6
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2})
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.GroupControl3_DEP)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(994, 652)
        Me.XtraTabPage1.Text = "XtraTabPage1"
        '
        'GroupControl3_DEP
        '
        Me.GroupControl3_DEP.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupControl3_DEP.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupControl3_DEP.Appearance.Options.UseBackColor = True
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl53_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl52_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl40_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.ToolStrip3_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.CommentsTextBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Button5_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.txtBase64ToHex_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.GroupControl7_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LBLdays_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.PictureBox1_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.FamilyIdPictureBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.IqamaPictureBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.GccIdPictureBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.PassportPictureBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.GuestType_CMB_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.ChequeNoTextBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.BankNameTextBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Search_BTN_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.IDType_CMB_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.GuestCategoryComboBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Nationality_CMB_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Label41_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.IdNoteTextBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl12_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.PrivateComments_TXT_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.IdPictureBox_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Tc1_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl16_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Blocked_PIC_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Blocked_LBL_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.Doc_TAB_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.GuestType_CMB1)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl15)
        Me.GroupControl3_DEP.Controls.Add(Me.Mobile_TXT_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl14)
        Me.GroupControl3_DEP.Controls.Add(Me.txtBirthday_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl13)
        Me.GroupControl3_DEP.Controls.Add(Me.FirstName_TXT_DEP)
        Me.GroupControl3_DEP.Controls.Add(Me.LabelControl6)
        Me.GroupControl3_DEP.Location = New System.Drawing.Point(204, 22)
        Me.GroupControl3_DEP.Name = "GroupControl3_DEP"
        Me.GroupControl3_DEP.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupControl3_DEP.Size = New System.Drawing.Size(649, 546)
        Me.GroupControl3_DEP.TabIndex = 6
        Me.GroupControl3_DEP.Text = "شاشة المرافقين"
        '
        'LabelControl53_DEP
        '
        Me.LabelControl53_DEP.Appearance.Options.UseTextOptions = True
        Me.LabelControl53_DEP.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl53_DEP.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl53_DEP.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl53_DEP.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl53_DEP.Location = New System.Drawing.Point(212, 190)
        Me.LabelControl53_DEP.Name = "LabelControl53_DEP"
        Me.LabelControl53_DEP.Size = New System.Drawing.Size(46, 22)
        Me.LabelControl53_DEP.TabIndex = 161
        Me.LabelControl53_DEP.Text = "الجنس"
        '
        'LabelControl52_DEP
        '
        Me.LabelControl52_DEP.Appearance.Options.UseTextOptions = True
        Me.LabelControl52_DEP.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl52_DEP.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl52_DEP.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl52_DEP.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl52_DEP.Location = New System.Drawing.Point(560, 125)
        Me.LabelControl52_DEP.Name = "LabelControl52_DEP"
        Me.LabelControl52_DEP.Size = New System.Drawing.Size(76, 25)
        Me.LabelControl52_DEP.TabIndex = 160
        Me.LabelControl52_DEP.Text = "نوع الإثبات"
        '
        'LabelControl40_DEP
        '
        Me.LabelControl40_DEP.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.LabelControl40_DEP.Appearance.Options.UseForeColor = True
        Me.LabelControl40_DEP.Appearance.Options.UseTextOptions = True
        Me.LabelControl40_DEP.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl40_DEP.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl40_DEP.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl40_DEP.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl40_DEP.Location = New System.Drawing.Point(154, 16)
        Me.LabelControl40_DEP.Name = "LabelControl40_DEP"
        Me.LabelControl40_DEP.Size = New System.Drawing.Size(108, 15)
        Me.LabelControl40_DEP.TabIndex = 159
        Me.LabelControl40_DEP.Text = "بحث عن العملاء"
        Me.LabelControl40_DEP.Visible = False
        '
        'ToolStrip3_DEP
        '
        Me.ToolStrip3_DEP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip3_DEP.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip3_DEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip3_DEP.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3_DEP.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3_DEP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Save_BTN_DEP, Me.ToolStripSeparator1_DEP, Me.btnUpdate_DEP})
        Me.ToolStrip3_DEP.Location = New System.Drawing.Point(555, 506)
        Me.ToolStrip3_DEP.Name = "ToolStrip3_DEP"
        Me.ToolStrip3_DEP.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ToolStrip3_DEP.Size = New System.Drawing.Size(83, 38)
        Me.ToolStrip3_DEP.Stretch = True
        Me.ToolStrip3_DEP.TabIndex = 111
        Me.ToolStrip3_DEP.Text = "ToolStrip3"
        '
        'Save_BTN_DEP
        '
        Me.Save_BTN_DEP.Image = My.Resources.Resources.database_16x16
        Me.Save_BTN_DEP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Save_BTN_DEP.Name = "Save_BTN_DEP"
        Me.Save_BTN_DEP.Size = New System.Drawing.Size(34, 35)
        Me.Save_BTN_DEP.Text = "حفظ"
        Me.Save_BTN_DEP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1_DEP
        '
        Me.ToolStripSeparator1_DEP.Name = "ToolStripSeparator1_DEP"
        Me.ToolStripSeparator1_DEP.Size = New System.Drawing.Size(6, 38)
        '
        'btnUpdate_DEP
        '
        Me.btnUpdate_DEP.Image = My.Resources.Resources.refresh2_16x16
        Me.btnUpdate_DEP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate_DEP.Name = "btnUpdate_DEP"
        Me.btnUpdate_DEP.Size = New System.Drawing.Size(40, 35)
        Me.btnUpdate_DEP.Text = "تعديل"
        Me.btnUpdate_DEP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'CommentsTextBox_DEP
        '
        Me.CommentsTextBox_DEP.Location = New System.Drawing.Point(14, 356)
        Me.CommentsTextBox_DEP.Name = "CommentsTextBox_DEP"
        Me.CommentsTextBox_DEP.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CommentsTextBox_DEP.Size = New System.Drawing.Size(564, 69)
        Me.CommentsTextBox_DEP.TabIndex = 158
        '
        'Button5_DEP
        '
        Me.Button5_DEP.Location = New System.Drawing.Point(271, 390)
        Me.Button5_DEP.Name = "Button5_DEP"
        Me.Button5_DEP.Size = New System.Drawing.Size(66, 23)
        Me.Button5_DEP.TabIndex = 155
        Me.Button5_DEP.Text = "Button1"
        Me.Button5_DEP.UseVisualStyleBackColor = True
        Me.Button5_DEP.Visible = False
        '
        'txtBase64ToHex_DEP
        '
        Me.txtBase64ToHex_DEP.Enabled = False
        Me.txtBase64ToHex_DEP.Location = New System.Drawing.Point(473, 390)
        Me.txtBase64ToHex_DEP.Multiline = True
        Me.txtBase64ToHex_DEP.Name = "txtBase64ToHex_DEP"
        Me.txtBase64ToHex_DEP.Size = New System.Drawing.Size(74, 15)
        Me.txtBase64ToHex_DEP.TabIndex = 153
        Me.txtBase64ToHex_DEP.Visible = False
        '
        'GroupControl7_DEP
        '
        Me.GroupControl7_DEP.Controls.Add(Me.Else_RB_DEP)
        Me.GroupControl7_DEP.Controls.Add(Me.Female_RB_DEP)
        Me.GroupControl7_DEP.Controls.Add(Me.Male_RB_DEP)
        Me.GroupControl7_DEP.Location = New System.Drawing.Point(13, 179)
        Me.GroupControl7_DEP.Name = "GroupControl7_DEP"
        Me.GroupControl7_DEP.ShowCaption = False
        Me.GroupControl7_DEP.Size = New System.Drawing.Size(193, 40)
        Me.GroupControl7_DEP.TabIndex = 121
        Me.GroupControl7_DEP.Text = "GroupControl7"
        '
        'Else_RB_DEP
        '
        Me.Else_RB_DEP.AutoSize = True
        Me.Else_RB_DEP.Location = New System.Drawing.Point(4, 9)
        Me.Else_RB_DEP.Name = "Else_RB_DEP"
        Me.Else_RB_DEP.Size = New System.Drawing.Size(64, 19)
        Me.Else_RB_DEP.TabIndex = 80
        Me.Else_RB_DEP.Text = "غير ذلك"
        Me.Else_RB_DEP.UseVisualStyleBackColor = True
        '
        'Female_RB_DEP
        '
        Me.Female_RB_DEP.AutoSize = True
        Me.Female_RB_DEP.Location = New System.Drawing.Point(76, 9)
        Me.Female_RB_DEP.Name = "Female_RB_DEP"
        Me.Female_RB_DEP.Size = New System.Drawing.Size(46, 19)
        Me.Female_RB_DEP.TabIndex = 78
        Me.Female_RB_DEP.Text = "أنثى"
        Me.Female_RB_DEP.UseVisualStyleBackColor = True
        '
        'Male_RB_DEP
        '
        Me.Male_RB_DEP.AutoSize = True
        Me.Male_RB_DEP.Checked = True
        Me.Male_RB_DEP.Location = New System.Drawing.Point(140, 9)
        Me.Male_RB_DEP.Name = "Male_RB_DEP"
        Me.Male_RB_DEP.Size = New System.Drawing.Size(42, 19)
        Me.Male_RB_DEP.TabIndex = 79
        Me.Male_RB_DEP.TabStop = True
        Me.Male_RB_DEP.Text = "ذكر"
        Me.Male_RB_DEP.UseVisualStyleBackColor = True
        '
        'LBLdays_DEP
        '
        Me.LBLdays_DEP.AutoSize = True
        Me.LBLdays_DEP.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLdays_DEP.ForeColor = System.Drawing.Color.White
        Me.LBLdays_DEP.Location = New System.Drawing.Point(222, 96)
        Me.LBLdays_DEP.Name = "LBLdays_DEP"
        Me.LBLdays_DEP.Size = New System.Drawing.Size(43, 18)
        Me.LBLdays_DEP.TabIndex = 156
        Me.LBLdays_DEP.Text = "days"
        Me.LBLdays_DEP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBLdays_DEP.Visible = False
        '
        'PictureBox1_DEP
        '
        Me.PictureBox1_DEP.BackColor = System.Drawing.Color.Gainsboro
        Me.PictureBox1_DEP.Image = CType(resources.GetObject("PictureBox1_DEP.Image"), System.Drawing.Image)
        Me.PictureBox1_DEP.Location = New System.Drawing.Point(14, 29)
        Me.PictureBox1_DEP.Name = "PictureBox1_DEP"
        Me.PictureBox1_DEP.Size = New System.Drawing.Size(138, 138)
        Me.PictureBox1_DEP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1_DEP.TabIndex = 120
        Me.PictureBox1_DEP.TabStop = False
        '
        'FamilyIdPictureBox_DEP
        '
        Me.FamilyIdPictureBox_DEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.FamilyIdPictureBox_DEP.Location = New System.Drawing.Point(365, 393)
        Me.FamilyIdPictureBox_DEP.Name = "FamilyIdPictureBox_DEP"
        Me.FamilyIdPictureBox_DEP.Size = New System.Drawing.Size(50, 24)
        Me.FamilyIdPictureBox_DEP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.FamilyIdPictureBox_DEP.TabIndex = 82
        Me.FamilyIdPictureBox_DEP.TabStop = False
        Me.FamilyIdPictureBox_DEP.Visible = False
        '
        'IqamaPictureBox_DEP
        '
        Me.IqamaPictureBox_DEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IqamaPictureBox_DEP.Location = New System.Drawing.Point(309, 393)
        Me.IqamaPictureBox_DEP.Name = "IqamaPictureBox_DEP"
        Me.IqamaPictureBox_DEP.Size = New System.Drawing.Size(50, 24)
        Me.IqamaPictureBox_DEP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IqamaPictureBox_DEP.TabIndex = 79
        Me.IqamaPictureBox_DEP.TabStop = False
        Me.IqamaPictureBox_DEP.Visible = False
        '
        'GccIdPictureBox_DEP
        '
        Me.GccIdPictureBox_DEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GccIdPictureBox_DEP.Location = New System.Drawing.Point(244, 393)
        Me.GccIdPictureBox_DEP.Name = "GccIdPictureBox_DEP"
        Me.GccIdPictureBox_DEP.Size = New System.Drawing.Size(50, 24)
        Me.GccIdPictureBox_DEP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GccIdPictureBox_DEP.TabIndex = 82
        Me.GccIdPictureBox_DEP.TabStop = False
        Me.GccIdPictureBox_DEP.Visible = False
        '
        'PassportPictureBox_DEP
        '
        Me.PassportPictureBox_DEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PassportPictureBox_DEP.Location = New System.Drawing.Point(181, 393)
        Me.PassportPictureBox_DEP.Name = "PassportPictureBox_DEP"
        Me.PassportPictureBox_DEP.Size = New System.Drawing.Size(50, 24)
        Me.PassportPictureBox_DEP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PassportPictureBox_DEP.TabIndex = 82
        Me.PassportPictureBox_DEP.TabStop = False
        Me.PassportPictureBox_DEP.Visible = False
        '
        'GuestType_CMB_DEP
        '
        Me.GuestType_CMB_DEP.Location = New System.Drawing.Point(272, 95)
        Me.GuestType_CMB_DEP.Name = "GuestType_CMB_DEP"
        Me.GuestType_CMB_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GuestType_CMB_DEP.Properties.PopupView = Me.GridView2
        Me.GuestType_CMB_DEP.Properties.ShowClearButton = False
        Me.GuestType_CMB_DEP.Size = New System.Drawing.Size(278, 22)
        Me.GuestType_CMB_DEP.TabIndex = 119
        '
        'GridView2
        '
        Me.GridView2.DetailHeight = 404
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'ChequeNoTextBox_DEP
        '
        Me.ChequeNoTextBox_DEP.Enabled = False
        Me.ChequeNoTextBox_DEP.Location = New System.Drawing.Point(316, 388)
        Me.ChequeNoTextBox_DEP.Name = "ChequeNoTextBox_DEP"
        Me.ChequeNoTextBox_DEP.Size = New System.Drawing.Size(121, 22)
        Me.ChequeNoTextBox_DEP.TabIndex = 138
        Me.ChequeNoTextBox_DEP.Visible = False
        '
        'BankNameTextBox_DEP
        '
        Me.BankNameTextBox_DEP.Enabled = False
        Me.BankNameTextBox_DEP.Location = New System.Drawing.Point(316, 388)
        Me.BankNameTextBox_DEP.Name = "BankNameTextBox_DEP"
        Me.BankNameTextBox_DEP.Size = New System.Drawing.Size(121, 22)
        Me.BankNameTextBox_DEP.TabIndex = 138
        Me.BankNameTextBox_DEP.Visible = False
        '
        'Search_BTN_DEP
        '
        Me.Search_BTN_DEP.EditValue = "بحث"
        Me.Search_BTN_DEP.Location = New System.Drawing.Point(154, 34)
        Me.Search_BTN_DEP.Name = "Search_BTN_DEP"
        Me.Search_BTN_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Search_BTN_DEP.Properties.PopupView = Me.GridView1_DEP
        Me.Search_BTN_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Search_BTN_DEP.Size = New System.Drawing.Size(111, 22)
        Me.Search_BTN_DEP.TabIndex = 118
        Me.Search_BTN_DEP.Visible = False
        '
        'GridView1_DEP
        '
        Me.GridView1_DEP.DetailHeight = 404
        Me.GridView1_DEP.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1_DEP.Name = "GridView1_DEP"
        Me.GridView1_DEP.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1_DEP.OptionsView.ShowGroupPanel = False
        '
        'IDType_CMB_DEP
        '
        Me.IDType_CMB_DEP.Location = New System.Drawing.Point(272, 128)
        Me.IDType_CMB_DEP.Name = "IDType_CMB_DEP"
        Me.IDType_CMB_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IDType_CMB_DEP.Properties.PopupView = Me.GridView6_DEP
        Me.IDType_CMB_DEP.Properties.ReadOnly = True
        Me.IDType_CMB_DEP.Properties.ShowClearButton = False
        Me.IDType_CMB_DEP.Properties.UseReadOnlyAppearance = False
        Me.IDType_CMB_DEP.Size = New System.Drawing.Size(275, 22)
        Me.IDType_CMB_DEP.TabIndex = 117
        '
        'GridView6_DEP
        '
        Me.GridView6_DEP.DetailHeight = 404
        Me.GridView6_DEP.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView6_DEP.Name = "GridView6_DEP"
        Me.GridView6_DEP.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView6_DEP.OptionsView.ShowGroupPanel = False
        '
        'GuestCategoryComboBox_DEP
        '
        Me.GuestCategoryComboBox_DEP.Location = New System.Drawing.Point(197, 160)
        Me.GuestCategoryComboBox_DEP.Name = "GuestCategoryComboBox_DEP"
        Me.GuestCategoryComboBox_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GuestCategoryComboBox_DEP.Properties.PopupView = Me.GridView4_DEP
        Me.GuestCategoryComboBox_DEP.Size = New System.Drawing.Size(68, 22)
        Me.GuestCategoryComboBox_DEP.TabIndex = 117
        Me.GuestCategoryComboBox_DEP.Visible = False
        '
        'GridView4_DEP
        '
        Me.GridView4_DEP.DetailHeight = 404
        Me.GridView4_DEP.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView4_DEP.Name = "GridView4_DEP"
        Me.GridView4_DEP.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView4_DEP.OptionsView.ShowGroupPanel = False
        '
        'Nationality_CMB_DEP
        '
        Me.Nationality_CMB_DEP.Location = New System.Drawing.Point(272, 161)
        Me.Nationality_CMB_DEP.Name = "Nationality_CMB_DEP"
        Me.Nationality_CMB_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Nationality_CMB_DEP.Properties.PopupView = Me.SearchLookUpEdit1View_DEP
        Me.Nationality_CMB_DEP.Properties.ShowClearButton = False
        Me.Nationality_CMB_DEP.Size = New System.Drawing.Size(278, 22)
        Me.Nationality_CMB_DEP.TabIndex = 117
        '
        'SearchLookUpEdit1View_DEP
        '
        Me.SearchLookUpEdit1View_DEP.DetailHeight = 404
        Me.SearchLookUpEdit1View_DEP.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.SearchLookUpEdit1View_DEP.Name = "SearchLookUpEdit1View_DEP"
        Me.SearchLookUpEdit1View_DEP.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.SearchLookUpEdit1View_DEP.OptionsView.ShowGroupPanel = False
        '
        'Label41_DEP
        '
        Me.Label41_DEP.AutoSize = True
        Me.Label41_DEP.Location = New System.Drawing.Point(442, 395)
        Me.Label41_DEP.Name = "Label41_DEP"
        Me.Label41_DEP.Size = New System.Drawing.Size(0, 15)
        Me.Label41_DEP.TabIndex = 115
        '
        'IdNoteTextBox_DEP
        '
        Me.IdNoteTextBox_DEP.Location = New System.Drawing.Point(43, 383)
        Me.IdNoteTextBox_DEP.Name = "IdNoteTextBox_DEP"
        Me.IdNoteTextBox_DEP.Size = New System.Drawing.Size(164, 23)
        Me.IdNoteTextBox_DEP.TabIndex = 114
        Me.IdNoteTextBox_DEP.Visible = False
        '
        'LabelControl12_DEP
        '
        Me.LabelControl12_DEP.Appearance.Options.UseTextOptions = True
        Me.LabelControl12_DEP.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl12_DEP.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl12_DEP.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl12_DEP.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl12_DEP.Location = New System.Drawing.Point(560, 160)
        Me.LabelControl12_DEP.Name = "LabelControl12_DEP"
        Me.LabelControl12_DEP.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl12_DEP.TabIndex = 87
        Me.LabelControl12_DEP.Text = "الجنسية"
        '
        'PrivateComments_TXT_DEP
        '
        Me.PrivateComments_TXT_DEP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrivateComments_TXT_DEP.ForeColor = System.Drawing.Color.Red
        Me.PrivateComments_TXT_DEP.Location = New System.Drawing.Point(174, 393)
        Me.PrivateComments_TXT_DEP.Multiline = True
        Me.PrivateComments_TXT_DEP.Name = "PrivateComments_TXT_DEP"
        Me.PrivateComments_TXT_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrivateComments_TXT_DEP.Size = New System.Drawing.Size(241, 12)
        Me.PrivateComments_TXT_DEP.TabIndex = 113
        Me.PrivateComments_TXT_DEP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PrivateComments_TXT_DEP.Visible = False
        '
        'IdPictureBox_DEP
        '
        Me.IdPictureBox_DEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IdPictureBox_DEP.Location = New System.Drawing.Point(181, 384)
        Me.IdPictureBox_DEP.Name = "IdPictureBox_DEP"
        Me.IdPictureBox_DEP.Size = New System.Drawing.Size(99, 18)
        Me.IdPictureBox_DEP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IdPictureBox_DEP.TabIndex = 112
        Me.IdPictureBox_DEP.TabStop = False
        Me.IdPictureBox_DEP.Visible = False
        '
        'Tc1_DEP
        '
        Me.Tc1_DEP.Controls.Add(Me.TabPage1_DEP)
        Me.Tc1_DEP.Controls.Add(Me.TabPage2_DEP)
        Me.Tc1_DEP.Location = New System.Drawing.Point(238, 393)
        Me.Tc1_DEP.Name = "Tc1_DEP"
        Me.Tc1_DEP.SelectedIndex = 0
        Me.Tc1_DEP.Size = New System.Drawing.Size(72, 16)
        Me.Tc1_DEP.TabIndex = 108
        Me.Tc1_DEP.Visible = False
        '
        'TabPage1_DEP
        '
        Me.TabPage1_DEP.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1_DEP.Name = "TabPage1_DEP"
        Me.TabPage1_DEP.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1_DEP.Size = New System.Drawing.Size(64, 0)
        Me.TabPage1_DEP.TabIndex = 0
        Me.TabPage1_DEP.Text = "TabPage1"
        Me.TabPage1_DEP.UseVisualStyleBackColor = True
        '
        'TabPage2_DEP
        '
        Me.TabPage2_DEP.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2_DEP.Name = "TabPage2_DEP"
        Me.TabPage2_DEP.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2_DEP.Size = New System.Drawing.Size(64, 0)
        Me.TabPage2_DEP.TabIndex = 1
        Me.TabPage2_DEP.Text = "TabPage2"
        Me.TabPage2_DEP.UseVisualStyleBackColor = True
        '
        'LabelControl16_DEP
        '
        Me.LabelControl16_DEP.Appearance.Options.UseTextOptions = True
        Me.LabelControl16_DEP.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl16_DEP.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl16_DEP.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl16_DEP.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl16_DEP.Location = New System.Drawing.Point(582, 375)
        Me.LabelControl16_DEP.Name = "LabelControl16_DEP"
        Me.LabelControl16_DEP.Size = New System.Drawing.Size(51, 25)
        Me.LabelControl16_DEP.TabIndex = 106
        Me.LabelControl16_DEP.Text = "ملاحظات"
        '
        'Blocked_PIC_DEP
        '
        Me.Blocked_PIC_DEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Blocked_PIC_DEP.Location = New System.Drawing.Point(232, 134)
        Me.Blocked_PIC_DEP.Name = "Blocked_PIC_DEP"
        Me.Blocked_PIC_DEP.Size = New System.Drawing.Size(25, 20)
        Me.Blocked_PIC_DEP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Blocked_PIC_DEP.TabIndex = 103
        Me.Blocked_PIC_DEP.TabStop = False
        Me.Blocked_PIC_DEP.Visible = False
        '
        'Blocked_LBL_DEP
        '
        Me.Blocked_LBL_DEP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Blocked_LBL_DEP.BackColor = System.Drawing.Color.Gray
        Me.Blocked_LBL_DEP.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Blocked_LBL_DEP.ForeColor = System.Drawing.Color.White
        Me.Blocked_LBL_DEP.Location = New System.Drawing.Point(10, 29)
        Me.Blocked_LBL_DEP.Name = "Blocked_LBL_DEP"
        Me.Blocked_LBL_DEP.Size = New System.Drawing.Size(0, 51)
        Me.Blocked_LBL_DEP.TabIndex = 102
        Me.Blocked_LBL_DEP.Text = "العميل محظور"
        Me.Blocked_LBL_DEP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Blocked_LBL_DEP.Visible = False
        '
        'Doc_TAB_DEP
        '
        Me.Doc_TAB_DEP.Controls.Add(Me.IDNumber_TP_DEP)
        Me.Doc_TAB_DEP.Controls.Add(Me.Passport_TP_DEP)
        Me.Doc_TAB_DEP.Controls.Add(Me.FamilyID_TP_DEP)
        Me.Doc_TAB_DEP.Controls.Add(Me.Iqama_TP_DEP)
        Me.Doc_TAB_DEP.Controls.Add(Me.GccId_TP_DEP)
        Me.Doc_TAB_DEP.HotTrack = True
        Me.Doc_TAB_DEP.ItemSize = New System.Drawing.Size(63, 30)
        Me.Doc_TAB_DEP.Location = New System.Drawing.Point(10, 219)
        Me.Doc_TAB_DEP.Multiline = True
        Me.Doc_TAB_DEP.Name = "Doc_TAB_DEP"
        Me.Doc_TAB_DEP.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Doc_TAB_DEP.RightToLeftLayout = True
        Me.Doc_TAB_DEP.SelectedIndex = 0
        Me.Doc_TAB_DEP.Size = New System.Drawing.Size(632, 131)
        Me.Doc_TAB_DEP.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.Doc_TAB_DEP.TabIndex = 98
        '
        'IDNumber_TP_DEP
        '
        Me.IDNumber_TP_DEP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.IDNumber_TP_DEP.Controls.Add(Me.Panel1_DEP)
        Me.IDNumber_TP_DEP.Location = New System.Drawing.Point(4, 34)
        Me.IDNumber_TP_DEP.Name = "IDNumber_TP_DEP"
        Me.IDNumber_TP_DEP.Padding = New System.Windows.Forms.Padding(3)
        Me.IDNumber_TP_DEP.Size = New System.Drawing.Size(624, 93)
        Me.IDNumber_TP_DEP.TabIndex = 0
        Me.IDNumber_TP_DEP.Text = "بطاقة الأحوال"
        '
        'Panel1_DEP
        '
        Me.Panel1_DEP.Controls.Add(Me.IdExpiryDateTimePicker_DEP)
        Me.Panel1_DEP.Controls.Add(Me.Label16_DEP)
        Me.Panel1_DEP.Controls.Add(Me.Label13_DEP)
        Me.Panel1_DEP.Controls.Add(Me.Label14_DEP)
        Me.Panel1_DEP.Controls.Add(Me.idIssuePlaceTextBox_DEP)
        Me.Panel1_DEP.Controls.Add(Me.Label15_DEP)
        Me.Panel1_DEP.Controls.Add(Me.IdNum_TXT_DEP)
        Me.Panel1_DEP.Controls.Add(Me.IdSerialTextBox_DEP)
        Me.Panel1_DEP.Location = New System.Drawing.Point(7, 7)
        Me.Panel1_DEP.Name = "Panel1_DEP"
        Me.Panel1_DEP.Size = New System.Drawing.Size(540, 70)
        Me.Panel1_DEP.TabIndex = 73
        '
        'IdExpiryDateTimePicker_DEP
        '
        Me.IdExpiryDateTimePicker_DEP.EditValue = Nothing
        Me.IdExpiryDateTimePicker_DEP.Location = New System.Drawing.Point(14, 37)
        Me.IdExpiryDateTimePicker_DEP.Name = "IdExpiryDateTimePicker_DEP"
        Me.IdExpiryDateTimePicker_DEP.Properties.BeepOnError = False
        Me.IdExpiryDateTimePicker_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IdExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IdExpiryDateTimePicker_DEP.Properties.MaskSettings.Set("mask", "d")
        Me.IdExpiryDateTimePicker_DEP.Size = New System.Drawing.Size(186, 22)
        Me.IdExpiryDateTimePicker_DEP.TabIndex = 144
        '
        'Label16_DEP
        '
        Me.Label16_DEP.AutoSize = True
        Me.Label16_DEP.Location = New System.Drawing.Point(463, 42)
        Me.Label16_DEP.Name = "Label16_DEP"
        Me.Label16_DEP.Size = New System.Drawing.Size(70, 15)
        Me.Label16_DEP.TabIndex = 39
        Me.Label16_DEP.Text = "مكان الإصدار"
        '
        'Label13_DEP
        '
        Me.Label13_DEP.AutoSize = True
        Me.Label13_DEP.Location = New System.Drawing.Point(476, 10)
        Me.Label13_DEP.Name = "Label13_DEP"
        Me.Label13_DEP.Size = New System.Drawing.Size(61, 15)
        Me.Label13_DEP.TabIndex = 38
        Me.Label13_DEP.Text = "رقم النسخة"
        '
        'Label14_DEP
        '
        Me.Label14_DEP.AutoSize = True
        Me.Label14_DEP.Location = New System.Drawing.Point(227, 43)
        Me.Label14_DEP.Name = "Label14_DEP"
        Me.Label14_DEP.Size = New System.Drawing.Size(66, 15)
        Me.Label14_DEP.TabIndex = 37
        Me.Label14_DEP.Text = "تاريخ الإنتهاء"
        '
        'idIssuePlaceTextBox_DEP
        '
        Me.idIssuePlaceTextBox_DEP.Location = New System.Drawing.Point(310, 40)
        Me.idIssuePlaceTextBox_DEP.Name = "idIssuePlaceTextBox_DEP"
        Me.idIssuePlaceTextBox_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.idIssuePlaceTextBox_DEP.Size = New System.Drawing.Size(150, 23)
        Me.idIssuePlaceTextBox_DEP.TabIndex = 36
        '
        'Label15_DEP
        '
        Me.Label15_DEP.AutoSize = True
        Me.Label15_DEP.Location = New System.Drawing.Point(211, 10)
        Me.Label15_DEP.Name = "Label15_DEP"
        Me.Label15_DEP.Size = New System.Drawing.Size(93, 15)
        Me.Label15_DEP.TabIndex = 32
        Me.Label15_DEP.Text = "رقم بطاقة الأحوال"
        '
        'IdNum_TXT_DEP
        '
        Me.IdNum_TXT_DEP.BackColor = System.Drawing.SystemColors.Window
        Me.IdNum_TXT_DEP.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.IdNum_TXT_DEP.Location = New System.Drawing.Point(14, 6)
        Me.IdNum_TXT_DEP.Name = "IdNum_TXT_DEP"
        Me.IdNum_TXT_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IdNum_TXT_DEP.Size = New System.Drawing.Size(186, 23)
        Me.IdNum_TXT_DEP.TabIndex = 33
        Me.IdNum_TXT_DEP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IdSerialTextBox_DEP
        '
        Me.IdSerialTextBox_DEP.Location = New System.Drawing.Point(310, 7)
        Me.IdSerialTextBox_DEP.Name = "IdSerialTextBox_DEP"
        Me.IdSerialTextBox_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IdSerialTextBox_DEP.Size = New System.Drawing.Size(150, 23)
        Me.IdSerialTextBox_DEP.TabIndex = 34
        '
        'Passport_TP_DEP
        '
        Me.Passport_TP_DEP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Passport_TP_DEP.Controls.Add(Me.Panel2_DEP)
        Me.Passport_TP_DEP.Location = New System.Drawing.Point(4, 34)
        Me.Passport_TP_DEP.Name = "Passport_TP_DEP"
        Me.Passport_TP_DEP.Padding = New System.Windows.Forms.Padding(3)
        Me.Passport_TP_DEP.Size = New System.Drawing.Size(624, 93)
        Me.Passport_TP_DEP.TabIndex = 1
        Me.Passport_TP_DEP.Text = "جواز السفر"
        '
        'Panel2_DEP
        '
        Me.Panel2_DEP.Controls.Add(Me.PassportExpiryDateTimePicker_DEP)
        Me.Panel2_DEP.Controls.Add(Me.Label17_DEP)
        Me.Panel2_DEP.Controls.Add(Me.Label18_DEP)
        Me.Panel2_DEP.Controls.Add(Me.Label19_DEP)
        Me.Panel2_DEP.Controls.Add(Me.PassportIssuePlaceTextBox_DEP)
        Me.Panel2_DEP.Controls.Add(Me.VisaNoTextBox_DEP)
        Me.Panel2_DEP.Controls.Add(Me.PassportNum_TXT_DEP)
        Me.Panel2_DEP.Controls.Add(Me.Label20_DEP)
        Me.Panel2_DEP.Location = New System.Drawing.Point(7, 6)
        Me.Panel2_DEP.Name = "Panel2_DEP"
        Me.Panel2_DEP.Size = New System.Drawing.Size(540, 74)
        Me.Panel2_DEP.TabIndex = 74
        '
        'PassportExpiryDateTimePicker_DEP
        '
        Me.PassportExpiryDateTimePicker_DEP.EditValue = Nothing
        Me.PassportExpiryDateTimePicker_DEP.Location = New System.Drawing.Point(12, 40)
        Me.PassportExpiryDateTimePicker_DEP.Name = "PassportExpiryDateTimePicker_DEP"
        Me.PassportExpiryDateTimePicker_DEP.Properties.BeepOnError = False
        Me.PassportExpiryDateTimePicker_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PassportExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PassportExpiryDateTimePicker_DEP.Properties.MaskSettings.Set("mask", "d")
        Me.PassportExpiryDateTimePicker_DEP.Size = New System.Drawing.Size(170, 22)
        Me.PassportExpiryDateTimePicker_DEP.TabIndex = 145
        '
        'Label17_DEP
        '
        Me.Label17_DEP.AutoSize = True
        Me.Label17_DEP.Location = New System.Drawing.Point(464, 44)
        Me.Label17_DEP.Name = "Label17_DEP"
        Me.Label17_DEP.Size = New System.Drawing.Size(70, 15)
        Me.Label17_DEP.TabIndex = 47
        Me.Label17_DEP.Text = "مكان الإصدار"
        '
        'Label18_DEP
        '
        Me.Label18_DEP.AutoSize = True
        Me.Label18_DEP.Location = New System.Drawing.Point(468, 12)
        Me.Label18_DEP.Name = "Label18_DEP"
        Me.Label18_DEP.Size = New System.Drawing.Size(65, 15)
        Me.Label18_DEP.TabIndex = 46
        Me.Label18_DEP.Text = "رقم التأشيرة"
        '
        'Label19_DEP
        '
        Me.Label19_DEP.AutoSize = True
        Me.Label19_DEP.Location = New System.Drawing.Point(194, 45)
        Me.Label19_DEP.Name = "Label19_DEP"
        Me.Label19_DEP.Size = New System.Drawing.Size(66, 15)
        Me.Label19_DEP.TabIndex = 45
        Me.Label19_DEP.Text = "تاريخ الإنتهاء"
        '
        'PassportIssuePlaceTextBox_DEP
        '
        Me.PassportIssuePlaceTextBox_DEP.Location = New System.Drawing.Point(317, 40)
        Me.PassportIssuePlaceTextBox_DEP.Name = "PassportIssuePlaceTextBox_DEP"
        Me.PassportIssuePlaceTextBox_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PassportIssuePlaceTextBox_DEP.Size = New System.Drawing.Size(143, 23)
        Me.PassportIssuePlaceTextBox_DEP.TabIndex = 44
        '
        'VisaNoTextBox_DEP
        '
        Me.VisaNoTextBox_DEP.Location = New System.Drawing.Point(317, 7)
        Me.VisaNoTextBox_DEP.Name = "VisaNoTextBox_DEP"
        Me.VisaNoTextBox_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VisaNoTextBox_DEP.Size = New System.Drawing.Size(143, 23)
        Me.VisaNoTextBox_DEP.TabIndex = 42
        '
        'PassportNum_TXT_DEP
        '
        Me.PassportNum_TXT_DEP.BackColor = System.Drawing.SystemColors.Window
        Me.PassportNum_TXT_DEP.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.PassportNum_TXT_DEP.Location = New System.Drawing.Point(12, 8)
        Me.PassportNum_TXT_DEP.Name = "PassportNum_TXT_DEP"
        Me.PassportNum_TXT_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PassportNum_TXT_DEP.Size = New System.Drawing.Size(167, 23)
        Me.PassportNum_TXT_DEP.TabIndex = 41
        Me.PassportNum_TXT_DEP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20_DEP
        '
        Me.Label20_DEP.AutoSize = True
        Me.Label20_DEP.Location = New System.Drawing.Point(189, 10)
        Me.Label20_DEP.Name = "Label20_DEP"
        Me.Label20_DEP.Size = New System.Drawing.Size(79, 15)
        Me.Label20_DEP.TabIndex = 40
        Me.Label20_DEP.Text = "رقم جواز السفر"
        '
        'FamilyID_TP_DEP
        '
        Me.FamilyID_TP_DEP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FamilyID_TP_DEP.Controls.Add(Me.Panel3_DEP)
        Me.FamilyID_TP_DEP.Location = New System.Drawing.Point(4, 34)
        Me.FamilyID_TP_DEP.Name = "FamilyID_TP_DEP"
        Me.FamilyID_TP_DEP.Size = New System.Drawing.Size(624, 93)
        Me.FamilyID_TP_DEP.TabIndex = 2
        Me.FamilyID_TP_DEP.Text = "دفتر العائلة"
        '
        'Panel3_DEP
        '
        Me.Panel3_DEP.Controls.Add(Me.FamilyIdExpiryDateTimePicker_DEP)
        Me.Panel3_DEP.Controls.Add(Me.Label21_DEP)
        Me.Panel3_DEP.Controls.Add(Me.Label22_DEP)
        Me.Panel3_DEP.Controls.Add(Me.Label23_DEP)
        Me.Panel3_DEP.Controls.Add(Me.FamilyIdIssuePlaceTextBox_DEP)
        Me.Panel3_DEP.Controls.Add(Me.FamilyIdSerialTextBox_DEP)
        Me.Panel3_DEP.Controls.Add(Me.FamilyId_TXT_DEP)
        Me.Panel3_DEP.Controls.Add(Me.Label24_DEP)
        Me.Panel3_DEP.Location = New System.Drawing.Point(6, 3)
        Me.Panel3_DEP.Name = "Panel3_DEP"
        Me.Panel3_DEP.Size = New System.Drawing.Size(609, 63)
        Me.Panel3_DEP.TabIndex = 75
        '
        'FamilyIdExpiryDateTimePicker_DEP
        '
        Me.FamilyIdExpiryDateTimePicker_DEP.EditValue = Nothing
        Me.FamilyIdExpiryDateTimePicker_DEP.Location = New System.Drawing.Point(9, 32)
        Me.FamilyIdExpiryDateTimePicker_DEP.Name = "FamilyIdExpiryDateTimePicker_DEP"
        Me.FamilyIdExpiryDateTimePicker_DEP.Properties.BeepOnError = False
        Me.FamilyIdExpiryDateTimePicker_DEP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FamilyIdExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FamilyIdExpiryDateTimePicker_DEP.Properties.MaskSettings.Set("mask", "d")
        Me.FamilyIdExpiryDateTimePicker_DEP.Size = New System.Drawing.Size(151, 22)
        Me.FamilyIdExpiryDateTimePicker_DEP.TabIndex = 146
        '
        'Label21_DEP
        '
        Me.Label21_DEP.AutoSize = True
        Me.Label21_DEP.Location = New System.Drawing.Point(443, 35)
        Me.Label21_DEP.Name = "Label21_DEP"
        Me.Label21_DEP.Size = New System.Drawing.Size(70, 15)
        Me.Label21_DEP.TabIndex = 55
        Me.Label21_DEP.Text = "مكان الإصدار"
        '
        'Label22_DEP
        '
        Me.Label22_DEP.AutoSize = True
        Me.Label22_DEP.Location = New System.Drawing.Point(448, 8)
        Me.Label22_DEP.Name = "Label22_DEP"
        Me.Label22_DEP.Size = New System.Drawing.Size(61, 15)
        Me.Label22_DEP.TabIndex = 54
        Me.Label22_DEP.Text = "رقم النسخة"
        '
        'Label23_DEP
        '
        Me.Label23_DEP.AutoSize = True
        Me.Label23_DEP.Location = New System.Drawing.Point(175, 35)
        Me.Label23_DEP.Name = "Label23_DEP"
        Me.Label23_DEP.Size = New System.Drawing.Size(66, 15)
        Me.Label23_DEP.TabIndex = 53
        Me.Label23_DEP.Text = "تاريخ الإنتهاء"
        '
        'FamilyIdIssuePlaceTextBox_DEP
        '
        Me.FamilyIdIssuePlaceTextBox_DEP.Location = New System.Drawing.Point(273, 31)
        Me.FamilyIdIssuePlaceTextBox_DEP.Name = "FamilyIdIssuePlaceTextBox_DEP"
        Me.FamilyIdIssuePlaceTextBox_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyIdIssuePlaceTextBox_DEP.Size = New System.Drawing.Size(156, 23)
        Me.FamilyIdIssuePlaceTextBox_DEP.TabIndex = 52
        '
        'FamilyIdSerialTextBox_DEP
        '
        Me.FamilyIdSerialTextBox_DEP.Location = New System.Drawing.Point(273, 5)
        Me.FamilyIdSerialTextBox_DEP.Name = "FamilyIdSerialTextBox_DEP"
        Me.FamilyIdSerialTextBox_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyIdSerialTextBox_DEP.Size = New System.Drawing.Size(156, 23)
        Me.FamilyIdSerialTextBox_DEP.TabIndex = 50
        '
        'FamilyId_TXT_DEP
        '
        Me.FamilyId_TXT_DEP.BackColor = System.Drawing.SystemColors.Window
        Me.FamilyId_TXT_DEP.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FamilyId_TXT_DEP.Location = New System.Drawing.Point(9, 3)
        Me.FamilyId_TXT_DEP.Name = "FamilyId_TXT_DEP"
        Me.FamilyId_TXT_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FamilyId_TXT_DEP.Size = New System.Drawing.Size(151, 23)
        Me.FamilyId_TXT_DEP.TabIndex = 49
        Me.FamilyId_TXT_DEP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24_DEP
        '
        Me.Label24_DEP.AutoSize = True
        Me.Label24_DEP.Location = New System.Drawing.Point(166, 8)
        Me.Label24_DEP.Name = "Label24_DEP"
        Me.Label24_DEP.Size = New System.Drawing.Size(90, 15)
        Me.Label24_DEP.TabIndex = 48
        Me.Label24_DEP.Text = "رقم بطاقة العائلة"
        '
        'Iqama_TP_DEP
        '
        Me.Iqama_TP_DEP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Iqama_TP_DEP.Controls.Add(Me.Panel4)
        Me.Iqama_TP_DEP.Location = New System.Drawing.Point(4, 34)
        Me.Iqama_TP_DEP.Name = "Iqama_TP_DEP"
        Me.Iqama_TP_DEP.Size = New System.Drawing.Size(624, 93)
        Me.Iqama_TP_DEP.TabIndex = 3
        Me.Iqama_TP_DEP.Text = "الإقامة"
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
        Me.Panel4.Location = New System.Drawing.Point(7, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(496, 63)
        Me.Panel4.TabIndex = 76
        '
        'IqamaExpiryDateTimePicker
        '
        Me.IqamaExpiryDateTimePicker.EditValue = Nothing
        Me.IqamaExpiryDateTimePicker.Location = New System.Drawing.Point(14, 35)
        Me.IqamaExpiryDateTimePicker.Name = "IqamaExpiryDateTimePicker"
        Me.IqamaExpiryDateTimePicker.Properties.BeepOnError = False
        Me.IqamaExpiryDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IqamaExpiryDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.IqamaExpiryDateTimePicker.Properties.MaskSettings.Set("mask", "d")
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
        Me.Label26.Location = New System.Drawing.Point(393, 4)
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
        'IqamaIdSerialTextBox
        '
        Me.IqamaIdSerialTextBox.Location = New System.Drawing.Point(263, 4)
        Me.IqamaIdSerialTextBox.Name = "IqamaIdSerialTextBox"
        Me.IqamaIdSerialTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IqamaIdSerialTextBox.Size = New System.Drawing.Size(123, 23)
        Me.IqamaIdSerialTextBox.TabIndex = 58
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
        'GccId_TP_DEP
        '
        Me.GccId_TP_DEP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GccId_TP_DEP.Controls.Add(Me.Panel5)
        Me.GccId_TP_DEP.Location = New System.Drawing.Point(4, 34)
        Me.GccId_TP_DEP.Name = "GccId_TP_DEP"
        Me.GccId_TP_DEP.Size = New System.Drawing.Size(624, 93)
        Me.GccId_TP_DEP.TabIndex = 4
        Me.GccId_TP_DEP.Text = "بطاقة التعاون الخليجي"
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
        Me.GccExpiryDateTimePicker.EditValue = Nothing
        Me.GccExpiryDateTimePicker.Location = New System.Drawing.Point(3, 36)
        Me.GccExpiryDateTimePicker.Name = "GccExpiryDateTimePicker"
        Me.GccExpiryDateTimePicker.Properties.BeepOnError = False
        Me.GccExpiryDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GccExpiryDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GccExpiryDateTimePicker.Properties.MaskSettings.Set("mask", "d")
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
        'GuestType_CMB1
        '
        Me.GuestType_CMB1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuestType_CMB1.FormattingEnabled = True
        Me.GuestType_CMB1.Location = New System.Drawing.Point(272, 95)
        Me.GuestType_CMB1.Name = "GuestType_CMB1"
        Me.GuestType_CMB1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GuestType_CMB1.Size = New System.Drawing.Size(277, 23)
        Me.GuestType_CMB1.TabIndex = 96
        Me.GuestType_CMB1.Visible = False
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.Options.UseTextOptions = True
        Me.LabelControl15.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl15.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl15.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl15.Location = New System.Drawing.Point(560, 94)
        Me.LabelControl15.Name = "LabelControl15"
        Me.LabelControl15.Size = New System.Drawing.Size(76, 25)
        Me.LabelControl15.TabIndex = 97
        Me.LabelControl15.Text = "نوع العميل"
        '
        'Mobile_TXT_DEP
        '
        Me.Mobile_TXT_DEP.Location = New System.Drawing.Point(269, 193)
        Me.Mobile_TXT_DEP.Name = "Mobile_TXT_DEP"
        Me.Mobile_TXT_DEP.Properties.Appearance.Options.UseTextOptions = True
        Me.Mobile_TXT_DEP.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Mobile_TXT_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Mobile_TXT_DEP.Size = New System.Drawing.Size(281, 22)
        Me.Mobile_TXT_DEP.TabIndex = 96
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.Options.UseTextOptions = True
        Me.LabelControl14.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl14.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl14.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl14.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl14.Location = New System.Drawing.Point(560, 192)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl14.TabIndex = 96
        Me.LabelControl14.Text = "رقم الجوال"
        '
        'txtBirthday_DEP
        '
        Me.txtBirthday_DEP.Location = New System.Drawing.Point(269, 65)
        Me.txtBirthday_DEP.Name = "txtBirthday_DEP"
        Me.txtBirthday_DEP.Properties.Appearance.Options.UseTextOptions = True
        Me.txtBirthday_DEP.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtBirthday_DEP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBirthday_DEP.Size = New System.Drawing.Size(281, 22)
        Me.txtBirthday_DEP.TabIndex = 96
        '
        'LabelControl13
        '
        Me.LabelControl13.Appearance.Options.UseTextOptions = True
        Me.LabelControl13.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl13.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl13.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl13.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl13.Location = New System.Drawing.Point(560, 64)
        Me.LabelControl13.Name = "LabelControl13"
        Me.LabelControl13.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl13.TabIndex = 96
        Me.LabelControl13.Text = "تاريخ الميلاد"
        '
        'FirstName_TXT_DEP
        '
        Me.FirstName_TXT_DEP.Location = New System.Drawing.Point(269, 34)
        Me.FirstName_TXT_DEP.Name = "FirstName_TXT_DEP"
        Me.FirstName_TXT_DEP.Size = New System.Drawing.Size(281, 22)
        Me.FirstName_TXT_DEP.TabIndex = 96
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Options.UseTextOptions = True
        Me.LabelControl6.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl6.Location = New System.Drawing.Point(560, 33)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl6.TabIndex = 96
        Me.LabelControl6.Text = "الاسم كامل"
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(994, 652)
        Me.XtraTabPage2.Text = "XtraTabPage2"
        '
        'XML_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1460, 719)
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2_DEP)
        Me.Controls.Add(Me.Button1_DEP)
        Me.Name = "XML_Form"
        Me.Text = "XML_Form"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.GroupControl3_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3_DEP.ResumeLayout(False)
        Me.GroupControl3_DEP.PerformLayout()
        Me.ToolStrip3_DEP.ResumeLayout(False)
        Me.ToolStrip3_DEP.PerformLayout()
        CType(Me.CommentsTextBox_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl7_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl7_DEP.ResumeLayout(False)
        Me.GroupControl7_DEP.PerformLayout()
        CType(Me.PictureBox1_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FamilyIdPictureBox_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IqamaPictureBox_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GccIdPictureBox_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PassportPictureBox_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GuestType_CMB_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChequeNoTextBox_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BankNameTextBox_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Search_BTN_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IDType_CMB_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView6_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GuestCategoryComboBox_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nationality_CMB_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchLookUpEdit1View_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdPictureBox_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tc1_DEP.ResumeLayout(False)
        CType(Me.Blocked_PIC_DEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Doc_TAB_DEP.ResumeLayout(False)
        Me.IDNumber_TP_DEP.ResumeLayout(False)
        Me.Panel1_DEP.ResumeLayout(False)
        Me.Panel1_DEP.PerformLayout()
        CType(Me.IdExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IdExpiryDateTimePicker_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Passport_TP_DEP.ResumeLayout(False)
        Me.Panel2_DEP.ResumeLayout(False)
        Me.Panel2_DEP.PerformLayout()
        CType(Me.PassportExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PassportExpiryDateTimePicker_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FamilyID_TP_DEP.ResumeLayout(False)
        Me.Panel3_DEP.ResumeLayout(False)
        Me.Panel3_DEP.PerformLayout()
        CType(Me.FamilyIdExpiryDateTimePicker_DEP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FamilyIdExpiryDateTimePicker_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Iqama_TP_DEP.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.IqamaExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IqamaExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GccId_TP_DEP.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.GccExpiryDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GccExpiryDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mobile_TXT_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBirthday_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirstName_TXT_DEP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1_DEP As Button
    Friend WithEvents Button2_DEP As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Button4 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupControl3_DEP As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl53_DEP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl52_DEP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl40_DEP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToolStrip3_DEP As ToolStrip
    Friend WithEvents Save_BTN_DEP As ToolStripButton
    Friend WithEvents ToolStripSeparator1_DEP As ToolStripSeparator
    Friend WithEvents btnUpdate_DEP As ToolStripButton
    Friend WithEvents CommentsTextBox_DEP As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents Button5_DEP As Button
    Friend WithEvents txtBase64ToHex_DEP As TextBox
    Friend WithEvents GroupControl7_DEP As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Else_RB_DEP As RadioButton
    Friend WithEvents Female_RB_DEP As RadioButton
    Friend WithEvents Male_RB_DEP As RadioButton
    Friend WithEvents LBLdays_DEP As Label
    Friend WithEvents PictureBox1_DEP As PictureBox
    Friend WithEvents FamilyIdPictureBox_DEP As PictureBox
    Friend WithEvents IqamaPictureBox_DEP As PictureBox
    Friend WithEvents GccIdPictureBox_DEP As PictureBox
    Friend WithEvents PassportPictureBox_DEP As PictureBox
    Friend WithEvents GuestType_CMB_DEP As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ChequeNoTextBox_DEP As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BankNameTextBox_DEP As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Search_BTN_DEP As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents GridView1_DEP As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents IDType_CMB_DEP As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents GridView6_DEP As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GuestCategoryComboBox_DEP As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents GridView4_DEP As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Nationality_CMB_DEP As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents SearchLookUpEdit1View_DEP As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label41_DEP As Label
    Friend WithEvents IdNoteTextBox_DEP As TextBox
    Friend WithEvents LabelControl12_DEP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PrivateComments_TXT_DEP As TextBox
    Friend WithEvents IdPictureBox_DEP As PictureBox
    Friend WithEvents Tc1_DEP As TabControl
    Friend WithEvents TabPage1_DEP As TabPage
    Friend WithEvents TabPage2_DEP As TabPage
    Friend WithEvents LabelControl16_DEP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Blocked_PIC_DEP As PictureBox
    Friend WithEvents Blocked_LBL_DEP As Label
    Friend WithEvents Doc_TAB_DEP As TabControl
    Friend WithEvents IDNumber_TP_DEP As TabPage
    Friend WithEvents Panel1_DEP As Panel
    Friend WithEvents IdExpiryDateTimePicker_DEP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label16_DEP As Label
    Friend WithEvents Label13_DEP As Label
    Friend WithEvents Label14_DEP As Label
    Friend WithEvents idIssuePlaceTextBox_DEP As TextBox
    Friend WithEvents Label15_DEP As Label
    Friend WithEvents IdNum_TXT_DEP As TextBox
    Friend WithEvents IdSerialTextBox_DEP As TextBox
    Friend WithEvents Passport_TP_DEP As TabPage
    Friend WithEvents Panel2_DEP As Panel
    Friend WithEvents PassportExpiryDateTimePicker_DEP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label17_DEP As Label
    Friend WithEvents Label18_DEP As Label
    Friend WithEvents Label19_DEP As Label
    Friend WithEvents PassportIssuePlaceTextBox_DEP As TextBox
    Friend WithEvents VisaNoTextBox_DEP As TextBox
    Friend WithEvents PassportNum_TXT_DEP As TextBox
    Friend WithEvents Label20_DEP As Label
    Friend WithEvents FamilyID_TP_DEP As TabPage
    Friend WithEvents Panel3_DEP As Panel
    Friend WithEvents FamilyIdExpiryDateTimePicker_DEP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label21_DEP As Label
    Friend WithEvents Label22_DEP As Label
    Friend WithEvents Label23_DEP As Label
    Friend WithEvents FamilyIdIssuePlaceTextBox_DEP As TextBox
    Friend WithEvents FamilyIdSerialTextBox_DEP As TextBox
    Friend WithEvents FamilyId_TXT_DEP As TextBox
    Friend WithEvents Label24_DEP As Label
    Friend WithEvents Iqama_TP_DEP As TabPage
    Friend WithEvents Panel4 As Panel
    Friend WithEvents IqamaExpiryDateTimePicker As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents IqamaIssuePlaceTextBox As TextBox
    Friend WithEvents IqamaIdSerialTextBox As TextBox
    Friend WithEvents IqamaNo_TXT As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents GccId_TP_DEP As TabPage
    Friend WithEvents Panel5 As Panel
    Friend WithEvents GccExpiryDateTimePicker As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents GccIdIssuePlaceTextBox As TextBox
    Friend WithEvents GccIdSerialTextBox As TextBox
    Friend WithEvents GccId_TXT As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents GuestType_CMB1 As ComboBox
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Mobile_TXT_DEP As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtBirthday_DEP As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FirstName_TXT_DEP As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
End Class
