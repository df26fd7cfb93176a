' A receipt entry form for a booking or apartment. Callers set the public properties before the
' form is shown, because each setter pushes its value into controls or runs a lookup, and the Load
' handler reads them back. Load fills the lookup lists, then takes one of two paths. In Edit mode
' it loads the existing record. Otherwise it proposes a receipt number, an amount net of VAT and
' lodging tax, and a date range that continues from the booking's last receipt. It ends by filling
' a short list of Hijri dates around today.
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public Class ReceiptFRM
    Inherits System.Windows.Forms.Form

    Public Property BookingId As Integer
        Get
            Return _bookingId
        End Get
        Set(ByVal value As Integer)
            _bookingId = value
            SetBookingNo()
        End Set
    End Property

    ''' <summary>
    ''' The setter only stores the value. Load takes it as the tax-inclusive total that it splits
    ''' into the received amount.
    ''' </summary>
    Public Property BalanceAmt As Decimal
        Get
            Return _BalanceAmt
        End Get
        Set(ByVal value As Decimal)
            _BalanceAmt = value
        End Set
    End Property

    ''' <summary>
    ''' Every assignment calls SetApartnemtnName. Load later passes the id to LoadConfig and
    ''' PopulateAllVacantRooms.
    ''' </summary>
    Public Property ApartmentId As Integer
        Get
            Return _apartmentId
        End Get
        Set(ByVal value As Integer)
            _apartmentId = value
            SetApartnemtnName()
        End Set
    End Property

    Public Property ViewMode As String
        Get
            Return _viewMode
        End Get
        Set(ByVal value As String)
            _viewMode = value
            ' The match is exact and case-sensitive, and nothing resets the button text if another
            ' value is assigned later.
            If value = "Edit" Then
                Save_BTN.Text = "Update"
            End If
        End Set
    End Property

    Public Property TaxIncluded As Boolean
        Get
            Return _TaxIncluded
        End Get
        Set(ByVal value As Boolean)
            _TaxIncluded = value
            ' The before-tax fields show only when tax is included. Load hides AfterLodgingTax_LBL
            ' in that same case.
            BeforeTax_LBL.Visible = value
            BeforeTax_TXT.Visible = value
        End Set
    End Property

    Public Property FromOutside As Boolean
        Get
            Return _FromOutside
        End Get
        Set(ByVal value As Boolean)
            _FromOutside = value
            ' Exactly one of the two panels is visible: the booking panel when true, the apartment
            ' panel when false.
            Booking_PNL.Visible = value
            Apartment_PNL.Visible = Not value
        End Set
    End Property

    ''' <summary>
    ''' Counts whole days between the two pickers and shows the count in LBLdays, then prices that
    ''' span from the booking row. For rental "m" it divides rentalamount by the stored days and
    ''' multiplies by the span: 3000 over 30 days for a 5-day span gives 500. Otherwise rentalamount
    ''' is taken as a daily rate. If more than one row is read, the last one wins, and any exception
    ''' returns 0.
    ''' </summary>
    Private Function CalcAmtDateBased() As Decimal
        Try
            Dim query As String = "select * from h_bookings where b_id = @b_id"
            Dim amount As Decimal = 0

            ' The count is negative when ToDate is earlier than FromDate.
            Dim days As Short = DateDiff(DateInterval.Day, FromDate_DTP.Value.Date, ToDate_DTP.Value.Date)
            LBLdays.Text = days
            Using command As New SqlCommand(query, Conn)
                command.Parameters.AddWithValue("@b_id", BookingId)
                Using reader As SqlDataReader = command.ExecuteReader
                    Do While reader.Read
                        If reader("rental") = "m" Then
                            amount = Math.Round(((reader("rentalamount") / reader("days")) * days), gRounding)
                        Else
                            amount = Math.Round((reader("rentalamount") * days), gRounding)
                        End If
                    Loop
                End Using
            End Using

            ' The amount is rounded twice, first to gRounding and then to gRoundingShow.
            Return Math.Round(amount, gRoundingShow)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Sub [get](ByVal data As String)

    End Sub

    Private Sub ReceiptFRM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' T and Z are not format specifiers, so they appear as literal characters in an ISO-style
        ' stamp.
        DateTimePicker1.Format = DateTimePickerFormat.Custom
        DateTimePicker1.CustomFormat = "yyyy-MM-ddTHH:mm:ssZ"

        Me.MaximizeBox = False


        ' LoadConfig runs first so gApartmentType is set before the lists are filled.
        Call LoadConfig()
        Call Populate_Bank()
        Call PopulateComboBox()
        Call PopulateComboboxBS()
        VatRate = gVatRate
        LodgingRate = gLodgingTaxRate
        VatPercent_LBL.Text = VatRate.ToString & "%"
        LodgingPercent_LBL.Text = LodgingRate.ToString & "%"
        Dim total As Decimal = 0

        ' The same gFlag2 = 1 test also unlocks the received-from box in Edit mode, the time stamp
        ' box and the second time picker.
        RcvdFromAction_PNL.Visible = (gFlag2 = 1)

        If ReceiptType_CMB.SelectedIndex = 1 Then
            ReceivedFromTextBox.Enabled = True
        End If


        total = BalanceAmt


        If ViewMode = "Edit" Then
            ReceivedFromTextBox.Enabled = (gFlag2 = 1)
            EditRecord()
        Else
            Try
                ' A new receipt gets the highest numeric receipt number plus one, prefixed with
                ' gDocPrefix. On an empty table MAX returns NULL, CStr fails, and the error is
                ' swallowed, so the number box keeps its prior text.
                If ReceiptId = 0 Then
                    Dim WhereClause As String = "Select max(Receipt_NoN) +1 as xrec From h_receipts"

                    Using command As New SqlCommand(WhereClause, Conn)
                        Using reader As SqlDataReader = command.ExecuteReader
                            reader.Read()
                            ReceiptNoTextBox.Text = gDocPrefix & CStr(reader("xrec"))
                        End Using
                    End Using

                End If
            Catch ex As Exception

            End Try


            SetPurpose()

            Dim Vat As Decimal = 0
            ' The VAT share is removed from the inclusive balance first, then the lodging share is
            ' removed from what remains. With rates of 15 and 5, a total of 115, two-place display
            ' rounding and zero adjustment: VAT is 15, which leaves 100. Lodging is 4.76, so 95.24
            ' is shown.
            If Not TaxIncluded Then
                Vat = myRound((total * (VatRate / (100 + VatRate))), gRoundingShow)
                total = total - Vat
                ' calculation after lodgingTax
                Vat = myRound((((total * (LodgingRate / (100 + LodgingRate))) + gRoundingAdjustment)), gRoundingShow)
                Vat = total - Vat


                AmtRcvd_TXT.Text = Math.Round(Vat, gRoundingShow)
            Else
                ' In this branch the field gets the whole balance, rounded with gRounding.
                Vat = Math.Round(total * (VatRate / (100 + VatRate)), gRoundingShow)
                Vat = Math.Round(total * (LodgingRate / (100 + LodgingRate)), gRoundingShow)
                Vat = total - Vat
                AmtRcvd_TXT.Text = Math.Round(total, gRounding)
            End If

            Try
                ' Up to that hour value, the range is the single day before ToDate. Otherwise it
                ' continues from the booking's latest receipt.
                If MySystem_Hour <= 239 Then
                    FromDate_DTP.Value = ToDate_DTP.Value.AddDays(-1)
                Else

                    Dim WhereClause As String = "Select max(receipt_todate) as xtodate From h_receipts where Receipt_Type NOT IN ('I', 'O') AND B_Id = @b_id"

                    Using command As New SqlCommand(WhereClause, Conn)
                        command.Parameters.AddWithValue("@b_id", BookingId)
                        Using reader As SqlDataReader = command.ExecuteReader()
                            reader.Read()

                            FromDate_DTP.Value = IIf(IsDBNull(reader("xtodate")), Now.Date, reader("xtodate"))
                            ToDate_DTP.Value = FromDate_DTP.Value.AddDays(1)

                            Me.BackColor = Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(163, Byte), Integer))
                        End Using
                    End Using
                End If
            Catch ex As Exception

            End Try

        End If

        SetLang(gLang)

        AfterLodgingTax_LBL.Visible = Not TaxIncluded

        Try
            Icon = New System.Drawing.Icon(gIconFile)
        Catch ex As Exception

        End Try

        'populate Charge Receipt
        Try
            ChRcpt_CMB.Items.Clear()
            PopulateChRcpt()
            ' If the default head is not in the list, SelectedIndex becomes -1 and the first entry
            ' is picked. On an empty list that assignment throws and is swallowed.
            ChRcpt_CMB.SelectedValue = gDefaultExpenseHead
            If ChRcpt_CMB.SelectedIndex < 0 Then
                ChRcpt_CMB.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try

        Try
            Populate_RoomType()
            PeriodType_CMB.SelectedIndex = 0

        Catch ex As Exception

        End Try

        ' The flag is set only after every picker value above has been assigned.
        mChangeDateBasedAmt = True 'allow to change date based amt

        txttime_stamp.Enabled = (gFlag2 = 1) 'it is disactivated as this value is set by system

        Time_DTP2.Enabled = (gFlag2 = 1) ' it is disactivated as this value is set by system

        PopulateAllVacantRooms(ApartmentId)

        ' The returned amount is discarded here; only the LBLdays count is kept.
        CalcAmtDateBased()

        ComboBox2.Items.Clear()
        ' this is for date proprties

        ' Define the date you want in Hijri format
        Dim umAlQuraCalendar As New UmAlQuraCalendar()
        ' The box text is today's Um al-Qura date as dd/MM/yyyy. The list holds five dates, from
        ' two days before to two days after, because each step keeps the same time of day.
        Dim nowDate As DateTime = DateTime.Now
        Dim hijriYear As Integer = umAlQuraCalendar.GetYear(nowDate)
        Dim hijriMonth As Integer = umAlQuraCalendar.GetMonth(nowDate)
        Dim hijriDay As Integer = umAlQuraCalendar.GetDayOfMonth(nowDate)

        ' Format the date in Hijri using the custom format string

        ComboBox2.Text = String.Format("{0:00}/{1:00}/{2}", hijriDay, hijriMonth, hijriYear)

        Dim startDate As DateTime = nowDate.AddDays(-2)
        Dim endDate As DateTime = nowDate.AddDays(2)

        ' Iterate through each day in the range and get the Hijri date components
        Dim currentDate As DateTime = startDate
        While currentDate <= endDate
            Dim year As Integer = umAlQuraCalendar.GetYear(currentDate)
            Dim month As Integer = umAlQuraCalendar.GetMonth(currentDate)
            Dim day As Integer = umAlQuraCalendar.GetDayOfMonth(currentDate)

            ' Format the date in Hijri using the custom format string
            ComboBox2.Items.Add(String.Format("{0:00}/{1:00}/{2}", day, month, year))

            currentDate = currentDate.AddDays(1)
        End While

    End Sub


    ''' <summary>
    ''' Binds the combo to expense categories flagged ch_rcpt = 1, sorted by name. A failure is
    ''' swallowed and leaves the combo without a data source.
    ''' </summary>
    Private Sub PopulateChRcpt()
        Try

            Dim check_Query As String
            check_Query = "select expcat_id, expcat_name from h_expcat where ch_rcpt = 1 order by 2"
            Dim data As New SqlDataAdapter
            Dim ds As New DataSet

            Using command As New SqlCommand(check_Query, Conn)
                data.SelectCommand = command
                data.Fill(ds)
                With ChRcpt_CMB
                    .DataSource = ds.Tables(0)
                    .ValueMember = "expcat_id"
                    .DisplayMember = "expcat_name"
                End With
                data.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the apartment and its type for ApartmentId within warehouse gWh_ID, but keeps only the
    ''' type name, in gApartmentType. With no matching row the global keeps whatever value it held
    ''' before.
    ''' </summary>
    Private Sub LoadConfig()
        Try


            Dim check_Query As String = "SELECT h_Apartment.a_id, h_Apartment.a_name, h_Apartment.a_name_ar, h_Apartment.a_floorId, h_Apartment.a_price_dp, h_Apartment.a_price_d, h_Apartment.a_price_dm, h_Apartment.a_price_m, h_Apartment.a_price_mm, h_Apartment.a_price_h, h_Apartment.a_price_hm, h_Apartment.a_status, h_Apartment.Booking_id, h_apartmenttype.atype_name FROM h_Apartment INNER JOIN h_apartmenttype ON h_Apartment.atype_id = h_apartmenttype.atype_id where a_id = @a_id AND wh_id = @wh_id"

            Using command As New SqlCommand(check_Query, Conn)
                command.Parameters.AddWithValue("@a_id", ApartmentId)
                command.Parameters.AddWithValue("@wh_id", gWh_ID)
                Using reader As SqlDataReader = command.ExecuteReader
                    Do While reader.Read
                        gApartmentType = reader("atype_name").ToString
                    Loop
                End Using
            End Using
        Catch ex As Exception

        End Try

    End Sub


End Class
