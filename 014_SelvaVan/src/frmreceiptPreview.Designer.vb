<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmreceiptPreview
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

    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl11 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ReceiptNoTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ChRcpt_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents LabelControl37 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl22 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl34 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToDate_DTP_1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl35 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FromDate_DTP_1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReceiptType_CMB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents AmtRcvd_TXT As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents GroupControl19 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl33 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Time_DTP_REC As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl32 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl12 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents BookingSourceComboBox As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents txtBookingNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl20 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Male_RB_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Female_RB_1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupControl10 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Mode_CMB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Bank_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents GroupControl9 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PurposeTextBox As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents SearchPersonPictureBox As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CommentsTextBox_1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl36 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl31 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReceivedFromTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl30 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Type_PNL As System.Windows.Forms.Panel
    Friend WithEvents LabelControl38 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtinvoice_total As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtvat_total As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LodgingAmount_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BeforeTax_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents VAT_CHK As CheckBox
    Friend WithEvents LodgingTax_CHK As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents LodgingPercent_LBL As Label
    Friend WithEvents VatPercent_LBL As Label
    Friend WithEvents BeforeTax_LBL As Label
    Friend WithEvents AfterLodgingTax_LBL As Label
    Friend WithEvents EnableVat_CHK As CheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TransNoTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtUserName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtBookingId As TextBox
    Friend WithEvents txtReceiptId As TextBox
    Friend WithEvents DateTimePicker1_ref As DateTimePicker
    Friend WithEvents Button2 As Button
    Friend WithEvents ApartmentName_LBL As TextBox
    Friend WithEvents txtPersonId As TextBox
    Friend WithEvents LabelControl41 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ComboInvType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label2 As Label
    Friend WithEvents txtTaxableAmount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txttime_stamp As DateTimePicker

    ' The receipt preview's layout. The first commit kept only the field declarations of this form; this
    ' layout is written from them and from the code that uses them.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl11 = New DevExpress.XtraEditors.GroupControl()
        Me.ReceiptNoTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.ChRcpt_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.LabelControl37 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl22 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl34 = New DevExpress.XtraEditors.LabelControl()
        Me.ToDate_DTP_1 = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl35 = New DevExpress.XtraEditors.LabelControl()
        Me.FromDate_DTP_1 = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.ReceiptType_CMB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.AmtRcvd_TXT = New DevExpress.XtraEditors.SpinEdit()
        Me.GroupControl19 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl33 = New DevExpress.XtraEditors.LabelControl()
        Me.Time_DTP_REC = New DevExpress.XtraEditors.TimeEdit()
        Me.LabelControl32 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl12 = New DevExpress.XtraEditors.GroupControl()
        Me.BookingSourceComboBox = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.txtBookingNo = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl20 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
        Me.Male_RB_1 = New System.Windows.Forms.RadioButton()
        Me.Female_RB_1 = New System.Windows.Forms.RadioButton()
        Me.GroupControl10 = New DevExpress.XtraEditors.GroupControl()
        Me.Mode_CMB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Bank_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.GroupControl9 = New DevExpress.XtraEditors.GroupControl()
        Me.PurposeTextBox = New DevExpress.XtraEditors.MemoEdit()
        Me.SearchPersonPictureBox = New DevExpress.XtraEditors.SimpleButton()
        Me.CommentsTextBox_1 = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl36 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl31 = New DevExpress.XtraEditors.LabelControl()
        Me.ReceivedFromTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl30 = New DevExpress.XtraEditors.LabelControl()
        Me.Type_PNL = New System.Windows.Forms.Panel()
        Me.LabelControl38 = New DevExpress.XtraEditors.LabelControl()
        Me.txtinvoice_total = New DevExpress.XtraEditors.TextEdit()
        Me.txtvat_total = New DevExpress.XtraEditors.TextEdit()
        Me.LodgingAmount_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.BeforeTax_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.VAT_CHK = New System.Windows.Forms.CheckBox()
        Me.LodgingTax_CHK = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LodgingPercent_LBL = New System.Windows.Forms.Label()
        Me.VatPercent_LBL = New System.Windows.Forms.Label()
        Me.BeforeTax_LBL = New System.Windows.Forms.Label()
        Me.AfterLodgingTax_LBL = New System.Windows.Forms.Label()
        Me.EnableVat_CHK = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.TransNoTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.txtUserName = New DevExpress.XtraEditors.LabelControl()
        Me.txtBookingId = New System.Windows.Forms.TextBox()
        Me.txtReceiptId = New System.Windows.Forms.TextBox()
        Me.DateTimePicker1_ref = New System.Windows.Forms.DateTimePicker()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ApartmentName_LBL = New System.Windows.Forms.TextBox()
        Me.txtPersonId = New System.Windows.Forms.TextBox()
        Me.LabelControl41 = New DevExpress.XtraEditors.LabelControl()
        Me.ComboInvType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTaxableAmount = New DevExpress.XtraEditors.TextEdit()
        Me.txttime_stamp = New System.Windows.Forms.DateTimePicker()
        Me.GroupControl1.SuspendLayout()
        Me.GroupControl11.SuspendLayout()
        Me.GroupControl12.SuspendLayout()
        Me.GroupControl10.SuspendLayout()
        Me.GroupControl6.SuspendLayout()
        Me.GroupControl9.SuspendLayout()
        Me.GroupControl19.SuspendLayout()
        Me.Type_PNL.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReceiptNoTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Time_DTP_REC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInvType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReceiptType_CMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromDate_DTP_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_DTP_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AmtRcvd_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChRcpt_CMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookingSourceComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBookingNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mode_CMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bank_CMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TransNoTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReceivedFromTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PurposeTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CommentsTextBox_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtinvoice_total, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvat_total, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LodgingAmount_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BeforeTax_TXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTaxableAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.LabelControl37)
        Me.GroupControl1.Controls.Add(Me.ReceiptNoTextBox)
        Me.GroupControl1.Controls.Add(Me.LabelControl32)
        Me.GroupControl1.Controls.Add(Me.txttime_stamp)
        Me.GroupControl1.Controls.Add(Me.LabelControl33)
        Me.GroupControl1.Controls.Add(Me.Time_DTP_REC)
        Me.GroupControl1.Controls.Add(Me.LabelControl41)
        Me.GroupControl1.Controls.Add(Me.ComboInvType)
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(820, 66)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "السند"
        '
        'LabelControl37
        '
        Me.LabelControl37.Location = New System.Drawing.Point(10, 33)
        Me.LabelControl37.Name = "LabelControl37"
        Me.LabelControl37.Size = New System.Drawing.Size(70, 16)
        Me.LabelControl37.TabIndex = 0
        Me.LabelControl37.Text = "رقم السند"
        '
        'ReceiptNoTextBox
        '
        Me.ReceiptNoTextBox.Location = New System.Drawing.Point(85, 30)
        Me.ReceiptNoTextBox.Name = "ReceiptNoTextBox"
        Me.ReceiptNoTextBox.Size = New System.Drawing.Size(110, 22)
        Me.ReceiptNoTextBox.TabIndex = 1
        '
        'LabelControl32
        '
        Me.LabelControl32.Location = New System.Drawing.Point(205, 33)
        Me.LabelControl32.Name = "LabelControl32"
        Me.LabelControl32.Size = New System.Drawing.Size(45, 16)
        Me.LabelControl32.TabIndex = 2
        Me.LabelControl32.Text = "التاريخ"
        '
        'txttime_stamp
        '
        Me.txttime_stamp.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.txttime_stamp.Location = New System.Drawing.Point(255, 30)
        Me.txttime_stamp.Name = "txttime_stamp"
        Me.txttime_stamp.Size = New System.Drawing.Size(110, 21)
        Me.txttime_stamp.TabIndex = 3
        '
        'LabelControl33
        '
        Me.LabelControl33.Location = New System.Drawing.Point(375, 33)
        Me.LabelControl33.Name = "LabelControl33"
        Me.LabelControl33.Size = New System.Drawing.Size(40, 16)
        Me.LabelControl33.TabIndex = 4
        Me.LabelControl33.Text = "الوقت"
        '
        'Time_DTP_REC
        '
        Me.Time_DTP_REC.Location = New System.Drawing.Point(418, 30)
        Me.Time_DTP_REC.Name = "Time_DTP_REC"
        Me.Time_DTP_REC.Size = New System.Drawing.Size(100, 22)
        Me.Time_DTP_REC.TabIndex = 5
        '
        'LabelControl41
        '
        Me.LabelControl41.Location = New System.Drawing.Point(530, 33)
        Me.LabelControl41.Name = "LabelControl41"
        Me.LabelControl41.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl41.TabIndex = 6
        Me.LabelControl41.Text = "نوع الفاتورة"
        '
        'ComboInvType
        '
        Me.ComboInvType.Properties.Items.AddRange(New Object() {"فاتورة مبسطة  Simplified", "فاتورة ضريبية  Standard"})
        Me.ComboInvType.Location = New System.Drawing.Point(608, 30)
        Me.ComboInvType.Name = "ComboInvType"
        Me.ComboInvType.Size = New System.Drawing.Size(200, 22)
        Me.ComboInvType.TabIndex = 7
        '
        'GroupControl11
        '
        Me.GroupControl11.Controls.Add(Me.LabelControl7)
        Me.GroupControl11.Controls.Add(Me.ReceiptType_CMB)
        Me.GroupControl11.Controls.Add(Me.LabelControl35)
        Me.GroupControl11.Controls.Add(Me.FromDate_DTP_1)
        Me.GroupControl11.Controls.Add(Me.LabelControl34)
        Me.GroupControl11.Controls.Add(Me.ToDate_DTP_1)
        Me.GroupControl11.Controls.Add(Me.LabelControl22)
        Me.GroupControl11.Controls.Add(Me.AmtRcvd_TXT)
        Me.GroupControl11.Controls.Add(Me.ChRcpt_CMB)
        Me.GroupControl11.Controls.Add(Me.LabelControl36)
        Me.GroupControl11.Controls.Add(Me.ApartmentName_LBL)
        Me.GroupControl11.Controls.Add(Me.txtUserName)
        Me.GroupControl11.Location = New System.Drawing.Point(0, 68)
        Me.GroupControl11.Name = "GroupControl11"
        Me.GroupControl11.Size = New System.Drawing.Size(410, 150)
        Me.GroupControl11.TabIndex = 1
        Me.GroupControl11.Text = "البيانات"
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(10, 30)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl7.TabIndex = 0
        Me.LabelControl7.Text = "النوع"
        '
        'ReceiptType_CMB
        '
        Me.ReceiptType_CMB.Properties.Items.AddRange(New Object() {"إيجار  Rent", "تأمين  Insurance", "آخر  Other"})
        Me.ReceiptType_CMB.Location = New System.Drawing.Point(90, 27)
        Me.ReceiptType_CMB.Name = "ReceiptType_CMB"
        Me.ReceiptType_CMB.Size = New System.Drawing.Size(150, 22)
        Me.ReceiptType_CMB.TabIndex = 1
        '
        'LabelControl35
        '
        Me.LabelControl35.Location = New System.Drawing.Point(10, 58)
        Me.LabelControl35.Name = "LabelControl35"
        Me.LabelControl35.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl35.TabIndex = 2
        Me.LabelControl35.Text = "من"
        '
        'FromDate_DTP_1
        '
        Me.FromDate_DTP_1.Location = New System.Drawing.Point(90, 55)
        Me.FromDate_DTP_1.Name = "FromDate_DTP_1"
        Me.FromDate_DTP_1.Size = New System.Drawing.Size(120, 22)
        Me.FromDate_DTP_1.TabIndex = 3
        '
        'LabelControl34
        '
        Me.LabelControl34.Location = New System.Drawing.Point(220, 58)
        Me.LabelControl34.Name = "LabelControl34"
        Me.LabelControl34.Size = New System.Drawing.Size(25, 16)
        Me.LabelControl34.TabIndex = 4
        Me.LabelControl34.Text = "إلى"
        '
        'ToDate_DTP_1
        '
        Me.ToDate_DTP_1.Location = New System.Drawing.Point(250, 55)
        Me.ToDate_DTP_1.Name = "ToDate_DTP_1"
        Me.ToDate_DTP_1.Size = New System.Drawing.Size(120, 22)
        Me.ToDate_DTP_1.TabIndex = 5
        '
        'LabelControl22
        '
        Me.LabelControl22.Location = New System.Drawing.Point(10, 86)
        Me.LabelControl22.Name = "LabelControl22"
        Me.LabelControl22.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl22.TabIndex = 6
        Me.LabelControl22.Text = "المبلغ"
        '
        'AmtRcvd_TXT
        '
        Me.AmtRcvd_TXT.Location = New System.Drawing.Point(90, 83)
        Me.AmtRcvd_TXT.Name = "AmtRcvd_TXT"
        Me.AmtRcvd_TXT.Size = New System.Drawing.Size(120, 22)
        Me.AmtRcvd_TXT.TabIndex = 7
        '
        'ChRcpt_CMB
        '
        Me.ChRcpt_CMB.Visible = False
        Me.ChRcpt_CMB.Properties.NullText = ""
        Me.ChRcpt_CMB.Location = New System.Drawing.Point(220, 83)
        Me.ChRcpt_CMB.Name = "ChRcpt_CMB"
        Me.ChRcpt_CMB.Size = New System.Drawing.Size(180, 22)
        Me.ChRcpt_CMB.TabIndex = 8
        '
        'LabelControl36
        '
        Me.LabelControl36.Location = New System.Drawing.Point(10, 114)
        Me.LabelControl36.Name = "LabelControl36"
        Me.LabelControl36.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl36.TabIndex = 9
        Me.LabelControl36.Text = "الغرفة"
        '
        'ApartmentName_LBL
        '
        Me.ApartmentName_LBL.ReadOnly = True
        Me.ApartmentName_LBL.Location = New System.Drawing.Point(90, 111)
        Me.ApartmentName_LBL.Name = "ApartmentName_LBL"
        Me.ApartmentName_LBL.Size = New System.Drawing.Size(120, 21)
        Me.ApartmentName_LBL.TabIndex = 10
        '
        'txtUserName
        '
        Me.txtUserName.Visible = False
        Me.txtUserName.Location = New System.Drawing.Point(220, 114)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(180, 16)
        Me.txtUserName.TabIndex = 11
        '
        'GroupControl12
        '
        Me.GroupControl12.Controls.Add(Me.BookingSourceComboBox)
        Me.GroupControl12.Controls.Add(Me.LabelControl20)
        Me.GroupControl12.Controls.Add(Me.txtBookingNo)
        Me.GroupControl12.Location = New System.Drawing.Point(410, 68)
        Me.GroupControl12.Name = "GroupControl12"
        Me.GroupControl12.Size = New System.Drawing.Size(410, 150)
        Me.GroupControl12.TabIndex = 2
        Me.GroupControl12.Text = "مصدر الحجز"
        '
        'BookingSourceComboBox
        '
        Me.BookingSourceComboBox.Properties.NullText = ""
        Me.BookingSourceComboBox.Location = New System.Drawing.Point(10, 27)
        Me.BookingSourceComboBox.Name = "BookingSourceComboBox"
        Me.BookingSourceComboBox.Size = New System.Drawing.Size(250, 22)
        Me.BookingSourceComboBox.TabIndex = 0
        '
        'LabelControl20
        '
        Me.LabelControl20.Location = New System.Drawing.Point(10, 58)
        Me.LabelControl20.Name = "LabelControl20"
        Me.LabelControl20.Size = New System.Drawing.Size(70, 16)
        Me.LabelControl20.TabIndex = 1
        Me.LabelControl20.Text = "رقم الحجز"
        '
        'txtBookingNo
        '
        Me.txtBookingNo.Visible = False
        Me.txtBookingNo.Location = New System.Drawing.Point(85, 55)
        Me.txtBookingNo.Name = "txtBookingNo"
        Me.txtBookingNo.Size = New System.Drawing.Size(175, 22)
        Me.txtBookingNo.TabIndex = 2
        '
        'GroupControl10
        '
        Me.GroupControl10.Controls.Add(Me.Mode_CMB)
        Me.GroupControl10.Controls.Add(Me.Bank_CMB)
        Me.GroupControl10.Controls.Add(Me.TransNoTextBox)
        Me.GroupControl10.Location = New System.Drawing.Point(0, 220)
        Me.GroupControl10.Name = "GroupControl10"
        Me.GroupControl10.Size = New System.Drawing.Size(410, 98)
        Me.GroupControl10.TabIndex = 3
        Me.GroupControl10.Text = "طريقة الدفع"
        '
        'Mode_CMB
        '
        Me.Mode_CMB.Properties.Items.AddRange(New Object() {"نقدي", "شبكة", "مدفوع مسبقا", "تحويل بنكي"})
        Me.Mode_CMB.Location = New System.Drawing.Point(10, 27)
        Me.Mode_CMB.Name = "Mode_CMB"
        Me.Mode_CMB.Size = New System.Drawing.Size(180, 22)
        Me.Mode_CMB.TabIndex = 0
        '
        'Bank_CMB
        '
        Me.Bank_CMB.Visible = False
        Me.Bank_CMB.Properties.NullText = ""
        Me.Bank_CMB.Location = New System.Drawing.Point(200, 27)
        Me.Bank_CMB.Name = "Bank_CMB"
        Me.Bank_CMB.Size = New System.Drawing.Size(200, 22)
        Me.Bank_CMB.TabIndex = 1
        '
        'TransNoTextBox
        '
        Me.TransNoTextBox.Visible = False
        Me.TransNoTextBox.Location = New System.Drawing.Point(10, 58)
        Me.TransNoTextBox.Name = "TransNoTextBox"
        Me.TransNoTextBox.Size = New System.Drawing.Size(180, 22)
        Me.TransNoTextBox.TabIndex = 2
        '
        'GroupControl6
        '
        Me.GroupControl6.Controls.Add(Me.Male_RB_1)
        Me.GroupControl6.Controls.Add(Me.Female_RB_1)
        Me.GroupControl6.Location = New System.Drawing.Point(410, 220)
        Me.GroupControl6.Name = "GroupControl6"
        Me.GroupControl6.Size = New System.Drawing.Size(410, 98)
        Me.GroupControl6.TabIndex = 4
        Me.GroupControl6.Text = "الجنس"
        '
        'Male_RB_1
        '
        Me.Male_RB_1.Checked = True
        Me.Male_RB_1.Location = New System.Drawing.Point(10, 35)
        Me.Male_RB_1.Name = "Male_RB_1"
        Me.Male_RB_1.Size = New System.Drawing.Size(110, 20)
        Me.Male_RB_1.TabIndex = 0
        Me.Male_RB_1.Text = "ذكر  Male"
        '
        'Female_RB_1
        '
        Me.Female_RB_1.Location = New System.Drawing.Point(130, 35)
        Me.Female_RB_1.Name = "Female_RB_1"
        Me.Female_RB_1.Size = New System.Drawing.Size(110, 20)
        Me.Female_RB_1.TabIndex = 1
        Me.Female_RB_1.Text = "أنثى  Female"
        '
        'GroupControl9
        '
        Me.GroupControl9.Controls.Add(Me.LabelControl31)
        Me.GroupControl9.Controls.Add(Me.ReceivedFromTextBox)
        Me.GroupControl9.Controls.Add(Me.SearchPersonPictureBox)
        Me.GroupControl9.Controls.Add(Me.LabelControl30)
        Me.GroupControl9.Controls.Add(Me.PurposeTextBox)
        Me.GroupControl9.Controls.Add(Me.LabelControl38)
        Me.GroupControl9.Controls.Add(Me.CommentsTextBox_1)
        Me.GroupControl9.Location = New System.Drawing.Point(0, 320)
        Me.GroupControl9.Name = "GroupControl9"
        Me.GroupControl9.Size = New System.Drawing.Size(820, 148)
        Me.GroupControl9.TabIndex = 5
        Me.GroupControl9.Text = "العميل والبيان"
        '
        'LabelControl31
        '
        Me.LabelControl31.Location = New System.Drawing.Point(10, 30)
        Me.LabelControl31.Name = "LabelControl31"
        Me.LabelControl31.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl31.TabIndex = 0
        Me.LabelControl31.Text = "العميل"
        '
        'ReceivedFromTextBox
        '
        Me.ReceivedFromTextBox.Location = New System.Drawing.Point(90, 27)
        Me.ReceivedFromTextBox.Name = "ReceivedFromTextBox"
        Me.ReceivedFromTextBox.Size = New System.Drawing.Size(300, 22)
        Me.ReceivedFromTextBox.TabIndex = 1
        '
        'SearchPersonPictureBox
        '
        Me.SearchPersonPictureBox.Location = New System.Drawing.Point(395, 25)
        Me.SearchPersonPictureBox.Name = "SearchPersonPictureBox"
        Me.SearchPersonPictureBox.Size = New System.Drawing.Size(90, 25)
        Me.SearchPersonPictureBox.TabIndex = 2
        Me.SearchPersonPictureBox.Text = "بحث"
        '
        'LabelControl30
        '
        Me.LabelControl30.Location = New System.Drawing.Point(10, 58)
        Me.LabelControl30.Name = "LabelControl30"
        Me.LabelControl30.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl30.TabIndex = 3
        Me.LabelControl30.Text = "البيان"
        '
        'PurposeTextBox
        '
        Me.PurposeTextBox.Location = New System.Drawing.Point(90, 55)
        Me.PurposeTextBox.Name = "PurposeTextBox"
        Me.PurposeTextBox.Size = New System.Drawing.Size(395, 40)
        Me.PurposeTextBox.TabIndex = 4
        '
        'LabelControl38
        '
        Me.LabelControl38.Location = New System.Drawing.Point(10, 103)
        Me.LabelControl38.Name = "LabelControl38"
        Me.LabelControl38.Size = New System.Drawing.Size(75, 16)
        Me.LabelControl38.TabIndex = 5
        Me.LabelControl38.Text = "ملاحظات"
        '
        'CommentsTextBox_1
        '
        Me.CommentsTextBox_1.Location = New System.Drawing.Point(90, 100)
        Me.CommentsTextBox_1.Name = "CommentsTextBox_1"
        Me.CommentsTextBox_1.Size = New System.Drawing.Size(395, 40)
        Me.CommentsTextBox_1.TabIndex = 6
        '
        'GroupControl19
        '
        Me.GroupControl19.Controls.Add(Me.Type_PNL)
        Me.GroupControl19.Location = New System.Drawing.Point(0, 470)
        Me.GroupControl19.Name = "GroupControl19"
        Me.GroupControl19.Size = New System.Drawing.Size(820, 112)
        Me.GroupControl19.TabIndex = 6
        Me.GroupControl19.Text = "الضرائب"
        '
        'Type_PNL
        '
        Me.Type_PNL.Controls.Add(Me.EnableVat_CHK)
        Me.Type_PNL.Controls.Add(Me.VAT_CHK)
        Me.Type_PNL.Controls.Add(Me.VatPercent_LBL)
        Me.Type_PNL.Controls.Add(Me.LodgingTax_CHK)
        Me.Type_PNL.Controls.Add(Me.LodgingPercent_LBL)
        Me.Type_PNL.Controls.Add(Me.AfterLodgingTax_LBL)
        Me.Type_PNL.Controls.Add(Me.Label9)
        Me.Type_PNL.Controls.Add(Me.txtinvoice_total)
        Me.Type_PNL.Controls.Add(Me.Label3)
        Me.Type_PNL.Controls.Add(Me.txtvat_total)
        Me.Type_PNL.Controls.Add(Me.LodgingAmount_TXT)
        Me.Type_PNL.Controls.Add(Me.BeforeTax_LBL)
        Me.Type_PNL.Controls.Add(Me.BeforeTax_TXT)
        Me.Type_PNL.Controls.Add(Me.Label2)
        Me.Type_PNL.Controls.Add(Me.txtTaxableAmount)
        Me.Type_PNL.Location = New System.Drawing.Point(5, 22)
        Me.Type_PNL.Name = "Type_PNL"
        Me.Type_PNL.Size = New System.Drawing.Size(810, 86)
        Me.Type_PNL.TabIndex = 0
        '
        'EnableVat_CHK
        '
        Me.EnableVat_CHK.Checked = True
        Me.EnableVat_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EnableVat_CHK.Location = New System.Drawing.Point(5, 3)
        Me.EnableVat_CHK.Name = "EnableVat_CHK"
        Me.EnableVat_CHK.Size = New System.Drawing.Size(170, 20)
        Me.EnableVat_CHK.TabIndex = 0
        Me.EnableVat_CHK.Text = "تفعيل القيمة المضافة"
        '
        'VAT_CHK
        '
        Me.VAT_CHK.Checked = True
        Me.VAT_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VAT_CHK.Location = New System.Drawing.Point(180, 3)
        Me.VAT_CHK.Name = "VAT_CHK"
        Me.VAT_CHK.Size = New System.Drawing.Size(70, 20)
        Me.VAT_CHK.TabIndex = 1
        Me.VAT_CHK.Text = "ضريبة"
        '
        'VatPercent_LBL
        '
        Me.VatPercent_LBL.Location = New System.Drawing.Point(252, 5)
        Me.VatPercent_LBL.Name = "VatPercent_LBL"
        Me.VatPercent_LBL.Size = New System.Drawing.Size(50, 17)
        Me.VatPercent_LBL.TabIndex = 2
        Me.VatPercent_LBL.Text = "0%"
        '
        'LodgingTax_CHK
        '
        Me.LodgingTax_CHK.Checked = True
        Me.LodgingTax_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LodgingTax_CHK.Location = New System.Drawing.Point(305, 3)
        Me.LodgingTax_CHK.Name = "LodgingTax_CHK"
        Me.LodgingTax_CHK.Size = New System.Drawing.Size(110, 20)
        Me.LodgingTax_CHK.TabIndex = 3
        Me.LodgingTax_CHK.Text = "رسوم الاشغال"
        '
        'LodgingPercent_LBL
        '
        Me.LodgingPercent_LBL.Location = New System.Drawing.Point(418, 5)
        Me.LodgingPercent_LBL.Name = "LodgingPercent_LBL"
        Me.LodgingPercent_LBL.Size = New System.Drawing.Size(50, 17)
        Me.LodgingPercent_LBL.TabIndex = 4
        Me.LodgingPercent_LBL.Text = "0%"
        '
        'AfterLodgingTax_LBL
        '
        Me.AfterLodgingTax_LBL.Location = New System.Drawing.Point(470, 5)
        Me.AfterLodgingTax_LBL.Name = "AfterLodgingTax_LBL"
        Me.AfterLodgingTax_LBL.Size = New System.Drawing.Size(100, 17)
        Me.AfterLodgingTax_LBL.TabIndex = 5
        Me.AfterLodgingTax_LBL.Text = "0"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 17)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "الإجمالي"
        '
        'txtinvoice_total
        '
        Me.txtinvoice_total.Properties.ReadOnly = True
        Me.txtinvoice_total.Location = New System.Drawing.Point(80, 30)
        Me.txtinvoice_total.Name = "txtinvoice_total"
        Me.txtinvoice_total.Size = New System.Drawing.Size(100, 22)
        Me.txtinvoice_total.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(190, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 17)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "القيمة المضافة"
        '
        'txtvat_total
        '
        Me.txtvat_total.Properties.ReadOnly = True
        Me.txtvat_total.Location = New System.Drawing.Point(272, 30)
        Me.txtvat_total.Name = "txtvat_total"
        Me.txtvat_total.Size = New System.Drawing.Size(90, 22)
        Me.txtvat_total.TabIndex = 9
        '
        'LodgingAmount_TXT
        '
        Me.LodgingAmount_TXT.Properties.ReadOnly = True
        Me.LodgingAmount_TXT.Location = New System.Drawing.Point(455, 30)
        Me.LodgingAmount_TXT.Name = "LodgingAmount_TXT"
        Me.LodgingAmount_TXT.Size = New System.Drawing.Size(90, 22)
        Me.LodgingAmount_TXT.TabIndex = 10
        '
        'BeforeTax_LBL
        '
        Me.BeforeTax_LBL.Location = New System.Drawing.Point(555, 33)
        Me.BeforeTax_LBL.Name = "BeforeTax_LBL"
        Me.BeforeTax_LBL.Size = New System.Drawing.Size(70, 17)
        Me.BeforeTax_LBL.TabIndex = 11
        Me.BeforeTax_LBL.Text = "قبل الضرائب"
        '
        'BeforeTax_TXT
        '
        Me.BeforeTax_TXT.Properties.ReadOnly = True
        Me.BeforeTax_TXT.Location = New System.Drawing.Point(630, 30)
        Me.BeforeTax_TXT.Name = "BeforeTax_TXT"
        Me.BeforeTax_TXT.Size = New System.Drawing.Size(90, 22)
        Me.BeforeTax_TXT.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 17)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "الخاضع للضريبة"
        '
        'txtTaxableAmount
        '
        Me.txtTaxableAmount.Properties.ReadOnly = True
        Me.txtTaxableAmount.Location = New System.Drawing.Point(110, 58)
        Me.txtTaxableAmount.Name = "txtTaxableAmount"
        Me.txtTaxableAmount.Size = New System.Drawing.Size(100, 22)
        Me.txtTaxableAmount.TabIndex = 14
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(90, 590)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(110, 32)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "حفظ"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(210, 590)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(110, 32)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "خروج"
        '
        'txtBookingId
        '
        Me.txtBookingId.Visible = False
        Me.txtBookingId.Location = New System.Drawing.Point(340, 596)
        Me.txtBookingId.Name = "txtBookingId"
        Me.txtBookingId.Size = New System.Drawing.Size(90, 20)
        Me.txtBookingId.TabIndex = 9
        '
        'txtReceiptId
        '
        Me.txtReceiptId.Visible = False
        Me.txtReceiptId.Location = New System.Drawing.Point(435, 596)
        Me.txtReceiptId.Name = "txtReceiptId"
        Me.txtReceiptId.Size = New System.Drawing.Size(90, 20)
        Me.txtReceiptId.TabIndex = 10
        '
        'txtPersonId
        '
        Me.txtPersonId.Visible = False
        Me.txtPersonId.Location = New System.Drawing.Point(530, 596)
        Me.txtPersonId.Name = "txtPersonId"
        Me.txtPersonId.Size = New System.Drawing.Size(90, 20)
        Me.txtPersonId.TabIndex = 11
        '
        'DateTimePicker1_ref
        '
        Me.DateTimePicker1_ref.Visible = False
        Me.DateTimePicker1_ref.Location = New System.Drawing.Point(625, 596)
        Me.DateTimePicker1_ref.Name = "DateTimePicker1_ref"
        Me.DateTimePicker1_ref.Size = New System.Drawing.Size(90, 20)
        Me.DateTimePicker1_ref.TabIndex = 12
        '
        'Button2
        '
        Me.Button2.Visible = False
        Me.Button2.Location = New System.Drawing.Point(720, 596)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 20)
        Me.Button2.TabIndex = 13
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 632)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.DateTimePicker1_ref)
        Me.Controls.Add(Me.txtPersonId)
        Me.Controls.Add(Me.txtReceiptId)
        Me.Controls.Add(Me.txtBookingId)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupControl19)
        Me.Controls.Add(Me.GroupControl9)
        Me.Controls.Add(Me.GroupControl6)
        Me.Controls.Add(Me.GroupControl10)
        Me.Controls.Add(Me.GroupControl12)
        Me.Controls.Add(Me.GroupControl11)
        Me.Controls.Add(Me.GroupControl1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Text = "معاينة السند"
        CType(Me.txtTaxableAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BeforeTax_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LodgingAmount_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvat_total, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtinvoice_total, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CommentsTextBox_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PurposeTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReceivedFromTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TransNoTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bank_CMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mode_CMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBookingNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookingSourceComboBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChRcpt_CMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AmtRcvd_TXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_DTP_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromDate_DTP_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReceiptType_CMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInvType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Time_DTP_REC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReceiptNoTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Type_PNL.ResumeLayout(False)
        Me.Type_PNL.PerformLayout()
        Me.GroupControl19.ResumeLayout(False)
        Me.GroupControl9.ResumeLayout(False)
        Me.GroupControl6.ResumeLayout(False)
        Me.GroupControl10.ResumeLayout(False)
        Me.GroupControl12.ResumeLayout(False)
        Me.GroupControl11.ResumeLayout(False)
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
