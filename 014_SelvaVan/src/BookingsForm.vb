' Loads, shows and saves one apartment booking held in h_Bookings, along with its per-day rows in
' h_bookingdays, all through the shared connection Conn. GetBookingsDetails copies the header row
' into the editors and amount properties, and keeps the stored discount in xDiscount. UpdateRecord
' writes the editors and properties back and stamps a discount date when that discount was edited.
' When the rental amount differs from the stored one, it also reprices the day rows from today
' onward. Calc sums the day rows for the booking in txtBookingId and fills the tax and total
' labels; it runs on load and again after a save.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Public Class BookingsForm
    ''' <summary>
    ''' Adapter fills ds under the table name Bookings, and GetBookingsDetails then reads the first
    ''' table of ds.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    Dim ds As New DataSet
    Dim GSQLCmd As New SqlCommand
    Private _BookingClosed As Boolean
    ''' <summary>
    ''' Holds the stored rental amount rounded to a whole number at load time. It is a Short, so a
    ''' value above 32767 overflows, and the load's catch reports that as a loading error.
    ''' </summary>
    Dim Oldvalue_Rental As Short = 0
    ''' <summary>
    ''' Holds the discount as loaded from the database. UpdateRecord compares the edited discount
    ''' with it to decide whether discountdate is written.
    ''' </summary>
    Dim xDiscount As Decimal = 0
    Private _companyId As Integer
    Private _totalAmt As Decimal
    Private _netAmount As Decimal
    Private _totalWithTax As Decimal
    Public _balanceAmount As Decimal

    ''' <summary>
    ''' Starts from gVatRate until GetBookingsDetails replaces it with the booking's stored rate.
    ''' UpdateRecord uses it for both the header row and the per-day VAT.
    ''' </summary>
    Public Property VatRate As Decimal = gVatRate
    Public Property VatAmount As Decimal
    Public Property LodgingTaxRate As Decimal = gLodgingTaxRate
    Public Property LodgingTaxAmount As Decimal
    Public Property Dependants As Integer
    Public Property BookingId As Integer
    Public Property CustomerId As Integer
    Public Property CustomerName As String
    Public Property AidOld As Integer
    Public Property IsApartmentChanged As Boolean
    Public Property DayMinPrice As Decimal

    ''' <summary>
    ''' Holds the rental amount read at the start of UpdateRecord, before the header is rewritten.
    ''' It therefore still has the previous value that decides whether day rows are repriced.
    ''' </summary>
    Dim OLD_RentalPrice As Decimal = 0

    Public Property BookingClosed As Boolean
        Get
            Return _BookingClosed
        End Get
        Set(value As Boolean)
            _BookingClosed = value
        End Set
    End Property

    Public Property CompanyId As Integer
        Get
            Return _companyId
        End Get
        Set(value As Integer)
            _companyId = value
        End Set
    End Property

    Public Property TotalAmt As Decimal
        Get
            Return _totalAmt
        End Get
        Set(value As Decimal)
            _totalAmt = value
        End Set
    End Property

    Public Property NetAmount As Decimal
        Get
            Return _netAmount
        End Get
        Set(value As Decimal)
            _netAmount = value
        End Set
    End Property

    Public Property TotalWithTax As Decimal
        Get
            Return _totalWithTax
        End Get
        Set(value As Decimal)
            _totalWithTax = value
        End Set
    End Property

    Public Property BalanceAmount As Decimal
        Get
            Return _balanceAmount
        End Get
        Set(value As Decimal)
            _balanceAmount = value
        End Set
    End Property


    ''' <summary>
    ''' Only the totals are computed on load. If txtBookingId is empty, Val gives 0 and the query
    ''' sums the rows of booking 0.
    ''' </summary>
    Private Sub BookingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Calc()
    End Sub

    ''' <summary>
    ''' Binds the discount-type lookup to h_DiscountType and preselects the first row. If the table
    ''' is empty, Rows(0) throws and the empty catch skips the remaining column setup.
    ''' </summary>
    Sub populate_Discount()
        Try
            Dim Cmd As New SqlDataAdapter("SELECT dt_id, dt_name FROM h_DiscountType", Conn)
            Dim dt_ As New DataTable
            Cmd.Fill(dt_)
            DiscountType_CMB.Properties.DataSource = dt_
            DiscountType_CMB.Properties.ValueMember = "dt_id"
            DiscountType_CMB.Properties.DisplayMember = "dt_name"
            DiscountType_CMB.EditValue = dt_.Rows(0).Item(DiscountType_CMB.Properties.ValueMember)

            DiscountType_CMB.Properties.View.PopulateColumns(dt_)
            DiscountType_CMB.Properties.View.Columns("dt_id").Visible = False
            DiscountType_CMB.Properties.View.Columns("dt_name").Visible = True
            DiscountType_CMB.Properties.View.OptionsView.ShowColumnHeaders = False

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same pattern for visit purposes, ordered by vp_id. The displayed text joins the two
    ''' name columns with no separator.
    ''' </summary>
    Public Sub PopulateVp_id()

        Try
            Dim gsqlda As New SqlDataAdapter("SELECT vp_id, vp_name_ar + vp_name AS vb  FROM h_visitpurpose order by vp_id", Conn)
            Dim dt_ As New DataTable
            gsqlda.Fill(dt_)
            VisitPurpose_CMB.Properties.DataSource = dt_
            VisitPurpose_CMB.Properties.ValueMember = "vp_id"
            VisitPurpose_CMB.Properties.DisplayMember = "vb"
            VisitPurpose_CMB.EditValue = dt_.Rows(0).Item(VisitPurpose_CMB.Properties.ValueMember)

            VisitPurpose_CMB.Properties.View.PopulateColumns(dt_)
            VisitPurpose_CMB.Properties.View.Columns("vp_id").Visible = False
            VisitPurpose_CMB.Properties.View.Columns("vb").Visible = True
            VisitPurpose_CMB.Properties.View.OptionsView.ShowColumnHeaders = False

        Catch ex As Exception
        End Try

    End Sub

    Public Sub Calc()
        Dim Cmd As String = ""

        If Conn.State = ConnectionState.Closed Then Conn.Open()
        ' An aggregate query without GROUP BY returns exactly one row, so the loop body runs once.
        ' With no day rows each SUM is NULL, ToString gives an empty string, and Val turns it into
        ' 0.
        Cmd = " select sum(dv_price) as  v_price, sum(dv_discount) as v_discount, sum(dv_lodgingtax) as v_lodgingtax, sum(dv_vat) as v_vat, sum(dv_received) as v_received,  sum(dv_total) as v_total  From h_bookingdays where b_id =" & Val(txtBookingId.Text).ToString
        Using CLC As New SqlCommand(Cmd, Conn)
            Using DR As SqlDataReader = CLC.ExecuteReader
                While (DR.Read())
                    ' Price is floored to whole units before the display rounding, while discount,
                    ' lodging tax and VAT are rounded. Lodging tax gets gRoundingAdjustment added
                    ' first, and VAT uses banker's rounding, so 2.125 at two places gives 2.12.
                    Dim nv_price As Decimal = FormatNumber(Math.Floor(Val(DR!v_price.ToString)), gRoundingShow)
                    Dim nv_discount As Decimal = Math.Round(Val(DR!v_discount.ToString), gRoundingShow)
                    Dim nv_lodgingtax As Double = Math.Round(Val(DR!v_lodgingtax.ToString) + gRoundingAdjustment, gRoundingShow)
                    Dim nv_vat As Decimal = Decimal.Round(CDec(Val(DR!v_vat.ToString)), gRoundingShow, MidpointRounding.ToEven)

                    ' Example: sums of price 1000.7, discount 50, lodging tax 25 and VAT 146.25
                    ' give 1000 - 50 + 25 + 146.25 = 1121.25 when tax is added on top. With tax
                    ' included the total is 950, and the labels show the tax already inside it.
                    If TaxIncluded_CHK.Checked = False Then
                        TotalWithTax = (nv_price - nv_discount) + nv_lodgingtax + nv_vat
                        LodgingTaxLabelValue.Text = nv_lodgingtax
                        VatLabelValue.Text = nv_vat
                        TotalWithTax_LBL.Text = TotalWithTax
                    Else
                        TotalWithTax = (nv_price - nv_discount)
                        LodgingTaxLabelValue.Text = nv_lodgingtax
                        VatLabelValue.Text = nv_vat
                        TotalWithTax_LBL.Text = TotalWithTax
                    End If
                End While
            End Using
        End Using

    End Sub


    Private Sub GetBookingsDetails()

        Try

            ' Nothing is loaded unless the shared connection is already open, since this method
            ' never opens it.
            If Conn.State = ConnectionState.Open Then
                GSQLCmd.Parameters.Clear()
                GSQLCmd.CommandType = CommandType.Text
                ' The text is set on the shared GSQLCmd, but it is executed through the new
                ' XSQLCmd that carries the @B_id parameter.
                GSQLCmd.CommandText = "Select B_Date, b_datetime,B_No,Customer_id,Rental,Calendar,FromDate,ToDate,GFromDate,GToDate,Days,FromTime,ToTime,ApartmentId,IsPeakPrice,Company_id,u_id,RentalAmount,Total,Discount,NetAmount,TotalWithTax,AmountPaid,BalanceAmount,VatRate,VatAmount,LodgingTaxRate,LodgingTaxAmount,Dependants,Discount_R_amt,dt_id, taxincluded, B_Key,discountreason ,BookingClosed, vp_id, bdUserName, s1, vat_number From h_Bookings where B_Id = @B_Id"
                Dim XSQLCmd As New SqlCommand(GSQLCmd.CommandText, Conn)
                XSQLCmd.CommandType = CommandType.Text
                XSQLCmd.Parameters.Clear()
                XSQLCmd.Parameters.Add("@B_id", SqlDbType.Int).Value = BookingId
                Adapter.SelectCommand = XSQLCmd
                Adapter.Fill(ds, "Bookings")
                For Each r As DataRow In ds.Tables(0).Rows
                    ' Each date becomes a yyyy/MM/dd string, and Format with an empty pattern
                    ' returns that string unchanged, so the editors receive text rather than Date
                    ' values.
                    BookingDateTimePicker.EditValue = Format(CDate(r!B_Date).ToString("yyyy/MM/dd"), "")
                    FromDate_DTP.EditValue = Format(CDate(r!FromDate).ToString("yyyy/MM/dd"), "")
                    ToDate_DTP.EditValue = Format(CDate(r!ToDate).ToString("yyyy/MM/dd"), "")
                    GFromDate_DTP.EditValue = Format(CDate(r!GFromDate).ToString("yyyy/MM/dd"), "")
                    GToDate_DTP.EditValue = Format(CDate(r!GToDate).ToString("yyyy/MM/dd"), "")
                    Time_DTP2.EditValue = Format(CDate(r!b_datetime).ToString("G"), "")


                    BookingNo_TXT.Text = r!B_No.ToString
                    ' The global getCustomerFirstNameSTR receives the booking number.
                    getCustomerFirstNameSTR = BookingNo_TXT.Text
                    _CustomerId = CInt(r!Customer_id.ToString)

                    ' Rental is stored as a one-letter code, or as an Arabic word for daily and
                    ' monthly. Any other value leaves all three radio buttons as they were.
                    If r!Rental.ToString = "h" Then
                        Hourly_RB.Checked = True
                    ElseIf r!Rental.ToString = "d" Or r!Rental.ToString = "يومي" Then
                        Daily_RB.Checked = True
                    ElseIf r!Rental.ToString = "m" Or r!Rental.ToString = "شهري" Then
                        Monthly_RB.Checked = True
                    End If

                    CalendarComboBox.Text = r!Calendar.ToString

                    Days_TXT.Text = r!Days.ToString

                    username.Text = r!bdUserName.ToString
                    txtApartmentId.Text = r!ApartmentId.ToString

                    CompanyId = CInt(r!Company_id.ToString)

                    RentalAmount_TXT.Text = Val(r!RentalAmount.ToString)
                    Oldvalue_Rental = Math.Round(Val(r!RentalAmount.ToString))

                    TotalAmt = Val(r!Total.ToString)

                    Discount_TXT.Text = Val(r!Discount.ToString)
                    xDiscount = Val(r!Discount.ToString)
                    NetAmount = Val(r!NetAmount.ToString)

                    TotalWithTax = Val(r!TotalWithTax.ToString)
                    AmountPaid_TXT.Text = Val(r!AmountPaid.ToString)
                    BalanceAmount = Val(r!BalanceAmount.ToString)

                    VatRate = Val(r!VatRate.ToString)
                    VatAmount = Val(r!VatAmount.ToString)
                    LodgingTaxRate = Val(r!LodgingTaxRate.ToString)
                    LodgingTaxAmount = Val(r!LodgingTaxAmount.ToString)

                    Dependants = Math.Round(Val(r!Dependants.ToString))
                    DiscountType_CMB.EditValue = Val(r!dt_id.ToString)
                    ' Only a stored 1 checks the tax-included box. A B_Key of "1" selects
                    ' RadioNew, and anything else selects RadioOld.
                    TaxIncluded_CHK.Checked = IIf(r!taxincluded = 1, True, False)
                    If r!B_Key.ToString = "1" Then
                        RadioNew.Checked = True
                        RadioOld.Checked = False
                    Else
                        RadioNew.Checked = False
                        RadioOld.Checked = True
                    End If

                    DiscountReason_TXT.Text = r!discountreason.ToString
                    BookingClosed = CBool(r!BookingClosed)

                    totS1.Text = r!s1.ToString

                    ' An unmatched or unconvertible vp_id falls back to 0 instead of aborting the
                    ' whole load.
                    Try
                        VisitPurpose_CMB.EditValue = r!vp_id.ToString
                    Catch ex As Exception
                        VisitPurpose_CMB.EditValue = 0
                    End Try
                Next
            End If
        Catch ex As Exception
            ' Any load failure disables SimpleButton1, which runs UpdateRecord, so a partly loaded
            ' booking cannot be saved.
            SimpleButton1.Enabled = False
            XtraMessageBox.Show("حدث خطأ غير متوقع أثناء تحميل بيانات الحجز")
        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Rewrites the header row, reprices future day rows if the rental changed, and then refreshes
    ''' totals, the room balance and the main form's data, in that order.
    ''' </summary>
    Public Sub UpdateRecord()

        Try
            Dim Cmd As String
            Dim MRental As Decimal
            If Daily_RB.Checked = True Then
                MRental = DayMinPrice * CDbl(Days_TXT.Text)
            End If

            ' Reads the stored rental amount before the UPDATE below overwrites it, which the
            ' later comparison depends on. A missing row yields Nothing, which becomes 0.
            Cmd = "select rentalamount from h_bookings where b_id=@b_id"
            Using xCmd As New SqlCommand(Cmd, Conn)
                xCmd.Parameters.AddWithValue("@b_id", txtBookingId.Text.ToString)
                OLD_RentalPrice = xCmd.ExecuteScalar
            End Using

            Dim GSQLCmd As New SqlCommand
            GSQLCmd.Connection = Conn
            If Conn.State <> ConnectionState.Open Then OpenConn()
            ' rentalstr is concatenated straight into the UPDATE. With no radio button checked it
            ' stays empty, and Rental is saved as an empty string.
            Dim rentalstr As String = ""
            If Hourly_RB.Checked = True Then
                GSQLCmd.Parameters.AddWithValue("@Rental", "h")
                rentalstr = "h"
            ElseIf Daily_RB.Checked = True Then
                GSQLCmd.Parameters.AddWithValue("@Rental", "d")
                rentalstr = "d"
            ElseIf Monthly_RB.Checked = True Then

                GSQLCmd.Parameters.AddWithValue("@Rental", "m")
                rentalstr = "m"
            Else
                GSQLCmd.Parameters.AddWithValue("@Rental", DBNull.Value)
            End If
            ' Text-box numbers pass through Val, so empty or non-numeric text is stored as 0. The
            ' discountdate clause is added only when the discount differs from the loaded
            ' xDiscount, and b_uploaded is reset to 0 on every save.
            Cmd = "Update h_Bookings Set " &
            "B_date = @b_date," &
        "B_No = @b_no," &
        "Rental = '" & rentalstr & "'," &
        "Calendar = @calendar," &
        "FromDate =@nfromdate ," &
        "ToDate = @ntodate," &
        "GFromDate = @gfromdate ," &
        "GToDate = @gtodate," &
        "Days = " & Val(Days_TXT.Text.ToString) & "," &
        "ApartmentId = @apartmentid," &
        "Company_id =" & CompanyId.ToString & "," &
        "RentalAmount = " & Val(RentalAmount_TXT.Text).ToString & "," &
         "Total = " & TotalAmt.ToString & "," &
        "Discount = " & Val(Discount_TXT.Text).ToString & "," &
        "NetAmount = " & NetAmount.ToString & "," &
         "TotalWithTax = " & TotalWithTax.ToString & "," &
        "AmountPaid =" & Val(AmountPaid_TXT.Text).ToString & "," &
        "BalanceAmount = " & BalanceAmount.ToString & "," &
          "VatRate = " & VatRate.ToString & "," &
        "VatAmount = " & VatAmount.ToString & "," &
         "LodgingTaxRate = " & LodgingTaxRate.ToString & "," &
        "LodgingTaxAmount = " & LodgingTaxAmount.ToString & "," &
        "Discount_R_amt =" & Val(DiscountType_CMB.Text.ToString).ToString & "," &
         "dt_id = @dt_id," &
        "taxincluded=" & IIf(TaxIncluded_CHK.Checked, 1, 0).ToString & "," &
         "B_Key=" & IIf(RadioNew.Checked = True, 1, 0).ToString & "," &
         "discountreason=@discountreason" &
         IIf(xDiscount <> Val(Discount_TXT.Text.ToString), ", discountdate=@discountdate ", " ") &
         ", vp_id=@vp_id" &
         ", s1=" & Val(totS1.Text).ToString &
         ", b_uploaded= 0" &
        " WHERE B_Id = @b_id"
            Using sqlCmd1 As New SqlClient.SqlCommand(Cmd, Conn)
                sqlCmd1.Parameters.AddWithValue("@b_no", BookingNo_TXT.Text)
                sqlCmd1.Parameters.AddWithValue("@calendar", CalendarComboBox.Text.ToString)
                sqlCmd1.Parameters.AddWithValue("@apartmentid", txtApartmentId.Text.ToString)
                sqlCmd1.Parameters.AddWithValue("@dt_id", DiscountType_CMB.EditValue.ToString)
                sqlCmd1.Parameters.AddWithValue("@discountreason", DiscountReason_TXT.Text.ToString)
                sqlCmd1.Parameters.AddWithValue("@vp_id", VisitPurpose_CMB.EditValue.ToString)
                sqlCmd1.Parameters.AddWithValue("@b_id", txtBookingId.Text.ToString)
                sqlCmd1.Parameters.AddWithValue("@b_date", BookingDateTimePicker.EditValue)
                sqlCmd1.Parameters.AddWithValue("@nfromdate", FromDate_DTP.EditValue)
                sqlCmd1.Parameters.AddWithValue("@ntodate", ToDate_DTP.EditValue)
                sqlCmd1.Parameters.AddWithValue("@gfromdate", GFromDate_DTP.EditValue)
                sqlCmd1.Parameters.AddWithValue("@gtodate", GToDate_DTP.EditValue)
                ' This is the same condition as the discountdate clause, so @discountdate exists
                ' exactly when the SQL refers to it. DateValue(Now) stores today's date with no
                ' time part.
                If xDiscount <> Val(Discount_TXT.Text.ToString) Then
                    sqlCmd1.Parameters.AddWithValue("@discountdate", DateValue(Now))
                End If
                sqlCmd1.ExecuteNonQuery()
            End Using

            '...Recalculate days start from new value of rental price
            Dim dayPrice As Decimal = Val(RentalAmount_TXT.Text.ToString)
            Dim dayDiscount As Decimal = 0
            Dim vQty As Short = 1
            Dim dayNet As Decimal = 0
            Dim dayLodgingTax As Decimal = 0
            Dim dayVat As Decimal = 0
            Dim dayTotal As Decimal = 0

            ' Day rows are repriced only when the rental amount changed. Editing just the discount
            ' or the tax flag leaves existing day rows untouched.
            If OLD_RentalPrice <> Val(RentalAmount_TXT.Text.ToString) Then

                ' A monthly amount is spread over 30 days, so 3000 becomes 100 per day.
                If Monthly_RB.Checked = True Then
                    dayPrice = dayPrice / 30
                End If

                'Value for Discount
                If DiscountType_CMB.EditValue = 0 Then
                    dayDiscount = Val(Discount_TXT.Text.ToString)
                Else
                    dayDiscount = (dayPrice * vQty / 100) * Val(Discount_TXT.Text.ToString)

                End If

                'Net amount after rounding for try check
                dayNet = dayPrice * vQty - dayDiscount

                ' With tax on top, VAT is charged on the net plus lodging tax. Example with dayNet
                ' 100, lodging 5 and VAT 15: lodging tax is 5, VAT on 105 is 15.75, and the total
                ' is 120.75.
                If Not TaxIncluded_CHK.Checked Then

                    dayLodgingTax = Math.Round((dayNet * LodgingTaxRate) / 100, gRounding)
                    dayVat = Math.Round((dayNet + dayLodgingTax) * VatRate / 100, gRounding)
                    dayTotal = Decimal.Round(dayNet + dayVat + dayLodgingTax, gRounding, MidpointRounding.ToEven)
                Else
                    ' With tax included, dayNet is the gross, so VAT is taken out first and
                    ' lodging tax from what remains. Example with dayNet 115 and VAT 15: VAT is
                    ' 115 - 100 = 15. With lodging 5, the lodging tax is 100 - 95.24 = 4.76 at two
                    ' places, and the total stays 115.
                    dayVat = Math.Round(dayNet - (dayNet * (100 / (100 + VatRate))), gRounding)
                    dayLodgingTax = Math.Round(dayNet - dayVat - ((dayNet - dayVat) * (100 / (100 + LodgingTaxRate))), gRounding)
                    dayTotal = dayNet
                End If
                Dim q As String = ""
                ' Every row dated today or later gets the same values, while past days keep
                ' theirs. The date is formatted invariantly as yyyy-MM-dd so SQL Server reads it
                ' the same under any PC culture.
                q = "update h_bookingdays" &
                        " set dv_price=" & dayPrice.ToString &
                        ", dv_discount=" & dayDiscount.ToString &
                        ", dv_lodgingtax=" & dayLodgingTax.ToString &
                        ", dv_vat=" & dayVat.ToString &
                        ", dv_total=" & dayTotal.ToString &
                        " where b_id = @b_id and dv_date >= '" & Date.Today.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                Using xCmd As New SqlClient.SqlCommand(q, Conn)
                    xCmd.Parameters.AddWithValue("@b_id", txtBookingId.Text.ToString)
                    xCmd.ExecuteNonQuery()
                End Using

            End If


            ' This clears the local GSQLCmd, which hides the field of the same name inside this
            ' method.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.CommandText = ""

            ' Calc runs after the day rows are repriced, so the labels reflect the new sums.
            ' FCalcRoomBalance then receives the booking id.
            Calc()
            FCalcRoomBalance(txtBookingId.Text)
            MainForm.RefreshDataSet()

            XtraMessageBox.Show("تم تعديل بيانات الحجز بنجاح")
        Catch ex As Exception
            ' Each statement runs on its own without a transaction, so a failure after the header
            ' UPDATE leaves that update in place and shows only this message.
            XtraMessageBox.Show("حدث خطأ غير متوقع أثناء عملية تحديث البيانات")
        End Try
    End Sub

    ''' <summary>
    ''' This is the save button, which GetBookingsDetails disables when loading fails.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        UpdateRecord()
    End Sub

    ''' <summary>
    ''' Closes the form and discards any unsaved edits.
    ''' </summary>
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Me.Close()

    End Sub
End Class
