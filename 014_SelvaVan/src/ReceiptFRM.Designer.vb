Partial Class ReceiptFRM
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label19 As Label
    Friend WithEvents txtID As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ToDate_DTP As DateTimePicker
    Friend WithEvents FromDate_DTP As DateTimePicker
    Friend WithEvents ToDate_LBL As Label
    Friend WithEvents FromDate_LBL As Label
    Friend WithEvents AmtRcvd_TXT As TextBox
    Friend WithEvents DeletePersonPictureBox As PictureBox
    Friend WithEvents AddPersonPictureBox As PictureBox
    Friend WithEvents SearchPersonPictureBox As PictureBox
    Friend WithEvents EditPersonPictureBox As PictureBox
    Friend WithEvents Booking_PNL As Panel
    Friend WithEvents Label5 As Label
    Friend WithEvents cboRooms As ComboBox
    Friend WithEvents ContAmt_TXT As TextBox
    Friend WithEvents ContAmt_LBL As Label
    Friend WithEvents Period_NUD As NumericUpDown
    Friend WithEvents Arrival_DTP As DateTimePicker
    Friend WithEvents Arrival_LBL As Label
    Friend WithEvents Period_LBL As Label
    Friend WithEvents RoomType_LBL As Label
    Friend WithEvents PeriodType_CMB As ComboBox
    Friend WithEvents RoomType_CMB As ComboBox
    Friend WithEvents RcvdFromAction_PNL As Panel
    Friend WithEvents ChRcpt_CMB As ComboBox
    Friend WithEvents Type_PNL As Panel
    Friend WithEvents VAT_CHK As CheckBox
    Friend WithEvents LodgingTax_CHK As CheckBox
    Friend WithEvents Label20 As Label
    Friend WithEvents LodgingPercent_LBL As Label
    Friend WithEvents VatPercent_LBL As Label
    Friend WithEvents BeforeTax_TXT As TextBox
    Friend WithEvents BeforeTax_LBL As Label
    Friend WithEvents AfterLodgingTax_LBL As Label
    Friend WithEvents EnableVat_CHK As CheckBox
    Friend WithEvents txtinvoice_total As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents LodgingAmount_TXT As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtvat_total As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents BookingNoTextBox As TextBox
    Friend WithEvents txtReceipt As TextBox
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents txtBase64ToHex As TextBox
    Friend WithEvents txtHexToBase64 As TextBox
    Friend WithEvents txtvat_reg_num As TextBox
    Friend WithEvents PicQR As PictureBox
    Friend WithEvents txt_Other As TextBox
    Friend WithEvents LBLdays As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents txttime_stamp As DateTimePicker
    Friend WithEvents BookingSourceComboBox As ComboBox
    Friend WithEvents ReceiptHDateTimePicker As DateTimePicker
    Friend WithEvents Label21 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtBookingNo As TextBox
    Friend WithEvents Time_DTP2 As DateTimePicker
    Friend WithEvents lblBookingNo As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Bank_CMB As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Mode_CMB As ComboBox
    Friend WithEvents PersonId_TXT As TextBox

    ' The receipt form's layout. The first commit kept only the field declarations of this form; this
    ' layout is written from them and from the code that uses them (captions from SetLang).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Apartment_PNL = New System.Windows.Forms.Panel()
        Me.ApartmentNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CommentsTextBox = New System.Windows.Forms.TextBox()
        Me.PurposeTextBox = New System.Windows.Forms.TextBox()
        Me.ReceivedFromTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BankNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ReceiptType_CMB = New System.Windows.Forms.ComboBox()
        Me.ReceiptNoTextBox = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ChequeNoTextBox = New System.Windows.Forms.TextBox()
        Me.Save_BTN = New System.Windows.Forms.Button()
        Me.ModeNetwork_PNL = New System.Windows.Forms.Panel()
        Me.OtherRadioButton = New System.Windows.Forms.RadioButton()
        Me.TransNoTextBox = New System.Windows.Forms.TextBox()
        Me.AmericanExpRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.VisaRadioButton = New System.Windows.Forms.RadioButton()
        Me.MasterCardRadioButton = New System.Windows.Forms.RadioButton()
        Me.SpanRadioButton = New System.Windows.Forms.RadioButton()
        Me.ModeCheque_PNL = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Exit_BTN = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.FromDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.ToDate_LBL = New System.Windows.Forms.Label()
        Me.FromDate_LBL = New System.Windows.Forms.Label()
        Me.AmtRcvd_TXT = New System.Windows.Forms.TextBox()
        Me.DeletePersonPictureBox = New System.Windows.Forms.PictureBox()
        Me.AddPersonPictureBox = New System.Windows.Forms.PictureBox()
        Me.SearchPersonPictureBox = New System.Windows.Forms.PictureBox()
        Me.EditPersonPictureBox = New System.Windows.Forms.PictureBox()
        Me.Booking_PNL = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboRooms = New System.Windows.Forms.ComboBox()
        Me.ContAmt_TXT = New System.Windows.Forms.TextBox()
        Me.ContAmt_LBL = New System.Windows.Forms.Label()
        Me.Period_NUD = New System.Windows.Forms.NumericUpDown()
        Me.Arrival_DTP = New System.Windows.Forms.DateTimePicker()
        Me.Arrival_LBL = New System.Windows.Forms.Label()
        Me.Period_LBL = New System.Windows.Forms.Label()
        Me.RoomType_LBL = New System.Windows.Forms.Label()
        Me.PeriodType_CMB = New System.Windows.Forms.ComboBox()
        Me.RoomType_CMB = New System.Windows.Forms.ComboBox()
        Me.RcvdFromAction_PNL = New System.Windows.Forms.Panel()
        Me.ChRcpt_CMB = New System.Windows.Forms.ComboBox()
        Me.Type_PNL = New System.Windows.Forms.Panel()
        Me.VAT_CHK = New System.Windows.Forms.CheckBox()
        Me.LodgingTax_CHK = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LodgingPercent_LBL = New System.Windows.Forms.Label()
        Me.VatPercent_LBL = New System.Windows.Forms.Label()
        Me.BeforeTax_TXT = New System.Windows.Forms.TextBox()
        Me.BeforeTax_LBL = New System.Windows.Forms.Label()
        Me.AfterLodgingTax_LBL = New System.Windows.Forms.Label()
        Me.EnableVat_CHK = New System.Windows.Forms.CheckBox()
        Me.txtinvoice_total = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LodgingAmount_TXT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtvat_total = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BookingNoTextBox = New System.Windows.Forms.TextBox()
        Me.txtReceipt = New System.Windows.Forms.TextBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.txtBase64ToHex = New System.Windows.Forms.TextBox()
        Me.txtHexToBase64 = New System.Windows.Forms.TextBox()
        Me.txtvat_reg_num = New System.Windows.Forms.TextBox()
        Me.PicQR = New System.Windows.Forms.PictureBox()
        Me.txt_Other = New System.Windows.Forms.TextBox()
        Me.LBLdays = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txttime_stamp = New System.Windows.Forms.DateTimePicker()
        Me.BookingSourceComboBox = New System.Windows.Forms.ComboBox()
        Me.ReceiptHDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBookingNo = New System.Windows.Forms.TextBox()
        Me.Time_DTP2 = New System.Windows.Forms.DateTimePicker()
        Me.lblBookingNo = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Bank_CMB = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Mode_CMB = New System.Windows.Forms.ComboBox()
        Me.PersonId_TXT = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.Apartment_PNL.SuspendLayout()
        Me.Booking_PNL.SuspendLayout()
        Me.RcvdFromAction_PNL.SuspendLayout()
        Me.ModeCheque_PNL.SuspendLayout()
        Me.ModeNetwork_PNL.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Type_PNL.SuspendLayout()
        CType(Me.Period_NUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddPersonPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchPersonPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EditPersonPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DeletePersonPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicQR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.ReceiptNoTextBox)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txttime_stamp)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Time_DTP2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ComboBox2)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.BookingNoTextBox)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.ReceiptType_CMB)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.ReceiptHDateTimePicker)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(760, 62)
        Me.Panel1.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(5, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 17)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Receipt No"
        '
        'ReceiptNoTextBox
        '
        Me.ReceiptNoTextBox.ReadOnly = True
        Me.ReceiptNoTextBox.Location = New System.Drawing.Point(90, 5)
        Me.ReceiptNoTextBox.Name = "ReceiptNoTextBox"
        Me.ReceiptNoTextBox.Size = New System.Drawing.Size(100, 20)
        Me.ReceiptNoTextBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(200, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Receipt Date"
        '
        'txttime_stamp
        '
        Me.txttime_stamp.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.txttime_stamp.Location = New System.Drawing.Point(272, 5)
        Me.txttime_stamp.Name = "txttime_stamp"
        Me.txttime_stamp.Size = New System.Drawing.Size(100, 20)
        Me.txttime_stamp.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(380, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Time"
        '
        'Time_DTP2
        '
        Me.Time_DTP2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Time_DTP2.ShowUpDown = True
        Me.Time_DTP2.Location = New System.Drawing.Point(420, 5)
        Me.Time_DTP2.Name = "Time_DTP2"
        Me.Time_DTP2.Size = New System.Drawing.Size(100, 20)
        Me.Time_DTP2.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(528, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Hijri Date"
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(590, 5)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(160, 21)
        Me.ComboBox2.TabIndex = 7
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(5, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 17)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "Booking #"
        '
        'BookingNoTextBox
        '
        Me.BookingNoTextBox.ReadOnly = True
        Me.BookingNoTextBox.Location = New System.Drawing.Point(90, 33)
        Me.BookingNoTextBox.Name = "BookingNoTextBox"
        Me.BookingNoTextBox.Size = New System.Drawing.Size(100, 20)
        Me.BookingNoTextBox.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(200, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 17)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Type"
        '
        'ReceiptType_CMB
        '
        Me.ReceiptType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ReceiptType_CMB.Location = New System.Drawing.Point(272, 33)
        Me.ReceiptType_CMB.Name = "ReceiptType_CMB"
        Me.ReceiptType_CMB.Size = New System.Drawing.Size(170, 21)
        Me.ReceiptType_CMB.TabIndex = 11
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(450, 36)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 17)
        Me.Label21.TabIndex = 12
        Me.Label21.Text = "Hijri"
        '
        'ReceiptHDateTimePicker
        '
        Me.ReceiptHDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.ReceiptHDateTimePicker.Location = New System.Drawing.Point(528, 33)
        Me.ReceiptHDateTimePicker.Name = "ReceiptHDateTimePicker"
        Me.ReceiptHDateTimePicker.Size = New System.Drawing.Size(110, 20)
        Me.ReceiptHDateTimePicker.TabIndex = 13
        '
        'Apartment_PNL
        '
        Me.Apartment_PNL.Controls.Add(Me.Label17)
        Me.Apartment_PNL.Controls.Add(Me.ApartmentNameTextBox)
        Me.Apartment_PNL.Location = New System.Drawing.Point(5, 66)
        Me.Apartment_PNL.Name = "Apartment_PNL"
        Me.Apartment_PNL.Size = New System.Drawing.Size(370, 30)
        Me.Apartment_PNL.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(0, 7)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(85, 17)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Apartment #"
        '
        'ApartmentNameTextBox
        '
        Me.ApartmentNameTextBox.ReadOnly = True
        Me.ApartmentNameTextBox.Location = New System.Drawing.Point(85, 4)
        Me.ApartmentNameTextBox.Name = "ApartmentNameTextBox"
        Me.ApartmentNameTextBox.Size = New System.Drawing.Size(200, 20)
        Me.ApartmentNameTextBox.TabIndex = 1
        '
        'Booking_PNL
        '
        Me.Booking_PNL.Controls.Add(Me.Label5)
        Me.Booking_PNL.Controls.Add(Me.cboRooms)
        Me.Booking_PNL.Controls.Add(Me.RoomType_LBL)
        Me.Booking_PNL.Controls.Add(Me.RoomType_CMB)
        Me.Booking_PNL.Controls.Add(Me.Period_LBL)
        Me.Booking_PNL.Controls.Add(Me.Period_NUD)
        Me.Booking_PNL.Controls.Add(Me.PeriodType_CMB)
        Me.Booking_PNL.Controls.Add(Me.Arrival_LBL)
        Me.Booking_PNL.Controls.Add(Me.Arrival_DTP)
        Me.Booking_PNL.Controls.Add(Me.ContAmt_LBL)
        Me.Booking_PNL.Controls.Add(Me.ContAmt_TXT)
        Me.Booking_PNL.Visible = False
        Me.Booking_PNL.Location = New System.Drawing.Point(5, 66)
        Me.Booking_PNL.Name = "Booking_PNL"
        Me.Booking_PNL.Size = New System.Drawing.Size(545, 60)
        Me.Booking_PNL.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Room"
        '
        'cboRooms
        '
        Me.cboRooms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRooms.Location = New System.Drawing.Point(55, 4)
        Me.cboRooms.Name = "cboRooms"
        Me.cboRooms.Size = New System.Drawing.Size(100, 21)
        Me.cboRooms.TabIndex = 1
        '
        'RoomType_LBL
        '
        Me.RoomType_LBL.Location = New System.Drawing.Point(160, 7)
        Me.RoomType_LBL.Name = "RoomType_LBL"
        Me.RoomType_LBL.Size = New System.Drawing.Size(70, 17)
        Me.RoomType_LBL.TabIndex = 2
        Me.RoomType_LBL.Text = "Room Type"
        '
        'RoomType_CMB
        '
        Me.RoomType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RoomType_CMB.Location = New System.Drawing.Point(232, 4)
        Me.RoomType_CMB.Name = "RoomType_CMB"
        Me.RoomType_CMB.Size = New System.Drawing.Size(120, 21)
        Me.RoomType_CMB.TabIndex = 3
        '
        'Period_LBL
        '
        Me.Period_LBL.Location = New System.Drawing.Point(358, 7)
        Me.Period_LBL.Name = "Period_LBL"
        Me.Period_LBL.Size = New System.Drawing.Size(45, 17)
        Me.Period_LBL.TabIndex = 4
        Me.Period_LBL.Text = "Period"
        '
        'Period_NUD
        '
        Me.Period_NUD.Location = New System.Drawing.Point(405, 4)
        Me.Period_NUD.Name = "Period_NUD"
        Me.Period_NUD.Size = New System.Drawing.Size(50, 20)
        Me.Period_NUD.TabIndex = 5
        '
        'PeriodType_CMB
        '
        Me.PeriodType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodType_CMB.Items.AddRange(New Object() {"Days", "Months", "Hours"})
        Me.PeriodType_CMB.Location = New System.Drawing.Point(460, 4)
        Me.PeriodType_CMB.Name = "PeriodType_CMB"
        Me.PeriodType_CMB.Size = New System.Drawing.Size(80, 21)
        Me.PeriodType_CMB.TabIndex = 6
        '
        'Arrival_LBL
        '
        Me.Arrival_LBL.Location = New System.Drawing.Point(0, 35)
        Me.Arrival_LBL.Name = "Arrival_LBL"
        Me.Arrival_LBL.Size = New System.Drawing.Size(80, 17)
        Me.Arrival_LBL.TabIndex = 7
        Me.Arrival_LBL.Text = "Arrival"
        '
        'Arrival_DTP
        '
        Me.Arrival_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Arrival_DTP.Location = New System.Drawing.Point(85, 32)
        Me.Arrival_DTP.Name = "Arrival_DTP"
        Me.Arrival_DTP.Size = New System.Drawing.Size(110, 20)
        Me.Arrival_DTP.TabIndex = 8
        '
        'ContAmt_LBL
        '
        Me.ContAmt_LBL.Location = New System.Drawing.Point(205, 35)
        Me.ContAmt_LBL.Name = "ContAmt_LBL"
        Me.ContAmt_LBL.Size = New System.Drawing.Size(95, 17)
        Me.ContAmt_LBL.TabIndex = 9
        Me.ContAmt_LBL.Text = "Contract Amount"
        '
        'ContAmt_TXT
        '
        Me.ContAmt_TXT.Location = New System.Drawing.Point(302, 32)
        Me.ContAmt_TXT.Name = "ContAmt_TXT"
        Me.ContAmt_TXT.Size = New System.Drawing.Size(80, 20)
        Me.ContAmt_TXT.TabIndex = 10
        Me.ContAmt_TXT.Text = "0"
        '
        'BookingSourceComboBox
        '
        Me.BookingSourceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BookingSourceComboBox.Location = New System.Drawing.Point(560, 70)
        Me.BookingSourceComboBox.Name = "BookingSourceComboBox"
        Me.BookingSourceComboBox.Size = New System.Drawing.Size(190, 21)
        Me.BookingSourceComboBox.TabIndex = 3
        '
        'lblBookingNo
        '
        Me.lblBookingNo.Visible = False
        Me.lblBookingNo.Location = New System.Drawing.Point(560, 98)
        Me.lblBookingNo.Name = "lblBookingNo"
        Me.lblBookingNo.Size = New System.Drawing.Size(75, 17)
        Me.lblBookingNo.TabIndex = 4
        Me.lblBookingNo.Text = "Booking No"
        '
        'txtBookingNo
        '
        Me.txtBookingNo.Visible = False
        Me.txtBookingNo.Location = New System.Drawing.Point(640, 95)
        Me.txtBookingNo.Name = "txtBookingNo"
        Me.txtBookingNo.Size = New System.Drawing.Size(110, 20)
        Me.txtBookingNo.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(5, 133)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 17)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Received From"
        '
        'ReceivedFromTextBox
        '
        Me.ReceivedFromTextBox.Location = New System.Drawing.Point(90, 130)
        Me.ReceivedFromTextBox.Name = "ReceivedFromTextBox"
        Me.ReceivedFromTextBox.Size = New System.Drawing.Size(250, 20)
        Me.ReceivedFromTextBox.TabIndex = 7
        '
        'RcvdFromAction_PNL
        '
        Me.RcvdFromAction_PNL.Controls.Add(Me.AddPersonPictureBox)
        Me.RcvdFromAction_PNL.Controls.Add(Me.SearchPersonPictureBox)
        Me.RcvdFromAction_PNL.Controls.Add(Me.EditPersonPictureBox)
        Me.RcvdFromAction_PNL.Controls.Add(Me.DeletePersonPictureBox)
        Me.RcvdFromAction_PNL.Location = New System.Drawing.Point(345, 128)
        Me.RcvdFromAction_PNL.Name = "RcvdFromAction_PNL"
        Me.RcvdFromAction_PNL.Size = New System.Drawing.Size(115, 28)
        Me.RcvdFromAction_PNL.TabIndex = 8
        '
        'AddPersonPictureBox
        '
        Me.AddPersonPictureBox.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AddPersonPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AddPersonPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddPersonPictureBox.Location = New System.Drawing.Point(2, 2)
        Me.AddPersonPictureBox.Name = "AddPersonPictureBox"
        Me.AddPersonPictureBox.Size = New System.Drawing.Size(24, 24)
        Me.AddPersonPictureBox.TabIndex = 0
        '
        'SearchPersonPictureBox
        '
        Me.SearchPersonPictureBox.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SearchPersonPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SearchPersonPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SearchPersonPictureBox.Location = New System.Drawing.Point(30, 2)
        Me.SearchPersonPictureBox.Name = "SearchPersonPictureBox"
        Me.SearchPersonPictureBox.Size = New System.Drawing.Size(24, 24)
        Me.SearchPersonPictureBox.TabIndex = 1
        '
        'EditPersonPictureBox
        '
        Me.EditPersonPictureBox.BackColor = System.Drawing.Color.LightSteelBlue
        Me.EditPersonPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditPersonPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditPersonPictureBox.Location = New System.Drawing.Point(58, 2)
        Me.EditPersonPictureBox.Name = "EditPersonPictureBox"
        Me.EditPersonPictureBox.Size = New System.Drawing.Size(24, 24)
        Me.EditPersonPictureBox.TabIndex = 2
        '
        'DeletePersonPictureBox
        '
        Me.DeletePersonPictureBox.BackColor = System.Drawing.Color.LightSteelBlue
        Me.DeletePersonPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DeletePersonPictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DeletePersonPictureBox.Location = New System.Drawing.Point(86, 2)
        Me.DeletePersonPictureBox.Name = "DeletePersonPictureBox"
        Me.DeletePersonPictureBox.Size = New System.Drawing.Size(24, 24)
        Me.DeletePersonPictureBox.TabIndex = 3
        '
        'PersonId_TXT
        '
        Me.PersonId_TXT.Visible = False
        Me.PersonId_TXT.Location = New System.Drawing.Point(465, 130)
        Me.PersonId_TXT.Name = "PersonId_TXT"
        Me.PersonId_TXT.Size = New System.Drawing.Size(50, 20)
        Me.PersonId_TXT.TabIndex = 9
        '
        'FromDate_LBL
        '
        Me.FromDate_LBL.Location = New System.Drawing.Point(5, 163)
        Me.FromDate_LBL.Name = "FromDate_LBL"
        Me.FromDate_LBL.Size = New System.Drawing.Size(40, 17)
        Me.FromDate_LBL.TabIndex = 10
        Me.FromDate_LBL.Text = "From"
        '
        'FromDate_DTP
        '
        Me.FromDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.FromDate_DTP.Location = New System.Drawing.Point(50, 160)
        Me.FromDate_DTP.Name = "FromDate_DTP"
        Me.FromDate_DTP.Size = New System.Drawing.Size(110, 20)
        Me.FromDate_DTP.TabIndex = 11
        '
        'ToDate_LBL
        '
        Me.ToDate_LBL.Location = New System.Drawing.Point(170, 163)
        Me.ToDate_LBL.Name = "ToDate_LBL"
        Me.ToDate_LBL.Size = New System.Drawing.Size(28, 17)
        Me.ToDate_LBL.TabIndex = 12
        Me.ToDate_LBL.Text = "To"
        '
        'ToDate_DTP
        '
        Me.ToDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.ToDate_DTP.Location = New System.Drawing.Point(200, 160)
        Me.ToDate_DTP.Name = "ToDate_DTP"
        Me.ToDate_DTP.Size = New System.Drawing.Size(110, 20)
        Me.ToDate_DTP.TabIndex = 13
        '
        'LBLdays
        '
        Me.LBLdays.Location = New System.Drawing.Point(320, 163)
        Me.LBLdays.Name = "LBLdays"
        Me.LBLdays.Size = New System.Drawing.Size(60, 17)
        Me.LBLdays.TabIndex = 14
        Me.LBLdays.Text = "0"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(5, 193)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 17)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Mode"
        '
        'Mode_CMB
        '
        Me.Mode_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Mode_CMB.Location = New System.Drawing.Point(90, 190)
        Me.Mode_CMB.Name = "Mode_CMB"
        Me.Mode_CMB.Size = New System.Drawing.Size(250, 21)
        Me.Mode_CMB.TabIndex = 16
        '
        'Bank_CMB
        '
        Me.Bank_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Bank_CMB.Visible = False
        Me.Bank_CMB.Location = New System.Drawing.Point(350, 190)
        Me.Bank_CMB.Name = "Bank_CMB"
        Me.Bank_CMB.Size = New System.Drawing.Size(200, 21)
        Me.Bank_CMB.TabIndex = 17
        '
        'ChRcpt_CMB
        '
        Me.ChRcpt_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ChRcpt_CMB.Visible = False
        Me.ChRcpt_CMB.Location = New System.Drawing.Point(560, 190)
        Me.ChRcpt_CMB.Name = "ChRcpt_CMB"
        Me.ChRcpt_CMB.Size = New System.Drawing.Size(190, 21)
        Me.ChRcpt_CMB.TabIndex = 18
        '
        'ModeCheque_PNL
        '
        Me.ModeCheque_PNL.Controls.Add(Me.Label14)
        Me.ModeCheque_PNL.Controls.Add(Me.ChequeNoTextBox)
        Me.ModeCheque_PNL.Controls.Add(Me.Label16)
        Me.ModeCheque_PNL.Controls.Add(Me.BankNameTextBox)
        Me.ModeCheque_PNL.Visible = False
        Me.ModeCheque_PNL.Location = New System.Drawing.Point(5, 218)
        Me.ModeCheque_PNL.Name = "ModeCheque_PNL"
        Me.ModeCheque_PNL.Size = New System.Drawing.Size(545, 58)
        Me.ModeCheque_PNL.TabIndex = 19
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(0, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(85, 17)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Cheque #"
        '
        'ChequeNoTextBox
        '
        Me.ChequeNoTextBox.Location = New System.Drawing.Point(85, 5)
        Me.ChequeNoTextBox.Name = "ChequeNoTextBox"
        Me.ChequeNoTextBox.Size = New System.Drawing.Size(150, 20)
        Me.ChequeNoTextBox.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(245, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 17)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Bank"
        '
        'BankNameTextBox
        '
        Me.BankNameTextBox.Location = New System.Drawing.Point(310, 5)
        Me.BankNameTextBox.Name = "BankNameTextBox"
        Me.BankNameTextBox.Size = New System.Drawing.Size(200, 20)
        Me.BankNameTextBox.TabIndex = 3
        '
        'ModeNetwork_PNL
        '
        Me.ModeNetwork_PNL.Controls.Add(Me.Label15)
        Me.ModeNetwork_PNL.Controls.Add(Me.TransNoTextBox)
        Me.ModeNetwork_PNL.Controls.Add(Me.SpanRadioButton)
        Me.ModeNetwork_PNL.Controls.Add(Me.VisaRadioButton)
        Me.ModeNetwork_PNL.Controls.Add(Me.MasterCardRadioButton)
        Me.ModeNetwork_PNL.Controls.Add(Me.AmericanExpRadioButton)
        Me.ModeNetwork_PNL.Controls.Add(Me.OtherRadioButton)
        Me.ModeNetwork_PNL.Visible = False
        Me.ModeNetwork_PNL.Location = New System.Drawing.Point(5, 218)
        Me.ModeNetwork_PNL.Name = "ModeNetwork_PNL"
        Me.ModeNetwork_PNL.Size = New System.Drawing.Size(545, 58)
        Me.ModeNetwork_PNL.TabIndex = 20
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(0, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(85, 17)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Transaction #"
        '
        'TransNoTextBox
        '
        Me.TransNoTextBox.Location = New System.Drawing.Point(85, 5)
        Me.TransNoTextBox.Name = "TransNoTextBox"
        Me.TransNoTextBox.Size = New System.Drawing.Size(150, 20)
        Me.TransNoTextBox.TabIndex = 1
        '
        'SpanRadioButton
        '
        Me.SpanRadioButton.Location = New System.Drawing.Point(0, 32)
        Me.SpanRadioButton.Name = "SpanRadioButton"
        Me.SpanRadioButton.Size = New System.Drawing.Size(70, 20)
        Me.SpanRadioButton.TabIndex = 2
        Me.SpanRadioButton.Text = "Span"
        '
        'VisaRadioButton
        '
        Me.VisaRadioButton.Location = New System.Drawing.Point(72, 32)
        Me.VisaRadioButton.Name = "VisaRadioButton"
        Me.VisaRadioButton.Size = New System.Drawing.Size(70, 20)
        Me.VisaRadioButton.TabIndex = 3
        Me.VisaRadioButton.Text = "VISA"
        '
        'MasterCardRadioButton
        '
        Me.MasterCardRadioButton.Location = New System.Drawing.Point(145, 32)
        Me.MasterCardRadioButton.Name = "MasterCardRadioButton"
        Me.MasterCardRadioButton.Size = New System.Drawing.Size(90, 20)
        Me.MasterCardRadioButton.TabIndex = 4
        Me.MasterCardRadioButton.Text = "Mastercard"
        '
        'AmericanExpRadioButton
        '
        Me.AmericanExpRadioButton.Location = New System.Drawing.Point(238, 32)
        Me.AmericanExpRadioButton.Name = "AmericanExpRadioButton"
        Me.AmericanExpRadioButton.Size = New System.Drawing.Size(125, 20)
        Me.AmericanExpRadioButton.TabIndex = 5
        Me.AmericanExpRadioButton.Text = "American Express"
        '
        'OtherRadioButton
        '
        Me.OtherRadioButton.Location = New System.Drawing.Point(366, 32)
        Me.OtherRadioButton.Name = "OtherRadioButton"
        Me.OtherRadioButton.Size = New System.Drawing.Size(70, 20)
        Me.OtherRadioButton.TabIndex = 6
        Me.OtherRadioButton.Text = "Other"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.AmtRcvd_TXT)
        Me.Panel2.Controls.Add(Me.EnableVat_CHK)
        Me.Panel2.Controls.Add(Me.Type_PNL)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.txtvat_total)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.LodgingAmount_TXT)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.txtinvoice_total)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(5, 280)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(545, 128)
        Me.Panel2.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Amount Paid"
        '
        'AmtRcvd_TXT
        '
        Me.AmtRcvd_TXT.Location = New System.Drawing.Point(90, 5)
        Me.AmtRcvd_TXT.Name = "AmtRcvd_TXT"
        Me.AmtRcvd_TXT.Size = New System.Drawing.Size(100, 20)
        Me.AmtRcvd_TXT.TabIndex = 1
        Me.AmtRcvd_TXT.Text = "0"
        '
        'EnableVat_CHK
        '
        Me.EnableVat_CHK.Checked = True
        Me.EnableVat_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EnableVat_CHK.Location = New System.Drawing.Point(200, 5)
        Me.EnableVat_CHK.Name = "EnableVat_CHK"
        Me.EnableVat_CHK.Size = New System.Drawing.Size(160, 20)
        Me.EnableVat_CHK.TabIndex = 2
        Me.EnableVat_CHK.Text = "Enable VAT"
        '
        'Type_PNL
        '
        Me.Type_PNL.Controls.Add(Me.Label20)
        Me.Type_PNL.Controls.Add(Me.VAT_CHK)
        Me.Type_PNL.Controls.Add(Me.VatPercent_LBL)
        Me.Type_PNL.Controls.Add(Me.LodgingTax_CHK)
        Me.Type_PNL.Controls.Add(Me.LodgingPercent_LBL)
        Me.Type_PNL.Controls.Add(Me.AfterLodgingTax_LBL)
        Me.Type_PNL.Controls.Add(Me.BeforeTax_LBL)
        Me.Type_PNL.Controls.Add(Me.BeforeTax_TXT)
        Me.Type_PNL.Location = New System.Drawing.Point(3, 30)
        Me.Type_PNL.Name = "Type_PNL"
        Me.Type_PNL.Size = New System.Drawing.Size(537, 55)
        Me.Type_PNL.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(2, 5)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(50, 17)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Taxes"
        '
        'VAT_CHK
        '
        Me.VAT_CHK.Checked = True
        Me.VAT_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VAT_CHK.Location = New System.Drawing.Point(55, 3)
        Me.VAT_CHK.Name = "VAT_CHK"
        Me.VAT_CHK.Size = New System.Drawing.Size(60, 20)
        Me.VAT_CHK.TabIndex = 1
        Me.VAT_CHK.Text = "VAT"
        '
        'VatPercent_LBL
        '
        Me.VatPercent_LBL.Location = New System.Drawing.Point(118, 5)
        Me.VatPercent_LBL.Name = "VatPercent_LBL"
        Me.VatPercent_LBL.Size = New System.Drawing.Size(50, 17)
        Me.VatPercent_LBL.TabIndex = 2
        Me.VatPercent_LBL.Text = "0%"
        '
        'LodgingTax_CHK
        '
        Me.LodgingTax_CHK.Checked = True
        Me.LodgingTax_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LodgingTax_CHK.Location = New System.Drawing.Point(172, 3)
        Me.LodgingTax_CHK.Name = "LodgingTax_CHK"
        Me.LodgingTax_CHK.Size = New System.Drawing.Size(95, 20)
        Me.LodgingTax_CHK.TabIndex = 3
        Me.LodgingTax_CHK.Text = "Lodging Tax"
        '
        'LodgingPercent_LBL
        '
        Me.LodgingPercent_LBL.Location = New System.Drawing.Point(270, 5)
        Me.LodgingPercent_LBL.Name = "LodgingPercent_LBL"
        Me.LodgingPercent_LBL.Size = New System.Drawing.Size(50, 17)
        Me.LodgingPercent_LBL.TabIndex = 4
        Me.LodgingPercent_LBL.Text = "0%"
        '
        'AfterLodgingTax_LBL
        '
        Me.AfterLodgingTax_LBL.Location = New System.Drawing.Point(325, 5)
        Me.AfterLodgingTax_LBL.Name = "AfterLodgingTax_LBL"
        Me.AfterLodgingTax_LBL.Size = New System.Drawing.Size(100, 17)
        Me.AfterLodgingTax_LBL.TabIndex = 5
        Me.AfterLodgingTax_LBL.Text = "0"
        '
        'BeforeTax_LBL
        '
        Me.BeforeTax_LBL.Visible = False
        Me.BeforeTax_LBL.Location = New System.Drawing.Point(2, 32)
        Me.BeforeTax_LBL.Name = "BeforeTax_LBL"
        Me.BeforeTax_LBL.Size = New System.Drawing.Size(75, 17)
        Me.BeforeTax_LBL.TabIndex = 6
        Me.BeforeTax_LBL.Text = "Before Tax"
        '
        'BeforeTax_TXT
        '
        Me.BeforeTax_TXT.ReadOnly = True
        Me.BeforeTax_TXT.Visible = False
        Me.BeforeTax_TXT.Location = New System.Drawing.Point(80, 29)
        Me.BeforeTax_TXT.Name = "BeforeTax_TXT"
        Me.BeforeTax_TXT.Size = New System.Drawing.Size(90, 20)
        Me.BeforeTax_TXT.TabIndex = 7
        Me.BeforeTax_TXT.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(5, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 17)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "VAT"
        '
        'txtvat_total
        '
        Me.txtvat_total.ReadOnly = True
        Me.txtvat_total.Location = New System.Drawing.Point(58, 96)
        Me.txtvat_total.Name = "txtvat_total"
        Me.txtvat_total.Size = New System.Drawing.Size(80, 20)
        Me.txtvat_total.TabIndex = 5
        Me.txtvat_total.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(145, 99)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 17)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Lodging Tax"
        '
        'LodgingAmount_TXT
        '
        Me.LodgingAmount_TXT.ReadOnly = True
        Me.LodgingAmount_TXT.Location = New System.Drawing.Point(228, 96)
        Me.LodgingAmount_TXT.Name = "LodgingAmount_TXT"
        Me.LodgingAmount_TXT.Size = New System.Drawing.Size(80, 20)
        Me.LodgingAmount_TXT.TabIndex = 7
        Me.LodgingAmount_TXT.Text = "0"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(315, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 17)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Amount with Tax"
        '
        'txtinvoice_total
        '
        Me.txtinvoice_total.ReadOnly = True
        Me.txtinvoice_total.Location = New System.Drawing.Point(428, 96)
        Me.txtinvoice_total.Name = "txtinvoice_total"
        Me.txtinvoice_total.Size = New System.Drawing.Size(100, 20)
        Me.txtinvoice_total.TabIndex = 9
        Me.txtinvoice_total.Text = "0"
        '
        'PicQR
        '
        Me.PicQR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicQR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicQR.Location = New System.Drawing.Point(560, 218)
        Me.PicQR.Name = "PicQR"
        Me.PicQR.Size = New System.Drawing.Size(190, 190)
        Me.PicQR.TabIndex = 22
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(5, 418)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 17)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "Purpose"
        '
        'PurposeTextBox
        '
        Me.PurposeTextBox.Multiline = True
        Me.PurposeTextBox.Location = New System.Drawing.Point(90, 415)
        Me.PurposeTextBox.Name = "PurposeTextBox"
        Me.PurposeTextBox.Size = New System.Drawing.Size(460, 40)
        Me.PurposeTextBox.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(5, 463)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 17)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Comments"
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Multiline = True
        Me.CommentsTextBox.Location = New System.Drawing.Point(90, 460)
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(460, 40)
        Me.CommentsTextBox.TabIndex = 26
        '
        'Save_BTN
        '
        Me.Save_BTN.Location = New System.Drawing.Point(90, 510)
        Me.Save_BTN.Name = "Save_BTN"
        Me.Save_BTN.Size = New System.Drawing.Size(100, 32)
        Me.Save_BTN.TabIndex = 27
        Me.Save_BTN.Text = "Save"
        '
        'Exit_BTN
        '
        Me.Exit_BTN.Location = New System.Drawing.Point(200, 510)
        Me.Exit_BTN.Name = "Exit_BTN"
        Me.Exit_BTN.Size = New System.Drawing.Size(100, 32)
        Me.Exit_BTN.TabIndex = 28
        Me.Exit_BTN.Text = "Exit"
        '
        'txtID
        '
        Me.txtID.Visible = False
        Me.txtID.Location = New System.Drawing.Point(560, 420)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(90, 20)
        Me.txtID.TabIndex = 29
        '
        'txtReceipt
        '
        Me.txtReceipt.Visible = False
        Me.txtReceipt.Location = New System.Drawing.Point(655, 420)
        Me.txtReceipt.Name = "txtReceipt"
        Me.txtReceipt.Size = New System.Drawing.Size(90, 20)
        Me.txtReceipt.TabIndex = 30
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Visible = False
        Me.DateTimePicker1.Location = New System.Drawing.Point(560, 444)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(90, 20)
        Me.DateTimePicker1.TabIndex = 31
        '
        'txtBase64ToHex
        '
        Me.txtBase64ToHex.Visible = False
        Me.txtBase64ToHex.Location = New System.Drawing.Point(655, 444)
        Me.txtBase64ToHex.Name = "txtBase64ToHex"
        Me.txtBase64ToHex.Size = New System.Drawing.Size(90, 20)
        Me.txtBase64ToHex.TabIndex = 32
        '
        'txtHexToBase64
        '
        Me.txtHexToBase64.Visible = False
        Me.txtHexToBase64.Location = New System.Drawing.Point(560, 468)
        Me.txtHexToBase64.Name = "txtHexToBase64"
        Me.txtHexToBase64.Size = New System.Drawing.Size(90, 20)
        Me.txtHexToBase64.TabIndex = 33
        '
        'txtvat_reg_num
        '
        Me.txtvat_reg_num.Visible = False
        Me.txtvat_reg_num.Location = New System.Drawing.Point(655, 468)
        Me.txtvat_reg_num.Name = "txtvat_reg_num"
        Me.txtvat_reg_num.Size = New System.Drawing.Size(90, 20)
        Me.txtvat_reg_num.TabIndex = 34
        '
        'txt_Other
        '
        Me.txt_Other.Visible = False
        Me.txt_Other.Location = New System.Drawing.Point(560, 492)
        Me.txt_Other.Name = "txt_Other"
        Me.txt_Other.Size = New System.Drawing.Size(90, 20)
        Me.txt_Other.TabIndex = 35
        '
        'Button2
        '
        Me.Button2.Visible = False
        Me.Button2.Location = New System.Drawing.Point(655, 492)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 20)
        Me.Button2.TabIndex = 36
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 555)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txt_Other)
        Me.Controls.Add(Me.txtvat_reg_num)
        Me.Controls.Add(Me.txtHexToBase64)
        Me.Controls.Add(Me.txtBase64ToHex)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.txtReceipt)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.Exit_BTN)
        Me.Controls.Add(Me.Save_BTN)
        Me.Controls.Add(Me.CommentsTextBox)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.PurposeTextBox)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PicQR)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ModeNetwork_PNL)
        Me.Controls.Add(Me.ModeCheque_PNL)
        Me.Controls.Add(Me.ChRcpt_CMB)
        Me.Controls.Add(Me.Bank_CMB)
        Me.Controls.Add(Me.Mode_CMB)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.LBLdays)
        Me.Controls.Add(Me.ToDate_DTP)
        Me.Controls.Add(Me.ToDate_LBL)
        Me.Controls.Add(Me.FromDate_DTP)
        Me.Controls.Add(Me.FromDate_LBL)
        Me.Controls.Add(Me.PersonId_TXT)
        Me.Controls.Add(Me.RcvdFromAction_PNL)
        Me.Controls.Add(Me.ReceivedFromTextBox)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtBookingNo)
        Me.Controls.Add(Me.lblBookingNo)
        Me.Controls.Add(Me.BookingSourceComboBox)
        Me.Controls.Add(Me.Booking_PNL)
        Me.Controls.Add(Me.Apartment_PNL)
        Me.Controls.Add(Me.Panel1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.Text = "Payment"
        CType(Me.PicQR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DeletePersonPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EditPersonPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchPersonPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddPersonPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Period_NUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Type_PNL.ResumeLayout(False)
        Me.Type_PNL.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ModeNetwork_PNL.ResumeLayout(False)
        Me.ModeNetwork_PNL.PerformLayout()
        Me.ModeCheque_PNL.ResumeLayout(False)
        Me.ModeCheque_PNL.PerformLayout()
        Me.RcvdFromAction_PNL.ResumeLayout(False)
        Me.RcvdFromAction_PNL.PerformLayout()
        Me.Booking_PNL.ResumeLayout(False)
        Me.Booking_PNL.PerformLayout()
        Me.Apartment_PNL.ResumeLayout(False)
        Me.Apartment_PNL.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
