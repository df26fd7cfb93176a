Partial Class HBookingFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents BookingNo_TXT As TextBox
    Friend WithEvents Days_TXT As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents BookingSourceComboBox As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GFromDate_DTP As DateTimePicker
    Friend WithEvents GToDate_DTP As DateTimePicker
    Friend WithEvents ToDateHijri_DTP As DateTimePicker
    Friend WithEvents FromDateHijri_DTP As DateTimePicker
    Friend WithEvents Hourly_RB As RadioButton
    Friend WithEvents Daily_RB As RadioButton
    Friend WithEvents Monthly_RB As RadioButton
    Friend WithEvents CalendarComboBox As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents ApartmentName_LBL As Label
    Friend WithEvents BookingDateTimePicker As DateTimePicker
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents HoursTextBox As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Price_TXT As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents PeakPriceTextBox As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents EditPerson_PIC As PictureBox
    Friend WithEvents SearchPerson_PIC As PictureBox
    Friend WithEvents AddPerson_PIC As PictureBox
    Friend WithEvents CustomerPictureBox As PictureBox
    Friend WithEvents PeakPriceCheckBox As CheckBox
    Friend WithEvents Label20 As Label
    Friend WithEvents CompanyAdd_PIC As PictureBox
    Friend WithEvents CompanySearch_PIC As PictureBox
    Friend WithEvents CompanyRemovePictureBox As PictureBox
    Friend WithEvents CompanyEdit_PIC As PictureBox
    Friend WithEvents Label21 As Label
    Friend WithEvents DependsLabel As Label
    Friend WithEvents Dependant_PIC As PictureBox
    Friend WithEvents DependantSearch_PIC As PictureBox
    Friend WithEvents ApartmentChange_PIC As PictureBox
    Friend WithEvents DependantsCountLabel As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Dependants_PNL As Panel
    Friend WithEvents ComDep_FP As FlowLayoutPanel
    Friend WithEvents Receipts_PIC As PictureBox
    Friend WithEvents Receipts_LBL As Label
    Friend WithEvents Panel14 As Panel
    Friend WithEvents Services_PIC As PictureBox
    Friend WithEvents ServicesFlowLayoutPanel As FlowLayoutPanel

    ' The booking form's layout. The first commit kept only the field declarations of this form; this
    ' layout is written from them and from the code that uses them (captions from SetLang).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Services_LBL = New System.Windows.Forms.Label()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Refunds_PIC = New System.Windows.Forms.PictureBox()
        Me.RefundsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.RefundLabel = New System.Windows.Forms.Label()
        Me.DependantsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.CompanyNameTextBox = New System.Windows.Forms.TextBox()
        Me.FromTime = New System.Windows.Forms.DateTimePicker()
        Me.ToTime = New System.Windows.Forms.DateTimePicker()
        Me.ViewContractButton = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.A3 = New System.Windows.Forms.Label()
        Me.A5 = New System.Windows.Forms.Label()
        Me.A4 = New System.Windows.Forms.Label()
        Me.B6 = New System.Windows.Forms.Label()
        Me.ViewVoucherButton = New System.Windows.Forms.Button()
        Me.OverRentalLabelValue = New System.Windows.Forms.Label()
        Me.TotalAmountV_LBL = New System.Windows.Forms.Label()
        Me.InsuranceLabelValue = New System.Windows.Forms.Label()
        Me.BalanceValue_LBL = New System.Windows.Forms.Label()
        Me.A1 = New System.Windows.Forms.Label()
        Me.CalcButton = New System.Windows.Forms.Button()
        Me.B5 = New System.Windows.Forms.Label()
        Me.AmountPaid_TXT = New System.Windows.Forms.TextBox()
        Me.MonthsLabel = New System.Windows.Forms.Label()
        Me.Months_TXT = New System.Windows.Forms.TextBox()
        Me.B7 = New System.Windows.Forms.Label()
        Me.A2 = New System.Windows.Forms.Label()
        Me.LodgingTaxLabelValue = New System.Windows.Forms.Label()
        Me.B3 = New System.Windows.Forms.Label()
        Me.VatLabelValue = New System.Windows.Forms.Label()
        Me.B2 = New System.Windows.Forms.Label()
        Me.TotalWithTax_LBL = New System.Windows.Forms.Label()
        Me.B4 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CloseBookingButton = New System.Windows.Forms.Button()
        Me.BookingClosedLabel = New System.Windows.Forms.Label()
        Me.Lists_BTN = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.CustomerOptions_PNL = New System.Windows.Forms.Panel()
        Me.ApplyTax_CHK = New System.Windows.Forms.CheckBox()
        Me.BPayment_GB = New System.Windows.Forms.GroupBox()
        Me.BPayment_DGV = New System.Windows.Forms.DataGridView()
        Me.RefreshBPayment_BTN = New System.Windows.Forms.Button()
        Me.CloseBPayment_BTN = New System.Windows.Forms.Button()
        Me.DayByDay_BTN = New System.Windows.Forms.Button()
        Me.TaxIncluded_CHK = New System.Windows.Forms.CheckBox()
        Me.BeforeTaxValue_LBL = New System.Windows.Forms.Label()
        Me.BeforeTax_LBL = New System.Windows.Forms.Label()
        Me.RentalAmount_TXT = New System.Windows.Forms.TextBox()
        Me.ToDate_LBL = New System.Windows.Forms.Label()
        Me.FromDate_LBL = New System.Windows.Forms.Label()
        Me.ToDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.FromDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.CheckInOut_LBL = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.room_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.room_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.discount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lodgingtax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.vat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.received = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pending = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.marked = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Hall_CMB = New System.Windows.Forms.ComboBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Note_LBL = New System.Windows.Forms.Label()
        Me.Note_TXT = New System.Windows.Forms.TextBox()
        Me.S3_TXT = New System.Windows.Forms.TextBox()
        Me.S3_LBL = New System.Windows.Forms.Label()
        Me.S2_TXT = New System.Windows.Forms.TextBox()
        Me.S2_LBL = New System.Windows.Forms.Label()
        Me.S1_TXT = New System.Windows.Forms.TextBox()
        Me.S1_LBL = New System.Windows.Forms.Label()
        Me.S6_TXT = New System.Windows.Forms.TextBox()
        Me.S6_LBL = New System.Windows.Forms.Label()
        Me.S5_TXT = New System.Windows.Forms.TextBox()
        Me.S5_LBL = New System.Windows.Forms.Label()
        Me.S4_TXT = New System.Windows.Forms.TextBox()
        Me.S4_LBL = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ViewContract_BTN = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Discount_PNL = New System.Windows.Forms.Panel()
        Me.DiscountReason_TXT = New System.Windows.Forms.TextBox()
        Me.B1 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.NetAmountLabelValue = New System.Windows.Forms.Label()
        Me.DiscountType_CMB = New System.Windows.Forms.ComboBox()
        Me.DiscountLabelValue = New System.Windows.Forms.Label()
        Me.Discount_CMB = New System.Windows.Forms.ComboBox()
        Me.A7 = New System.Windows.Forms.Label()
        Me.Discount_TXT = New System.Windows.Forms.TextBox()
        Me.A6 = New System.Windows.Forms.Label()
        Me.Cancel_BTN = New System.Windows.Forms.Button()
        Me.BookingTime_DTP = New System.Windows.Forms.DateTimePicker()
        Me.Time_DTP2 = New System.Windows.Forms.DateTimePicker()
        Me.Today_DTP = New System.Windows.Forms.DateTimePicker()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.GridControl3 = New DevExpress.XtraGrid.GridControl()
        Me.grdReceipts = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn24 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn25 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn26 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn27 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn28 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn29 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn30 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn31 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn32 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn33 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn34 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn35 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn36 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn37 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn38 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn40 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn41 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn42 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn43 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn44 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn45 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn46 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn47 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn48 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn49 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn50 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn51 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn52 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn53 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn54 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn55 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn56 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn57 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn58 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn59 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn60 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn61 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn64 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn23 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn65 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn39 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Receipt_date = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn66 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn62 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn63 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn67 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn111 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonSearch = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn113 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonPrint = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonPrintCompany = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.grdRefunds = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn68 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn69 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn70 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn71 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn72 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn73 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn74 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn75 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn76 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn77 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn78 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn79 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn80 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn81 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn82 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn83 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn84 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn85 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn86 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn87 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn88 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn89 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn90 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn91 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn92 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn93 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BookingNo_TXT = New System.Windows.Forms.TextBox()
        Me.Days_TXT = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BookingSourceComboBox = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GFromDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.GToDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.ToDateHijri_DTP = New System.Windows.Forms.DateTimePicker()
        Me.FromDateHijri_DTP = New System.Windows.Forms.DateTimePicker()
        Me.Hourly_RB = New System.Windows.Forms.RadioButton()
        Me.Daily_RB = New System.Windows.Forms.RadioButton()
        Me.Monthly_RB = New System.Windows.Forms.RadioButton()
        Me.CalendarComboBox = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ApartmentName_LBL = New System.Windows.Forms.Label()
        Me.BookingDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.HoursTextBox = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Price_TXT = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PeakPriceTextBox = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.EditPerson_PIC = New System.Windows.Forms.PictureBox()
        Me.SearchPerson_PIC = New System.Windows.Forms.PictureBox()
        Me.AddPerson_PIC = New System.Windows.Forms.PictureBox()
        Me.CustomerPictureBox = New System.Windows.Forms.PictureBox()
        Me.PeakPriceCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CompanyAdd_PIC = New System.Windows.Forms.PictureBox()
        Me.CompanySearch_PIC = New System.Windows.Forms.PictureBox()
        Me.CompanyRemovePictureBox = New System.Windows.Forms.PictureBox()
        Me.CompanyEdit_PIC = New System.Windows.Forms.PictureBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.DependsLabel = New System.Windows.Forms.Label()
        Me.Dependant_PIC = New System.Windows.Forms.PictureBox()
        Me.DependantSearch_PIC = New System.Windows.Forms.PictureBox()
        Me.ApartmentChange_PIC = New System.Windows.Forms.PictureBox()
        Me.DependantsCountLabel = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Dependants_PNL = New System.Windows.Forms.Panel()
        Me.ComDep_FP = New System.Windows.Forms.FlowLayoutPanel()
        Me.Receipts_PIC = New System.Windows.Forms.PictureBox()
        Me.Receipts_LBL = New System.Windows.Forms.Label()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Services_PIC = New System.Windows.Forms.PictureBox()
        Me.ServicesFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.GridColumn94 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn95 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn96 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn97 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn98 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn99 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn100 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn101 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn102 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn103 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.HDate_TXT = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Discount_PNL.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.ComDep_FP.SuspendLayout()
        Me.CustomerOptions_PNL.SuspendLayout()
        Me.Dependants_PNL.SuspendLayout()
        Me.DependantsFlowLayoutPanel.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.ServicesFlowLayoutPanel.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.RefundsFlowLayoutPanel.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.BPayment_GB.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.AddPerson_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchPerson_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EditPerson_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CustomerPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CompanyAdd_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CompanySearch_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CompanyEdit_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CompanyRemovePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApartmentChange_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dependant_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DependantSearch_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Receipts_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Services_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Refunds_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonPrintCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdReceipts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdRefunds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BPayment_DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.BookingNo_TXT)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.BookingSourceComboBox)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.BookingDateTimePicker)
        Me.Panel1.Controls.Add(Me.ApartmentName_LBL)
        Me.Panel1.Controls.Add(Me.Hall_CMB)
        Me.Panel1.Controls.Add(Me.BookingClosedLabel)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Time_DTP2)
        Me.Panel1.Controls.Add(Me.BookingTime_DTP)
        Me.Panel1.Controls.Add(Me.Today_DTP)
        Me.Panel1.Controls.Add(Me.CheckInOut_LBL)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1100, 58)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Booking Number"
        '
        'BookingNo_TXT
        '
        Me.BookingNo_TXT.ReadOnly = True
        Me.BookingNo_TXT.Location = New System.Drawing.Point(92, 5)
        Me.BookingNo_TXT.Name = "BookingNo_TXT"
        Me.BookingNo_TXT.Size = New System.Drawing.Size(110, 20)
        Me.BookingNo_TXT.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(210, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Booking Source"
        '
        'BookingSourceComboBox
        '
        Me.BookingSourceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BookingSourceComboBox.Location = New System.Drawing.Point(302, 5)
        Me.BookingSourceComboBox.Name = "BookingSourceComboBox"
        Me.BookingSourceComboBox.Size = New System.Drawing.Size(150, 21)
        Me.BookingSourceComboBox.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(460, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 17)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Booking Date"
        '
        'BookingDateTimePicker
        '
        Me.BookingDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.BookingDateTimePicker.Location = New System.Drawing.Point(537, 5)
        Me.BookingDateTimePicker.Name = "BookingDateTimePicker"
        Me.BookingDateTimePicker.Size = New System.Drawing.Size(110, 20)
        Me.BookingDateTimePicker.TabIndex = 5
        '
        'ApartmentName_LBL
        '
        Me.ApartmentName_LBL.Font = New System.Drawing.Font("Tahoma", 12!, System.Drawing.FontStyle.Bold)
        Me.ApartmentName_LBL.ForeColor = System.Drawing.Color.DarkBlue
        Me.ApartmentName_LBL.Location = New System.Drawing.Point(655, 4)
        Me.ApartmentName_LBL.Name = "ApartmentName_LBL"
        Me.ApartmentName_LBL.Size = New System.Drawing.Size(150, 24)
        Me.ApartmentName_LBL.TabIndex = 6
        '
        'Hall_CMB
        '
        Me.Hall_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Hall_CMB.Items.AddRange(New Object() {"-"})
        Me.Hall_CMB.Location = New System.Drawing.Point(810, 5)
        Me.Hall_CMB.Name = "Hall_CMB"
        Me.Hall_CMB.Size = New System.Drawing.Size(120, 21)
        Me.Hall_CMB.TabIndex = 7
        '
        'BookingClosedLabel
        '
        Me.BookingClosedLabel.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Bold)
        Me.BookingClosedLabel.Location = New System.Drawing.Point(940, 5)
        Me.BookingClosedLabel.Name = "BookingClosedLabel"
        Me.BookingClosedLabel.Size = New System.Drawing.Size(150, 20)
        Me.BookingClosedLabel.TabIndex = 8
        Me.BookingClosedLabel.Text = "Booking Open"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(5, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 17)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Date / Time"
        '
        'Time_DTP2
        '
        Me.Time_DTP2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Time_DTP2.CustomFormat = "yyyy/MM/dd hh:mm tt"
        Me.Time_DTP2.Location = New System.Drawing.Point(92, 32)
        Me.Time_DTP2.Name = "Time_DTP2"
        Me.Time_DTP2.Size = New System.Drawing.Size(150, 20)
        Me.Time_DTP2.TabIndex = 10
        '
        'BookingTime_DTP
        '
        Me.BookingTime_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.BookingTime_DTP.ShowUpDown = True
        Me.BookingTime_DTP.Location = New System.Drawing.Point(302, 32)
        Me.BookingTime_DTP.Name = "BookingTime_DTP"
        Me.BookingTime_DTP.Size = New System.Drawing.Size(100, 20)
        Me.BookingTime_DTP.TabIndex = 11
        '
        'Today_DTP
        '
        Me.Today_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Today_DTP.Visible = False
        Me.Today_DTP.Location = New System.Drawing.Point(537, 32)
        Me.Today_DTP.Name = "Today_DTP"
        Me.Today_DTP.Size = New System.Drawing.Size(110, 20)
        Me.Today_DTP.TabIndex = 12
        '
        'CheckInOut_LBL
        '
        Me.CheckInOut_LBL.Location = New System.Drawing.Point(940, 32)
        Me.CheckInOut_LBL.Name = "CheckInOut_LBL"
        Me.CheckInOut_LBL.Size = New System.Drawing.Size(150, 20)
        Me.CheckInOut_LBL.TabIndex = 13
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Hourly_RB)
        Me.GroupBox2.Controls.Add(Me.Daily_RB)
        Me.GroupBox2.Controls.Add(Me.Monthly_RB)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.CalendarComboBox)
        Me.GroupBox2.Controls.Add(Me.ApplyTax_CHK)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 62)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(550, 48)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Rental Type"
        '
        'Hourly_RB
        '
        Me.Hourly_RB.Location = New System.Drawing.Point(10, 18)
        Me.Hourly_RB.Name = "Hourly_RB"
        Me.Hourly_RB.Size = New System.Drawing.Size(80, 20)
        Me.Hourly_RB.TabIndex = 0
        Me.Hourly_RB.Text = "Hourly"
        '
        'Daily_RB
        '
        Me.Daily_RB.Location = New System.Drawing.Point(95, 18)
        Me.Daily_RB.Name = "Daily_RB"
        Me.Daily_RB.Size = New System.Drawing.Size(80, 20)
        Me.Daily_RB.TabIndex = 1
        Me.Daily_RB.Text = "Daily"
        '
        'Monthly_RB
        '
        Me.Monthly_RB.Location = New System.Drawing.Point(180, 18)
        Me.Monthly_RB.Name = "Monthly_RB"
        Me.Monthly_RB.Size = New System.Drawing.Size(80, 20)
        Me.Monthly_RB.TabIndex = 2
        Me.Monthly_RB.Text = "Monthly"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(270, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Calendar"
        '
        'CalendarComboBox
        '
        Me.CalendarComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CalendarComboBox.Items.AddRange(New Object() {"Gregorian", "Hijri"})
        Me.CalendarComboBox.Location = New System.Drawing.Point(335, 17)
        Me.CalendarComboBox.Name = "CalendarComboBox"
        Me.CalendarComboBox.Size = New System.Drawing.Size(100, 21)
        Me.CalendarComboBox.TabIndex = 4
        '
        'ApplyTax_CHK
        '
        Me.ApplyTax_CHK.Checked = True
        Me.ApplyTax_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ApplyTax_CHK.Location = New System.Drawing.Point(445, 18)
        Me.ApplyTax_CHK.Name = "ApplyTax_CHK"
        Me.ApplyTax_CHK.Size = New System.Drawing.Size(100, 20)
        Me.ApplyTax_CHK.TabIndex = 5
        Me.ApplyTax_CHK.Text = "Apply Tax"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.FromDateHijri_DTP)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.ToDateHijri_DTP)
        Me.GroupBox3.Controls.Add(Me.HDate_TXT)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.FromTime)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.ToTime)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.HoursTextBox)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 112)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(550, 150)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.Text = "Period"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.GFromDate_DTP)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.GToDate_DTP)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Days_TXT)
        Me.GroupBox1.Controls.Add(Me.MonthsLabel)
        Me.GroupBox1.Controls.Add(Me.Months_TXT)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.FromDate_LBL)
        Me.GroupBox1.Controls.Add(Me.FromDate_DTP)
        Me.GroupBox1.Controls.Add(Me.ToDate_LBL)
        Me.GroupBox1.Controls.Add(Me.ToDate_DTP)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(540, 70)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "Gregorian"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(5, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 17)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "From"
        '
        'GFromDate_DTP
        '
        Me.GFromDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.GFromDate_DTP.CustomFormat = "dd/MM/yyyy"
        Me.GFromDate_DTP.Location = New System.Drawing.Point(45, 17)
        Me.GFromDate_DTP.Name = "GFromDate_DTP"
        Me.GFromDate_DTP.Size = New System.Drawing.Size(110, 20)
        Me.GFromDate_DTP.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(160, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(28, 17)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "To"
        '
        'GToDate_DTP
        '
        Me.GToDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.GToDate_DTP.CustomFormat = "dd/MM/yyyy"
        Me.GToDate_DTP.Location = New System.Drawing.Point(190, 17)
        Me.GToDate_DTP.Name = "GToDate_DTP"
        Me.GToDate_DTP.Size = New System.Drawing.Size(110, 20)
        Me.GToDate_DTP.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(305, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 17)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Days"
        '
        'Days_TXT
        '
        Me.Days_TXT.Location = New System.Drawing.Point(345, 17)
        Me.Days_TXT.Name = "Days_TXT"
        Me.Days_TXT.Size = New System.Drawing.Size(50, 20)
        Me.Days_TXT.TabIndex = 5
        Me.Days_TXT.Text = "1"
        '
        'MonthsLabel
        '
        Me.MonthsLabel.Location = New System.Drawing.Point(400, 20)
        Me.MonthsLabel.Name = "MonthsLabel"
        Me.MonthsLabel.Size = New System.Drawing.Size(48, 17)
        Me.MonthsLabel.TabIndex = 6
        Me.MonthsLabel.Text = "Months"
        '
        'Months_TXT
        '
        Me.Months_TXT.Location = New System.Drawing.Point(450, 17)
        Me.Months_TXT.Name = "Months_TXT"
        Me.Months_TXT.Size = New System.Drawing.Size(50, 20)
        Me.Months_TXT.TabIndex = 7
        Me.Months_TXT.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(5, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 17)
        Me.Label8.TabIndex = 8
        '
        'FromDate_LBL
        '
        Me.FromDate_LBL.Location = New System.Drawing.Point(128, 45)
        Me.FromDate_LBL.Name = "FromDate_LBL"
        Me.FromDate_LBL.Size = New System.Drawing.Size(55, 17)
        Me.FromDate_LBL.TabIndex = 9
        Me.FromDate_LBL.Text = "Check-In"
        '
        'FromDate_DTP
        '
        Me.FromDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.FromDate_DTP.Location = New System.Drawing.Point(185, 42)
        Me.FromDate_DTP.Name = "FromDate_DTP"
        Me.FromDate_DTP.Size = New System.Drawing.Size(100, 20)
        Me.FromDate_DTP.TabIndex = 10
        '
        'ToDate_LBL
        '
        Me.ToDate_LBL.Location = New System.Drawing.Point(290, 45)
        Me.ToDate_LBL.Name = "ToDate_LBL"
        Me.ToDate_LBL.Size = New System.Drawing.Size(60, 17)
        Me.ToDate_LBL.TabIndex = 11
        Me.ToDate_LBL.Text = "Check-Out"
        '
        'ToDate_DTP
        '
        Me.ToDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.ToDate_DTP.Location = New System.Drawing.Point(352, 42)
        Me.ToDate_DTP.Name = "ToDate_DTP"
        Me.ToDate_DTP.Size = New System.Drawing.Size(100, 20)
        Me.ToDate_DTP.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 17)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Hijri"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(50, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 17)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "From"
        '
        'FromDateHijri_DTP
        '
        Me.FromDateHijri_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.FromDateHijri_DTP.Location = New System.Drawing.Point(82, 89)
        Me.FromDateHijri_DTP.Name = "FromDateHijri_DTP"
        Me.FromDateHijri_DTP.Size = New System.Drawing.Size(100, 20)
        Me.FromDateHijri_DTP.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(187, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 17)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "To"
        '
        'ToDateHijri_DTP
        '
        Me.ToDateHijri_DTP.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.ToDateHijri_DTP.Location = New System.Drawing.Point(211, 89)
        Me.ToDateHijri_DTP.Name = "ToDateHijri_DTP"
        Me.ToDateHijri_DTP.Size = New System.Drawing.Size(100, 20)
        Me.ToDateHijri_DTP.TabIndex = 5
        '
        'HDate_TXT
        '
        Me.HDate_TXT.Location = New System.Drawing.Point(320, 89)
        Me.HDate_TXT.Name = "HDate_TXT"
        Me.HDate_TXT.Size = New System.Drawing.Size(220, 21)
        Me.HDate_TXT.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 17)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "From"
        '
        'FromTime
        '
        Me.FromTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.FromTime.ShowUpDown = True
        Me.FromTime.Location = New System.Drawing.Point(47, 119)
        Me.FromTime.Name = "FromTime"
        Me.FromTime.Size = New System.Drawing.Size(90, 20)
        Me.FromTime.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(142, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "To"
        '
        'ToTime
        '
        Me.ToTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.ToTime.ShowUpDown = True
        Me.ToTime.Location = New System.Drawing.Point(169, 119)
        Me.ToTime.Name = "ToTime"
        Me.ToTime.Size = New System.Drawing.Size(90, 20)
        Me.ToTime.TabIndex = 10
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(265, 122)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 17)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "Hours"
        '
        'HoursTextBox
        '
        Me.HoursTextBox.Location = New System.Drawing.Point(307, 119)
        Me.HoursTextBox.Name = "HoursTextBox"
        Me.HoursTextBox.Size = New System.Drawing.Size(50, 20)
        Me.HoursTextBox.TabIndex = 12
        Me.HoursTextBox.Text = "0"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Price_TXT)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.PeakPriceTextBox)
        Me.Panel2.Controls.Add(Me.PeakPriceCheckBox)
        Me.Panel2.Controls.Add(Me.TaxIncluded_CHK)
        Me.Panel2.Controls.Add(Me.A1)
        Me.Panel2.Controls.Add(Me.RentalAmount_TXT)
        Me.Panel2.Controls.Add(Me.A5)
        Me.Panel2.Controls.Add(Me.TotalAmountV_LBL)
        Me.Panel2.Controls.Add(Me.CalcButton)
        Me.Panel2.Controls.Add(Me.A3)
        Me.Panel2.Controls.Add(Me.OverRentalLabelValue)
        Me.Panel2.Controls.Add(Me.A4)
        Me.Panel2.Controls.Add(Me.InsuranceLabelValue)
        Me.Panel2.Controls.Add(Me.A2)
        Me.Panel2.Controls.Add(Me.B7)
        Me.Panel2.Controls.Add(Me.Discount_PNL)
        Me.Panel2.Controls.Add(Me.Panel8)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(5, 265)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(550, 235)
        Me.Panel2.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(5, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 17)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Price"
        '
        'Price_TXT
        '
        Me.Price_TXT.Location = New System.Drawing.Point(70, 5)
        Me.Price_TXT.Name = "Price_TXT"
        Me.Price_TXT.Size = New System.Drawing.Size(80, 20)
        Me.Price_TXT.TabIndex = 1
        Me.Price_TXT.Text = "0"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(158, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 17)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Peak Price"
        '
        'PeakPriceTextBox
        '
        Me.PeakPriceTextBox.Location = New System.Drawing.Point(230, 5)
        Me.PeakPriceTextBox.Name = "PeakPriceTextBox"
        Me.PeakPriceTextBox.Size = New System.Drawing.Size(70, 20)
        Me.PeakPriceTextBox.TabIndex = 3
        Me.PeakPriceTextBox.Text = "0"
        '
        'PeakPriceCheckBox
        '
        Me.PeakPriceCheckBox.Location = New System.Drawing.Point(305, 6)
        Me.PeakPriceCheckBox.Name = "PeakPriceCheckBox"
        Me.PeakPriceCheckBox.Size = New System.Drawing.Size(80, 20)
        Me.PeakPriceCheckBox.TabIndex = 4
        Me.PeakPriceCheckBox.Text = "Peak"
        '
        'TaxIncluded_CHK
        '
        Me.TaxIncluded_CHK.Location = New System.Drawing.Point(390, 6)
        Me.TaxIncluded_CHK.Name = "TaxIncluded_CHK"
        Me.TaxIncluded_CHK.Size = New System.Drawing.Size(150, 20)
        Me.TaxIncluded_CHK.TabIndex = 5
        Me.TaxIncluded_CHK.Text = "Tax Included"
        '
        'A1
        '
        Me.A1.Location = New System.Drawing.Point(5, 35)
        Me.A1.Name = "A1"
        Me.A1.Size = New System.Drawing.Size(90, 17)
        Me.A1.TabIndex = 6
        Me.A1.Text = "Rental Amount"
        '
        'RentalAmount_TXT
        '
        Me.RentalAmount_TXT.Location = New System.Drawing.Point(100, 32)
        Me.RentalAmount_TXT.Name = "RentalAmount_TXT"
        Me.RentalAmount_TXT.Size = New System.Drawing.Size(90, 20)
        Me.RentalAmount_TXT.TabIndex = 7
        Me.RentalAmount_TXT.Text = "0"
        '
        'A5
        '
        Me.A5.Location = New System.Drawing.Point(200, 35)
        Me.A5.Name = "A5"
        Me.A5.Size = New System.Drawing.Size(90, 17)
        Me.A5.TabIndex = 8
        Me.A5.Text = "Total Amount"
        '
        'TotalAmountV_LBL
        '
        Me.TotalAmountV_LBL.Location = New System.Drawing.Point(295, 35)
        Me.TotalAmountV_LBL.Name = "TotalAmountV_LBL"
        Me.TotalAmountV_LBL.Size = New System.Drawing.Size(90, 17)
        Me.TotalAmountV_LBL.TabIndex = 9
        Me.TotalAmountV_LBL.Text = "0"
        '
        'CalcButton
        '
        Me.CalcButton.Location = New System.Drawing.Point(450, 30)
        Me.CalcButton.Name = "CalcButton"
        Me.CalcButton.Size = New System.Drawing.Size(90, 25)
        Me.CalcButton.TabIndex = 10
        Me.CalcButton.Text = "Calc"
        '
        'A3
        '
        Me.A3.Location = New System.Drawing.Point(5, 60)
        Me.A3.Name = "A3"
        Me.A3.Size = New System.Drawing.Size(90, 17)
        Me.A3.TabIndex = 11
        Me.A3.Text = "Over Rental"
        '
        'OverRentalLabelValue
        '
        Me.OverRentalLabelValue.Location = New System.Drawing.Point(100, 60)
        Me.OverRentalLabelValue.Name = "OverRentalLabelValue"
        Me.OverRentalLabelValue.Size = New System.Drawing.Size(90, 17)
        Me.OverRentalLabelValue.TabIndex = 12
        Me.OverRentalLabelValue.Text = "0"
        '
        'A4
        '
        Me.A4.Location = New System.Drawing.Point(200, 60)
        Me.A4.Name = "A4"
        Me.A4.Size = New System.Drawing.Size(90, 17)
        Me.A4.TabIndex = 13
        Me.A4.Text = "Insurance"
        '
        'InsuranceLabelValue
        '
        Me.InsuranceLabelValue.Location = New System.Drawing.Point(295, 60)
        Me.InsuranceLabelValue.Name = "InsuranceLabelValue"
        Me.InsuranceLabelValue.Size = New System.Drawing.Size(90, 17)
        Me.InsuranceLabelValue.TabIndex = 14
        Me.InsuranceLabelValue.Text = "0"
        '
        'A2
        '
        Me.A2.Location = New System.Drawing.Point(5, 85)
        Me.A2.Name = "A2"
        Me.A2.Size = New System.Drawing.Size(90, 17)
        Me.A2.TabIndex = 15
        Me.A2.Text = "Period"
        '
        'B7
        '
        Me.B7.Location = New System.Drawing.Point(200, 85)
        Me.B7.Name = "B7"
        Me.B7.Size = New System.Drawing.Size(90, 17)
        Me.B7.TabIndex = 16
        Me.B7.Text = "Period Value"
        '
        'Discount_PNL
        '
        Me.Discount_PNL.Controls.Add(Me.A6)
        Me.Discount_PNL.Controls.Add(Me.DiscountType_CMB)
        Me.Discount_PNL.Controls.Add(Me.A7)
        Me.Discount_PNL.Controls.Add(Me.Discount_TXT)
        Me.Discount_PNL.Controls.Add(Me.Discount_CMB)
        Me.Discount_PNL.Controls.Add(Me.DiscountLabelValue)
        Me.Discount_PNL.Controls.Add(Me.DiscountReason_TXT)
        Me.Discount_PNL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Discount_PNL.Location = New System.Drawing.Point(5, 108)
        Me.Discount_PNL.Name = "Discount_PNL"
        Me.Discount_PNL.Size = New System.Drawing.Size(538, 55)
        Me.Discount_PNL.TabIndex = 17
        '
        'A6
        '
        Me.A6.Location = New System.Drawing.Point(5, 5)
        Me.A6.Name = "A6"
        Me.A6.Size = New System.Drawing.Size(80, 17)
        Me.A6.TabIndex = 0
        Me.A6.Text = "Discount Type"
        '
        'DiscountType_CMB
        '
        Me.DiscountType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiscountType_CMB.Location = New System.Drawing.Point(88, 2)
        Me.DiscountType_CMB.Name = "DiscountType_CMB"
        Me.DiscountType_CMB.Size = New System.Drawing.Size(125, 21)
        Me.DiscountType_CMB.TabIndex = 1
        '
        'A7
        '
        Me.A7.Location = New System.Drawing.Point(220, 5)
        Me.A7.Name = "A7"
        Me.A7.Size = New System.Drawing.Size(55, 17)
        Me.A7.TabIndex = 2
        Me.A7.Text = "Discount"
        '
        'Discount_TXT
        '
        Me.Discount_TXT.Location = New System.Drawing.Point(278, 2)
        Me.Discount_TXT.Name = "Discount_TXT"
        Me.Discount_TXT.Size = New System.Drawing.Size(60, 20)
        Me.Discount_TXT.TabIndex = 3
        Me.Discount_TXT.Text = "0"
        '
        'Discount_CMB
        '
        Me.Discount_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Discount_CMB.Items.AddRange(New Object() {"0", "%"})
        Me.Discount_CMB.Location = New System.Drawing.Point(343, 2)
        Me.Discount_CMB.Name = "Discount_CMB"
        Me.Discount_CMB.Size = New System.Drawing.Size(70, 21)
        Me.Discount_CMB.TabIndex = 4
        '
        'DiscountLabelValue
        '
        Me.DiscountLabelValue.Location = New System.Drawing.Point(420, 5)
        Me.DiscountLabelValue.Name = "DiscountLabelValue"
        Me.DiscountLabelValue.Size = New System.Drawing.Size(110, 17)
        Me.DiscountLabelValue.TabIndex = 5
        Me.DiscountLabelValue.Text = "0"
        '
        'DiscountReason_TXT
        '
        Me.DiscountReason_TXT.Enabled = False
        Me.DiscountReason_TXT.Location = New System.Drawing.Point(88, 28)
        Me.DiscountReason_TXT.Name = "DiscountReason_TXT"
        Me.DiscountReason_TXT.Size = New System.Drawing.Size(442, 20)
        Me.DiscountReason_TXT.TabIndex = 6
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.B1)
        Me.Panel8.Controls.Add(Me.NetAmountLabelValue)
        Me.Panel8.Controls.Add(Me.B2)
        Me.Panel8.Controls.Add(Me.VatLabelValue)
        Me.Panel8.Controls.Add(Me.B3)
        Me.Panel8.Controls.Add(Me.LodgingTaxLabelValue)
        Me.Panel8.Controls.Add(Me.B4)
        Me.Panel8.Controls.Add(Me.TotalWithTax_LBL)
        Me.Panel8.Controls.Add(Me.BeforeTax_LBL)
        Me.Panel8.Controls.Add(Me.BeforeTaxValue_LBL)
        Me.Panel8.Controls.Add(Me.B5)
        Me.Panel8.Controls.Add(Me.AmountPaid_TXT)
        Me.Panel8.Controls.Add(Me.B6)
        Me.Panel8.Controls.Add(Me.BalanceValue_LBL)
        Me.Panel8.Location = New System.Drawing.Point(5, 166)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(538, 64)
        Me.Panel8.TabIndex = 18
        '
        'B1
        '
        Me.B1.Location = New System.Drawing.Point(5, 5)
        Me.B1.Name = "B1"
        Me.B1.Size = New System.Drawing.Size(80, 17)
        Me.B1.TabIndex = 0
        Me.B1.Text = "Net Amount"
        '
        'NetAmountLabelValue
        '
        Me.NetAmountLabelValue.Location = New System.Drawing.Point(88, 5)
        Me.NetAmountLabelValue.Name = "NetAmountLabelValue"
        Me.NetAmountLabelValue.Size = New System.Drawing.Size(85, 17)
        Me.NetAmountLabelValue.TabIndex = 1
        Me.NetAmountLabelValue.Text = "0"
        '
        'B2
        '
        Me.B2.Location = New System.Drawing.Point(178, 5)
        Me.B2.Name = "B2"
        Me.B2.Size = New System.Drawing.Size(62, 17)
        Me.B2.TabIndex = 2
        Me.B2.Text = "VAT"
        '
        'VatLabelValue
        '
        Me.VatLabelValue.Location = New System.Drawing.Point(243, 5)
        Me.VatLabelValue.Name = "VatLabelValue"
        Me.VatLabelValue.Size = New System.Drawing.Size(85, 17)
        Me.VatLabelValue.TabIndex = 3
        Me.VatLabelValue.Text = "0"
        '
        'B3
        '
        Me.B3.Location = New System.Drawing.Point(333, 5)
        Me.B3.Name = "B3"
        Me.B3.Size = New System.Drawing.Size(80, 17)
        Me.B3.TabIndex = 4
        Me.B3.Text = "Lodging Tax"
        '
        'LodgingTaxLabelValue
        '
        Me.LodgingTaxLabelValue.Location = New System.Drawing.Point(416, 5)
        Me.LodgingTaxLabelValue.Name = "LodgingTaxLabelValue"
        Me.LodgingTaxLabelValue.Size = New System.Drawing.Size(85, 17)
        Me.LodgingTaxLabelValue.TabIndex = 5
        Me.LodgingTaxLabelValue.Text = "0"
        '
        'B4
        '
        Me.B4.Location = New System.Drawing.Point(5, 25)
        Me.B4.Name = "B4"
        Me.B4.Size = New System.Drawing.Size(80, 17)
        Me.B4.TabIndex = 6
        Me.B4.Text = "Total With Tax"
        '
        'TotalWithTax_LBL
        '
        Me.TotalWithTax_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TotalWithTax_LBL.Location = New System.Drawing.Point(88, 25)
        Me.TotalWithTax_LBL.Name = "TotalWithTax_LBL"
        Me.TotalWithTax_LBL.Size = New System.Drawing.Size(85, 17)
        Me.TotalWithTax_LBL.TabIndex = 7
        Me.TotalWithTax_LBL.Text = "0"
        '
        'BeforeTax_LBL
        '
        Me.BeforeTax_LBL.Visible = False
        Me.BeforeTax_LBL.Location = New System.Drawing.Point(178, 25)
        Me.BeforeTax_LBL.Name = "BeforeTax_LBL"
        Me.BeforeTax_LBL.Size = New System.Drawing.Size(62, 17)
        Me.BeforeTax_LBL.TabIndex = 8
        Me.BeforeTax_LBL.Text = "Before tax"
        '
        'BeforeTaxValue_LBL
        '
        Me.BeforeTaxValue_LBL.Visible = False
        Me.BeforeTaxValue_LBL.Location = New System.Drawing.Point(243, 25)
        Me.BeforeTaxValue_LBL.Name = "BeforeTaxValue_LBL"
        Me.BeforeTaxValue_LBL.Size = New System.Drawing.Size(85, 17)
        Me.BeforeTaxValue_LBL.TabIndex = 9
        Me.BeforeTaxValue_LBL.Text = "0"
        '
        'B5
        '
        Me.B5.Location = New System.Drawing.Point(333, 25)
        Me.B5.Name = "B5"
        Me.B5.Size = New System.Drawing.Size(80, 17)
        Me.B5.TabIndex = 10
        Me.B5.Text = "Received Amount"
        '
        'AmountPaid_TXT
        '
        Me.AmountPaid_TXT.Location = New System.Drawing.Point(416, 22)
        Me.AmountPaid_TXT.Name = "AmountPaid_TXT"
        Me.AmountPaid_TXT.Size = New System.Drawing.Size(85, 20)
        Me.AmountPaid_TXT.TabIndex = 11
        Me.AmountPaid_TXT.Text = "0"
        '
        'B6
        '
        Me.B6.Location = New System.Drawing.Point(5, 45)
        Me.B6.Name = "B6"
        Me.B6.Size = New System.Drawing.Size(80, 17)
        Me.B6.TabIndex = 12
        Me.B6.Text = "Balance"
        '
        'BalanceValue_LBL
        '
        Me.BalanceValue_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BalanceValue_LBL.ForeColor = System.Drawing.Color.DarkRed
        Me.BalanceValue_LBL.Location = New System.Drawing.Point(88, 45)
        Me.BalanceValue_LBL.Name = "BalanceValue_LBL"
        Me.BalanceValue_LBL.Size = New System.Drawing.Size(85, 17)
        Me.BalanceValue_LBL.TabIndex = 13
        Me.BalanceValue_LBL.Text = "0"
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel9.Location = New System.Drawing.Point(5, 503)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(550, 2)
        Me.Panel9.TabIndex = 4
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.Panel13)
        Me.Panel16.Controls.Add(Me.Panel15)
        Me.Panel16.Location = New System.Drawing.Point(5, 508)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(550, 110)
        Me.Panel16.TabIndex = 5
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.Note_LBL)
        Me.Panel13.Controls.Add(Me.Note_TXT)
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(550, 55)
        Me.Panel13.TabIndex = 0
        '
        'Note_LBL
        '
        Me.Note_LBL.Location = New System.Drawing.Point(5, 5)
        Me.Note_LBL.Name = "Note_LBL"
        Me.Note_LBL.Size = New System.Drawing.Size(50, 17)
        Me.Note_LBL.TabIndex = 0
        Me.Note_LBL.Text = "Note"
        '
        'Note_TXT
        '
        Me.Note_TXT.Multiline = True
        Me.Note_TXT.Location = New System.Drawing.Point(60, 3)
        Me.Note_TXT.Name = "Note_TXT"
        Me.Note_TXT.Size = New System.Drawing.Size(485, 48)
        Me.Note_TXT.TabIndex = 1
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.S1_LBL)
        Me.Panel15.Controls.Add(Me.S1_TXT)
        Me.Panel15.Controls.Add(Me.S2_LBL)
        Me.Panel15.Controls.Add(Me.S2_TXT)
        Me.Panel15.Controls.Add(Me.S3_LBL)
        Me.Panel15.Controls.Add(Me.S3_TXT)
        Me.Panel15.Controls.Add(Me.S4_LBL)
        Me.Panel15.Controls.Add(Me.S4_TXT)
        Me.Panel15.Controls.Add(Me.S5_LBL)
        Me.Panel15.Controls.Add(Me.S5_TXT)
        Me.Panel15.Controls.Add(Me.S6_LBL)
        Me.Panel15.Controls.Add(Me.S6_TXT)
        Me.Panel15.Location = New System.Drawing.Point(0, 57)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(550, 50)
        Me.Panel15.TabIndex = 1
        '
        'S1_LBL
        '
        Me.S1_LBL.Location = New System.Drawing.Point(5, 3)
        Me.S1_LBL.Name = "S1_LBL"
        Me.S1_LBL.Size = New System.Drawing.Size(85, 17)
        Me.S1_LBL.TabIndex = 0
        Me.S1_LBL.Text = "S1"
        '
        'S1_TXT
        '
        Me.S1_TXT.Location = New System.Drawing.Point(5, 22)
        Me.S1_TXT.Name = "S1_TXT"
        Me.S1_TXT.Size = New System.Drawing.Size(80, 20)
        Me.S1_TXT.TabIndex = 1
        Me.S1_TXT.Text = "0"
        '
        'S2_LBL
        '
        Me.S2_LBL.Location = New System.Drawing.Point(95, 3)
        Me.S2_LBL.Name = "S2_LBL"
        Me.S2_LBL.Size = New System.Drawing.Size(85, 17)
        Me.S2_LBL.TabIndex = 2
        Me.S2_LBL.Text = "S2"
        '
        'S2_TXT
        '
        Me.S2_TXT.Location = New System.Drawing.Point(95, 22)
        Me.S2_TXT.Name = "S2_TXT"
        Me.S2_TXT.Size = New System.Drawing.Size(80, 20)
        Me.S2_TXT.TabIndex = 3
        Me.S2_TXT.Text = "0"
        '
        'S3_LBL
        '
        Me.S3_LBL.Location = New System.Drawing.Point(185, 3)
        Me.S3_LBL.Name = "S3_LBL"
        Me.S3_LBL.Size = New System.Drawing.Size(85, 17)
        Me.S3_LBL.TabIndex = 4
        Me.S3_LBL.Text = "S3"
        '
        'S3_TXT
        '
        Me.S3_TXT.Location = New System.Drawing.Point(185, 22)
        Me.S3_TXT.Name = "S3_TXT"
        Me.S3_TXT.Size = New System.Drawing.Size(80, 20)
        Me.S3_TXT.TabIndex = 5
        Me.S3_TXT.Text = "0"
        '
        'S4_LBL
        '
        Me.S4_LBL.Location = New System.Drawing.Point(275, 3)
        Me.S4_LBL.Name = "S4_LBL"
        Me.S4_LBL.Size = New System.Drawing.Size(85, 17)
        Me.S4_LBL.TabIndex = 6
        Me.S4_LBL.Text = "S4"
        '
        'S4_TXT
        '
        Me.S4_TXT.Location = New System.Drawing.Point(275, 22)
        Me.S4_TXT.Name = "S4_TXT"
        Me.S4_TXT.Size = New System.Drawing.Size(80, 20)
        Me.S4_TXT.TabIndex = 7
        Me.S4_TXT.Text = "0"
        '
        'S5_LBL
        '
        Me.S5_LBL.Location = New System.Drawing.Point(365, 3)
        Me.S5_LBL.Name = "S5_LBL"
        Me.S5_LBL.Size = New System.Drawing.Size(85, 17)
        Me.S5_LBL.TabIndex = 8
        Me.S5_LBL.Text = "S5"
        '
        'S5_TXT
        '
        Me.S5_TXT.Location = New System.Drawing.Point(365, 22)
        Me.S5_TXT.Name = "S5_TXT"
        Me.S5_TXT.Size = New System.Drawing.Size(80, 20)
        Me.S5_TXT.TabIndex = 9
        Me.S5_TXT.Text = "0"
        '
        'S6_LBL
        '
        Me.S6_LBL.Location = New System.Drawing.Point(455, 3)
        Me.S6_LBL.Name = "S6_LBL"
        Me.S6_LBL.Size = New System.Drawing.Size(85, 17)
        Me.S6_LBL.TabIndex = 10
        Me.S6_LBL.Text = "S6"
        '
        'S6_TXT
        '
        Me.S6_TXT.Location = New System.Drawing.Point(455, 22)
        Me.S6_TXT.Name = "S6_TXT"
        Me.S6_TXT.Size = New System.Drawing.Size(80, 20)
        Me.S6_TXT.TabIndex = 11
        Me.S6_TXT.Text = "0"
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel10.Location = New System.Drawing.Point(5, 621)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(550, 2)
        Me.Panel10.TabIndex = 6
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.ComDep_FP)
        Me.Panel4.Location = New System.Drawing.Point(560, 62)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(535, 198)
        Me.Panel4.TabIndex = 7
        '
        'ComDep_FP
        '
        Me.ComDep_FP.Controls.Add(Me.CustomerOptions_PNL)
        Me.ComDep_FP.Controls.Add(Me.Dependants_PNL)
        Me.ComDep_FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComDep_FP.Location = New System.Drawing.Point(0, 0)
        Me.ComDep_FP.Name = "ComDep_FP"
        Me.ComDep_FP.Size = New System.Drawing.Size(535, 198)
        Me.ComDep_FP.TabIndex = 0
        '
        'CustomerOptions_PNL
        '
        Me.CustomerOptions_PNL.Controls.Add(Me.Label21)
        Me.CustomerOptions_PNL.Controls.Add(Me.Label20)
        Me.CustomerOptions_PNL.Controls.Add(Me.AddPerson_PIC)
        Me.CustomerOptions_PNL.Controls.Add(Me.SearchPerson_PIC)
        Me.CustomerOptions_PNL.Controls.Add(Me.EditPerson_PIC)
        Me.CustomerOptions_PNL.Controls.Add(Me.CustomerPictureBox)
        Me.CustomerOptions_PNL.Controls.Add(Me.Label19)
        Me.CustomerOptions_PNL.Controls.Add(Me.CompanyNameTextBox)
        Me.CustomerOptions_PNL.Controls.Add(Me.CompanyAdd_PIC)
        Me.CustomerOptions_PNL.Controls.Add(Me.CompanySearch_PIC)
        Me.CustomerOptions_PNL.Controls.Add(Me.CompanyEdit_PIC)
        Me.CustomerOptions_PNL.Controls.Add(Me.CompanyRemovePictureBox)
        Me.CustomerOptions_PNL.Controls.Add(Me.ApartmentChange_PIC)
        Me.CustomerOptions_PNL.Controls.Add(Me.Button5)
        Me.CustomerOptions_PNL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomerOptions_PNL.Location = New System.Drawing.Point(3, 3)
        Me.CustomerOptions_PNL.Name = "CustomerOptions_PNL"
        Me.CustomerOptions_PNL.Size = New System.Drawing.Size(528, 100)
        Me.CustomerOptions_PNL.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(5, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 17)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Customer"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label20.Location = New System.Drawing.Point(78, 5)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(252, 22)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "No customer Selected"
        '
        'AddPerson_PIC
        '
        Me.AddPerson_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.AddPerson_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AddPerson_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.AddPerson_PIC, "Add customer")
        Me.AddPerson_PIC.Location = New System.Drawing.Point(335, 4)
        Me.AddPerson_PIC.Name = "AddPerson_PIC"
        Me.AddPerson_PIC.Size = New System.Drawing.Size(24, 24)
        Me.AddPerson_PIC.TabIndex = 2
        '
        'SearchPerson_PIC
        '
        Me.SearchPerson_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SearchPerson_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SearchPerson_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.SearchPerson_PIC, "Search customer")
        Me.SearchPerson_PIC.Location = New System.Drawing.Point(362, 4)
        Me.SearchPerson_PIC.Name = "SearchPerson_PIC"
        Me.SearchPerson_PIC.Size = New System.Drawing.Size(24, 24)
        Me.SearchPerson_PIC.TabIndex = 3
        '
        'EditPerson_PIC
        '
        Me.EditPerson_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.EditPerson_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditPerson_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.EditPerson_PIC, "Edit customer")
        Me.EditPerson_PIC.Location = New System.Drawing.Point(389, 4)
        Me.EditPerson_PIC.Name = "EditPerson_PIC"
        Me.EditPerson_PIC.Size = New System.Drawing.Size(24, 24)
        Me.EditPerson_PIC.TabIndex = 4
        '
        'CustomerPictureBox
        '
        Me.CustomerPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomerPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CustomerPictureBox.Location = New System.Drawing.Point(443, 4)
        Me.CustomerPictureBox.Name = "CustomerPictureBox"
        Me.CustomerPictureBox.Size = New System.Drawing.Size(80, 90)
        Me.CustomerPictureBox.TabIndex = 5
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(5, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 17)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "Company"
        '
        'CompanyNameTextBox
        '
        Me.CompanyNameTextBox.ReadOnly = True
        Me.CompanyNameTextBox.Location = New System.Drawing.Point(78, 33)
        Me.CompanyNameTextBox.Name = "CompanyNameTextBox"
        Me.CompanyNameTextBox.Size = New System.Drawing.Size(252, 20)
        Me.CompanyNameTextBox.TabIndex = 7
        '
        'CompanyAdd_PIC
        '
        Me.CompanyAdd_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CompanyAdd_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CompanyAdd_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.CompanyAdd_PIC, "Add company")
        Me.CompanyAdd_PIC.Location = New System.Drawing.Point(335, 32)
        Me.CompanyAdd_PIC.Name = "CompanyAdd_PIC"
        Me.CompanyAdd_PIC.Size = New System.Drawing.Size(24, 24)
        Me.CompanyAdd_PIC.TabIndex = 8
        '
        'CompanySearch_PIC
        '
        Me.CompanySearch_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CompanySearch_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CompanySearch_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.CompanySearch_PIC, "Search company")
        Me.CompanySearch_PIC.Location = New System.Drawing.Point(362, 32)
        Me.CompanySearch_PIC.Name = "CompanySearch_PIC"
        Me.CompanySearch_PIC.Size = New System.Drawing.Size(24, 24)
        Me.CompanySearch_PIC.TabIndex = 9
        '
        'CompanyEdit_PIC
        '
        Me.CompanyEdit_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CompanyEdit_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CompanyEdit_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.CompanyEdit_PIC, "Edit company")
        Me.CompanyEdit_PIC.Location = New System.Drawing.Point(389, 32)
        Me.CompanyEdit_PIC.Name = "CompanyEdit_PIC"
        Me.CompanyEdit_PIC.Size = New System.Drawing.Size(24, 24)
        Me.CompanyEdit_PIC.TabIndex = 10
        '
        'CompanyRemovePictureBox
        '
        Me.CompanyRemovePictureBox.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CompanyRemovePictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CompanyRemovePictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.CompanyRemovePictureBox, "Remove company")
        Me.CompanyRemovePictureBox.Location = New System.Drawing.Point(416, 32)
        Me.CompanyRemovePictureBox.Name = "CompanyRemovePictureBox"
        Me.CompanyRemovePictureBox.Size = New System.Drawing.Size(24, 24)
        Me.CompanyRemovePictureBox.TabIndex = 11
        '
        'ApartmentChange_PIC
        '
        Me.ApartmentChange_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ApartmentChange_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ApartmentChange_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.ApartmentChange_PIC, "Change room")
        Me.ApartmentChange_PIC.Location = New System.Drawing.Point(5, 64)
        Me.ApartmentChange_PIC.Name = "ApartmentChange_PIC"
        Me.ApartmentChange_PIC.Size = New System.Drawing.Size(24, 24)
        Me.ApartmentChange_PIC.TabIndex = 12
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(35, 63)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(140, 26)
        Me.Button5.TabIndex = 13
        Me.Button5.Text = "Company info"
        '
        'Dependants_PNL
        '
        Me.Dependants_PNL.Controls.Add(Me.DependsLabel)
        Me.Dependants_PNL.Controls.Add(Me.DependantsCountLabel)
        Me.Dependants_PNL.Controls.Add(Me.Dependant_PIC)
        Me.Dependants_PNL.Controls.Add(Me.DependantSearch_PIC)
        Me.Dependants_PNL.Controls.Add(Me.DependantsFlowLayoutPanel)
        Me.Dependants_PNL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Dependants_PNL.Location = New System.Drawing.Point(3, 109)
        Me.Dependants_PNL.Name = "Dependants_PNL"
        Me.Dependants_PNL.Size = New System.Drawing.Size(528, 100)
        Me.Dependants_PNL.TabIndex = 1
        '
        'DependsLabel
        '
        Me.DependsLabel.Location = New System.Drawing.Point(5, 7)
        Me.DependsLabel.Name = "DependsLabel"
        Me.DependsLabel.Size = New System.Drawing.Size(80, 17)
        Me.DependsLabel.TabIndex = 0
        Me.DependsLabel.Text = "Dependents"
        '
        'DependantsCountLabel
        '
        Me.DependantsCountLabel.Location = New System.Drawing.Point(88, 7)
        Me.DependantsCountLabel.Name = "DependantsCountLabel"
        Me.DependantsCountLabel.Size = New System.Drawing.Size(30, 17)
        Me.DependantsCountLabel.TabIndex = 1
        Me.DependantsCountLabel.Text = "0"
        '
        'Dependant_PIC
        '
        Me.Dependant_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Dependant_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Dependant_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.Dependant_PIC, "Add dependant")
        Me.Dependant_PIC.Location = New System.Drawing.Point(125, 4)
        Me.Dependant_PIC.Name = "Dependant_PIC"
        Me.Dependant_PIC.Size = New System.Drawing.Size(24, 24)
        Me.Dependant_PIC.TabIndex = 2
        '
        'DependantSearch_PIC
        '
        Me.DependantSearch_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.DependantSearch_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DependantSearch_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.DependantSearch_PIC, "Search dependant")
        Me.DependantSearch_PIC.Location = New System.Drawing.Point(152, 4)
        Me.DependantSearch_PIC.Name = "DependantSearch_PIC"
        Me.DependantSearch_PIC.Size = New System.Drawing.Size(24, 24)
        Me.DependantSearch_PIC.TabIndex = 3
        '
        'DependantsFlowLayoutPanel
        '
        Me.DependantsFlowLayoutPanel.AutoScroll = True
        Me.DependantsFlowLayoutPanel.Location = New System.Drawing.Point(5, 30)
        Me.DependantsFlowLayoutPanel.Name = "DependantsFlowLayoutPanel"
        Me.DependantsFlowLayoutPanel.Size = New System.Drawing.Size(516, 66)
        Me.DependantsFlowLayoutPanel.TabIndex = 4
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.Receipts_PIC)
        Me.Panel14.Controls.Add(Me.Receipts_LBL)
        Me.Panel14.Controls.Add(Me.Services_PIC)
        Me.Panel14.Controls.Add(Me.Services_LBL)
        Me.Panel14.Controls.Add(Me.ServicesFlowLayoutPanel)
        Me.Panel14.Controls.Add(Me.Panel11)
        Me.Panel14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel14.Location = New System.Drawing.Point(560, 262)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(535, 95)
        Me.Panel14.TabIndex = 8
        '
        'Receipts_PIC
        '
        Me.Receipts_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Receipts_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Receipts_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.Receipts_PIC, "New receipt")
        Me.Receipts_PIC.Location = New System.Drawing.Point(5, 5)
        Me.Receipts_PIC.Name = "Receipts_PIC"
        Me.Receipts_PIC.Size = New System.Drawing.Size(24, 24)
        Me.Receipts_PIC.TabIndex = 0
        '
        'Receipts_LBL
        '
        Me.Receipts_LBL.Location = New System.Drawing.Point(32, 9)
        Me.Receipts_LBL.Name = "Receipts_LBL"
        Me.Receipts_LBL.Size = New System.Drawing.Size(140, 17)
        Me.Receipts_LBL.TabIndex = 1
        Me.Receipts_LBL.Text = "Receipts"
        '
        'Services_PIC
        '
        Me.Services_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Services_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Services_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.Services_PIC, "New service")
        Me.Services_PIC.Location = New System.Drawing.Point(178, 5)
        Me.Services_PIC.Name = "Services_PIC"
        Me.Services_PIC.Size = New System.Drawing.Size(24, 24)
        Me.Services_PIC.TabIndex = 2
        '
        'Services_LBL
        '
        Me.Services_LBL.Location = New System.Drawing.Point(205, 9)
        Me.Services_LBL.Name = "Services_LBL"
        Me.Services_LBL.Size = New System.Drawing.Size(140, 17)
        Me.Services_LBL.TabIndex = 3
        Me.Services_LBL.Text = "Services"
        '
        'ServicesFlowLayoutPanel
        '
        Me.ServicesFlowLayoutPanel.AutoScroll = True
        Me.ServicesFlowLayoutPanel.Location = New System.Drawing.Point(178, 32)
        Me.ServicesFlowLayoutPanel.Name = "ServicesFlowLayoutPanel"
        Me.ServicesFlowLayoutPanel.Size = New System.Drawing.Size(172, 58)
        Me.ServicesFlowLayoutPanel.TabIndex = 4
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Refunds_PIC)
        Me.Panel11.Controls.Add(Me.RefundLabel)
        Me.Panel11.Controls.Add(Me.RefundsFlowLayoutPanel)
        Me.Panel11.Location = New System.Drawing.Point(355, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(178, 93)
        Me.Panel11.TabIndex = 5
        '
        'Refunds_PIC
        '
        Me.Refunds_PIC.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Refunds_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Refunds_PIC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ToolTip1.SetToolTip(Me.Refunds_PIC, "New refund")
        Me.Refunds_PIC.Location = New System.Drawing.Point(3, 5)
        Me.Refunds_PIC.Name = "Refunds_PIC"
        Me.Refunds_PIC.Size = New System.Drawing.Size(24, 24)
        Me.Refunds_PIC.TabIndex = 0
        '
        'RefundLabel
        '
        Me.RefundLabel.Location = New System.Drawing.Point(30, 9)
        Me.RefundLabel.Name = "RefundLabel"
        Me.RefundLabel.Size = New System.Drawing.Size(140, 17)
        Me.RefundLabel.TabIndex = 1
        Me.RefundLabel.Text = "Refund"
        '
        'RefundsFlowLayoutPanel
        '
        Me.RefundsFlowLayoutPanel.AutoScroll = True
        Me.RefundsFlowLayoutPanel.Location = New System.Drawing.Point(3, 32)
        Me.RefundsFlowLayoutPanel.Name = "RefundsFlowLayoutPanel"
        Me.RefundsFlowLayoutPanel.Size = New System.Drawing.Size(170, 58)
        Me.RefundsFlowLayoutPanel.TabIndex = 2
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.GridControl3)
        Me.Panel7.Location = New System.Drawing.Point(560, 360)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(535, 150)
        Me.Panel7.TabIndex = 9
        '
        'RepositoryItemButtonSearch
        '
        Me.RepositoryItemButtonSearch.AutoHeight = False
        Me.RepositoryItemButtonSearch.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonSearch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "تعديل", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonSearch.Name = "RepositoryItemButtonSearch"
        '
        'RepositoryItemButtonPrint
        '
        Me.RepositoryItemButtonPrint.AutoHeight = False
        Me.RepositoryItemButtonPrint.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonPrint.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "طباعة", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonPrint.Name = "RepositoryItemButtonPrint"
        '
        'RepositoryItemButtonPrintCompany
        '
        Me.RepositoryItemButtonPrintCompany.AutoHeight = False
        Me.RepositoryItemButtonPrintCompany.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonPrintCompany.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "طباعة شركة", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonPrintCompany.Name = "RepositoryItemButtonPrintCompany"
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "تعديل", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'RepositoryItemButtonEdit2
        '
        Me.RepositoryItemButtonEdit2.AutoHeight = False
        Me.RepositoryItemButtonEdit2.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.RepositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "طباعة", -1, True, True, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonEdit2.Name = "RepositoryItemButtonEdit2"
        '
        'GridControl3
        '
        Me.GridControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl3.MainView = Me.grdReceipts
        Me.GridControl3.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonSearch, Me.RepositoryItemButtonPrint, Me.RepositoryItemButtonPrintCompany})
        Me.GridControl3.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.grdReceipts})
        Me.GridControl3.Location = New System.Drawing.Point(0, 0)
        Me.GridControl3.Name = "GridControl3"
        Me.GridControl3.Size = New System.Drawing.Size(535, 150)
        Me.GridControl3.TabIndex = 0
        '
        'grdReceipts
        '
        Me.grdReceipts.GridControl = Me.GridControl3
        Me.grdReceipts.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn21, Me.GridColumn22, Me.GridColumn24, Me.GridColumn25, Me.GridColumn26, Me.GridColumn27, Me.GridColumn28, Me.GridColumn29, Me.GridColumn30, Me.GridColumn31, Me.GridColumn32, Me.GridColumn33, Me.GridColumn34, Me.GridColumn35, Me.GridColumn36, Me.GridColumn37, Me.GridColumn38, Me.GridColumn40, Me.GridColumn41, Me.GridColumn42, Me.GridColumn43, Me.GridColumn44, Me.GridColumn45, Me.GridColumn46, Me.GridColumn47, Me.GridColumn48, Me.GridColumn49, Me.GridColumn50, Me.GridColumn51, Me.GridColumn52, Me.GridColumn53, Me.GridColumn54, Me.GridColumn55, Me.GridColumn56, Me.GridColumn57, Me.GridColumn58, Me.GridColumn59, Me.GridColumn60, Me.GridColumn61, Me.GridColumn64, Me.GridColumn23, Me.GridColumn65, Me.GridColumn39, Me.Receipt_date, Me.GridColumn66, Me.GridColumn62, Me.GridColumn63, Me.GridColumn67, Me.GridColumn111, Me.GridColumn113, Me.GridColumn14, Me.GridColumn15})
        Me.grdReceipts.OptionsView.ShowGroupPanel = False
        Me.grdReceipts.OptionsSelection.MultiSelect = True
        Me.grdReceipts.Name = "grdReceipts"
        '
        'GridColumn21
        '
        Me.GridColumn21.FieldName = "R_ID"
        Me.GridColumn21.OptionsColumn.AllowEdit = False
        Me.GridColumn21.Name = "GridColumn21"
        Me.GridColumn21.Caption = "R_ID"
        '
        'GridColumn22
        '
        Me.GridColumn22.FieldName = "B_Id"
        Me.GridColumn22.OptionsColumn.AllowEdit = False
        Me.GridColumn22.Name = "GridColumn22"
        Me.GridColumn22.Caption = "B_Id"
        '
        'GridColumn24
        '
        Me.GridColumn24.FieldName = "b_no"
        Me.GridColumn24.OptionsColumn.AllowEdit = False
        Me.GridColumn24.Name = "GridColumn24"
        Me.GridColumn24.Caption = "رقم العقد"
        '
        'GridColumn25
        '
        Me.GridColumn25.FieldName = "ch_rcpt"
        Me.GridColumn25.OptionsColumn.AllowEdit = False
        Me.GridColumn25.Name = "GridColumn25"
        Me.GridColumn25.Caption = "ch_rcpt"
        '
        'GridColumn26
        '
        Me.GridColumn26.FieldName = "Receipt_No"
        Me.GridColumn26.OptionsColumn.AllowEdit = False
        Me.GridColumn26.Visible = True
        Me.GridColumn26.VisibleIndex = 0
        Me.GridColumn26.Name = "GridColumn26"
        Me.GridColumn26.Caption = "رقم السند"
        '
        'GridColumn27
        '
        Me.GridColumn27.FieldName = "Receipt_NoN"
        Me.GridColumn27.OptionsColumn.AllowEdit = False
        Me.GridColumn27.Name = "GridColumn27"
        Me.GridColumn27.Caption = "Receipt_NoN"
        '
        'GridColumn28
        '
        Me.GridColumn28.FieldName = "Receipt_HDate"
        Me.GridColumn28.OptionsColumn.AllowEdit = False
        Me.GridColumn28.Name = "GridColumn28"
        Me.GridColumn28.Caption = "Receipt_HDate"
        '
        'GridColumn29
        '
        Me.GridColumn29.FieldName = "Receipt_Time"
        Me.GridColumn29.OptionsColumn.AllowEdit = False
        Me.GridColumn29.Visible = True
        Me.GridColumn29.VisibleIndex = 2
        Me.GridColumn29.Name = "GridColumn29"
        Me.GridColumn29.Caption = "الوقت"
        '
        'GridColumn30
        '
        Me.GridColumn30.FieldName = "Receipt_Type"
        Me.GridColumn30.OptionsColumn.AllowEdit = False
        Me.GridColumn30.Visible = True
        Me.GridColumn30.VisibleIndex = 3
        Me.GridColumn30.Name = "GridColumn30"
        Me.GridColumn30.Caption = "النوع"
        '
        'GridColumn31
        '
        Me.GridColumn31.FieldName = "Receipt_Mode"
        Me.GridColumn31.OptionsColumn.AllowEdit = False
        Me.GridColumn31.Visible = True
        Me.GridColumn31.VisibleIndex = 4
        Me.GridColumn31.Name = "GridColumn31"
        Me.GridColumn31.Caption = "طريقة الدفع"
        '
        'GridColumn32
        '
        Me.GridColumn32.FieldName = "contamt"
        Me.GridColumn32.OptionsColumn.AllowEdit = False
        Me.GridColumn32.Name = "GridColumn32"
        Me.GridColumn32.Caption = "contamt"
        '
        'GridColumn33
        '
        Me.GridColumn33.FieldName = "VatEnabled"
        Me.GridColumn33.OptionsColumn.AllowEdit = False
        Me.GridColumn33.Name = "GridColumn33"
        Me.GridColumn33.Caption = "VatEnabled"
        '
        'GridColumn34
        '
        Me.GridColumn34.FieldName = "total_received"
        Me.GridColumn34.OptionsColumn.AllowEdit = False
        Me.GridColumn34.Visible = True
        Me.GridColumn34.VisibleIndex = 5
        Me.GridColumn34.Name = "GridColumn34"
        Me.GridColumn34.Caption = "المبلغ"
        '
        'GridColumn35
        '
        Me.GridColumn35.FieldName = "Amount_Received"
        Me.GridColumn35.OptionsColumn.AllowEdit = False
        Me.GridColumn35.Name = "GridColumn35"
        Me.GridColumn35.Caption = "Amount_Received"
        '
        'GridColumn36
        '
        Me.GridColumn36.FieldName = "Vat_Rate"
        Me.GridColumn36.OptionsColumn.AllowEdit = False
        Me.GridColumn36.Name = "GridColumn36"
        Me.GridColumn36.Caption = "Vat_Rate"
        '
        'GridColumn37
        '
        Me.GridColumn37.FieldName = "Vat_Amount"
        Me.GridColumn37.OptionsColumn.AllowEdit = False
        Me.GridColumn37.Visible = True
        Me.GridColumn37.VisibleIndex = 6
        Me.GridColumn37.Name = "GridColumn37"
        Me.GridColumn37.Caption = "القيمة المضافة"
        '
        'GridColumn38
        '
        Me.GridColumn38.FieldName = "LodgingTaxRate"
        Me.GridColumn38.OptionsColumn.AllowEdit = False
        Me.GridColumn38.Name = "GridColumn38"
        Me.GridColumn38.Caption = "LodgingTaxRate"
        '
        'GridColumn40
        '
        Me.GridColumn40.FieldName = "LodgingTaxAmount"
        Me.GridColumn40.OptionsColumn.AllowEdit = False
        Me.GridColumn40.Visible = True
        Me.GridColumn40.VisibleIndex = 7
        Me.GridColumn40.Name = "GridColumn40"
        Me.GridColumn40.Caption = "رسوم الاشغال"
        '
        'GridColumn41
        '
        Me.GridColumn41.FieldName = "Apartment_id"
        Me.GridColumn41.OptionsColumn.AllowEdit = False
        Me.GridColumn41.Name = "GridColumn41"
        Me.GridColumn41.Caption = "Apartment_id"
        '
        'GridColumn42
        '
        Me.GridColumn42.FieldName = "ch_id_bank"
        Me.GridColumn42.OptionsColumn.AllowEdit = False
        Me.GridColumn42.Name = "GridColumn42"
        Me.GridColumn42.Caption = "ch_id_bank"
        '
        'GridColumn43
        '
        Me.GridColumn43.FieldName = "ReceivedFrom_id"
        Me.GridColumn43.OptionsColumn.AllowEdit = False
        Me.GridColumn43.Name = "GridColumn43"
        Me.GridColumn43.Caption = "ReceivedFrom_id"
        '
        'GridColumn44
        '
        Me.GridColumn44.FieldName = "Received_From"
        Me.GridColumn44.OptionsColumn.AllowEdit = False
        Me.GridColumn44.Visible = True
        Me.GridColumn44.VisibleIndex = 8
        Me.GridColumn44.Name = "GridColumn44"
        Me.GridColumn44.Caption = "العميل"
        '
        'GridColumn45
        '
        Me.GridColumn45.FieldName = "Purpose"
        Me.GridColumn45.OptionsColumn.AllowEdit = False
        Me.GridColumn45.Visible = True
        Me.GridColumn45.VisibleIndex = 9
        Me.GridColumn45.Name = "GridColumn45"
        Me.GridColumn45.Caption = "البيان"
        '
        'GridColumn46
        '
        Me.GridColumn46.FieldName = "Comments"
        Me.GridColumn46.OptionsColumn.AllowEdit = False
        Me.GridColumn46.Name = "GridColumn46"
        Me.GridColumn46.Caption = "Comments"
        '
        'GridColumn47
        '
        Me.GridColumn47.FieldName = "cheque_no"
        Me.GridColumn47.OptionsColumn.AllowEdit = False
        Me.GridColumn47.Name = "GridColumn47"
        Me.GridColumn47.Caption = "cheque_no"
        '
        'GridColumn48
        '
        Me.GridColumn48.FieldName = "Bank_name"
        Me.GridColumn48.OptionsColumn.AllowEdit = False
        Me.GridColumn48.Name = "GridColumn48"
        Me.GridColumn48.Caption = "Bank_name"
        '
        'GridColumn49
        '
        Me.GridColumn49.FieldName = "Transaction_no"
        Me.GridColumn49.OptionsColumn.AllowEdit = False
        Me.GridColumn49.Name = "GridColumn49"
        Me.GridColumn49.Caption = "Transaction_no"
        '
        'GridColumn50
        '
        Me.GridColumn50.FieldName = "Trans_Type"
        Me.GridColumn50.OptionsColumn.AllowEdit = False
        Me.GridColumn50.Name = "GridColumn50"
        Me.GridColumn50.Caption = "Trans_Type"
        '
        'GridColumn51
        '
        Me.GridColumn51.FieldName = "u_id"
        Me.GridColumn51.OptionsColumn.AllowEdit = False
        Me.GridColumn51.Name = "GridColumn51"
        Me.GridColumn51.Caption = "u_id"
        '
        'GridColumn52
        '
        Me.GridColumn52.FieldName = "u_name"
        Me.GridColumn52.OptionsColumn.AllowEdit = False
        Me.GridColumn52.Visible = True
        Me.GridColumn52.VisibleIndex = 12
        Me.GridColumn52.Name = "GridColumn52"
        Me.GridColumn52.Caption = "المستخدم"
        '
        'GridColumn53
        '
        Me.GridColumn53.FieldName = "u_datetime"
        Me.GridColumn53.OptionsColumn.AllowEdit = False
        Me.GridColumn53.Name = "GridColumn53"
        Me.GridColumn53.Caption = "u_datetime"
        '
        'GridColumn54
        '
        Me.GridColumn54.FieldName = "ue_id"
        Me.GridColumn54.OptionsColumn.AllowEdit = False
        Me.GridColumn54.Name = "GridColumn54"
        Me.GridColumn54.Caption = "ue_id"
        '
        'GridColumn55
        '
        Me.GridColumn55.FieldName = "ue_name"
        Me.GridColumn55.OptionsColumn.AllowEdit = False
        Me.GridColumn55.Name = "GridColumn55"
        Me.GridColumn55.Caption = "ue_name"
        '
        'GridColumn56
        '
        Me.GridColumn56.FieldName = "ue_datetime"
        Me.GridColumn56.OptionsColumn.AllowEdit = False
        Me.GridColumn56.Name = "GridColumn56"
        Me.GridColumn56.Caption = "ue_datetime"
        '
        'GridColumn57
        '
        Me.GridColumn57.FieldName = "b_uploaded"
        Me.GridColumn57.OptionsColumn.AllowEdit = False
        Me.GridColumn57.Name = "GridColumn57"
        Me.GridColumn57.Caption = "b_uploaded"
        '
        'GridColumn58
        '
        Me.GridColumn58.FieldName = "receipt_fromdate"
        Me.GridColumn58.OptionsColumn.AllowEdit = False
        Me.GridColumn58.Visible = True
        Me.GridColumn58.VisibleIndex = 10
        Me.GridColumn58.Name = "GridColumn58"
        Me.GridColumn58.Caption = "من"
        '
        'GridColumn59
        '
        Me.GridColumn59.FieldName = "receipt_todate"
        Me.GridColumn59.OptionsColumn.AllowEdit = False
        Me.GridColumn59.Visible = True
        Me.GridColumn59.VisibleIndex = 11
        Me.GridColumn59.Name = "GridColumn59"
        Me.GridColumn59.Caption = "إلى"
        '
        'GridColumn60
        '
        Me.GridColumn60.FieldName = "receipt_smssent"
        Me.GridColumn60.OptionsColumn.AllowEdit = False
        Me.GridColumn60.Name = "GridColumn60"
        Me.GridColumn60.Caption = "receipt_smssent"
        '
        'GridColumn61
        '
        Me.GridColumn61.FieldName = "atype_id"
        Me.GridColumn61.OptionsColumn.AllowEdit = False
        Me.GridColumn61.Name = "GridColumn61"
        Me.GridColumn61.Caption = "atype_id"
        '
        'GridColumn64
        '
        Me.GridColumn64.FieldName = "b_period"
        Me.GridColumn64.OptionsColumn.AllowEdit = False
        Me.GridColumn64.Name = "GridColumn64"
        Me.GridColumn64.Caption = "b_period"
        '
        'GridColumn23
        '
        Me.GridColumn23.FieldName = "b_periodtype"
        Me.GridColumn23.OptionsColumn.AllowEdit = False
        Me.GridColumn23.Name = "GridColumn23"
        Me.GridColumn23.Caption = "b_periodtype"
        '
        'GridColumn65
        '
        Me.GridColumn65.FieldName = "b_arrivaldate"
        Me.GridColumn65.OptionsColumn.AllowEdit = False
        Me.GridColumn65.Name = "GridColumn65"
        Me.GridColumn65.Caption = "b_arrivaldate"
        '
        'GridColumn39
        '
        Me.GridColumn39.FieldName = "rcpt_taxincluded"
        Me.GridColumn39.OptionsColumn.AllowEdit = False
        Me.GridColumn39.Name = "GridColumn39"
        Me.GridColumn39.Caption = "rcpt_taxincluded"
        '
        'Receipt_date
        '
        Me.Receipt_date.FieldName = "Receipt_date"
        Me.Receipt_date.OptionsColumn.AllowEdit = False
        Me.Receipt_date.Visible = True
        Me.Receipt_date.VisibleIndex = 1
        Me.Receipt_date.Name = "Receipt_date"
        Me.Receipt_date.Caption = "التاريخ"
        '
        'GridColumn66
        '
        Me.GridColumn66.FieldName = "BS_Id"
        Me.GridColumn66.OptionsColumn.AllowEdit = False
        Me.GridColumn66.Name = "GridColumn66"
        Me.GridColumn66.Caption = "BS_Id"
        '
        'GridColumn62
        '
        Me.GridColumn62.FieldName = "checked"
        Me.GridColumn62.OptionsColumn.AllowEdit = False
        Me.GridColumn62.Name = "GridColumn62"
        Me.GridColumn62.Caption = "checked"
        '
        'GridColumn63
        '
        Me.GridColumn63.FieldName = "checked1"
        Me.GridColumn63.OptionsColumn.AllowEdit = False
        Me.GridColumn63.Name = "GridColumn63"
        Me.GridColumn63.Caption = "checked1"
        '
        'GridColumn67
        '
        Me.GridColumn67.FieldName = "h_receiptscanceldate"
        Me.GridColumn67.OptionsColumn.AllowEdit = False
        Me.GridColumn67.Name = "GridColumn67"
        Me.GridColumn67.Caption = "h_receiptscanceldate"
        '
        'GridColumn111
        '
        Me.GridColumn111.ColumnEdit = Me.RepositoryItemButtonSearch
        Me.GridColumn111.Visible = True
        Me.GridColumn111.VisibleIndex = 13
        Me.GridColumn111.Width = 60
        Me.GridColumn111.Name = "GridColumn111"
        Me.GridColumn111.Caption = "تعديل"
        '
        'GridColumn113
        '
        Me.GridColumn113.ColumnEdit = Me.RepositoryItemButtonPrint
        Me.GridColumn113.Visible = True
        Me.GridColumn113.VisibleIndex = 14
        Me.GridColumn113.Width = 60
        Me.GridColumn113.Name = "GridColumn113"
        Me.GridColumn113.Caption = "طباعة"
        '
        'GridColumn14
        '
        Me.GridColumn14.ColumnEdit = Me.RepositoryItemButtonPrintCompany
        Me.GridColumn14.Visible = True
        Me.GridColumn14.VisibleIndex = 15
        Me.GridColumn14.Width = 60
        Me.GridColumn14.Name = "GridColumn14"
        Me.GridColumn14.Caption = "طباعة شركة"
        '
        'GridColumn15
        '
        Me.GridColumn15.FieldName = "reason"
        Me.GridColumn15.OptionsColumn.AllowEdit = False
        Me.GridColumn15.Name = "GridColumn15"
        Me.GridColumn15.Caption = "reason"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.GridControl1)
        Me.Panel12.Location = New System.Drawing.Point(560, 513)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(535, 105)
        Me.Panel12.TabIndex = 10
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.MainView = Me.grdRefunds
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1, Me.RepositoryItemButtonEdit2})
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.grdRefunds})
        Me.GridControl1.Location = New System.Drawing.Point(0, 0)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(535, 105)
        Me.GridControl1.TabIndex = 0
        '
        'grdRefunds
        '
        Me.grdRefunds.GridControl = Me.GridControl1
        Me.grdRefunds.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn13, Me.GridColumn16, Me.GridColumn17, Me.GridColumn18, Me.GridColumn19, Me.GridColumn20, Me.GridColumn68, Me.GridColumn69, Me.GridColumn70, Me.GridColumn71, Me.GridColumn72, Me.GridColumn73, Me.GridColumn74, Me.GridColumn75, Me.GridColumn76, Me.GridColumn77, Me.GridColumn78, Me.GridColumn79, Me.GridColumn80, Me.GridColumn81, Me.GridColumn82, Me.GridColumn83, Me.GridColumn84, Me.GridColumn85, Me.GridColumn86, Me.GridColumn87, Me.GridColumn88, Me.GridColumn89, Me.GridColumn90, Me.GridColumn91, Me.GridColumn92, Me.GridColumn93, Me.GridColumn94, Me.GridColumn95, Me.GridColumn96, Me.GridColumn97, Me.GridColumn98, Me.GridColumn99, Me.GridColumn100, Me.GridColumn101, Me.GridColumn102, Me.GridColumn103})
        Me.grdRefunds.OptionsView.ShowGroupPanel = False
        Me.grdRefunds.OptionsSelection.MultiSelect = True
        Me.grdRefunds.Name = "grdRefunds"
        '
        'GridColumn1
        '
        Me.GridColumn1.FieldName = "R_ID"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Caption = "R_ID"
        '
        'GridColumn2
        '
        Me.GridColumn2.FieldName = "B_Id"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Caption = "B_Id"
        '
        'GridColumn3
        '
        Me.GridColumn3.FieldName = "b_no"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Caption = "رقم العقد"
        '
        'GridColumn4
        '
        Me.GridColumn4.FieldName = "Receipt_No"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Caption = "رقم السند"
        '
        'GridColumn5
        '
        Me.GridColumn5.FieldName = "Receipt_NoN"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Caption = "Receipt_NoN"
        '
        'GridColumn6
        '
        Me.GridColumn6.FieldName = "Receipt_date"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 1
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Caption = "التاريخ"
        '
        'GridColumn13
        '
        Me.GridColumn13.FieldName = "Receipt_HDate"
        Me.GridColumn13.OptionsColumn.AllowEdit = False
        Me.GridColumn13.Name = "GridColumn13"
        Me.GridColumn13.Caption = "Receipt_HDate"
        '
        'GridColumn16
        '
        Me.GridColumn16.FieldName = "Receipt_Time"
        Me.GridColumn16.OptionsColumn.AllowEdit = False
        Me.GridColumn16.Name = "GridColumn16"
        Me.GridColumn16.Caption = "الوقت"
        '
        'GridColumn17
        '
        Me.GridColumn17.FieldName = "Receipt_Type"
        Me.GridColumn17.OptionsColumn.AllowEdit = False
        Me.GridColumn17.Visible = True
        Me.GridColumn17.VisibleIndex = 2
        Me.GridColumn17.Name = "GridColumn17"
        Me.GridColumn17.Caption = "النوع"
        '
        'GridColumn18
        '
        Me.GridColumn18.FieldName = "Receipt_Mode"
        Me.GridColumn18.OptionsColumn.AllowEdit = False
        Me.GridColumn18.Visible = True
        Me.GridColumn18.VisibleIndex = 3
        Me.GridColumn18.Name = "GridColumn18"
        Me.GridColumn18.Caption = "طريقة الدفع"
        '
        'GridColumn19
        '
        Me.GridColumn19.FieldName = "VatEnabled"
        Me.GridColumn19.OptionsColumn.AllowEdit = False
        Me.GridColumn19.Name = "GridColumn19"
        Me.GridColumn19.Caption = "VatEnabled"
        '
        'GridColumn20
        '
        Me.GridColumn20.FieldName = "total_received"
        Me.GridColumn20.OptionsColumn.AllowEdit = False
        Me.GridColumn20.Visible = True
        Me.GridColumn20.VisibleIndex = 4
        Me.GridColumn20.Name = "GridColumn20"
        Me.GridColumn20.Caption = "المبلغ"
        '
        'GridColumn68
        '
        Me.GridColumn68.FieldName = "Amount_Received"
        Me.GridColumn68.OptionsColumn.AllowEdit = False
        Me.GridColumn68.Name = "GridColumn68"
        Me.GridColumn68.Caption = "Amount_Received"
        '
        'GridColumn69
        '
        Me.GridColumn69.FieldName = "Vat_Rate"
        Me.GridColumn69.OptionsColumn.AllowEdit = False
        Me.GridColumn69.Name = "GridColumn69"
        Me.GridColumn69.Caption = "Vat_Rate"
        '
        'GridColumn70
        '
        Me.GridColumn70.FieldName = "Vat_Amount"
        Me.GridColumn70.OptionsColumn.AllowEdit = False
        Me.GridColumn70.Name = "GridColumn70"
        Me.GridColumn70.Caption = "القيمة المضافة"
        '
        'GridColumn71
        '
        Me.GridColumn71.FieldName = "LodgingTaxRate"
        Me.GridColumn71.OptionsColumn.AllowEdit = False
        Me.GridColumn71.Name = "GridColumn71"
        Me.GridColumn71.Caption = "LodgingTaxRate"
        '
        'GridColumn72
        '
        Me.GridColumn72.FieldName = "LodgingTaxAmount"
        Me.GridColumn72.OptionsColumn.AllowEdit = False
        Me.GridColumn72.Name = "GridColumn72"
        Me.GridColumn72.Caption = "رسوم الاشغال"
        '
        'GridColumn73
        '
        Me.GridColumn73.FieldName = "Apartment_id"
        Me.GridColumn73.OptionsColumn.AllowEdit = False
        Me.GridColumn73.Name = "GridColumn73"
        Me.GridColumn73.Caption = "Apartment_id"
        '
        'GridColumn74
        '
        Me.GridColumn74.FieldName = "ReceivedFrom_id"
        Me.GridColumn74.OptionsColumn.AllowEdit = False
        Me.GridColumn74.Name = "GridColumn74"
        Me.GridColumn74.Caption = "ReceivedFrom_id"
        '
        'GridColumn75
        '
        Me.GridColumn75.FieldName = "Received_From"
        Me.GridColumn75.OptionsColumn.AllowEdit = False
        Me.GridColumn75.Visible = True
        Me.GridColumn75.VisibleIndex = 5
        Me.GridColumn75.Name = "GridColumn75"
        Me.GridColumn75.Caption = "العميل"
        '
        'GridColumn76
        '
        Me.GridColumn76.FieldName = "Purpose"
        Me.GridColumn76.OptionsColumn.AllowEdit = False
        Me.GridColumn76.Visible = True
        Me.GridColumn76.VisibleIndex = 6
        Me.GridColumn76.Name = "GridColumn76"
        Me.GridColumn76.Caption = "البيان"
        '
        'GridColumn77
        '
        Me.GridColumn77.FieldName = "Comments"
        Me.GridColumn77.OptionsColumn.AllowEdit = False
        Me.GridColumn77.Name = "GridColumn77"
        Me.GridColumn77.Caption = "Comments"
        '
        'GridColumn78
        '
        Me.GridColumn78.FieldName = "cheque_no"
        Me.GridColumn78.OptionsColumn.AllowEdit = False
        Me.GridColumn78.Name = "GridColumn78"
        Me.GridColumn78.Caption = "cheque_no"
        '
        'GridColumn79
        '
        Me.GridColumn79.FieldName = "Bank_name"
        Me.GridColumn79.OptionsColumn.AllowEdit = False
        Me.GridColumn79.Name = "GridColumn79"
        Me.GridColumn79.Caption = "Bank_name"
        '
        'GridColumn80
        '
        Me.GridColumn80.FieldName = "Transaction_no"
        Me.GridColumn80.OptionsColumn.AllowEdit = False
        Me.GridColumn80.Name = "GridColumn80"
        Me.GridColumn80.Caption = "Transaction_no"
        '
        'GridColumn81
        '
        Me.GridColumn81.FieldName = "Trans_Type"
        Me.GridColumn81.OptionsColumn.AllowEdit = False
        Me.GridColumn81.Name = "GridColumn81"
        Me.GridColumn81.Caption = "Trans_Type"
        '
        'GridColumn82
        '
        Me.GridColumn82.FieldName = "u_id"
        Me.GridColumn82.OptionsColumn.AllowEdit = False
        Me.GridColumn82.Name = "GridColumn82"
        Me.GridColumn82.Caption = "u_id"
        '
        'GridColumn83
        '
        Me.GridColumn83.FieldName = "u_name"
        Me.GridColumn83.OptionsColumn.AllowEdit = False
        Me.GridColumn83.Visible = True
        Me.GridColumn83.VisibleIndex = 7
        Me.GridColumn83.Name = "GridColumn83"
        Me.GridColumn83.Caption = "المستخدم"
        '
        'GridColumn84
        '
        Me.GridColumn84.FieldName = "u_datetime"
        Me.GridColumn84.OptionsColumn.AllowEdit = False
        Me.GridColumn84.Name = "GridColumn84"
        Me.GridColumn84.Caption = "u_datetime"
        '
        'GridColumn85
        '
        Me.GridColumn85.FieldName = "ue_id"
        Me.GridColumn85.OptionsColumn.AllowEdit = False
        Me.GridColumn85.Name = "GridColumn85"
        Me.GridColumn85.Caption = "ue_id"
        '
        'GridColumn86
        '
        Me.GridColumn86.FieldName = "ue_datetime"
        Me.GridColumn86.OptionsColumn.AllowEdit = False
        Me.GridColumn86.Name = "GridColumn86"
        Me.GridColumn86.Caption = "ue_datetime"
        '
        'GridColumn87
        '
        Me.GridColumn87.FieldName = "b_uploaded"
        Me.GridColumn87.OptionsColumn.AllowEdit = False
        Me.GridColumn87.Name = "GridColumn87"
        Me.GridColumn87.Caption = "b_uploaded"
        '
        'GridColumn88
        '
        Me.GridColumn88.FieldName = "b_uploadedat"
        Me.GridColumn88.OptionsColumn.AllowEdit = False
        Me.GridColumn88.Name = "GridColumn88"
        Me.GridColumn88.Caption = "b_uploadedat"
        '
        'GridColumn89
        '
        Me.GridColumn89.FieldName = "receipt_fromdate"
        Me.GridColumn89.OptionsColumn.AllowEdit = False
        Me.GridColumn89.Name = "GridColumn89"
        Me.GridColumn89.Caption = "من"
        '
        'GridColumn90
        '
        Me.GridColumn90.FieldName = "receipt_todate"
        Me.GridColumn90.OptionsColumn.AllowEdit = False
        Me.GridColumn90.Name = "GridColumn90"
        Me.GridColumn90.Caption = "إلى"
        '
        'GridColumn91
        '
        Me.GridColumn91.FieldName = "receipt_smssent"
        Me.GridColumn91.OptionsColumn.AllowEdit = False
        Me.GridColumn91.Name = "GridColumn91"
        Me.GridColumn91.Caption = "receipt_smssent"
        '
        'GridColumn92
        '
        Me.GridColumn92.FieldName = "rcpt_taxincluded"
        Me.GridColumn92.OptionsColumn.AllowEdit = False
        Me.GridColumn92.Name = "GridColumn92"
        Me.GridColumn92.Caption = "rcpt_taxincluded"
        '
        'GridColumn93
        '
        Me.GridColumn93.FieldName = "Rcpt_id_used"
        Me.GridColumn93.OptionsColumn.AllowEdit = False
        Me.GridColumn93.Name = "GridColumn93"
        Me.GridColumn93.Caption = "Rcpt_id_used"
        '
        'GridColumn94
        '
        Me.GridColumn94.FieldName = "ch_rcpt"
        Me.GridColumn94.OptionsColumn.AllowEdit = False
        Me.GridColumn94.Name = "GridColumn94"
        Me.GridColumn94.Caption = "ch_rcpt"
        '
        'GridColumn95
        '
        Me.GridColumn95.FieldName = "wh_id"
        Me.GridColumn95.OptionsColumn.AllowEdit = False
        Me.GridColumn95.Name = "GridColumn95"
        Me.GridColumn95.Caption = "wh_id"
        '
        'GridColumn96
        '
        Me.GridColumn96.FieldName = "city_id"
        Me.GridColumn96.OptionsColumn.AllowEdit = False
        Me.GridColumn96.Name = "GridColumn96"
        Me.GridColumn96.Caption = "city_id"
        '
        'GridColumn97
        '
        Me.GridColumn97.FieldName = "floor_id"
        Me.GridColumn97.OptionsColumn.AllowEdit = False
        Me.GridColumn97.Name = "GridColumn97"
        Me.GridColumn97.Caption = "floor_id"
        '
        'GridColumn98
        '
        Me.GridColumn98.FieldName = "GridColumn98"
        Me.GridColumn98.OptionsColumn.AllowEdit = False
        Me.GridColumn98.Name = "GridColumn98"
        Me.GridColumn98.Caption = "GridColumn98"
        '
        'GridColumn99
        '
        Me.GridColumn99.FieldName = "GridColumn99"
        Me.GridColumn99.OptionsColumn.AllowEdit = False
        Me.GridColumn99.Name = "GridColumn99"
        Me.GridColumn99.Caption = "GridColumn99"
        '
        'GridColumn100
        '
        Me.GridColumn100.FieldName = "GridColumn100"
        Me.GridColumn100.OptionsColumn.AllowEdit = False
        Me.GridColumn100.Name = "GridColumn100"
        Me.GridColumn100.Caption = "GridColumn100"
        '
        'GridColumn101
        '
        Me.GridColumn101.FieldName = "GridColumn101"
        Me.GridColumn101.OptionsColumn.AllowEdit = False
        Me.GridColumn101.Name = "GridColumn101"
        Me.GridColumn101.Caption = "GridColumn101"
        '
        'GridColumn102
        '
        Me.GridColumn102.ColumnEdit = Me.RepositoryItemButtonEdit1
        Me.GridColumn102.Visible = True
        Me.GridColumn102.VisibleIndex = 8
        Me.GridColumn102.Width = 60
        Me.GridColumn102.Name = "GridColumn102"
        Me.GridColumn102.Caption = "تعديل"
        '
        'GridColumn103
        '
        Me.GridColumn103.ColumnEdit = Me.RepositoryItemButtonEdit2
        Me.GridColumn103.Visible = True
        Me.GridColumn103.VisibleIndex = 9
        Me.GridColumn103.Width = 60
        Me.GridColumn103.Name = "GridColumn103"
        Me.GridColumn103.Caption = "طباعة"
        '
        'BPayment_GB
        '
        Me.BPayment_GB.Controls.Add(Me.BPayment_DGV)
        Me.BPayment_GB.Controls.Add(Me.RefreshBPayment_BTN)
        Me.BPayment_GB.Controls.Add(Me.CloseBPayment_BTN)
        Me.BPayment_GB.Location = New System.Drawing.Point(560, 621)
        Me.BPayment_GB.Name = "BPayment_GB"
        Me.BPayment_GB.Size = New System.Drawing.Size(535, 85)
        Me.BPayment_GB.TabIndex = 11
        Me.BPayment_GB.Text = "Payments"
        '
        'BPayment_DGV
        '
        Me.BPayment_DGV.AllowUserToAddRows = False
        Me.BPayment_DGV.ReadOnly = True
        Me.BPayment_DGV.RowHeadersVisible = False
        Me.BPayment_DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.BPayment_DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.price, Me.pending, Me.marked, Me.room_id, Me.room_name, Me.discount, Me.lodgingtax, Me.vat, Me.total, Me.received})
        Me.BPayment_DGV.Location = New System.Drawing.Point(5, 15)
        Me.BPayment_DGV.Name = "BPayment_DGV"
        Me.BPayment_DGV.Size = New System.Drawing.Size(430, 65)
        '
        'Column1
        '
        Me.Column1.Name = "Column1"
        Me.Column1.HeaderText = "Date"
        '
        'price
        '
        Me.price.Name = "price"
        Me.price.HeaderText = "Amount"
        '
        'pending
        '
        Me.pending.Name = "pending"
        Me.pending.HeaderText = "Pending"
        '
        'marked
        '
        Me.marked.Name = "marked"
        Me.marked.HeaderText = "Received"
        '
        'room_id
        '
        Me.room_id.Visible = False
        Me.room_id.Name = "room_id"
        Me.room_id.HeaderText = "Room Id"
        '
        'room_name
        '
        Me.room_name.Visible = False
        Me.room_name.Name = "room_name"
        Me.room_name.HeaderText = "Room"
        '
        'discount
        '
        Me.discount.Visible = False
        Me.discount.Name = "discount"
        Me.discount.HeaderText = "Discount"
        '
        'lodgingtax
        '
        Me.lodgingtax.Visible = False
        Me.lodgingtax.Name = "lodgingtax"
        Me.lodgingtax.HeaderText = "Lodging Tax"
        '
        'vat
        '
        Me.vat.Visible = False
        Me.vat.Name = "vat"
        Me.vat.HeaderText = "VAT"
        '
        'total
        '
        Me.total.Visible = False
        Me.total.Name = "total"
        Me.total.HeaderText = "Total"
        '
        'received
        '
        Me.received.Visible = False
        Me.received.Name = "received"
        Me.received.HeaderText = "Received"
        '
        'RefreshBPayment_BTN
        '
        Me.RefreshBPayment_BTN.Location = New System.Drawing.Point(440, 15)
        Me.RefreshBPayment_BTN.Name = "RefreshBPayment_BTN"
        Me.RefreshBPayment_BTN.Size = New System.Drawing.Size(90, 28)
        Me.RefreshBPayment_BTN.TabIndex = 0
        Me.RefreshBPayment_BTN.Text = "Recalculate"
        '
        'CloseBPayment_BTN
        '
        Me.CloseBPayment_BTN.Location = New System.Drawing.Point(440, 48)
        Me.CloseBPayment_BTN.Name = "CloseBPayment_BTN"
        Me.CloseBPayment_BTN.Size = New System.Drawing.Size(90, 28)
        Me.CloseBPayment_BTN.TabIndex = 1
        Me.CloseBPayment_BTN.Text = "Hide"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Location = New System.Drawing.Point(0, 710)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1100, 50)
        Me.Panel3.TabIndex = 12
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.SaveButton)
        Me.Panel5.Controls.Add(Me.CloseButton)
        Me.Panel5.Controls.Add(Me.CloseBookingButton)
        Me.Panel5.Controls.Add(Me.Cancel_BTN)
        Me.Panel5.Controls.Add(Me.ViewContractButton)
        Me.Panel5.Controls.Add(Me.ViewContract_BTN)
        Me.Panel5.Controls.Add(Me.ViewVoucherButton)
        Me.Panel5.Controls.Add(Me.Button1)
        Me.Panel5.Controls.Add(Me.Lists_BTN)
        Me.Panel5.Controls.Add(Me.DayByDay_BTN)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1096, 46)
        Me.Panel5.TabIndex = 0
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(5, 8)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(104, 30)
        Me.SaveButton.TabIndex = 0
        Me.SaveButton.Text = "Save"
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(114, 8)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(104, 30)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "Close"
        '
        'CloseBookingButton
        '
        Me.CloseBookingButton.Location = New System.Drawing.Point(223, 8)
        Me.CloseBookingButton.Name = "CloseBookingButton"
        Me.CloseBookingButton.Size = New System.Drawing.Size(104, 30)
        Me.CloseBookingButton.TabIndex = 2
        Me.CloseBookingButton.Text = "Checkout"
        '
        'Cancel_BTN
        '
        Me.Cancel_BTN.Location = New System.Drawing.Point(332, 8)
        Me.Cancel_BTN.Name = "Cancel_BTN"
        Me.Cancel_BTN.Size = New System.Drawing.Size(104, 30)
        Me.Cancel_BTN.TabIndex = 3
        Me.Cancel_BTN.Text = "Cancel"
        '
        'ViewContractButton
        '
        Me.ViewContractButton.Location = New System.Drawing.Point(441, 8)
        Me.ViewContractButton.Name = "ViewContractButton"
        Me.ViewContractButton.Size = New System.Drawing.Size(104, 30)
        Me.ViewContractButton.TabIndex = 4
        Me.ViewContractButton.Text = "View Contract"
        '
        'ViewContract_BTN
        '
        Me.ViewContract_BTN.Location = New System.Drawing.Point(550, 8)
        Me.ViewContract_BTN.Name = "ViewContract_BTN"
        Me.ViewContract_BTN.Size = New System.Drawing.Size(104, 30)
        Me.ViewContract_BTN.TabIndex = 5
        Me.ViewContract_BTN.Text = "Contract (MH)"
        '
        'ViewVoucherButton
        '
        Me.ViewVoucherButton.Location = New System.Drawing.Point(659, 8)
        Me.ViewVoucherButton.Name = "ViewVoucherButton"
        Me.ViewVoucherButton.Size = New System.Drawing.Size(104, 30)
        Me.ViewVoucherButton.TabIndex = 6
        Me.ViewVoucherButton.Text = "View Voucher"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(768, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 30)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Booking Detail"
        '
        'Lists_BTN
        '
        Me.Lists_BTN.Location = New System.Drawing.Point(877, 8)
        Me.Lists_BTN.Name = "Lists_BTN"
        Me.Lists_BTN.Size = New System.Drawing.Size(104, 30)
        Me.Lists_BTN.TabIndex = 8
        Me.Lists_BTN.Text = "View Transactions"
        '
        'DayByDay_BTN
        '
        Me.DayByDay_BTN.Location = New System.Drawing.Point(986, 8)
        Me.DayByDay_BTN.Name = "DayByDay_BTN"
        Me.DayByDay_BTN.Size = New System.Drawing.Size(104, 30)
        Me.DayByDay_BTN.TabIndex = 9
        Me.DayByDay_BTN.Text = "Detail"
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        ' No font scaling: XtraForm1 lays its tab controls out after this layout, in the same unscaled units.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1100, 760)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.BPayment_GB)
        Me.Controls.Add(Me.Panel12)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel14)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel16)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Booking"
        CType(Me.BPayment_DGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdRefunds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdReceipts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonPrintCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Refunds_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Services_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Receipts_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DependantSearch_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dependant_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApartmentChange_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompanyRemovePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompanyEdit_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompanySearch_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CompanyAdd_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CustomerPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EditPerson_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchPerson_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddPerson_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.BPayment_GB.ResumeLayout(False)
        Me.BPayment_GB.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.RefundsFlowLayoutPanel.ResumeLayout(False)
        Me.RefundsFlowLayoutPanel.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.ServicesFlowLayoutPanel.ResumeLayout(False)
        Me.ServicesFlowLayoutPanel.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.DependantsFlowLayoutPanel.ResumeLayout(False)
        Me.DependantsFlowLayoutPanel.PerformLayout()
        Me.Dependants_PNL.ResumeLayout(False)
        Me.Dependants_PNL.PerformLayout()
        Me.CustomerOptions_PNL.ResumeLayout(False)
        Me.CustomerOptions_PNL.PerformLayout()
        Me.ComDep_FP.ResumeLayout(False)
        Me.ComDep_FP.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Discount_PNL.ResumeLayout(False)
        Me.Discount_PNL.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
