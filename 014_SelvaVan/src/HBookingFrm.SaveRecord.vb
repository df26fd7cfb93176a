' Saves a new hall booking from the form's fields, and also closes the form from its button.
' SaveRecord checks that a customer is chosen and not blocked and that a hall is picked. Inside
' one transaction it then takes the next booking number under a lock, inserts the booking header,
' reads back its identity into BookingId and writes one h_bookingdays row per booked day. After
' the commit it marks the hall with the new booking and disables the date and tax controls. It
' reads form-level values (TotalAmt, NetAmount, VatRate and others) as they stand, so they must be
' current before the call.
Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try

        Catch ex As Exception
            WriteLog("booking:closebtn:" & ex.Message)
        End Try
        ' Close sits outside the Try, so the form closes even if the guarded block throws.
        Me.Close()
    End Sub
    ''' <summary>
    ''' On success BookingId holds the new booking's identity. If a day row fails it is reset to 0.
    ''' </summary>
    Private Sub SaveRecord()
        Dim tran As SqlClient.SqlTransaction = Nothing
        Try
            Dim notselectedcustomer As String = ""
            ' Other gLang values leave the prompt without text.
            If gLang = "en" Then
                notselectedcustomer = "Select customer and then save"
            ElseIf gLang = "ar" Then
                notselectedcustomer = "حدد العميل ثم احفظ"
            ElseIf gLang = "ur" Then
                notselectedcustomer = "کسٹمر منتخب کریں اور پھر محفوظ کریں"
            End If

            ' A CustomerId of zero or below means no customer is chosen, and nothing is written.
            If Not (CustomerId > 0) Then
                MsgBox(notselectedcustomer)
                Return
            End If

            If CustomerBlocked Then
                If gLang = "ar" Then
                    MsgBox("تم حظر العميل ، ولا يمكنك حجز هذا العميل")
                Else
                    MsgBox("Cusotmer is  blocked, You can't book")
                End If
                Exit Sub
            End If

            ' A selected value below 1 counts as no hall, and the combo is reset to its first
            ' entry.
            If Hall_CMB.SelectedValue < 1 Then
                MsgBox(IIf(gLang = "ar", "يرجى اختيار الغرفة", "Please select Hall"))
                Hall_CMB.SelectedIndex = 0
                Return
            End If
            ' Every command below shares Conn, so it is opened here if needed.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = Conn
            Dim customerChNo As String = ""
            ' The customer's ch_no is read before the transaction starts. A failed lookup is
            ' ignored and the booking is saved with an empty ch_no.
            Try
                Using cmd2 As New SqlClient.SqlCommand("select ch_no from h_customer where ch_id=" & _CustomerId, Conn)
                    customerChNo = cmd2.ExecuteScalar()
                End Using

            Catch ex99 As Exception

            End Try
            ' From here until Commit, every command on Conn must carry tran, or SQL Server rejects
            ' it.
            tran = Conn.BeginTransaction()
            Dim bk_non As UInt32 = 1
            ' updlock and holdlock keep the read range locked until commit, so two concurrent
            ' saves cannot both read the same maximum. For example, a max of 41 gives 42, and an
            ' empty table gives NULL, so the number stays 1.
            Using cmd_xy As New SqlClient.SqlCommand("Select max(b_non) as x from h_bookings with (updlock, holdlock)", Conn, tran)
                Using reader As SqlClient.SqlDataReader = cmd_xy.ExecuteReader
                    If reader.HasRows Then
                        reader.Read()
                        If IsDBNull(reader.Item("x")) Then
                            bk_non = 1
                        Else
                            bk_non = Val(reader.Item("x").ToString) + 1
                        End If
                        BookingNo_TXT.Text = gDocPrefix & CStr(bk_non)
                    End If
                End Using
            End Using
            ' The discountdate column and its value are added only when the discount text differs
            ' from xDiscount. Both IIf tests compare the same two values, so the column list and
            ' the values list stay aligned. TaxIncluded is written into the SQL as a literal 1 or
            ' 0. For example, xDiscount 0 with Discount_TXT "10" adds discountdate to both lists.
            Dim sqlQuery As String = "insert into h_Bookings (b_datetime,B_date,B_No,B_Non,BS_Id,Customer_id, ch_no ,Rental,Calendar,FromDate,ToDate,GFromDate,GToDate,Days,PeakDays,FromTime,ToTime,Hours,Months,ApartmentId,NormalPrice,IsPeakPrice,Company_id,u_id,PeakPrice,RentalAmount,Total,Discount,NetAmount,TotalWithTax,AmountPaid,BalanceAmount,VatRate,VatAmount,LodgingTaxRate,LodgingTaxAmount,Dependants,dt_id, taxincluded, s1, s2, s3, s4, s5, s6, HDate, wh_id, discountreason " & IIf(Val(Discount_TXT.Text.ToString) <> CDbl(xDiscount), ", discountdate", "") & ", comments " & ") values (@b_datetime" & ",@B_date, @B_No,@B_non,@BS_Id,@Customer_id,@ch_num,@Rental,@Calendar,@FromDate,@ToDate,@GFromDate,@GToDate, @Days,@PeakDays" & ",@FromTime,@ToTime,@Hours,@Months,@ApartmentId,@NormalPrice,@IsPeakPrice,@Company_id" & ",@u_id,@PeakPrice,@RentalAmount,@Total,@Discount,@NetAmount,@TotalWithTax,@AmountPaid,@BalanceAmount" & ",@VatRate,@VatAmount,@LodgingTaxRate,@LodgingTaxAmount,@Dependants,@dt_id, " & IIf(TaxIncluded_CHK.Checked, 1, 0).ToString & ",@s1, @s2, @s3, @s4, @s5, @s6, @HDate,@wh_id, @discountreason " & IIf(CDbl(xDiscount) <> Val(Discount_TXT.Text.ToString), ",@discountdate", "") & ", @note_txt" & ")"
            cmd.Transaction = tran
            cmd.CommandText = sqlQuery
            cmd.Parameters.AddWithValue("@B_DateTime", Time_DTP2.Value)
            cmd.Parameters.AddWithValue("@B_date", BookingDateTimePicker.Value)
            cmd.Parameters.AddWithValue("@B_No", BookingNo_TXT.Text)
            cmd.Parameters.AddWithValue("@B_Non", bk_non.ToString)
            cmd.Parameters.AddWithValue("@BS_Id", BookingSourceComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@Customer_id", _CustomerId)


            cmd.Parameters.AddWithValue("@ch_num", customerChNo)
            ' Stores the rental kind as h, d or m, or x when no option is checked.
            If Hourly_RB.Checked Then
                cmd.Parameters.AddWithValue("@Rental", "h")
            ElseIf Daily_RB.Checked Then
                cmd.Parameters.AddWithValue("@Rental", "d")
            ElseIf Monthly_RB.Checked Then
                cmd.Parameters.AddWithValue("@Rental", "m")
            Else
                cmd.Parameters.AddWithValue("@Rental", "x")
            End If
            cmd.Parameters.AddWithValue("@Calendar", CalendarComboBox.Text.ToString)
            cmd.Parameters.AddWithValue("@FromDate", FromDate_DTP.Value)
            cmd.Parameters.AddWithValue("@ToDate", ToDate_DTP.Value)
            cmd.Parameters.AddWithValue("@GFromDate", GFromDate_DTP.Value)
            cmd.Parameters.AddWithValue("@GToDate", GToDate_DTP.Value)
            cmd.Parameters.AddWithValue("@Days", Val(Days_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@PeakDays", PeakDays)
            cmd.Parameters.AddWithValue("@FromTime", FromTime.Text.ToString)
            cmd.Parameters.AddWithValue("@ToTime", ToTime.Text.ToString)
            cmd.Parameters.AddWithValue("@Hours", Val(HoursTextBox.Text.ToString))
            cmd.Parameters.AddWithValue("@Months", Val(Months_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@ApartmentId", Hall_CMB.SelectedValue.ToString)
            cmd.Parameters.AddWithValue("@NormalPrice", Val(Price_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@IsPeakPrice", PeakPriceCheckBox.Checked)
            cmd.Parameters.AddWithValue("@Company_id", My.Settings.CompanyId)
            cmd.Parameters.AddWithValue("@u_id", My.Settings.UserId)
            cmd.Parameters.AddWithValue("@PeakPrice", PeakPrice)
            cmd.Parameters.AddWithValue("@RentalAmount", Val(RentalAmount_TXT.Text))
            cmd.Parameters.AddWithValue("@Total", TotalAmt)
            cmd.Parameters.AddWithValue("@Discount", Val(Discount_TXT.Text))
            cmd.Parameters.AddWithValue("@NetAmount", NetAmount)
            cmd.Parameters.AddWithValue("@TotalWithTax", TotalWithTax)
            cmd.Parameters.AddWithValue("@AmountPaid", Val(AmountPaid_TXT.Text))
            cmd.Parameters.AddWithValue("@BalanceAmount", BalanceAmount)
            cmd.Parameters.AddWithValue("@VatRate", VatRate)
            cmd.Parameters.AddWithValue("@VatAmount", VatAmount)
            cmd.Parameters.AddWithValue("@LodgingTaxRate", LodgingTaxRate)
            cmd.Parameters.AddWithValue("@LodgingTaxAmount", LodgingTaxAmount)
            cmd.Parameters.AddWithValue("@Dependants", Val(DependantsCountLabel.Text))
            cmd.Parameters.AddWithValue("@dt_id", DiscountType_CMB.SelectedValue)
            cmd.Parameters.AddWithValue("@s1", Val(S1_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@s2", Val(S2_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@s3", Val(S3_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@s4", Val(S4_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@s5", Val(S5_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@s6", Val(S6_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@hdate", HDate_TXT.Text.ToString)
            cmd.Parameters.AddWithValue("@wh_id", gWh_ID.ToString)
            cmd.Parameters.AddWithValue("@discountreason", DiscountReason_TXT.Text.ToString)
            ' Uses the same test as the SQL text, so the parameter exists only when the statement
            ' expects it. It stores only the date part of Today_DTP.
            If CDbl(xDiscount) <> Val(Discount_TXT.Text.ToString) Then
                Dim dp As New SqlClient.SqlParameter("discountdate", SqlDbType.Date)
                dp.Value = Today_DTP.Value.Date
                cmd.Parameters.Add(dp)
            End If

            cmd.Parameters.AddWithValue("@note_txt", Note_TXT.Text.ToString)

            cmd.ExecuteNonQuery()

            ' @@Identity on the same connection and transaction returns the identity of the header
            ' just inserted. The parameters are cleared so cmd can be reused after commit.
            cmd.CommandText = "Select @@Identity"
            BookingId = cmd.ExecuteScalar
            cmd.Parameters.Clear()

            Try
                Dim qrString As String = ""
                Dim rentals As Decimal = 0D
                Dim d As Integer = 0
                Dim DiscountAmt As Decimal = 0.0
                Dim LodgingTax As Decimal = 0.0
                Dim Vat As Decimal = 0.0
                Dim total As Decimal = 0.0

                ' A monthly rent is spread over 30 days to get the daily rate. For example, 3000
                ' gives 100 per day row.
                If Monthly_RB.Checked Then
                    rentals = CDec(Val(RentalAmount_TXT.Text.ToString) / 30)
                Else
                    rentals = CDec(Val(RentalAmount_TXT.Text.ToString))
                End If
                ' d stays 1 because each row stands for a single day.
                d = 1

                ' Index 0 treats the discount as a fixed amount per day. Any other index treats it
                ' as a percentage of rentals×d. For example, a rate of 100 with 10 gives 10 off.
                If Discount_CMB.SelectedIndex = 0 Then
                    DiscountAmt = CDec(Val(Discount_TXT.Text.ToString))
                Else
                    DiscountAmt = CDec(CDbl((rentals * d) / 100) * Val(Discount_TXT.Text.ToString))
                End If
                Dim netAmt As Decimal = (rentals * d) - DiscountAmt

                ' When tax is excluded, lodging tax is charged on net and VAT on net plus lodging
                ' tax. For example, net 100 at 5% and 15% gives 5 and 15.75, for a total of 120.75
                ' at two decimals.
                If TaxIncluded_CHK.Checked = False Then
                    LodgingTax = Math.Round((netAmt * LodgingTaxRate) / 100, gRounding)
                    Vat = Math.Round(((netAmt + LodgingTax) * VatRate) / 100, gRounding)
                    total = Math.Round(netAmt + Vat + LodgingTax, gRounding, MidpointRounding.ToEven)
                Else
                    Vat = Math.Round(netAmt - (netAmt * (100 / (100 + VatRate))), gRounding)

                    LodgingTax = Math.Round(netAmt - Vat - ((netAmt - Vat) * (100 / (100 + LodgingTaxRate))), gRounding)
                    total = netAmt
                End If
                ' One row is written per day, dated from GFromDate plus day−1. A Days value of 0
                ' or less writes no rows. Amounts use InvariantCulture so the SQL always gets a
                ' period as the decimal separator.
                For day As Double = 1 To Val(Days_TXT.Text.ToString)
                    qrString = "insert into h_bookingdays (b_id, a_id,  dv_date, dv_price, dv_discount, dv_lodgingtax, dv_vat, dv_total )  " &
                        "values (" & BookingId.ToString & " , " & ApartmentId.ToString & ", @dv_date, " & rentals.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & DiscountAmt.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & LodgingTax.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & Vat.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & total.ToString(System.Globalization.CultureInfo.InvariantCulture) & "    ) "
                    Using cmd_nx As New SqlClient.SqlCommand(qrString, Conn, tran)
                        cmd_nx.Parameters.Add("@dv_date", DateAdd(DateInterval.Day, day - 1, GFromDate_DTP.Value.Date))
                        cmd_nx.ExecuteNonQuery()
                    End Using
                Next
            Catch exx As Exception
                tran.Rollback()
                BookingId = 0
                MsgBox(exx.Message)
                Return
            End Try
            ' Commit happens only after the header and every day row are written.
            tran.Commit()

            cmd.Parameters.Clear()

            ' The guest is checked in: the room is occupied by this booking (as UpdateRecord keeps it).
            cmd.CommandText = "Update h_apartment Set a_status = 'O', Booking_id = @Booking_id Where a_id = @a_id"
            cmd.Parameters.AddWithValue("@Booking_id", BookingId)
            cmd.Parameters.AddWithValue("@a_id", Hall_CMB.SelectedValue)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            MessageBox.Show(IIf(gLang = "ar", "تم الحفظ", "Record added"))
            ' Once saved, the booking's dates and tax mode can no longer be edited on this form.
            GroupBox2.Enabled = False
            GFromDate_DTP.Enabled = False
            GToDate_DTP.Enabled = False
            TaxIncluded_CHK.Enabled = False


        Catch ex As Exception
            ' Rolls back only when the transaction was started and is still pending. After a
            ' commit or rollback, its Connection is Nothing and this step is skipped.
            If tran IsNot Nothing AndAlso tran.Connection IsNot Nothing Then tran.Rollback()

            WriteLog(ex.Message)
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
