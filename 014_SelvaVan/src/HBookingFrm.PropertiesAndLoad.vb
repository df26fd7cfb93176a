' Sets up the booking form: bound properties, localized captions, and the work done when the form
' loads. Each property setter stores its value in a backing field and most also copy it into a
' control, so assigning the property keeps the screen in step. On load, the form reads tax rates
' from the config table, applies the language captions and fills the booking source, discount type
' and apartment lists from the database. It then loads an existing booking for editing when
' BookingId > 0, or sets up defaults for a new one. The config query uses the shared Conn before
' PopulateCombobox checks it, so Conn must already be open when the form loads.
#Region "Imports"

Imports System.Globalization
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraScheduler
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports SelvaVan.GlobalModule
Imports System.CodeDom
#End Region

Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

#Region "Properties"
    ''' <summary>
    ''' The getter returns the backing field, not PeakPriceTextBox, so text typed into the box later
    ''' is not seen through this property unless other code assigns it.
    ''' </summary>
    Public Property PeakPrice() As Integer
        Get
            Return _peakPrice
        End Get
        Set(ByVal value As Integer)
            _peakPrice = value
            ' The Integer is converted to text implicitly, so 350 shows as "350".
            PeakPriceTextBox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored; unlike the neighbouring properties, no control shows this value.
    ''' </summary>
    Public Property OLDPrice() As Decimal
        Get
            Return _OLDprice
        End Get
        Set(ByVal value As Decimal)
            _OLDprice = value
        End Set
    End Property

    Public Property BookingClosed() As Boolean
        Get
            Return _BookingClosed
        End Get

        Set(ByVal Value As Boolean)
            _BookingClosed = Value
            ' The checkout button is enabled only while the booking is open, and the label text is
            ' switched to match.
            CloseBookingButton.Enabled = Not Value
            If Value = True Then
                BookingClosedLabel.Text = "Booking Closed"
            Else
                BookingClosedLabel.Text = "Booking Open"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored only; no label is updated here, unlike NetAmount and TotalWithTax.
    ''' </summary>
    Public Property TotalAmt() As Decimal
        Get
            Return _totalAmt
        End Get
        Set(ByVal value As Decimal)
            _totalAmt = value
        End Set
    End Property

    Public Property NetAmount() As Decimal
        Get
            Return _netAmount
        End Get
        Set(ByVal value As Decimal)
            _netAmount = value
            ' The Decimal is converted with the current culture and keeps its scale, so 1250.50D
            ' shows as "1250.50" or "1250,50" depending on the decimal separator.
            NetAmountLabelValue.Text = value
        End Set
    End Property

    Public Property CalDate() As Date
        Get
            Return _CalDate
        End Get
        Set(ByVal Value As Date)
            _CalDate = Value
            ' Setting CalDate also moves the check-out picker; for a new booking, Load later adds
            ' one day to that picker and puts CalDate into the check-in picker. With CalDate set
            ' to day D, check-in becomes D and check-out D+1. The value must lie within the
            ' picker's allowed range, or the assignment throws.
            GToDate_DTP.Value = Value
        End Set
    End Property


    Public Property TotalWithTax() As Decimal
        Get
            Return _totalWithTax
        End Get
        Set(ByVal value As Decimal)
            _totalWithTax = value
            TotalWithTax_LBL.Text = value
        End Set
    End Property

    Public Property BalanceAmount As Decimal
        Get
            Return _balanceAmount
        End Get
        Set(ByVal value As Decimal)
            _balanceAmount = value
            BalanceValue_LBL.Text = value

        End Set
    End Property
    Public Property CompanyId() As Integer
        Get
            Return _companyId
        End Get
        Set(ByVal value As Integer)
            _companyId = value
            ' Each assignment runs a GetCompanyName lookup, so setting the same id twice looks it
            ' up twice.
            CompanyNameTextBox.Text = GetCompanyName(value)
        End Set
    End Property

    Public Property CustomerBlocked As Boolean
        Get
            Return _customerBlocked
        End Get
        Set(ByVal value As Boolean)
            _customerBlocked = value
            If value = True Then
                ' A blocked customer turns the customer name label red; otherwise it gets the pale
                ' yellow ARGB 255,255,192.
                Label20.BackColor = Color.Red
            Else
                Label20.BackColor = Color.FromArgb(255, 255, 192)
            End If
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Any code other than "en", "ar" or "ur" leaves every caption as set in the designer. The "ur"
    ''' branch sets fewer controls, such as FromDate_LBL, the S labels, DayByDay_BTN and
    ''' BeforeTax_LBL, so those keep whatever text they had before. Exceptions are caught and
    ''' ignored.
    ''' </summary>
    Private Sub SetLang(ByVal pLang As String)
        Try
            If pLang = "en" Then
                RefreshBPayment_BTN.Text = "Recalculate"
                CloseBPayment_BTN.Text = "Hide"
                Me.Text = "Booking"
                Label1.Text = "Booking Number"
                Label2.Text = "Booking Source"
                Label15.Text = "Booking Date"
                GroupBox3.Text = "Period"
                GroupBox2.Text = "Rental Type"
                Hourly_RB.Text = "Hourly"
                Daily_RB.Text = "Daily"
                Monthly_RB.Text = "Monthly"
                MonthsLabel.Text = "Months"
                Label3.Text = "Calendar"
                FromDate_LBL.Text = "Check-In"
                ToDate_LBL.Text = "Check-Out"
                ' English leaves Label8 empty, while Arabic gives it a caption.
                Label8.Text = ""
                Label4.Text = "From"
                Label5.Text = "To"
                Label10.Text = "Days"
                Label12.Text = "To"
                Label13.Text = "From"
                Label16.Text = "Hours"
                Label9.Text = "Hijri"
                Label7.Text = "From"
                Label6.Text = "To"
                Label17.Text = "Price"
                Label18.Text = "Peak Price"
                Label21.Text = "Customer"
                Label19.Text = "Company"
                Label20.Text = "No customer Selected"
                DependsLabel.Text = "Dependents"
                Receipts_LBL.Text = "Receipts"
                RefundLabel.Text = "Refund"
                Services_LBL.Text = "Services"
                CloseButton.Text = "Close"
                SaveButton.Text = "Save"
                CloseBookingButton.Text = "Checkout"
                A1.Text = "Rental Amount"
                A2.Text = "Period"
                A3.Text = "Over Rental"
                A4.Text = "Insurance"
                A5.Text = "Total Amount"
                A6.Text = "Discount Type"
                A7.Text = "Discount"
                B1.Text = "Net Amount"
                B2.Text = "VAT"
                B3.Text = "Lodging Tax"
                B4.Text = "Total With Tax"
                B5.Text = "Received Amount"
                B6.Text = "Balance"
                B7.Text = "Period Value"
                S1_LBL.Text = "Buffet"
                ' In English only the first service label has a caption; S2 to S6 are blanked.
                S2_LBL.Text = ""
                S3_LBL.Text = ""
                S4_LBL.Text = ""
                S5_LBL.Text = ""
                S6_LBL.Text = ""
                ViewVoucherButton.Text = "View Voucher"
                ViewContractButton.Text = "View Contract"
                Lists_BTN.Text = "View Transactions"
                DayByDay_BTN.Text = "Detail"
                TaxIncluded_CHK.Text = "Tax Included"
                BeforeTax_LBL.Text = "Before tax"
                Cancel_BTN.Text = "Cancel"
            ElseIf pLang = "ar" Then
                RefreshBPayment_BTN.Text = "اعادة حساب"
                CloseBPayment_BTN.Text = "إخفاء"
                Me.Text = "الحجز"
                Label1.Text = "رقم العقد"
                Label2.Text = "مصدر الحجز"
                Label15.Text = "التاريخ"
                GroupBox3.Text = "الفترة"
                GroupBox2.Text = "الإيجار"
                Hourly_RB.Text = "ساعات"
                Daily_RB.Text = "يومي"
                Monthly_RB.Text = "شهرياً"
                MonthsLabel.Text = "الشهور"
                Label3.Text = "التقويم"
                FromDate_LBL.Text = "دخول"
                ToDate_LBL.Text = "خروج"
                Label4.Text = "من"
                Label5.Text = "الى"
                Label10.Text = "الأيام"
                Label8.Text = "خروج / دخول"
                Label12.Text = "الى"
                Label13.Text = "من"
                Label16.Text = "ساعات"
                Label9.Text = "هجري"
                Label7.Text = "من"
                Label6.Text = "الى"
                Label17.Text = "سعر"
                Label18.Text = "سعر الذروة"
                Label21.Text = "العميل"
                Label19.Text = "الشركة"
                Label20.Text = "لا يوجد عميل محدد"
                DependsLabel.Text = "المرافقون"
                Receipts_LBL.Text = "سندات القبض"
                RefundLabel.Text = "سندات الصرف"
                Services_LBL.Text = "الخدمات"
                CloseButton.Text = "أغلق"
                SaveButton.Text = "حفظ"
                CloseBookingButton.Text = "مغادرة النزيل"
                A1.Text = "مبلغ الإيجار"
                A2.Text = "فترة"
                A3.Text = "أكثر من تأجير"
                A4.Text = "تأمين"
                A5.Text = "المبلغ الإجمالي"
                A6.Text = "نوع الخصم"
                A7.Text = "الخصم"
                B1.Text = "الصافي"
                B2.Text = "القيمة المضافة"
                B3.Text = "رسم اشغال"
                B4.Text = "المجموع مع الضرائب"
                B5.Text = "المبلغ الذي تسلمه"
                B6.Text = "المبلغ المتبقي"
                B7.Text = "قيمة الفترة"
                S1_LBL.Text = "بوفيه"
                S2_LBL.Text = "عصير"
                S3_LBL.Text = "حلويات"
                S4_LBL.Text = "طبخ"
                S5_LBL.Text = "آخر"
                S6_LBL.Text = "آخر2"
                ViewVoucherButton.Text = "عرض القسيمة"
                ViewContractButton.Text = "عرض العقد"
                Lists_BTN.Text = "مدفوعات النزيل"
                DayByDay_BTN.Text = "تفاصیل "
                TaxIncluded_CHK.Text = "وشملت الضريبة"
                BeforeTax_LBL.Text = "قبل الضرائب"
                Cancel_BTN.Text = "إلغاء الحجز ؟"
            ElseIf pLang = "ur" Then
                CloseBPayment_BTN.Text = "Hide"
                RefreshBPayment_BTN.Text = "Recalculate"
                Me.Text = "Booking"
                Label1.Text = "Booking Number"
                Label2.Text = "Booking Source"
                Label15.Text = "Booking Date"
                GroupBox3.Text = "Period"
                GroupBox2.Text = "Rental Type"
                Hourly_RB.Text = "Hourly"
                Daily_RB.Text = "Daily"
                Monthly_RB.Text = "Monthly"
                MonthsLabel.Text = "Months"
                Label3.Text = "Calendar"
                Label4.Text = "From"
                Label5.Text = "To"
                Label10.Text = "Days"
                Label12.Text = "To"
                Label13.Text = "From"
                Label16.Text = "Hours"
                Label9.Text = "Hijri"
                Label7.Text = "From"
                Label6.Text = "To"
                Label17.Text = "Price"
                Label18.Text = "Peak Price"
                Label21.Text = "Customer"
                Label19.Text = "Company"
                Label20.Text = "No customer Selected"
                DependsLabel.Text = "Dependents"
                Receipts_LBL.Text = "Receipts"
                RefundLabel.Text = "Refund"
                Services_LBL.Text = "Services"
                CloseButton.Text = "Close"
                SaveButton.Text = "Save"
                CloseBookingButton.Text = "Checkout"
                A1.Text = "Rental Amount"
                A2.Text = "Period"
                A3.Text = "Over Rental"
                A4.Text = "Insurance"
                A5.Text = "Total Amount"
                A6.Text = "Discount Type"
                A7.Text = "Discount"
                B1.Text = "Net Amount"
                B2.Text = "VAT"
                B3.Text = "Lodging Tax"
                B4.Text = "Total With Tax"
                B5.Text = "Received Amount"
                B6.Text = "Balance"
                B7.Text = "Period Value"
                ViewVoucherButton.Text = "View Voucher"
                ViewContractButton.Text = "View Contract"
                Lists_BTN.Text = "Trsactions List"
                TaxIncluded_CHK.Text = "Tax Included"
                Cancel_BTN.Text = "Cancel "
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing whatever the input, which a Date caller receives as the default Date value.
    ''' </summary>
    Public Shared Function GetDateTimeFromArabicNumerals(s As String) As Date
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing whatever the arguments, so callers get a null String.
    ''' </summary>
    Public Function ConvertDateCalendar(DateConv As Date, Calendar As String, DateLangCulture As String) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Also returns Nothing for any date passed in.
    ''' </summary>
    Private Function ConvertToCurrentCulture(dv As Date) As String
        Return Nothing
    End Function
#End Region

#Region "Events"
    Private Sub BookingFRM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The first "=" assigns and the second compares, so the panel is enabled only when
            ' gFlag6 equals 1; a failed comparison is ignored and leaves the designer setting.
            Discount_PNL.Enabled = gFlag6 = 1
        Catch ex As Exception
        End Try
        Hall_CMB.SelectedIndex = 0
        ' Only the first config row is read. Val turns leading numeric text into a number, for
        ' example "15" becomes 15, and non-numeric text becomes 0. With no rows, VatRate and
        ' LodgingTaxRate keep their earlier values.
        Using cmd As SqlCommand = New SqlCommand("select top 1 * from config", Conn)
            Using R As SqlDataReader = cmd.ExecuteReader()
                If R.HasRows = True Then
                    R.Read()
                    VatRate = Val(R("cfg_vatrate"))
                    LodgingTaxRate = Val(R("cfg_lodgingtaxrate"))
                End If
            End Using
        End Using
        Try
            ' If the icon file cannot be loaded, the error is ignored and the default icon stays.
            Icon = New System.Drawing.Icon(gIconFile)
        Catch ex As Exception
        End Try
        ' SetLang runs before the lists are filled, and its window title is then replaced by the
        ' product version on the next lines.
        SetLang(gLang)
        PopulateCombobox()
        Text = My.Settings.ProductVersion
        ApartmentName_LBL.Text = ApartmentName
        CustomerOptions_PNL.Visible = True
        ' A positive BookingId means an existing booking. Its record and customer are loaded, the
        ' rental type group and check-out picker are locked, and receipts and refunds are read
        ' after the record.
        If BookingId > 0 Then
            ' For an existing booking, the tax-included checkbox is editable only when gFlag12
            ' equals 1.
            TaxIncluded_CHK.Enabled = gFlag12 = 1
            EditRecord()
            SetCustomerInfo()
            GroupBox2.Enabled = False
            GFromDate_DTP.Enabled = True
            GToDate_DTP.Enabled = False
            Get_receipts()
            Get_refunds()
        Else
            ' A new booking starts from the apartment's day price and peak price and defaults to
            ' Daily rental with the first calendar and discount choices.
            SetApartmentInfo(ApartmentId)
            Price_TXT.Text = DayPrice
            PeakPriceTextBox.Text = DayPeakPrice
            ' Whatever the check-out picker holds at this point, which is CalDate if that was set,
            ' is pushed one day ahead.
            GToDate_DTP.Value = GToDate_DTP.Value.AddDays(1)
            ' The second pair of pickers is also set to span one day.
            ToDate_DTP.Value = FromDate_DTP.Value.AddDays(1)
            Daily_RB.Checked = True
            CalendarComboBox.SelectedIndex = 0
            Discount_CMB.SelectedIndex = 0
            GroupBox2.Enabled = True
            GFromDate_DTP.Enabled = True
            GToDate_DTP.Enabled = True
            ' This runs after the check-out adjustment, so check-in ends up one day before
            ' check-out when CalDate was set beforehand.
            GFromDate_DTP.Value = CalDate
            HDate_TXT.Items.Clear()
            ' The Hijri text defaults to today's Um Al-Qura date, and its drop-down lists the
            ' Hijri dates for today and two days either side.
            Dim j As New UmAlQuraCalendar
            Dim h As Date = DateTime.Now
            Dim h_y As Integer = j.GetYear(h)
            Dim h_m As Integer = j.GetMonth(h)
            Dim h_d As Integer = j.GetDayOfMonth(h)
            ' Day and month are padded to two digits, so day 5 of month 9 shows as "05/09/"
            ' followed by the year.
            HDate_TXT.Text = $"{h_d:00}/{h_m:00}/{h_y}"
            ' MaxDate holds the earlier bound (today minus 2) and MinDate the later one (today
            ' plus 2), despite their names.
            Dim MaxDate As Date = h.AddDays(-2)
            Dim MinDate As Date = h.AddDays(2)
            Dim dayCursor As Date = MaxDate
            ' Both bounds are included, so the loop adds five entries. All of them carry the
            ' current time of day, which does not affect the Hijri day.
            While dayCursor <= MinDate
                Dim y As Integer = j.GetYear(dayCursor)
                Dim m As Integer = j.GetMonth(dayCursor)
                Dim d As Integer = j.GetDayOfMonth(dayCursor)
                HDate_TXT.Items.Add($"{d:00}/{m:00}/{y}")
                dayCursor = dayCursor.AddDays(1)
            End While

        End If
        ' The edit-person icon is shown only when gFlag3 equals 1.
        EditPerson_PIC.Visible = gFlag3 = 1
        ' The FromDate picker stays disabled in both branches.
        FromDate_DTP.Enabled = False
        Try
            ' ApartmentId is overwritten with the apartment selected in the list. In the
            ' new-booking branch, SetApartmentInfo ran earlier with the previous ApartmentId. A
            ' failed conversion is ignored.
            ApartmentId = Hall_CMB.SelectedValue
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each chosen person is added as a new DependantTile at the end of the flow panel; the tiles
    ''' already in the panel are not consulted.
    ''' </summary>
    Private Sub DependantSearchPictureBox_Click(sender As Object, e As EventArgs) Handles DependantSearch_PIC.Click
        Using search As PersomSearchForm2 = New PersomSearchForm2()
            search.ShowDialog()
            If search.Selected Then
                Dim tile As DependantTile = New DependantTile()
                tile.DependantId = search.PersonId
                DependantsFlowLayoutPanel.Controls.Add(tile)
            End If
        End Using
    End Sub

    Private Sub AddPersonPictureBox_Click(sender As Object, e As EventArgs) Handles AddPerson_PIC.Click
        Using PersonForm As PersonForm = New PersonForm
            PersonForm.ShowDialog()
            If PersonForm.RecordSaved Then
                ' This sets the backing field directly, whereas the search handler assigns the
                ' CustomerId property; SetCustomerInfo then refreshes the display from it.
                _CustomerId = PersonForm.PersonId
                SetCustomerInfo()
            End If
        End Using
    End Sub

    Private Sub EditPersonPictureBox_Click(sender As Object, e As EventArgs) Handles EditPerson_PIC.Click
        ' Editing needs a customer id greater than 0; otherwise the user is told and no dialog
        ' opens.
        If _CustomerId <= 0 Then
            MsgBox("Nothing to Edit, Select customer and then edit", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Using PersonForm As PersonForm = New PersonForm
            PersonForm.PersonId = _CustomerId
            PersonForm.ShowDialog()
            If PersonForm.RecordSaved Then
                SetCustomerInfo()
            End If
        End Using
    End Sub

    Private Sub SearchPersonPictureBox_Click(sender As Object, e As EventArgs) Handles SearchPerson_PIC.Click
        Using PersonSearchForm As PersomSearchForm2 = New PersomSearchForm2()
            PersonSearchForm.ShowDialog()
            If PersonSearchForm.Selected Then
                ' The name and id are set first, so the label and the blocked colour refer to the
                ' chosen person before SetCustomerInfo reloads their details.
                CustomerName = PersonSearchForm.PersonName
                CustomerId = PersonSearchForm.PersonId
                Label20.Text = CustomerName
                CustomerBlocked = PersonSearchForm.IsBlocked
                SetCustomerInfo()
            End If
        End Using
    End Sub

    Private Sub DependantPictureBox_Click(sender As Object, e As EventArgs) Handles Dependant_PIC.Click
        Using PersonForm As PersonForm = New PersonForm()
            PersonForm.ShowDialog()
            If PersonForm.RecordSaved Then
                Dim tile As DependantTile = New DependantTile()
                tile.DependantId = PersonForm.PersonId
                DependantsFlowLayoutPanel.Controls.Add(tile)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' One SqlCommand is reused for two queries, and each reader is closed before the next
    ''' ExecuteReader, because a connection allows only one open reader unless MARS is enabled.
    ''' </summary>
    Private Sub PopulateCombobox()
        Using cmd As New SqlCommand()
        Dim dr As SqlDataReader
        Dim sql As String
        'Booking Source
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If

        cmd.Connection = Conn
        ' The English and Arabic source names are joined into one display string. If either column
        ' is NULL, the SQL "+" gives NULL, which ToString turns into an empty caption.
        sql = "SELECT Bs_id, Bs_name  + bs_name_ar as bs_name FROM h_bookingsource"
        cmd.CommandText = sql
        dr = cmd.ExecuteReader()
        Using dr

        BookingSourceComboBox.Items.Clear()
        ' The member names match the DataTable's "Text" and "Value" columns, which are added next.
        BookingSourceComboBox.DisplayMember = "Text"
        BookingSourceComboBox.ValueMember = "Value"
        Dim RecList = New DataTable()
        RecList.Columns.Add("Text", GetType(String))
        RecList.Columns.Add("Value", GetType(Integer))

        While (dr.Read())
            RecList.Rows.Add(dr.Item("Bs_name").ToString(), dr.Item("Bs_Id"))
        End While
        BookingSourceComboBox.DataSource = RecList
        ' Selecting index 0 requires at least one booking source row; an empty table throws here,
        ' and the exception is not caught within this method.
        BookingSourceComboBox.SelectedIndex = 0
        dr.Close()
        End Using

        'Discount Types
        sql = "SELECT dt_id, dt_name FROM h_DiscountType"
        ' The same command and connection are reused, which works only because the first reader
        ' was closed above.
        cmd.CommandText = sql
        dr = cmd.ExecuteReader()
        Using dr

        DiscountType_CMB.Items.Clear()
        DiscountType_CMB.DisplayMember = "Text"
        DiscountType_CMB.ValueMember = "Value"
        Dim RecList2 = New DataTable()
        RecList2.Columns.Add("Text", GetType(String))
        RecList2.Columns.Add("Value", GetType(Integer))

        While (dr.Read())
            RecList2.Rows.Add(dr.Item("dt_name").ToString(), dr.Item("dt_id"))
        End While
        DiscountType_CMB.DataSource = RecList2
        ' As with booking sources, at least one discount type row must exist.
        DiscountType_CMB.SelectedIndex = 0
        dr.Close()
        End Using
        End Using
        ' Unlike the two lists above, the apartment list is wrapped in Try, so a failure here is
        ' ignored and leaves Hall_CMB unbound.
        Try
            Dim apartmentsSql As String = "SELECT a_id, a_name   FROM h_apartment order by a_name"
            Using cmd3 As SqlCommand = New SqlCommand(apartmentsSql, Conn)
                Using dr3 As SqlDataReader = cmd3.ExecuteReader()
                    Hall_CMB.Items.Clear()
                    Dim ApartmentList = New DataTable()
                    ApartmentList.Columns.Add("Text", GetType(String))
                    ApartmentList.Columns.Add("Value", GetType(Integer))
                    While (dr3.Read())
                        ApartmentList.Rows.Add(dr3.Item("a_name").ToString(), dr3.Item("a_Id"))
                    End While
                    ' Here DataSource is set before the display and value members, the reverse of
                    ' the order used for the earlier lists.
                    Hall_CMB.DataSource = ApartmentList
                    Hall_CMB.DisplayMember = "Text"
                    Hall_CMB.ValueMember = "Value"
                    ' Load then reads ApartmentId from this first entry unless the user has
                    ' changed it.
                    Hall_CMB.SelectedIndex = 0
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
