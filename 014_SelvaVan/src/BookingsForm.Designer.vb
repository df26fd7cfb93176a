<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BookingsForm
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
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.txtApartmentId = New DevExpress.XtraEditors.TextEdit()
        Me.ApartmentTypename = New DevExpress.XtraEditors.TextEdit()
        Me.lblClosingDate = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.txtBookingId = New DevExpress.XtraEditors.TextEdit()
        Me.ApartmentName_LBL = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.Discount_PNL = New DevExpress.XtraEditors.GroupControl()
        Me.Months_TXT = New System.Windows.Forms.TextBox()
        Me.DiscountReason_TXT = New DevExpress.XtraEditors.MemoEdit()
        Me.DiscountType_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelControl27 = New DevExpress.XtraEditors.LabelControl()
        Me.DiscountLabelValue = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl28 = New DevExpress.XtraEditors.LabelControl()
        Me.GccIdNoteTextBox = New System.Windows.Forms.TextBox()
        Me.Discount_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.HoursTextBox = New System.Windows.Forms.TextBox()
        Me.PeakPriceCheckBox = New System.Windows.Forms.CheckBox()
        Me.LabelControl29 = New DevExpress.XtraEditors.LabelControl()
        Me.MonthsLabel = New System.Windows.Forms.Label()
        Me.B7 = New System.Windows.Forms.Label()
        Me.VisitPurpose_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.A2 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LabelControl26 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl25 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl24 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl23 = New DevExpress.XtraEditors.LabelControl()
        Me.NetAmountLabelValue = New System.Windows.Forms.Label()
        Me.txtRentalValue = New System.Windows.Forms.TextBox()
        Me.txtDiscount_var = New System.Windows.Forms.TextBox()
        Me.BalanceTitle_LBL = New DevExpress.XtraEditors.LabelControl()
        Me.BalanceValue_LBL = New DevExpress.XtraEditors.SimpleButton()
        Me.TotalWithTax_LBL = New DevExpress.XtraEditors.LabelControl()
        Me.VatLabelValue = New DevExpress.XtraEditors.LabelControl()
        Me.LodgingTaxLabelValue = New DevExpress.XtraEditors.LabelControl()
        Me.BeforeTaxValue_LBL = New DevExpress.XtraEditors.LabelControl()
        Me.AmountPaid_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl21 = New DevExpress.XtraEditors.LabelControl()
        Me.TaxIncluded_CHK = New System.Windows.Forms.CheckBox()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.ApplyTax_CHK = New System.Windows.Forms.CheckBox()
        Me.ToDate_DTP = New DevExpress.XtraEditors.DateEdit()
        Me.CalendarComboBox = New System.Windows.Forms.ComboBox()
        Me.FromDate_DTP = New DevExpress.XtraEditors.DateEdit()
        Me.Period_GB = New System.Windows.Forms.GroupBox()
        Me.Hourly_RB = New System.Windows.Forms.RadioButton()
        Me.Monthly_RB = New System.Windows.Forms.RadioButton()
        Me.Daily_RB = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GToDate_DTP = New DevExpress.XtraEditors.DateEdit()
        Me.GFromDate_DTP = New DevExpress.XtraEditors.DateEdit()
        Me.RadioOld = New System.Windows.Forms.RadioButton()
        Me.RadioNew = New System.Windows.Forms.RadioButton()
        Me.Days_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.username = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.BookingNo_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.BookingDateTimePicker = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.RentalAmount_TXT = New DevExpress.XtraEditors.SpinEdit()
        Me.totS1 = New DevExpress.XtraEditors.SpinEdit()
        Me.Time_DTP2 = New DevExpress.XtraEditors.DateEdit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.txtApartmentId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApartmentTypename.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBookingId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApartmentName_LBL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Discount_PNL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Discount_PNL.SuspendLayout()
        CType(Me.DiscountReason_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DiscountType_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Discount_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VisitPurpose_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.AmountPaid_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_DTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromDate_DTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Period_GB.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GToDate_DTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GToDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GFromDate_DTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GFromDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Days_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.username.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookingNo_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookingDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookingDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RentalAmount_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.totS1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Time_DTP2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Time_DTP2.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.txtApartmentId)
        Me.GroupControl1.Controls.Add(Me.ApartmentTypename)
        Me.GroupControl1.Controls.Add(Me.lblClosingDate)
        Me.GroupControl1.Controls.Add(Me.SimpleButton2)
        Me.GroupControl1.Controls.Add(Me.SimpleButton1)
        Me.GroupControl1.Controls.Add(Me.LabelControl6)
        Me.GroupControl1.Controls.Add(Me.txtBookingId)
        Me.GroupControl1.Controls.Add(Me.ApartmentName_LBL)
        Me.GroupControl1.Controls.Add(Me.LabelControl18)
        Me.GroupControl1.Controls.Add(Me.Discount_PNL)
        Me.GroupControl1.Controls.Add(Me.VisitPurpose_CMB)
        Me.GroupControl1.Controls.Add(Me.A2)
        Me.GroupControl1.Controls.Add(Me.GroupBox4)
        Me.GroupControl1.Controls.Add(Me.TaxIncluded_CHK)
        Me.GroupControl1.Controls.Add(Me.LabelControl19)
        Me.GroupControl1.Controls.Add(Me.ApplyTax_CHK)
        Me.GroupControl1.Controls.Add(Me.ToDate_DTP)
        Me.GroupControl1.Controls.Add(Me.CalendarComboBox)
        Me.GroupControl1.Controls.Add(Me.FromDate_DTP)
        Me.GroupControl1.Controls.Add(Me.Period_GB)
        Me.GroupControl1.Controls.Add(Me.GroupBox1)
        Me.GroupControl1.Controls.Add(Me.username)
        Me.GroupControl1.Controls.Add(Me.LabelControl2)
        Me.GroupControl1.Controls.Add(Me.LabelControl1)
        Me.GroupControl1.Controls.Add(Me.BookingNo_TXT)
        Me.GroupControl1.Controls.Add(Me.LabelControl17)
        Me.GroupControl1.Controls.Add(Me.LabelControl11)
        Me.GroupControl1.Controls.Add(Me.LabelControl10)
        Me.GroupControl1.Controls.Add(Me.LabelControl9)
        Me.GroupControl1.Controls.Add(Me.BookingDateTimePicker)
        Me.GroupControl1.Controls.Add(Me.LabelControl8)
        Me.GroupControl1.Controls.Add(Me.RentalAmount_TXT)
        Me.GroupControl1.Controls.Add(Me.totS1)
        Me.GroupControl1.Controls.Add(Me.Time_DTP2)
        Me.GroupControl1.Location = New System.Drawing.Point(-3, 3)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(642, 492)
        Me.GroupControl1.TabIndex = 3
        Me.GroupControl1.Text = "شاشة الحجز"
        '
        'txtApartmentId
        '
        Me.txtApartmentId.Enabled = False
        Me.txtApartmentId.Location = New System.Drawing.Point(6, 295)
        Me.txtApartmentId.Name = "txtApartmentId"
        Me.txtApartmentId.Properties.Appearance.ForeColor = System.Drawing.Color.DarkRed
        Me.txtApartmentId.Properties.Appearance.Options.UseForeColor = True
        Me.txtApartmentId.Size = New System.Drawing.Size(45, 22)
        Me.txtApartmentId.TabIndex = 157
        '
        'ApartmentTypename
        '
        Me.ApartmentTypename.Enabled = False
        Me.ApartmentTypename.Location = New System.Drawing.Point(267, 5)
        Me.ApartmentTypename.Name = "ApartmentTypename"
        Me.ApartmentTypename.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApartmentTypename.Properties.Appearance.Options.UseFont = True
        Me.ApartmentTypename.Properties.Appearance.Options.UseTextOptions = True
        Me.ApartmentTypename.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ApartmentTypename.Size = New System.Drawing.Size(181, 22)
        Me.ApartmentTypename.TabIndex = 156
        '
        'lblClosingDate
        '
        Me.lblClosingDate.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.lblClosingDate.Appearance.Options.UseForeColor = True
        Me.lblClosingDate.Appearance.Options.UseTextOptions = True
        Me.lblClosingDate.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblClosingDate.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblClosingDate.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblClosingDate.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblClosingDate.Location = New System.Drawing.Point(210, 63)
        Me.lblClosingDate.Name = "lblClosingDate"
        Me.lblClosingDate.Size = New System.Drawing.Size(141, 25)
        Me.lblClosingDate.TabIndex = 153
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(244, 458)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButton2.TabIndex = 155
        Me.SimpleButton2.Text = "خروج"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(334, 458)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButton1.TabIndex = 155
        Me.SimpleButton1.Text = "حفظ"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Options.UseTextOptions = True
        Me.LabelControl6.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl6.Location = New System.Drawing.Point(573, 12)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(71, 25)
        Me.LabelControl6.TabIndex = 154
        Me.LabelControl6.Text = "رقم الغرفة"
        Me.LabelControl6.UseMnemonic = False
        '
        'txtBookingId
        '
        Me.txtBookingId.Enabled = False
        Me.txtBookingId.Location = New System.Drawing.Point(52, 295)
        Me.txtBookingId.Name = "txtBookingId"
        Me.txtBookingId.Size = New System.Drawing.Size(50, 22)
        Me.txtBookingId.TabIndex = 153
        '
        'ApartmentName_LBL
        '
        Me.ApartmentName_LBL.Location = New System.Drawing.Point(454, 13)
        Me.ApartmentName_LBL.Name = "ApartmentName_LBL"
        Me.ApartmentName_LBL.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApartmentName_LBL.Properties.Appearance.Options.UseFont = True
        Me.ApartmentName_LBL.Properties.Appearance.Options.UseTextOptions = True
        Me.ApartmentName_LBL.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ApartmentName_LBL.Size = New System.Drawing.Size(113, 22)
        Me.ApartmentName_LBL.TabIndex = 142
        '
        'LabelControl18
        '
        Me.LabelControl18.Appearance.Options.UseTextOptions = True
        Me.LabelControl18.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl18.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl18.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl18.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl18.Location = New System.Drawing.Point(610, 293)
        Me.LabelControl18.Name = "LabelControl18"
        Me.LabelControl18.Size = New System.Drawing.Size(30, 25)
        Me.LabelControl18.TabIndex = 141
        Me.LabelControl18.Text = "من"
        '
        'Discount_PNL
        '
        Me.Discount_PNL.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Discount_PNL.Appearance.BackColor2 = System.Drawing.Color.Teal
        Me.Discount_PNL.Appearance.Options.UseBackColor = True
        Me.Discount_PNL.CaptionImageOptions.ImageUri.Uri = "Undo;Colored"
        Me.Discount_PNL.CaptionImageOptions.Location = DevExpress.Utils.GroupElementLocation.BeforeText
        Me.Discount_PNL.CaptionLocation = DevExpress.Utils.Locations.Top
        Me.Discount_PNL.Controls.Add(Me.Months_TXT)
        Me.Discount_PNL.Controls.Add(Me.DiscountReason_TXT)
        Me.Discount_PNL.Controls.Add(Me.DiscountType_CMB)
        Me.Discount_PNL.Controls.Add(Me.ComboBox1)
        Me.Discount_PNL.Controls.Add(Me.Label1)
        Me.Discount_PNL.Controls.Add(Me.LabelControl27)
        Me.Discount_PNL.Controls.Add(Me.DiscountLabelValue)
        Me.Discount_PNL.Controls.Add(Me.LabelControl28)
        Me.Discount_PNL.Controls.Add(Me.GccIdNoteTextBox)
        Me.Discount_PNL.Controls.Add(Me.Discount_TXT)
        Me.Discount_PNL.Controls.Add(Me.HoursTextBox)
        Me.Discount_PNL.Controls.Add(Me.PeakPriceCheckBox)
        Me.Discount_PNL.Controls.Add(Me.LabelControl29)
        Me.Discount_PNL.Controls.Add(Me.MonthsLabel)
        Me.Discount_PNL.Controls.Add(Me.B7)
        Me.Discount_PNL.Location = New System.Drawing.Point(6, 325)
        Me.Discount_PNL.Name = "Discount_PNL"
        Me.Discount_PNL.ShowCaption = False
        Me.Discount_PNL.Size = New System.Drawing.Size(633, 120)
        Me.Discount_PNL.TabIndex = 137
        Me.Discount_PNL.Text = "شاشة الخصم"
        '
        'Months_TXT
        '
        Me.Months_TXT.Location = New System.Drawing.Point(322, 57)
        Me.Months_TXT.Name = "Months_TXT"
        Me.Months_TXT.Size = New System.Drawing.Size(11, 23)
        Me.Months_TXT.TabIndex = 144
        Me.Months_TXT.Visible = False
        '
        'DiscountReason_TXT
        '
        Me.DiscountReason_TXT.Location = New System.Drawing.Point(5, 50)
        Me.DiscountReason_TXT.Name = "DiscountReason_TXT"
        Me.DiscountReason_TXT.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DiscountReason_TXT.Size = New System.Drawing.Size(507, 65)
        Me.DiscountReason_TXT.TabIndex = 152
        '
        'DiscountType_CMB
        '
        Me.DiscountType_CMB.Location = New System.Drawing.Point(338, 14)
        Me.DiscountType_CMB.Name = "DiscountType_CMB"
        Me.DiscountType_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DiscountType_CMB.Properties.ShowClearButton = False
        Me.DiscountType_CMB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DiscountType_CMB.Size = New System.Drawing.Size(171, 22)
        Me.DiscountType_CMB.TabIndex = 137
        '
        'ComboBox1
        '
        Me.ComboBox1.DisplayMember = "0"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"ريال", "%"})
        Me.ComboBox1.Location = New System.Drawing.Point(43, 14)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(63, 23)
        Me.ComboBox1.TabIndex = 143
        Me.ComboBox1.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(62, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 20)
        Me.Label1.TabIndex = 142
        Me.Label1.Text = "0"
        Me.Label1.Visible = False
        '
        'LabelControl27
        '
        Me.LabelControl27.Appearance.Options.UseTextOptions = True
        Me.LabelControl27.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl27.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl27.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl27.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl27.Location = New System.Drawing.Point(518, 66)
        Me.LabelControl27.Name = "LabelControl27"
        Me.LabelControl27.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl27.TabIndex = 94
        Me.LabelControl27.Text = "وصف الخصم"
        '
        'DiscountLabelValue
        '
        Me.DiscountLabelValue.Location = New System.Drawing.Point(96, 78)
        Me.DiscountLabelValue.Name = "DiscountLabelValue"
        Me.DiscountLabelValue.Size = New System.Drawing.Size(74, 15)
        Me.DiscountLabelValue.TabIndex = 138
        Me.DiscountLabelValue.Text = "LabelControl7"
        Me.DiscountLabelValue.Visible = False
        '
        'LabelControl28
        '
        Me.LabelControl28.Appearance.Options.UseTextOptions = True
        Me.LabelControl28.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl28.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl28.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl28.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl28.Location = New System.Drawing.Point(252, 12)
        Me.LabelControl28.Name = "LabelControl28"
        Me.LabelControl28.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl28.TabIndex = 91
        Me.LabelControl28.Text = "قيمة الخصم"
        '
        'GccIdNoteTextBox
        '
        Me.GccIdNoteTextBox.Location = New System.Drawing.Point(157, 66)
        Me.GccIdNoteTextBox.Name = "GccIdNoteTextBox"
        Me.GccIdNoteTextBox.Size = New System.Drawing.Size(11, 23)
        Me.GccIdNoteTextBox.TabIndex = 134
        Me.GccIdNoteTextBox.Visible = False
        '
        'Discount_TXT
        '
        Me.Discount_TXT.Location = New System.Drawing.Point(118, 14)
        Me.Discount_TXT.Name = "Discount_TXT"
        Me.Discount_TXT.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Discount_TXT.Properties.Appearance.Options.UseFont = True
        Me.Discount_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.Discount_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Discount_TXT.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.Discount_TXT.Size = New System.Drawing.Size(127, 22)
        Me.Discount_TXT.TabIndex = 92
        '
        'HoursTextBox
        '
        Me.HoursTextBox.Location = New System.Drawing.Point(271, 73)
        Me.HoursTextBox.Name = "HoursTextBox"
        Me.HoursTextBox.Size = New System.Drawing.Size(12, 23)
        Me.HoursTextBox.TabIndex = 132
        Me.HoursTextBox.Visible = False
        '
        'PeakPriceCheckBox
        '
        Me.PeakPriceCheckBox.AutoSize = True
        Me.PeakPriceCheckBox.Checked = True
        Me.PeakPriceCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PeakPriceCheckBox.Location = New System.Drawing.Point(251, 78)
        Me.PeakPriceCheckBox.Name = "PeakPriceCheckBox"
        Me.PeakPriceCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.PeakPriceCheckBox.TabIndex = 133
        Me.PeakPriceCheckBox.UseVisualStyleBackColor = True
        Me.PeakPriceCheckBox.Visible = False
        '
        'LabelControl29
        '
        Me.LabelControl29.Appearance.Options.UseTextOptions = True
        Me.LabelControl29.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl29.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl29.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl29.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl29.Location = New System.Drawing.Point(518, 14)
        Me.LabelControl29.Name = "LabelControl29"
        Me.LabelControl29.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl29.TabIndex = 87
        Me.LabelControl29.Text = "نوع الخصم"
        '
        'MonthsLabel
        '
        Me.MonthsLabel.Location = New System.Drawing.Point(175, 76)
        Me.MonthsLabel.Name = "MonthsLabel"
        Me.MonthsLabel.Size = New System.Drawing.Size(52, 15)
        Me.MonthsLabel.TabIndex = 135
        Me.MonthsLabel.Text = "Months"
        Me.MonthsLabel.Visible = False
        '
        'B7
        '
        Me.B7.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B7.Location = New System.Drawing.Point(10, 73)
        Me.B7.Name = "B7"
        Me.B7.Size = New System.Drawing.Size(87, 21)
        Me.B7.TabIndex = 131
        Me.B7.Text = "Period value"
        Me.B7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.B7.Visible = False
        '
        'VisitPurpose_CMB
        '
        Me.VisitPurpose_CMB.Location = New System.Drawing.Point(344, 95)
        Me.VisitPurpose_CMB.Name = "VisitPurpose_CMB"
        Me.VisitPurpose_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.VisitPurpose_CMB.Properties.NullText = "[اختر]"
        Me.VisitPurpose_CMB.Properties.ShowClearButton = False
        Me.VisitPurpose_CMB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.VisitPurpose_CMB.Size = New System.Drawing.Size(223, 22)
        Me.VisitPurpose_CMB.TabIndex = 136
        '
        'A2
        '
        Me.A2.AutoSize = True
        Me.A2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.A2.Location = New System.Drawing.Point(220, 14)
        Me.A2.Name = "A2"
        Me.A2.Size = New System.Drawing.Size(41, 13)
        Me.A2.TabIndex = 105
        Me.A2.Text = "Period"
        Me.A2.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LabelControl26)
        Me.GroupBox4.Controls.Add(Me.LabelControl25)
        Me.GroupBox4.Controls.Add(Me.LabelControl24)
        Me.GroupBox4.Controls.Add(Me.LabelControl23)
        Me.GroupBox4.Controls.Add(Me.NetAmountLabelValue)
        Me.GroupBox4.Controls.Add(Me.txtRentalValue)
        Me.GroupBox4.Controls.Add(Me.txtDiscount_var)
        Me.GroupBox4.Controls.Add(Me.BalanceTitle_LBL)
        Me.GroupBox4.Controls.Add(Me.BalanceValue_LBL)
        Me.GroupBox4.Controls.Add(Me.TotalWithTax_LBL)
        Me.GroupBox4.Controls.Add(Me.VatLabelValue)
        Me.GroupBox4.Controls.Add(Me.LodgingTaxLabelValue)
        Me.GroupBox4.Controls.Add(Me.BeforeTaxValue_LBL)
        Me.GroupBox4.Controls.Add(Me.AmountPaid_TXT)
        Me.GroupBox4.Controls.Add(Me.LabelControl21)
        Me.GroupBox4.Location = New System.Drawing.Point(321, 126)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(324, 158)
        Me.GroupBox4.TabIndex = 103
        Me.GroupBox4.TabStop = False
        '
        'LabelControl26
        '
        Me.LabelControl26.Appearance.Options.UseTextOptions = True
        Me.LabelControl26.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl26.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl26.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl26.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl26.Location = New System.Drawing.Point(203, 89)
        Me.LabelControl26.Name = "LabelControl26"
        Me.LabelControl26.Size = New System.Drawing.Size(113, 25)
        Me.LabelControl26.TabIndex = 136
        Me.LabelControl26.Text = "الإجمالى"
        '
        'LabelControl25
        '
        Me.LabelControl25.Appearance.Options.UseTextOptions = True
        Me.LabelControl25.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl25.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl25.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl25.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl25.Location = New System.Drawing.Point(203, 63)
        Me.LabelControl25.Name = "LabelControl25"
        Me.LabelControl25.Size = New System.Drawing.Size(113, 25)
        Me.LabelControl25.TabIndex = 136
        Me.LabelControl25.Text = "%15 القيمة المضافة"
        '
        'LabelControl24
        '
        Me.LabelControl24.Appearance.Options.UseTextOptions = True
        Me.LabelControl24.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl24.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl24.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl24.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl24.Location = New System.Drawing.Point(203, 38)
        Me.LabelControl24.Name = "LabelControl24"
        Me.LabelControl24.Size = New System.Drawing.Size(113, 25)
        Me.LabelControl24.TabIndex = 136
        Me.LabelControl24.Text = "%2.5 رسم الإشغال"
        '
        'LabelControl23
        '
        Me.LabelControl23.Appearance.Options.UseTextOptions = True
        Me.LabelControl23.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl23.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl23.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl23.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl23.Location = New System.Drawing.Point(203, 10)
        Me.LabelControl23.Name = "LabelControl23"
        Me.LabelControl23.Size = New System.Drawing.Size(113, 25)
        Me.LabelControl23.TabIndex = 136
        Me.LabelControl23.Text = "قبل الضرائب"
        '
        'NetAmountLabelValue
        '
        Me.NetAmountLabelValue.Location = New System.Drawing.Point(12, 50)
        Me.NetAmountLabelValue.Name = "NetAmountLabelValue"
        Me.NetAmountLabelValue.Size = New System.Drawing.Size(12, 35)
        Me.NetAmountLabelValue.TabIndex = 142
        Me.NetAmountLabelValue.Text = "0"
        Me.NetAmountLabelValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.NetAmountLabelValue.Visible = False
        '
        'txtRentalValue
        '
        Me.txtRentalValue.ForeColor = System.Drawing.Color.Red
        Me.txtRentalValue.Location = New System.Drawing.Point(7, 15)
        Me.txtRentalValue.Name = "txtRentalValue"
        Me.txtRentalValue.ReadOnly = True
        Me.txtRentalValue.Size = New System.Drawing.Size(16, 23)
        Me.txtRentalValue.TabIndex = 141
        Me.txtRentalValue.Visible = False
        '
        'txtDiscount_var
        '
        Me.txtDiscount_var.Location = New System.Drawing.Point(7, 15)
        Me.txtDiscount_var.Name = "txtDiscount_var"
        Me.txtDiscount_var.ReadOnly = True
        Me.txtDiscount_var.Size = New System.Drawing.Size(16, 23)
        Me.txtDiscount_var.TabIndex = 140
        Me.txtDiscount_var.Text = "0"
        Me.txtDiscount_var.Visible = False
        '
        'BalanceTitle_LBL
        '
        Me.BalanceTitle_LBL.Appearance.Options.UseTextOptions = True
        Me.BalanceTitle_LBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BalanceTitle_LBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BalanceTitle_LBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.BalanceTitle_LBL.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.BalanceTitle_LBL.Location = New System.Drawing.Point(7, 95)
        Me.BalanceTitle_LBL.Name = "BalanceTitle_LBL"
        Me.BalanceTitle_LBL.Size = New System.Drawing.Size(15, 28)
        Me.BalanceTitle_LBL.TabIndex = 104
        Me.BalanceTitle_LBL.Visible = False
        '
        'BalanceValue_LBL
        '
        Me.BalanceValue_LBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BalanceValue_LBL.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BalanceValue_LBL.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BalanceValue_LBL.Appearance.FontStyleDelta = System.Drawing.FontStyle.Bold
        Me.BalanceValue_LBL.Appearance.ForeColor = System.Drawing.Color.Black
        Me.BalanceValue_LBL.Appearance.Options.UseBackColor = True
        Me.BalanceValue_LBL.Appearance.Options.UseFont = True
        Me.BalanceValue_LBL.Appearance.Options.UseForeColor = True
        Me.BalanceValue_LBL.Appearance.Options.UseImage = True
        Me.BalanceValue_LBL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BalanceValue_LBL.Location = New System.Drawing.Point(5, 123)
        Me.BalanceValue_LBL.Name = "BalanceValue_LBL"
        Me.BalanceValue_LBL.Size = New System.Drawing.Size(66, 30)
        Me.BalanceValue_LBL.TabIndex = 105
        '
        'TotalWithTax_LBL
        '
        Me.TotalWithTax_LBL.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!)
        Me.TotalWithTax_LBL.Appearance.Options.UseFont = True
        Me.TotalWithTax_LBL.Appearance.Options.UseTextOptions = True
        Me.TotalWithTax_LBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TotalWithTax_LBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.TotalWithTax_LBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TotalWithTax_LBL.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.TotalWithTax_LBL.Location = New System.Drawing.Point(77, 91)
        Me.TotalWithTax_LBL.Name = "TotalWithTax_LBL"
        Me.TotalWithTax_LBL.Size = New System.Drawing.Size(119, 23)
        Me.TotalWithTax_LBL.TabIndex = 104
        '
        'VatLabelValue
        '
        Me.VatLabelValue.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!)
        Me.VatLabelValue.Appearance.Options.UseFont = True
        Me.VatLabelValue.Appearance.Options.UseTextOptions = True
        Me.VatLabelValue.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.VatLabelValue.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.VatLabelValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.VatLabelValue.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.VatLabelValue.Location = New System.Drawing.Point(77, 63)
        Me.VatLabelValue.Name = "VatLabelValue"
        Me.VatLabelValue.Size = New System.Drawing.Size(119, 23)
        Me.VatLabelValue.TabIndex = 104
        '
        'LodgingTaxLabelValue
        '
        Me.LodgingTaxLabelValue.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!)
        Me.LodgingTaxLabelValue.Appearance.Options.UseFont = True
        Me.LodgingTaxLabelValue.Appearance.Options.UseTextOptions = True
        Me.LodgingTaxLabelValue.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LodgingTaxLabelValue.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LodgingTaxLabelValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LodgingTaxLabelValue.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.LodgingTaxLabelValue.Location = New System.Drawing.Point(77, 38)
        Me.LodgingTaxLabelValue.Name = "LodgingTaxLabelValue"
        Me.LodgingTaxLabelValue.Size = New System.Drawing.Size(119, 23)
        Me.LodgingTaxLabelValue.TabIndex = 104
        '
        'BeforeTaxValue_LBL
        '
        Me.BeforeTaxValue_LBL.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!)
        Me.BeforeTaxValue_LBL.Appearance.Options.UseFont = True
        Me.BeforeTaxValue_LBL.Appearance.Options.UseTextOptions = True
        Me.BeforeTaxValue_LBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BeforeTaxValue_LBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BeforeTaxValue_LBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.BeforeTaxValue_LBL.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.BeforeTaxValue_LBL.Location = New System.Drawing.Point(77, 12)
        Me.BeforeTaxValue_LBL.Name = "BeforeTaxValue_LBL"
        Me.BeforeTaxValue_LBL.Size = New System.Drawing.Size(119, 23)
        Me.BeforeTaxValue_LBL.TabIndex = 104
        '
        'AmountPaid_TXT
        '
        Me.AmountPaid_TXT.Location = New System.Drawing.Point(77, 127)
        Me.AmountPaid_TXT.Name = "AmountPaid_TXT"
        Me.AmountPaid_TXT.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold)
        Me.AmountPaid_TXT.Properties.Appearance.Options.UseFont = True
        Me.AmountPaid_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.AmountPaid_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.AmountPaid_TXT.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.AmountPaid_TXT.Properties.ReadOnly = True
        Me.AmountPaid_TXT.Properties.UseReadOnlyAppearance = False
        Me.AmountPaid_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AmountPaid_TXT.Size = New System.Drawing.Size(119, 22)
        Me.AmountPaid_TXT.TabIndex = 92
        '
        'LabelControl21
        '
        Me.LabelControl21.Appearance.Options.UseTextOptions = True
        Me.LabelControl21.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl21.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl21.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl21.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl21.Location = New System.Drawing.Point(203, 125)
        Me.LabelControl21.Name = "LabelControl21"
        Me.LabelControl21.Size = New System.Drawing.Size(113, 25)
        Me.LabelControl21.TabIndex = 91
        Me.LabelControl21.Text = "المبلغ المدفوع"
        '
        'TaxIncluded_CHK
        '
        Me.TaxIncluded_CHK.AutoSize = True
        Me.TaxIncluded_CHK.Checked = True
        Me.TaxIncluded_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TaxIncluded_CHK.Location = New System.Drawing.Point(126, 13)
        Me.TaxIncluded_CHK.Name = "TaxIncluded_CHK"
        Me.TaxIncluded_CHK.Size = New System.Drawing.Size(15, 14)
        Me.TaxIncluded_CHK.TabIndex = 100
        Me.TaxIncluded_CHK.UseVisualStyleBackColor = True
        Me.TaxIncluded_CHK.Visible = False
        '
        'LabelControl19
        '
        Me.LabelControl19.Appearance.Options.UseTextOptions = True
        Me.LabelControl19.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl19.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl19.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl19.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl19.Location = New System.Drawing.Point(401, 294)
        Me.LabelControl19.Name = "LabelControl19"
        Me.LabelControl19.Size = New System.Drawing.Size(42, 25)
        Me.LabelControl19.TabIndex = 99
        Me.LabelControl19.Text = "إلى"
        '
        'ApplyTax_CHK
        '
        Me.ApplyTax_CHK.AutoSize = True
        Me.ApplyTax_CHK.Checked = True
        Me.ApplyTax_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ApplyTax_CHK.Location = New System.Drawing.Point(143, 12)
        Me.ApplyTax_CHK.Name = "ApplyTax_CHK"
        Me.ApplyTax_CHK.Size = New System.Drawing.Size(77, 19)
        Me.ApplyTax_CHK.TabIndex = 93
        Me.ApplyTax_CHK.Text = "Apply Tax"
        Me.ApplyTax_CHK.UseVisualStyleBackColor = True
        Me.ApplyTax_CHK.Visible = False
        '
        'ToDate_DTP
        '
        Me.ToDate_DTP.EditValue = New Date(2022, 12, 15, 9, 35, 15, 0)
        Me.ToDate_DTP.Location = New System.Drawing.Point(241, 297)
        Me.ToDate_DTP.Name = "ToDate_DTP"
        Me.ToDate_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatString = "dd-MM-yyyy"
        Me.ToDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.ToDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatString = "dd-MM-yyyy"
        Me.ToDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.ToDate_DTP.Properties.CalendarTimeProperties.MaskSettings.Set("mask", "d")
        Me.ToDate_DTP.Properties.CalendarTimeProperties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.ToDate_DTP.Properties.CalendarTimeProperties.UseMaskAsDisplayFormat = True
        Me.ToDate_DTP.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Vista
        Me.ToDate_DTP.Properties.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.ToDate_DTP.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.ToDate_DTP.Properties.DrawCellLines = True
        Me.ToDate_DTP.Properties.EditFormat.FormatString = "yyyy/MM/dd"
        Me.ToDate_DTP.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.ToDate_DTP.Properties.MaskSettings.Set("mask", "d")
        Me.ToDate_DTP.Properties.MaskSettings.Set("spinWithCarry", False)
        Me.ToDate_DTP.Properties.NullDateCalendarValue = New Date(2022, 12, 13, 12, 1, 45, 0)
        Me.ToDate_DTP.Properties.UseMaskAsDisplayFormat = True
        Me.ToDate_DTP.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.ToDate_DTP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToDate_DTP.Size = New System.Drawing.Size(152, 22)
        Me.ToDate_DTP.TabIndex = 98
        '
        'CalendarComboBox
        '
        Me.CalendarComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarComboBox.FormattingEnabled = True
        Me.CalendarComboBox.Items.AddRange(New Object() {"Gregorian", "Hijri"})
        Me.CalendarComboBox.Location = New System.Drawing.Point(197, 95)
        Me.CalendarComboBox.Name = "CalendarComboBox"
        Me.CalendarComboBox.Size = New System.Drawing.Size(116, 23)
        Me.CalendarComboBox.TabIndex = 97
        Me.CalendarComboBox.Visible = False
        '
        'FromDate_DTP
        '
        Me.FromDate_DTP.EditValue = New Date(2022, 12, 15, 9, 35, 15, 0)
        Me.FromDate_DTP.Location = New System.Drawing.Point(456, 295)
        Me.FromDate_DTP.Name = "FromDate_DTP"
        Me.FromDate_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FromDate_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FromDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatString = "dd-MM-yyyy"
        Me.FromDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FromDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatString = "dd-MM-yyyy"
        Me.FromDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FromDate_DTP.Properties.CalendarTimeProperties.MaskSettings.Set("mask", "d")
        Me.FromDate_DTP.Properties.CalendarTimeProperties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.FromDate_DTP.Properties.CalendarTimeProperties.UseMaskAsDisplayFormat = True
        Me.FromDate_DTP.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Vista
        Me.FromDate_DTP.Properties.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.FromDate_DTP.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FromDate_DTP.Properties.DrawCellLines = True
        Me.FromDate_DTP.Properties.EditFormat.FormatString = "yyyy/MM/dd"
        Me.FromDate_DTP.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FromDate_DTP.Properties.MaskSettings.Set("mask", "d")
        Me.FromDate_DTP.Properties.MaskSettings.Set("spinWithCarry", False)
        Me.FromDate_DTP.Properties.NullDateCalendarValue = New Date(2022, 12, 13, 12, 1, 45, 0)
        Me.FromDate_DTP.Properties.UseMaskAsDisplayFormat = True
        Me.FromDate_DTP.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.FromDate_DTP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FromDate_DTP.Size = New System.Drawing.Size(152, 22)
        Me.FromDate_DTP.TabIndex = 98
        '
        'Period_GB
        '
        Me.Period_GB.Controls.Add(Me.Hourly_RB)
        Me.Period_GB.Controls.Add(Me.Monthly_RB)
        Me.Period_GB.Controls.Add(Me.Daily_RB)
        Me.Period_GB.Location = New System.Drawing.Point(6, 123)
        Me.Period_GB.Name = "Period_GB"
        Me.Period_GB.Size = New System.Drawing.Size(87, 160)
        Me.Period_GB.TabIndex = 95
        Me.Period_GB.TabStop = False
        Me.Period_GB.Text = "نوع الإيجار"
        '
        'Hourly_RB
        '
        Me.Hourly_RB.AutoSize = True
        Me.Hourly_RB.Enabled = False
        Me.Hourly_RB.Location = New System.Drawing.Point(16, 102)
        Me.Hourly_RB.Name = "Hourly_RB"
        Me.Hourly_RB.Size = New System.Drawing.Size(59, 19)
        Me.Hourly_RB.TabIndex = 0
        Me.Hourly_RB.Text = "ساعات"
        Me.Hourly_RB.UseVisualStyleBackColor = True
        '
        'Monthly_RB
        '
        Me.Monthly_RB.AutoSize = True
        Me.Monthly_RB.Location = New System.Drawing.Point(16, 67)
        Me.Monthly_RB.Name = "Monthly_RB"
        Me.Monthly_RB.Size = New System.Drawing.Size(54, 19)
        Me.Monthly_RB.TabIndex = 0
        Me.Monthly_RB.Text = "شهري"
        Me.Monthly_RB.UseVisualStyleBackColor = True
        '
        'Daily_RB
        '
        Me.Daily_RB.AutoSize = True
        Me.Daily_RB.Checked = True
        Me.Daily_RB.Location = New System.Drawing.Point(17, 30)
        Me.Daily_RB.Name = "Daily_RB"
        Me.Daily_RB.Size = New System.Drawing.Size(52, 19)
        Me.Daily_RB.TabIndex = 0
        Me.Daily_RB.TabStop = True
        Me.Daily_RB.Text = "يومي"
        Me.Daily_RB.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GToDate_DTP)
        Me.GroupBox1.Controls.Add(Me.GFromDate_DTP)
        Me.GroupBox1.Controls.Add(Me.RadioOld)
        Me.GroupBox1.Controls.Add(Me.RadioNew)
        Me.GroupBox1.Controls.Add(Me.Days_TXT)
        Me.GroupBox1.Controls.Add(Me.LabelControl5)
        Me.GroupBox1.Controls.Add(Me.LabelControl4)
        Me.GroupBox1.Controls.Add(Me.LabelControl3)
        Me.GroupBox1.Location = New System.Drawing.Point(94, 126)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 158)
        Me.GroupBox1.TabIndex = 94
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "تاريخ الدخول والخروج"
        '
        'GToDate_DTP
        '
        Me.GToDate_DTP.EditValue = New Date(2022, 12, 15, 9, 35, 15, 0)
        Me.GToDate_DTP.Location = New System.Drawing.Point(9, 84)
        Me.GToDate_DTP.Name = "GToDate_DTP"
        Me.GToDate_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GToDate_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GToDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatString = "dd-MM-yyyy"
        Me.GToDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GToDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatString = "dd-MM-yyyy"
        Me.GToDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GToDate_DTP.Properties.CalendarTimeProperties.MaskSettings.Set("mask", "d")
        Me.GToDate_DTP.Properties.CalendarTimeProperties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.GToDate_DTP.Properties.CalendarTimeProperties.UseMaskAsDisplayFormat = True
        Me.GToDate_DTP.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Vista
        Me.GToDate_DTP.Properties.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.GToDate_DTP.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GToDate_DTP.Properties.DrawCellLines = True
        Me.GToDate_DTP.Properties.EditFormat.FormatString = "yyyy/MM/dd"
        Me.GToDate_DTP.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GToDate_DTP.Properties.MaskSettings.Set("mask", "d")
        Me.GToDate_DTP.Properties.MaskSettings.Set("spinWithCarry", False)
        Me.GToDate_DTP.Properties.NullDateCalendarValue = New Date(2022, 12, 13, 12, 1, 45, 0)
        Me.GToDate_DTP.Properties.UseMaskAsDisplayFormat = True
        Me.GToDate_DTP.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.GToDate_DTP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GToDate_DTP.Size = New System.Drawing.Size(129, 22)
        Me.GToDate_DTP.TabIndex = 98
        '
        'GFromDate_DTP
        '
        Me.GFromDate_DTP.EditValue = New Date(2022, 12, 15, 9, 35, 15, 0)
        Me.GFromDate_DTP.Location = New System.Drawing.Point(9, 54)
        Me.GFromDate_DTP.Name = "GFromDate_DTP"
        Me.GFromDate_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatString = "dd-MM-yyyy"
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatString = "dd-MM-yyyy"
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.MaskSettings.Set("mask", "d")
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.GFromDate_DTP.Properties.CalendarTimeProperties.UseMaskAsDisplayFormat = True
        Me.GFromDate_DTP.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Vista
        Me.GFromDate_DTP.Properties.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.GFromDate_DTP.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GFromDate_DTP.Properties.DrawCellLines = True
        Me.GFromDate_DTP.Properties.EditFormat.FormatString = "yyyy/MM/dd"
        Me.GFromDate_DTP.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GFromDate_DTP.Properties.MaskSettings.Set("mask", "d")
        Me.GFromDate_DTP.Properties.MaskSettings.Set("spinWithCarry", False)
        Me.GFromDate_DTP.Properties.NullDateCalendarValue = New Date(2022, 12, 13, 12, 1, 45, 0)
        Me.GFromDate_DTP.Properties.UseMaskAsDisplayFormat = True
        Me.GFromDate_DTP.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.GFromDate_DTP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GFromDate_DTP.Size = New System.Drawing.Size(129, 22)
        Me.GFromDate_DTP.TabIndex = 98
        '
        'RadioOld
        '
        Me.RadioOld.AutoSize = True
        Me.RadioOld.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.RadioOld.ForeColor = System.Drawing.Color.Black
        Me.RadioOld.Location = New System.Drawing.Point(26, 22)
        Me.RadioOld.Name = "RadioOld"
        Me.RadioOld.Size = New System.Drawing.Size(68, 19)
        Me.RadioOld.TabIndex = 96
        Me.RadioOld.Text = "يوم قديم"
        Me.RadioOld.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioOld.UseVisualStyleBackColor = True
        '
        'RadioNew
        '
        Me.RadioNew.AutoSize = True
        Me.RadioNew.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.RadioNew.Location = New System.Drawing.Point(124, 22)
        Me.RadioNew.Name = "RadioNew"
        Me.RadioNew.Size = New System.Drawing.Size(68, 19)
        Me.RadioNew.TabIndex = 97
        Me.RadioNew.Text = "يوم جديد"
        Me.RadioNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioNew.UseVisualStyleBackColor = True
        '
        'Days_TXT
        '
        Me.Days_TXT.Location = New System.Drawing.Point(9, 118)
        Me.Days_TXT.Name = "Days_TXT"
        Me.Days_TXT.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Days_TXT.Properties.Appearance.Options.UseFont = True
        Me.Days_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.Days_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Days_TXT.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.Days_TXT.Properties.ReadOnly = True
        Me.Days_TXT.Properties.UseReadOnlyAppearance = False
        Me.Days_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Days_TXT.Size = New System.Drawing.Size(129, 22)
        Me.Days_TXT.TabIndex = 95
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Options.UseTextOptions = True
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl5.Location = New System.Drawing.Point(145, 114)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(73, 25)
        Me.LabelControl5.TabIndex = 90
        Me.LabelControl5.Text = "عدد الأيام"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Options.UseTextOptions = True
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl4.Location = New System.Drawing.Point(145, 82)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(73, 25)
        Me.LabelControl4.TabIndex = 89
        Me.LabelControl4.Text = "تاريخ الخروج"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Options.UseTextOptions = True
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl3.Location = New System.Drawing.Point(145, 52)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(73, 25)
        Me.LabelControl3.TabIndex = 89
        Me.LabelControl3.Text = "تاريخ الدخول"
        '
        'username
        '
        Me.username.Location = New System.Drawing.Point(6, 66)
        Me.username.Name = "username"
        Me.username.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold)
        Me.username.Properties.Appearance.Options.UseFont = True
        Me.username.Properties.Appearance.Options.UseTextOptions = True
        Me.username.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.username.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.username.Properties.ReadOnly = True
        Me.username.Properties.UseReadOnlyAppearance = False
        Me.username.Size = New System.Drawing.Size(146, 22)
        Me.username.TabIndex = 92
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Options.UseTextOptions = True
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl2.Location = New System.Drawing.Point(444, 63)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(38, 25)
        Me.LabelControl2.TabIndex = 91
        Me.LabelControl2.Text = "الإجمالى"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl1.Location = New System.Drawing.Point(574, 63)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(71, 25)
        Me.LabelControl1.TabIndex = 91
        Me.LabelControl1.Text = "قيمة الإيجار"
        '
        'BookingNo_TXT
        '
        Me.BookingNo_TXT.Location = New System.Drawing.Point(6, 36)
        Me.BookingNo_TXT.Name = "BookingNo_TXT"
        Me.BookingNo_TXT.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BookingNo_TXT.Properties.Appearance.Options.UseFont = True
        Me.BookingNo_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.BookingNo_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BookingNo_TXT.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BookingNo_TXT.Properties.ReadOnly = True
        Me.BookingNo_TXT.Properties.UseReadOnlyAppearance = False
        Me.BookingNo_TXT.Size = New System.Drawing.Size(146, 22)
        Me.BookingNo_TXT.TabIndex = 92
        '
        'LabelControl17
        '
        Me.LabelControl17.Appearance.Options.UseTextOptions = True
        Me.LabelControl17.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl17.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl17.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl17.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl17.Location = New System.Drawing.Point(157, 63)
        Me.LabelControl17.Name = "LabelControl17"
        Me.LabelControl17.Size = New System.Drawing.Size(55, 25)
        Me.LabelControl17.TabIndex = 91
        Me.LabelControl17.Text = "المستخدم"
        '
        'LabelControl11
        '
        Me.LabelControl11.Appearance.Options.UseTextOptions = True
        Me.LabelControl11.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl11.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl11.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl11.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl11.Location = New System.Drawing.Point(157, 33)
        Me.LabelControl11.Name = "LabelControl11"
        Me.LabelControl11.Size = New System.Drawing.Size(55, 25)
        Me.LabelControl11.TabIndex = 91
        Me.LabelControl11.Text = "رقم العقد"
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.Options.UseTextOptions = True
        Me.LabelControl10.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl10.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl10.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl10.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl10.Location = New System.Drawing.Point(366, 33)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(82, 25)
        Me.LabelControl10.TabIndex = 89
        Me.LabelControl10.Text = "وقت الحجز"
        '
        'LabelControl9
        '
        Me.LabelControl9.Appearance.Options.UseTextOptions = True
        Me.LabelControl9.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl9.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl9.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl9.Location = New System.Drawing.Point(574, 33)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(71, 25)
        Me.LabelControl9.TabIndex = 89
        Me.LabelControl9.Text = "تاريخ الحجز"
        Me.LabelControl9.UseMnemonic = False
        '
        'BookingDateTimePicker
        '
        Me.BookingDateTimePicker.EditValue = New Date(2022, 12, 15, 9, 35, 15, 0)
        Me.BookingDateTimePicker.Location = New System.Drawing.Point(456, 36)
        Me.BookingDateTimePicker.Name = "BookingDateTimePicker"
        Me.BookingDateTimePicker.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.DisplayFormat.FormatString = "dd-MM-yyyy"
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.EditFormat.FormatString = "dd-MM-yyyy"
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.MaskSettings.Set("mask", "d")
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.BookingDateTimePicker.Properties.CalendarTimeProperties.UseMaskAsDisplayFormat = True
        Me.BookingDateTimePicker.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Fluent
        Me.BookingDateTimePicker.Properties.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.BookingDateTimePicker.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.BookingDateTimePicker.Properties.DrawCellLines = True
        Me.BookingDateTimePicker.Properties.EditFormat.FormatString = "yyyy/MM/dd"
        Me.BookingDateTimePicker.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.BookingDateTimePicker.Properties.MaskSettings.Set("mask", "d")
        Me.BookingDateTimePicker.Properties.MaskSettings.Set("spinWithCarry", False)
        Me.BookingDateTimePicker.Properties.NullDateCalendarValue = New Date(2022, 12, 13, 12, 1, 45, 0)
        Me.BookingDateTimePicker.Properties.ReadOnly = True
        Me.BookingDateTimePicker.Properties.UseMaskAsDisplayFormat = True
        Me.BookingDateTimePicker.Properties.UseReadOnlyAppearance = False
        Me.BookingDateTimePicker.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.BookingDateTimePicker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BookingDateTimePicker.Size = New System.Drawing.Size(111, 22)
        Me.BookingDateTimePicker.TabIndex = 4
        '
        'LabelControl8
        '
        Me.LabelControl8.Appearance.Options.UseTextOptions = True
        Me.LabelControl8.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl8.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl8.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl8.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl8.Location = New System.Drawing.Point(574, 92)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(71, 25)
        Me.LabelControl8.TabIndex = 87
        Me.LabelControl8.Text = "نوع التسكين"
        '
        'RentalAmount_TXT
        '
        Me.RentalAmount_TXT.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.RentalAmount_TXT.Location = New System.Drawing.Point(486, 66)
        Me.RentalAmount_TXT.Name = "RentalAmount_TXT"
        Me.RentalAmount_TXT.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.RentalAmount_TXT.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RentalAmount_TXT.Properties.Appearance.Options.UseFont = True
        Me.RentalAmount_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.RentalAmount_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RentalAmount_TXT.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.RentalAmount_TXT.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RentalAmount_TXT.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.RentalAmount_TXT.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.NumericMaskManager))
        Me.RentalAmount_TXT.Properties.MaskSettings.Set("MaskManagerSignature", "allowNull=False")
        Me.RentalAmount_TXT.Properties.MaskSettings.Set("mask", "d")
        Me.RentalAmount_TXT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RentalAmount_TXT.Size = New System.Drawing.Size(80, 22)
        Me.RentalAmount_TXT.TabIndex = 92
        Me.RentalAmount_TXT.ToolTip = "Enter Rental value"
        '
        'totS1
        '
        Me.totS1.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.totS1.Location = New System.Drawing.Point(367, 67)
        Me.totS1.Name = "totS1"
        Me.totS1.Properties.Appearance.Font = New System.Drawing.Font("Franklin Gothic Demi", 8.25!, System.Drawing.FontStyle.Bold)
        Me.totS1.Properties.Appearance.Options.UseFont = True
        Me.totS1.Properties.Appearance.Options.UseTextOptions = True
        Me.totS1.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.totS1.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.totS1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.totS1.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.totS1.Properties.MaskSettings.Set("mask", "d")
        Me.totS1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.totS1.Size = New System.Drawing.Size(73, 22)
        Me.totS1.TabIndex = 92
        '
        'Time_DTP2
        '
        Me.Time_DTP2.EditValue = Nothing
        Me.Time_DTP2.Location = New System.Drawing.Point(219, 36)
        Me.Time_DTP2.Name = "Time_DTP2"
        Me.Time_DTP2.Properties.AllowFocused = False
        Me.Time_DTP2.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.Time_DTP2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Time_DTP2.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Time_DTP2.Properties.DisplayFormat.FormatString = ""
        Me.Time_DTP2.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.Time_DTP2.Properties.EditFormat.FormatString = ""
        Me.Time_DTP2.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.Time_DTP2.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
        Me.Time_DTP2.Properties.MaskSettings.Set("mask", "g")
        Me.Time_DTP2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Time_DTP2.Size = New System.Drawing.Size(140, 22)
        Me.Time_DTP2.TabIndex = 90
        '
        'BookingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 500)
        Me.Controls.Add(Me.GroupControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "BookingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة تعديل الحجوزات"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.txtApartmentId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApartmentTypename.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBookingId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApartmentName_LBL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Discount_PNL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Discount_PNL.ResumeLayout(False)
        Me.Discount_PNL.PerformLayout()
        CType(Me.DiscountReason_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DiscountType_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Discount_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VisitPurpose_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.AmountPaid_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_DTP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromDate_DTP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Period_GB.ResumeLayout(False)
        Me.Period_GB.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GToDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GToDate_DTP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GFromDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GFromDate_DTP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Days_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.username.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookingNo_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookingDateTimePicker.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookingDateTimePicker.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RentalAmount_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.totS1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Time_DTP2.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Time_DTP2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Discount_PNL As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Months_TXT As TextBox
    Friend WithEvents DiscountReason_TXT As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents DiscountType_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LabelControl27 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DiscountLabelValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl28 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GccIdNoteTextBox As TextBox
    Friend WithEvents Discount_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents HoursTextBox As TextBox
    Friend WithEvents PeakPriceCheckBox As CheckBox
    Friend WithEvents LabelControl29 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MonthsLabel As Label
    Friend WithEvents B7 As Label
    Friend WithEvents VisitPurpose_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents A2 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl25 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl24 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl23 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NetAmountLabelValue As Label
    Friend WithEvents txtRentalValue As TextBox
    Friend WithEvents txtDiscount_var As TextBox
    Friend WithEvents BalanceTitle_LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BalanceValue_LBL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TotalWithTax_LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents VatLabelValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LodgingTaxLabelValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BeforeTaxValue_LBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AmountPaid_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl21 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TaxIncluded_CHK As CheckBox
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ApplyTax_CHK As CheckBox
    Friend WithEvents ToDate_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents CalendarComboBox As ComboBox
    Friend WithEvents FromDate_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Period_GB As GroupBox
    Friend WithEvents Hourly_RB As RadioButton
    Friend WithEvents Monthly_RB As RadioButton
    Friend WithEvents Daily_RB As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GToDate_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents GFromDate_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents RadioOld As RadioButton
    Friend WithEvents RadioNew As RadioButton
    Friend WithEvents Days_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents username As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BookingNo_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BookingDateTimePicker As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RentalAmount_TXT As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents totS1 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Time_DTP2 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents ApartmentName_LBL As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtBookingId As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblClosingDate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ApartmentTypename As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtApartmentId As DevExpress.XtraEditors.TextEdit
End Class
