' Saves the edits made on the booking form to an existing booking and to the rows that depend on
' it. It checks the customer first, then reads the stored rental amount and the customer number,
' and rewrites the booking row from the form's controls and totals. If the rental amount differs
' from the stored one, the day rows from today onward are repriced. It then rewrites the companion
' rows and marks the apartment as occupied; when the room was switched, it writes a history row
' and frees the old room. All statements run on the shared connection `Conn` and read form state
' such as `BookingId`, `OLD_RentalPrice`, `IsApartmentChanged` and `AidOld`.
Imports System.Globalization

Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each step sends its own statement on `Conn` with no transaction, so a step that fails leaves
    ''' the earlier steps saved.
    ''' </summary>
    Private Sub UpdateRecord()

        Try
            ' The inner block handles the save itself; the outer one only sees errors raised by
            ' the inner handler.
            Try
                ' Check if the CustomerId is valid before allowing the save operation
                Dim OLD_check As String

                ' A customer id of zero or less means none was chosen, so the save stops before
                ' any database call, with a message in Arabic or English depending on `gLang`.
                If CustomerId <= 0 Then
                    If gLang = "ar" Then
                        MsgBox("لا يمكن الحفظ دون اختيار العميل")
                    Else
                        MsgBox("Can't update without customer")
                    End If
                    Return
                End If

                ' A blocked customer also stops the save before anything is written.
                If CustomerBlocked Then
                    If gLang = "ar" Then
                        MsgBox("تم حظر العميل ، ولا يمكنك حجز هذا العميل")
                    Else
                        MsgBox("Cusotmer is  blocked, You can't book")
                    End If
                    Return
                End If
                Dim RentalTot As Decimal
                If Daily_RB.Checked Then
                    RentalTot = DayMinPrice * Val(Days_TXT.Text)
                End If
                Try
                    ' The stored amount is read before the update so that the comparison in the
                    ' repricing step sees the old value, not the one about to be written. A failed
                    ' read is ignored, and `OLD_RentalPrice` keeps whatever it held before.
                    OLD_check = "select rentalamount from h_bookings  where b_id=" & BookingId.ToString
                    ' The connection is reopened only when it is not already open, so the same
                    ' open connection is reused across the calls.
                    If Conn.State <> ConnectionState.Open Then OpenConn()
                    Using oldCmd As New SqlClient.SqlCommand(OLD_check, Conn)
                        OLD_RentalPrice = oldCmd.ExecuteScalar
                    End Using
                Catch ex As Exception

                End Try

                ' This command is reused for the companion and room statements, and its parameters
                ' are cleared between statements.
                Dim Cmd As New SqlClient.SqlCommand
                Cmd.Connection = Conn
                If Conn.State <> ConnectionState.Open Then OpenConn()
                Dim Query As String
                Dim CustomerNo As String = ""
                Try
                    ' If this lookup fails, `CustomerNo` stays empty and an empty `ch_no` is
                    ' saved.
                    Using customerCmd As New SqlClient.SqlCommand("select ch_no from h_customer where ch_id=" & _CustomerId, Conn)
                        CustomerNo = customerCmd.ExecuteScalar()
                    End Using
                Catch ex As Exception

                End Try

                Dim _rental As String
                _rental = ""
                ' The rental kind is saved as "h", "d" or "m" from the radio buttons. The update
                ' reads `_rental`, so when no button is checked an empty string is stored.
                If Hourly_RB.Checked Then
                    Cmd.Parameters.AddWithValue("@Rental", "h")
                    _rental = "h"
                ElseIf Daily_RB.Checked Then
                    Cmd.Parameters.AddWithValue("@Rental", "d")
                    _rental = "d"
                ElseIf Monthly_RB.Checked Then
                    Cmd.Parameters.AddWithValue("@Rental", "m")
                    _rental = "m"
                Else
                    Cmd.Parameters.AddWithValue("@Rental", DBNull.Value)
                End If
                ' Text fields go through parameters, while numbers are joined into the text. `Val`
                ' takes the leading number of a field, so "12.5x" gives 12.5 and a blank field
                ' gives 0. Values formatted with `InvariantCulture` always use a dot as the
                ' decimal separator. `b_uploaded` is reset to 0 on every save. The `discountdate`
                ' clause is added only when the discount differs from `xDiscount`, the same test
                ' that adds its parameter below.
                Query = "Update h_Bookings Set B_date = @b_date," &
                    "B_No = @b_no,BS_Id = " & BookingSourceComboBox.SelectedValue &
                    ",Customer_id = " & CustomerId.ToString & ", ch_no=@ch_no" &
                    ",Rental = @rental" &
                    ",Calendar =@calendar" &
                    ",FromDate =@nfromdate" &
                    ",ToDate = @ntodate" &
                    ",GFromDate = @gfromdate " &
                    ",GToDate = @gtodate" &
                    ",Days = " & Val(Days_TXT.Text.ToString).ToString &
                    ",PeakDays = " & PeakDays.ToString &
                    ",FromTime = @fromtime" &
                    ",ToTime = @totime" &
                    ",Hours = " & Val(HoursTextBox.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",Months = " & Val(Months_TXT.Text.ToString).ToString &
                    ",ApartmentId = " & ApartmentId.ToString &
                    ",NormalPrice = " & Val(Price_TXT.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",Company_id =" & CompanyId.ToString &
                    ",u_id = " & My.Settings.UserId.ToString &
                    ",PeakPrice = " & Val(PeakPrice.ToString).ToString &
                    ",RentalAmount = " & Val(RentalAmount_TXT.Text).ToString(CultureInfo.InvariantCulture) &
                    ",Total = " & TotalAmt.ToString(CultureInfo.InvariantCulture) &
                    ",Discount = " & Val(Discount_TXT.Text).ToString(CultureInfo.InvariantCulture) &
                    ",NetAmount = " & NetAmount.ToString(CultureInfo.InvariantCulture) &
                    ",TotalWithTax = " & TotalWithTax.ToString(CultureInfo.InvariantCulture) &
                    ",AmountPaid =" & Val(AmountPaid_TXT.Text).ToString(CultureInfo.InvariantCulture) &
                    ",BalanceAmount = " & BalanceAmount.ToString(CultureInfo.InvariantCulture) &
                    ",VatRate = " & VatRate.ToString(CultureInfo.InvariantCulture) &
                    ",VatAmount = " & VatAmount.ToString(CultureInfo.InvariantCulture) &
                    ",LodgingTaxRate = " & LodgingTaxRate.ToString(CultureInfo.InvariantCulture) &
                    ",LodgingTaxAmount = " & LodgingTaxAmount.ToString(CultureInfo.InvariantCulture) &
                    ",Dependants = " & Val(DependantsCountLabel.Text).ToString &
                    ",Discount_R_amt =" & Val(Discount_CMB.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",dt_id = " & DiscountType_CMB.SelectedValue.ToString &
                    ",b_uploaded = 0" &
                    ",taxincluded=" & IIf(TaxIncluded_CHK.Checked, 1, 0).ToString &
                    ",s1=" & Val(S1_TXT.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",s2=" & Val(S2_TXT.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",s3=" & Val(S3_TXT.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",s4=" & Val(S4_TXT.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",s5=" & Val(S5_TXT.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",s6=" & Val(S6_TXT.Text.ToString).ToString(CultureInfo.InvariantCulture) &
                    ",hdate=@hdate" &
                    ",discountreason=@discountreason" &
                    IIf(xDiscount <> Val(Discount_TXT.Text.ToString), ", discountdate=@discountdate ", "") &
                    ", comments=@comments" &
                    " Where B_Id = " & BookingId.ToString


                ' If this update fails, the message is shown and the save stops before the
                ' repricing, companions and room steps below.
                Try
                    ' Create SqlCommand and set parameters
                    Using updateCmd As New SqlClient.SqlCommand(Query, Conn)
                        ' The date pickers are saved through `.Date`, so the time part is dropped.
                        updateCmd.Parameters.AddWithValue("@b_date", BookingDateTimePicker.Value.Date)
                        updateCmd.Parameters.AddWithValue("@nfromdate", FromDate_DTP.Value.Date)
                        updateCmd.Parameters.AddWithValue("@ntodate", ToDate_DTP.Value.Date)
                        updateCmd.Parameters.AddWithValue("@gfromdate", GFromDate_DTP.Value.Date)
                        updateCmd.Parameters.AddWithValue("@gtodate", GToDate_DTP.Value.Date)
                        updateCmd.Parameters.AddWithValue("@b_no", BookingNo_TXT.Text)
                        updateCmd.Parameters.AddWithValue("@ch_no", CustomerNo.ToString)
                        updateCmd.Parameters.AddWithValue("@rental", _rental)
                        updateCmd.Parameters.AddWithValue("@calendar", CalendarComboBox.Text.ToString)
                        updateCmd.Parameters.AddWithValue("@fromtime", FromTime.Text.ToString)
                        updateCmd.Parameters.AddWithValue("@totime", ToTime.Text.ToString)
                        updateCmd.Parameters.AddWithValue("@hdate", HDate_TXT.Text.ToString)
                        updateCmd.Parameters.AddWithValue("@discountreason", DiscountReason_TXT.Text.ToString)
                        updateCmd.Parameters.AddWithValue("@comments", Note_TXT.Text.ToString)

                        ' Add parameter for discount date if it is changed
                        If xDiscount <> Val(Discount_TXT.Text.ToString) Then
                            ' The discount date is today with no time part, obtained by turning
                            ' `Now` into text and parsing it back in the current culture.
                            updateCmd.Parameters.AddWithValue("@discountdate", DateValue(CType(Now, String)))
                        End If

                        ' Execute the query
                        updateCmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Return
                End Try
                Dim _price As Short
                Dim _lodgingtax As Decimal
                Dim _total As Decimal
                Dim _nRentalAmount As Decimal
                Dim _nDiscount As Decimal
                Dim _nNetAmont As Decimal
                Dim _lnVatAmount As Decimal
                Dim _daysUpdateSql As String

                Try
                    ' Defaults stay in place when the amount is unchanged; `_price` is the
                    ' multiplier for one day.
                    _nRentalAmount = Val(RentalAmount_TXT.Text.ToString)
                    _nDiscount = 0
                    _price = 1
                    _nNetAmont = 0
                    _lodgingtax = 0
                    _lnVatAmount = 0
                    _total = 0
                    ' Repricing happens only when the stored rental amount differs from the value
                    ' on the form.
                    If Convert.ToDouble(OLD_RentalPrice) <> Val(RentalAmount_TXT.Text.ToString) Then
                        If Monthly_RB.Checked Then
                            ' A monthly amount is turned into a daily one by dividing by 30, so
                            ' 3000 becomes 100.
                            _nRentalAmount = _nRentalAmount / 30
                        End If
                        ' Index 0 treats the discount as a fixed amount. Any other index treats it
                        ' as a percent of the daily price, so a price of 100 with 10 gives a
                        ' discount of 10.
                        If Discount_CMB.SelectedIndex = 0 Then
                            _nDiscount = Val(Discount_TXT.Text.ToString)
                        Else
                            _nDiscount = (_nRentalAmount * _price / 100) * Val(Discount_TXT.Text.ToString)
                        End If
                        _nNetAmont = (_nRentalAmount * _price) - _nDiscount
                        If TaxIncluded_CHK.Checked = False Then
                            ' Tax-exclusive case: lodging tax is taken on the net amount, and VAT
                            ' on the net plus lodging. With net 100, lodging 5 and VAT 15, lodging
                            ' is 5, VAT is 15.75 of 105, and the total is 120.75, each rounded to
                            ' `gRounding` places.
                            _lodgingtax = Math.Round(_nNetAmont * LodgingTaxRate / 100, gRounding)
                            _lnVatAmount = Math.Round(((_nNetAmont + _lodgingtax) * VatRate) / 100, gRounding)
                            _total = Decimal.Round(_nNetAmont + _lnVatAmount + _lodgingtax, gRounding, MidpointRounding.ToEven)
                        Else
                            ' Tax-inclusive case: both taxes are pulled out of the net amount.
                            ' With net 120.75 and VAT 15, VAT is 120.75 − 105 = 15.75. The
                            ' remaining 105 holds 5% lodging, 105 − 100 = 5. The total stays at
                            ' 120.75.
                            _lnVatAmount = Math.Round(_nNetAmont - (_nNetAmont * (100 / (100 + VatRate))), gRounding)
                            _lodgingtax = Math.Round(_nNetAmont - _lnVatAmount - ((_nNetAmont - _lnVatAmount) * (100 / (100 + LodgingTaxRate))), gRounding)
                            _total = _nNetAmont
                        End If

                        _daysUpdateSql = ""


                        ' Every day row dated today or later gets the same new daily values, while
                        ' past days keep their earlier prices. The date is written as yyyy-MM-dd
                        ' in the invariant culture.
                        _daysUpdateSql = "update h_bookingdays set dv_price=" & _nRentalAmount.ToString(CultureInfo.InvariantCulture) & ", dv_discount=" & _nDiscount.ToString(CultureInfo.InvariantCulture) &
                            ", dv_lodgingtax=" & _lodgingtax.ToString(CultureInfo.InvariantCulture) & ", dv_vat=" & _lnVatAmount.ToString(CultureInfo.InvariantCulture) & ", dv_total=" & _total.ToString(CultureInfo.InvariantCulture) &
                            " where b_id = " & BookingId.ToString &
                            " and dv_date >= '" & DateTime.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "'"
                        Using daysCmd As New SqlClient.SqlCommand(_daysUpdateSql, Conn)
                            daysCmd.ExecuteNonQuery()
                        End Using
                    End If


                Catch ex As Exception
                    ' A repricing failure is logged and shown, but unlike a failed booking update
                    ' the save carries on with the companions and rooms.
                    WriteLog("updaterec: " & ex.Message)
                    MsgBox(ex.Message)
                End Try



                ' Companions are rewritten in full: all rows for the booking are deleted, then one
                ' row is inserted per tile in the panel, so removed tiles disappear from the
                ' table.
                Query = "Delete from h_bookingsDependant where B_ID = @B_ID"
                Cmd.Parameters.AddWithValue("@B_Id", BookingId)
                Cmd.CommandText = Query
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                Query = "insert into h_bookingsDependant" &
                    " (B_Id,ch_id,Company_id,Rel_id)" &
                    " values (@B_Id,@ch_id,@Company_id,@Rel_id)"

                Cmd.CommandText = Query

                For i = 0 To DependantsFlowLayoutPanel.Controls.Count - 1
                    ' Each control in the panel is cast to `DependantTile`; a control of another
                    ' type throws and lands in the handler below. Each row is saved with a
                    ' `Company_id` of 0.
                    Dim currentDependant As DependantTile = DependantsFlowLayoutPanel.Controls.Item(i)
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@B_Id", BookingId)
                    Cmd.Parameters.AddWithValue("@ch_id", currentDependant.DependantId)
                    Cmd.Parameters.AddWithValue("@Company_id", 0)
                    Cmd.Parameters.AddWithValue("@Rel_id", currentDependant.RelationId)
                    Cmd.ExecuteNonQuery()
                Next

                Cmd.Parameters.Clear()

                ' The booking's current apartment is always marked "O" and linked to this booking,
                ' whether or not the room changed.
                Query = "Update h_apartment Set a_status = @a_status," &
                    "Booking_id = @Booking_id Where a_id = @a_id"
                Cmd.CommandText = Query
                Cmd.Parameters.AddWithValue("@a_status", "O")
                Cmd.Parameters.AddWithValue("@Booking_id", BookingId)
                Cmd.Parameters.AddWithValue("@a_id", ApartmentId)
                Cmd.ExecuteNonQuery()

                ' When the room was switched, the old room's stay from the guest from-date to
                ' today is recorded with the old prices from the `OLD_` fields. The old room is
                ' then set to "C" and unlinked. The flag is reset so a later save does not record
                ' the switch again.
                If IsApartmentChanged Then

                    Cmd.Parameters.Clear()
                    Query = "insert into h_abHistory ( a_Id ,B_id ,FromDate ,ToDate ,Days ,cmp_id, Reason, o_price, o_period, o_discount, o_lodgingtax, o_vat, o_total )  values ( @a_Id,@B_id,@FromDate,@ToDate,@Days,@cmp_id,@Reason, @o_price, @o_period, @o_discount, @o_lodgingtax, @o_vat, @o_total )"
                    Cmd.CommandText = Query
                    Cmd.Parameters.AddWithValue("@a_Id", AidOld)
                    Cmd.Parameters.AddWithValue("@B_id", BookingId)
                    Cmd.Parameters.AddWithValue("@FromDate", GFromDate_DTP.Value.Date)
                    Cmd.Parameters.AddWithValue("@ToDate", Now.Date)
                    Cmd.Parameters.AddWithValue("@Days", GetDays(GFromDate_DTP.Value, Now))
                    Cmd.Parameters.AddWithValue("@cmp_id", My.Settings.CompanyId)
                    Cmd.Parameters.AddWithValue("@reason", mRoomChangeReason)
                    Cmd.Parameters.AddWithValue("@o_price", OLD_RentalPrice)
                    Cmd.Parameters.AddWithValue("@o_period", OLD_Period)
                    Cmd.Parameters.AddWithValue("@o_discount", OLD_Discount)
                    Cmd.Parameters.AddWithValue("@o_lodgingtax", OLD_LodgingTax)
                    Cmd.Parameters.AddWithValue("@o_vat", OLD_Vat)
                    Cmd.Parameters.AddWithValue("@o_total", OLD_WithTax)
                    Cmd.ExecuteNonQuery()

                    Cmd.Parameters.Clear()

                    Query = "Update h_apartment set a_status =@a_status, booking_Id =@booking_Id where a_id = @a_id"
                    Cmd.CommandText = Query
                    Cmd.Parameters.AddWithValue("@a_status", "C")
                    Cmd.Parameters.AddWithValue("@booking_Id", DBNull.Value)
                    Cmd.Parameters.AddWithValue("@a_id", AidOld)
                    Cmd.ExecuteNonQuery()

                    IsApartmentChanged = False
                End If
                ' Clearing the shared command leaves no parameters or text behind for later
                ' statements.
                Cmd.Parameters.Clear()
                Cmd.CommandText = ""

            Catch ex As Exception
                ' Errors from the companion and room steps end here. They are logged and a message
                ' is shown.
                WriteLog("updaterec: " & ex.Message)
                If gLang = "ar" Then
                    MsgBox("تعذر تحديث السجل", MsgBoxStyle.Critical)
                Else
                    MsgBox("Record could not be updated.", MsgBoxStyle.Critical)
                End If
            End Try

        Catch ex As Exception
            ' Only errors thrown from inside the inner handler reach this point, and they are
            ' logged without a message to the user.
            WriteLog("updaterebooking:  " & ex.Message)
        End Try

    End Sub

End Class
