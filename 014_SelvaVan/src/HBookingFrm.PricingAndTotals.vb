Imports System.Data.SqlClient

''' <summary>
''' HBookingFrm members that its other pieces (and the booking dialog XtraForm1 built on it) call
''' but that no piece held at the first commit, and the handlers its controls had: pricing (GetPrice,
''' SetApartmentInfo), the totals (Calc), check-out, and the buttons and boxes of the layout.
''' Written from their callers.
''' </summary>
Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a room's name and prices (day, day minimum, day peak, month, month minimum, hour, hour
    ''' minimum) into the form and selects the room in Hall_CMB, which the save takes the room from.
    ''' </summary>
    Private Sub SetApartmentInfo(pApartmentId As Integer)
        If pApartmentId <= 0 Then Exit Sub
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Using cmd As New SqlCommand("SELECT a_name, a_price_d, a_price_dm, a_price_dp, a_price_m, a_price_mm, a_price_h, a_price_hm FROM h_apartment WHERE a_id = @a_id", Conn)
                cmd.Parameters.AddWithValue("@a_id", pApartmentId)
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then
                        ApartmentName = dr("a_name").ToString
                        ApartmentName_LBL.Text = ApartmentName
                        DayPrice = CDec(Val(Convert.ToString(dr("a_price_d"), System.Globalization.CultureInfo.InvariantCulture)))
                        DayMinPrice = CDec(Val(Convert.ToString(dr("a_price_dm"), System.Globalization.CultureInfo.InvariantCulture)))
                        DayPeakPrice = CDec(Val(Convert.ToString(dr("a_price_dp"), System.Globalization.CultureInfo.InvariantCulture)))
                        MonthPrice = CDec(Val(Convert.ToString(dr("a_price_m"), System.Globalization.CultureInfo.InvariantCulture)))
                        MontyMinPric = CDec(Val(Convert.ToString(dr("a_price_mm"), System.Globalization.CultureInfo.InvariantCulture)))
                        HourPrice = CDec(Val(Convert.ToString(dr("a_price_h"), System.Globalization.CultureInfo.InvariantCulture)))
                        HourMinPrice = CDec(Val(Convert.ToString(dr("a_price_hm"), System.Globalization.CultureInfo.InvariantCulture)))
                        NormalPrice = DayPrice
                    End If
                End Using
            End Using
            Hall_CMB.SelectedValue = pApartmentId
        Catch ex As Exception
            WriteLog("booking:SetApartmentInfo:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the room's price for the chosen rental type into Price_TXT and the rent into
    ''' RentalAmount_TXT (hourly: the hour price times the hours; daily: the peak price when Peak is
    ''' ticked), then recalculates.
    ''' </summary>
    Friend Sub GetPrice()
        SetApartmentInfo(ApartmentId)
        Dim price As Decimal
        If Hourly_RB.Checked Then
            price = HourPrice
        ElseIf Monthly_RB.Checked Then
            price = MonthPrice
        ElseIf PeakPriceCheckBox.Checked Then
            price = DayPeakPrice
        Else
            price = DayPrice
        End If
        Price_TXT.Text = price.ToString
        If Hourly_RB.Checked Then
            RentalAmount_TXT.Text = (price * Math.Max(1, CInt(Val(HoursTextBox.Text)))).ToString
        Else
            RentalAmount_TXT.Text = price.ToString
        End If
        Calc()
    End Sub

    ''' <summary>
    ''' Works out the booking's figures the way the save writes its day rows: the day rent (a month's
    ''' rent over 30 days), the discount (an amount, or a percent of the day rent), lodging tax and
    ''' VAT added on top or taken out of a tax-included rent, times the days of the period. A saved
    ''' booking's charge and payments come from its day rows, the accounts moved onto it, receipts
    ''' and refunds; the balance is the charge less the rent paid (insurance is shown apart).
    ''' </summary>
    Public Sub Calc()
        Try
            Dim rental As Decimal = CDec(Val(RentalAmount_TXT.Text))
            Dim dayRent As Decimal = If(Monthly_RB.Checked, rental / 30, rental)
            Dim periodDays As Integer = CInt(Val(Days_TXT.Text))
            If Monthly_RB.Checked AndAlso Val(Months_TXT.Text) > 0 Then periodDays = CInt(Val(Months_TXT.Text)) * 30
            If Hourly_RB.Checked Then periodDays = 1
            periodDays = Math.Max(periodDays, 0)

            Dim discDay As Decimal
            If Discount_CMB.SelectedIndex = 0 Then
                discDay = CDec(Val(Discount_TXT.Text))
            Else
                discDay = dayRent / 100 * CDec(Val(Discount_TXT.Text))
            End If
            Dim netDay As Decimal = dayRent - discDay
            Dim lodgDay, vatDay, totalDay As Decimal
            If TaxIncluded_CHK.Checked = False Then
                lodgDay = Math.Round(netDay * LodgingTaxRate / 100, gRounding)
                vatDay = Math.Round((netDay + lodgDay) * VatRate / 100, gRounding)
                totalDay = Math.Round(netDay + vatDay + lodgDay, gRounding, MidpointRounding.ToEven)
            Else
                vatDay = Math.Round(netDay - netDay * (100 / (100 + VatRate)), gRounding)
                lodgDay = Math.Round(netDay - vatDay - (netDay - vatDay) * (100 / (100 + LodgingTaxRate)), gRounding)
                totalDay = netDay
            End If

            TotalAmt = dayRent * periodDays
            NetAmount = netDay * periodDays
            LodgingTaxAmount = lodgDay * periodDays
            VatAmount = vatDay * periodDays
            TotalWithTax = totalDay * periodDays

            Dim charged As Decimal = TotalWithTax
            Dim insurance As Decimal = 0
            If BookingId > 0 Then
                If Conn.State <> ConnectionState.Open Then OpenConn()
                ' The charge counts the balances of accounts moved onto the booking, less its own moved away (tblMerge).
                Using cmd As New SqlCommand("SELECT (SELECT COALESCE(SUM(dv_total), 0) FROM h_bookingdays WHERE b_id = @b_id) + " &
                        "(SELECT COALESCE(SUM(totbalance), 0) FROM tblMerge WHERE tocontract = @b_id) - (SELECT COALESCE(SUM(totbalance), 0) FROM tblMerge WHERE mergedcontract = @b_id), " &
                        "(SELECT COALESCE(SUM(total_received), 0) FROM h_receipts WHERE b_id = @b_id AND Receipt_Type <> 'I'), " &
                        "(SELECT COALESCE(SUM(total_received), 0) FROM h_refunds WHERE b_id = @b_id AND Receipt_Type <> 'I'), " &
                        "(SELECT COALESCE(SUM(total_received), 0) FROM h_receipts WHERE b_id = @b_id AND Receipt_Type = 'I'), " &
                        "(SELECT COALESCE(SUM(total_received), 0) FROM h_refunds WHERE b_id = @b_id AND Receipt_Type = 'I')", Conn)
                    cmd.Parameters.AddWithValue("@b_id", BookingId)
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        dr.Read()
                        charged = CDec(dr(0))
                        AmountPaid_TXT.Text = (CDec(dr(1)) - CDec(dr(2))).ToString
                        insurance = CDec(dr(3)) - CDec(dr(4))
                    End Using
                End Using
            End If
            Dim paid As Decimal = CDec(Val(AmountPaid_TXT.Text))
            BalanceAmount = Math.Round(charged - paid, gRoundingShow)

            TotalAmountV_LBL.Text = Math.Round(TotalAmt, gRoundingShow).ToString
            DiscountLabelValue.Text = Math.Round(discDay * periodDays, gRoundingShow).ToString
            VatLabelValue.Text = Math.Round(VatAmount, gRoundingShow).ToString
            LodgingTaxLabelValue.Text = Math.Round(LodgingTaxAmount, gRoundingShow).ToString
            BeforeTaxValue_LBL.Text = Math.Round(TotalWithTax - VatAmount - LodgingTaxAmount, gRoundingShow).ToString
            InsuranceLabelValue.Text = insurance.ToString
            OverRentalLabelValue.Text = Math.Max(0D, paid - charged).ToString
        Catch ex As Exception
            WriteLog("booking:calc:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the guest out: the booking is closed with the check-out date and time and the room is
    ''' set to cleaning and unlinked. A user's click asks first and needs a settled balance; the
    ''' main form's check-out (isNewCancelOutside) has already done both and calls this on a form it
    ''' never shows, so sender and e are not used.
    ''' </summary>
    Public Sub CloseBookingButton_Click(sender As Object, e As EventArgs) Handles CloseBookingButton.Click
        If BookingId <= 0 Then Exit Sub
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
            If Not isNewCancelOutside Then
                FCalcRoomBalance(BookingId)
                Dim balance As Decimal
                Using cmd As New SqlCommand("SELECT b_calcbalance FROM h_bookings WHERE b_id = @b_id", Conn)
                    cmd.Parameters.AddWithValue("@b_id", BookingId)
                    balance = CDec(Val(Convert.ToString(cmd.ExecuteScalar(), System.Globalization.CultureInfo.InvariantCulture)))
                End Using
                If balance > 0 Then
                    MsgBox(IIf(gLang = "ar", "عفوا يجب تصفية حساب النزيل بمبلغ", "Balance Amount Must be NILL to proceed with checkout") & " (" & balance & ")")
                    Exit Sub
                End If
                If MessageBox.Show(IIf(gLang = "ar", "مغادرة النزيل ؟", "Check out the guest?"), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End If

            Dim checkout As DateTime = Now
            Using cmd As New SqlCommand("UPDATE h_bookings SET BookingClosed = 1, checkoutdate = @checkoutdate, checkoutdatetime = @checkoutdatetime, checkoutdatetime2 = @checkoutdatetime, b_uploaded = 0 WHERE B_Id = @B_Id", Conn)
                cmd.Parameters.AddWithValue("@checkoutdate", checkout.Date)
                cmd.Parameters.AddWithValue("@checkoutdatetime", checkout)
                cmd.Parameters.AddWithValue("@B_Id", BookingId)
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New SqlCommand("UPDATE h_apartment SET a_status = 'C', Booking_id = NULL, b_uploaded = 0 WHERE a_id = (SELECT ApartmentId FROM h_bookings WHERE B_Id = @B_Id)", Conn)
                cmd.Parameters.AddWithValue("@B_Id", BookingId)
                cmd.ExecuteNonQuery()
            End Using
            Dim log As New clsLogWatch
            log.AddLogWatch("الحجز", "مغادرة النزيل", "عقد رقم : " & BookingNo_TXT.Text & " / غرفة رقم : " & ApartmentName_LBL.Text, "", My.Settings.UserName, gWh_ID)
            BookingClosed = True
            RefershRoomTiles = True
            If Visible Then Close()
        Catch ex As Exception
            WriteLog("booking:checkout:" & ex.Message)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Below-minimum prices are refused (the box gets the room's minimum back) unless the user may
    ''' price freely (gFlag3 = 1).
    ''' </summary>
    Private Sub CheckMinPrice(box As TextBox)
        Dim minPrice As Decimal = If(Hourly_RB.Checked, HourMinPrice, If(Monthly_RB.Checked, MontyMinPric, DayMinPrice))
        If gFlag3 = 1 OrElse minPrice <= 0 OrElse CDec(Val(box.Text)) >= minPrice Then Exit Sub
        MsgBox(IIf(gLang = "ar", "السعر أقل من الحد الأدنى", "The price is below the minimum price") & " (" & minPrice & ")")
        box.Text = minPrice.ToString
    End Sub

    Private Sub RentalTypeChanged(sender As Object, e As EventArgs) Handles Hourly_RB.CheckedChanged, Daily_RB.CheckedChanged, Monthly_RB.CheckedChanged
        HoursTextBox.Enabled = Hourly_RB.Checked
        FromTime.Enabled = Hourly_RB.Checked
        ToTime.Enabled = Hourly_RB.Checked
        Months_TXT.Enabled = Monthly_RB.Checked
        If Monthly_RB.Checked AndAlso Val(Months_TXT.Text) <= 0 Then Months_TXT.Text = "1"
        If CType(sender, RadioButton).Checked Then GetPrice()
    End Sub

    Private Sub Price_TXT_TextChanged(sender As Object, e As EventArgs) Handles Price_TXT.TextChanged
        If Hourly_RB.Checked Then
            RentalAmount_TXT.Text = (CDec(Val(Price_TXT.Text)) * Math.Max(1, CInt(Val(HoursTextBox.Text)))).ToString
        Else
            RentalAmount_TXT.Text = Price_TXT.Text
        End If
    End Sub

    Private Sub Price_TXT_Leave(sender As Object, e As EventArgs) Handles Price_TXT.Leave
        CheckMinPrice(Price_TXT)
    End Sub

    Private Sub RentalAmount_TXT_LostFocus(sender As Object, e As EventArgs) Handles RentalAmount_TXT.LostFocus
        If Not Hourly_RB.Checked Then CheckMinPrice(RentalAmount_TXT)
    End Sub

    Private Sub RentalAmount_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RentalAmount_TXT.KeyPress
        ' Only digits, the decimal point and backspace.
        If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse e.KeyChar = ChrW(8)) Then e.Handled = True
    End Sub

    Private Sub RentalAmount_TXT_KeyDown(sender As Object, e As KeyEventArgs) Handles RentalAmount_TXT.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Calc()
            SelectNextControl(RentalAmount_TXT, True, True, True, True)
        End If
    End Sub

    Private Sub HoursTextBox_TextChanged(sender As Object, e As EventArgs) Handles HoursTextBox.TextChanged
        If Hourly_RB.Checked Then GetPrice()
    End Sub

    Private Sub PeakPriceCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles PeakPriceCheckBox.CheckedChanged
        GetPrice()
    End Sub

    Private Sub GToDate_DTP_ValueChanged(sender As Object, e As EventArgs) Handles GToDate_DTP.ValueChanged
        If Not Monthly_RB.Checked Then Days_TXT.Text = GetDays(GFromDate_DTP.Value.Date, GToDate_DTP.Value.Date).ToString
    End Sub

    Private Sub Days_TXT_TextChanged(sender As Object, e As EventArgs) Handles Days_TXT.TextChanged
        Calc()
    End Sub

    Private Sub AmountPaid_TXT_Leave(sender As Object, e As EventArgs) Handles AmountPaid_TXT.Leave
        Calc()
    End Sub

    Private Sub CalcButton_Click(sender As Object, e As EventArgs) Handles CalcButton.Click
        Calc()
    End Sub

    Private Sub TaxIncluded_CHK_CheckedChanged(sender As Object, e As EventArgs) Handles TaxIncluded_CHK.CheckedChanged
        BeforeTax_LBL.Visible = TaxIncluded_CHK.Checked
        BeforeTaxValue_LBL.Visible = TaxIncluded_CHK.Checked
        Calc()
    End Sub

    ''' <summary>Unticked, the booking carries no VAT or lodging tax; ticked, the branch's rates.</summary>
    Private Sub ApplyTax_CHK_CheckedChanged(sender As Object, e As EventArgs) Handles ApplyTax_CHK.CheckedChanged
        If ApplyTax_CHK.Checked Then
            Try
                If Conn.State <> ConnectionState.Open Then OpenConn()
                Using cmd As New SqlCommand("SELECT TOP 1 cfg_vatrate, cfg_lodgingtaxrate FROM config", Conn)
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.Read() Then
                            VatRate = CDec(Val(Convert.ToString(dr("cfg_vatrate"), System.Globalization.CultureInfo.InvariantCulture)))
                            LodgingTaxRate = CDec(Val(Convert.ToString(dr("cfg_lodgingtaxrate"), System.Globalization.CultureInfo.InvariantCulture)))
                        End If
                    End Using
                End Using
            Catch ex As Exception
                WriteLog("booking:applytax:" & ex.Message)
            End Try
        Else
            VatRate = 0
            LodgingTaxRate = 0
        End If
        Calc()
    End Sub

    Private Sub CloseBPayment_BTN_Click(sender As Object, e As EventArgs) Handles CloseBPayment_BTN.Click
        BPayment_GB.Visible = False
    End Sub

    Private Sub RefreshBPayment_BTN_Click(sender As Object, e As EventArgs) Handles RefreshBPayment_BTN.Click
        If BookingId <= 0 Then Exit Sub
        SetDayValuePayment(BookingId)
        Calc()
    End Sub

    ''' <summary>The booking's day charges, day by day, with what each received and still lacks.</summary>
    Private Sub DayByDay_BTN_Click(sender As Object, e As EventArgs) Handles DayByDay_BTN.Click
        If BookingId <= 0 Then Exit Sub
        SetDayValuePayment(BookingId)
        Using frm As New BookingDaysFRM
            frm.TaxIncluded = TaxIncluded_CHK.Checked
            frm.BookingID = BookingId
            frm.ShowDialog()
        End Using
        Calc()
    End Sub

    ''' <summary>The guest's receipts, refunds and services (TransList).</summary>
    Private Sub Lists_BTN_Click(sender As Object, e As EventArgs) Handles Lists_BTN.Click
        If BookingId <= 0 Then Exit Sub
        Using frm As New TransList
            frm.BookingId = BookingId
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>Prints the booking's latest receipt.</summary>
    Private Sub ViewVoucherButton_Click(sender As Object, e As EventArgs) Handles ViewVoucherButton.Click
        If BookingId <= 0 Then Exit Sub
        Dim receiptId As Object
        Using cmd As New SqlCommand("SELECT MAX(R_ID) FROM h_receipts WHERE b_id = @b_id", Conn)
            cmd.Parameters.AddWithValue("@b_id", BookingId)
            receiptId = cmd.ExecuteScalar()
        End Using
        If receiptId Is Nothing OrElse IsDBNull(receiptId) Then
            MsgBox(IIf(gLang = "ar", "لا توجد سندات قبض لهذا الحجز", "This booking has no receipts"))
            Exit Sub
        End If
        Using frm As New frmPrintOptions(CLng(receiptId))
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub CustomerOptions_PNL_Paint(sender As Object, e As PaintEventArgs) Handles CustomerOptions_PNL.Paint
        ControlPaint.DrawBorder(e.Graphics, CustomerOptions_PNL.ClientRectangle, Color.SteelBlue, ButtonBorderStyle.Solid)
    End Sub

    Private Sub HBookingFrm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' The line between the booking (left) and the guest and payments (right).
        e.Graphics.DrawLine(Pens.SteelBlue, 557, Panel1.Bottom, 557, Panel3.Top)
    End Sub

End Class
