' Updates an existing h_receipts row from the form's controls, and fills the room-type and bank
' drop-downs whose selected values the update reads. UpdateRecord and UpdateRecord1 follow the
' same path: open the shared Conn if needed, look up the booking number for BookingId, resolve a
' bank id from Bank_CMB, bind the form values as parameters, run one UPDATE keyed by ReceiptId,
' and add an audit entry when the received amount text differs from LogPreVal. They differ in the
' columns they write. UpdateRecord writes Receipt_Hdate, base64 and checked1 and passes several
' values through GetDataValue. UpdateRecord1 writes contamt and cheque_no and takes ch_rcpt from
' ChRcpt_CMB.
Imports System.Data.SqlClient
#Disable Warning IDE0007 ' Use implicit type
#Disable Warning IDE0019 ' Use pattern matching

Partial Public Class ReceiptFRM
    Inherits System.Windows.Forms.Form

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles


#Disable Warning IDE1006 ' Naming Styles

#Enable Warning IDE1006 ' Naming Styles


    ''' <summary>
    ''' Returns True once the UPDATE has run, even if no row matches ReceiptId. It returns False
    ''' when an exception escapes the inner Try blocks. The early Exit Function for a missing bank
    ''' also yields False, because a Boolean function returns its default value.
    ''' </summary>
    Public Function UpdateRecord() As Boolean
        Try


            ' Conn is the form-level connection shared with the populate methods, so it is opened
            ' only when it is not already Open.
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Dim Cmd As New SqlCommand
            Cmd.Connection = Conn
            Dim BookingNo As String = ""
            Try
                ' If the booking-number query throws, the error is swallowed and BookingNo keeps
                ' its empty string. The update and the audit text then carry that value.
                Using Cmd3 As SqlCommand = New SqlCommand($"select b_no from h_bookings where b_id = {BookingId.ToString}", Conn)
                    BookingNo = Cmd3.ExecuteScalar
                End Using
            Catch ex As Exception

            End Try

            Dim SqlText As String
            Dim Bank_id As Integer = 0
            Try
                ' Mode index 0 needs no bank. Any other mode with an empty bank list stops the
                ' save and shows a message in Arabic or English, chosen by gLang. Otherwise
                ' Bank_id takes the selected value. When that conversion throws, the error is
                ' logged and Bank_id falls back to 0.
                If Mode_CMB.SelectedIndex <> 0 And Bank_CMB.Items.Count <= 0 Then
                    MsgBox(IIf(gLang = "ar", "يجب اختيار البنك", "Bank Must be selected"))
                    Bank_CMB.Focus()
                    Exit Function
                Else
                    Bank_id = Bank_CMB.SelectedValue
                End If

            Catch ex As Exception
                WriteLog("ReceiptFRM:SaveRecord:1:" & ex.Message)
                Bank_id = 0

            End Try

            ' Forces a selection so that the index test and SelectedValue below work on a real
            ' entry. Index 0 is the default source.
            If BookingSourceComboBox.SelectedIndex = -1 Then
                BookingSourceComboBox.SelectedIndex = 0 ' هو عادي
            End If

            ' Bank_id and ReceiptId are written into the SQL text directly, while every other
            ' column is bound as a parameter. Only the row whose R_id equals ReceiptId is changed.
            SqlText = "Update h_receipts Set B_id = @B_id,b_no=@b_no,BS_Id=@BS_Id,Receipt_No = @Receipt_No,Receipt_date = @Receipt_date,Receipt_Hdate = @Receipt_Hdate,Receipt_Time = @Receipt_Time,Receipt_Type = @Receipt_Type,Receipt_Mode = @Receipt_Mode,VatEnabled = @VatEnabled,total_received=@total_received,Amount_Received = @Amount_Received,Vat_Rate = @Vat_Rate,Vat_Amount = @Vat_Amount,LodgingTaxRate = @LodgingTaxRate,LodgingTaxAmount = @LodgingTaxAmount,Apartment_id = @Apartment_id,ReceivedFrom_id = @ReceivedFrom_id,Received_From = @Received_From,Purpose = @Purpose,Comments = @Comments,Bank_name = @Bank_name,Transaction_no = @Transaction_no,Trans_Type = @Trans_Type,receipt_fromdate=@receipt_fromdate , receipt_todate=@receipt_todate , ch_rcpt=@ch_rcpt, ch_id_bank=" & Bank_id.ToString() & ", atype_id=@atype_id , b_period=@b_period , b_periodtype=@b_periodtype , ue_name=@ue_name , b_uploaded=@b_uploaded , b_arrivaldate=@b_arrivaldate , base64=@base64, checked1=@checked1 where R_id = " & ReceiptId.ToString

            Cmd = New SqlCommand(SqlText, Conn)
            Cmd.Parameters.AddWithValue("@B_Id", GetDataValue(BookingId))
            Cmd.Parameters.AddWithValue("@b_no", GetDataValue(BookingNo))
            Cmd.Parameters.AddWithValue("@BS_Id", GetDataValue(BookingSourceComboBox.SelectedValue))
            Cmd.Parameters.AddWithValue("@Receipt_No", GetDataValue(ReceiptNoTextBox.Text.ToString))
            ' For a booking source index above 0, Receipt_Hdate comes from the ComboBox2 text and
            ' is converted to a Date when the command runs. Text that does not convert makes the
            ' save fail through the outer Catch. For index 0, both date columns get txttime_stamp.
            If BookingSourceComboBox.SelectedIndex > 0 Then
                Cmd.Parameters.Add(New SqlParameter("@Receipt_date", SqlDbType.Date)).Value = txttime_stamp.Value
                Cmd.Parameters.Add(New SqlParameter("@Receipt_Hdate", SqlDbType.Date)).Value = ComboBox2.Text
            Else
                Cmd.Parameters.Add(New SqlParameter("@Receipt_date", SqlDbType.Date)).Value = txttime_stamp.Value
                Cmd.Parameters.Add(New SqlParameter("@Receipt_Hdate", SqlDbType.Date)).Value = txttime_stamp.Value
            End If
            ' Stored as a culture-formatted long time string, which includes seconds;
            ' UpdateRecord1 stores the short form.
            Cmd.Parameters.AddWithValue("@Receipt_Time", Time_DTP2.Value.ToLongTimeString)
            ' Throws if no receipt type is selected, and the outer Catch then returns False.
            Cmd.Parameters.AddWithValue("@Receipt_Type", ReceiptType_CMB.SelectedValue.ToString)
            Cmd.Parameters.AddWithValue("@Receipt_Mode", GetDataValue(Mode_CMB.SelectedValue))
            Cmd.Parameters.AddWithValue("@VatEnabled", EnableVat_CHK.Checked)
            Dim kk As Decimal
            kk = Val(AmtRcvd_TXT.Text.ToString) + Val(txtvat_total.Text.ToString) + Val(LodgingAmount_TXT.Text.ToString)
            ' CDbl throws on empty or non-numeric text, which fails the whole save. Val elsewhere
            ' yields 0 for "" and 12 for "12abc", where CDbl("12abc") would throw. The total is
            ' bound as a string.
            Cmd.Parameters.AddWithValue("@total_received", CDbl(txtinvoice_total.Text).ToString)

            Cmd.Parameters.AddWithValue("@Amount_Received", CDbl(AmtRcvd_TXT.Text.ToString))
            ' Both rates come from the globals gVatRate and gLodgingTaxRate, not from the form.
            Cmd.Parameters.AddWithValue("@Vat_Rate", gVatRate)
            Cmd.Parameters.AddWithValue("@Vat_Amount", Val(txtvat_total.Text.ToString))
            Cmd.Parameters.AddWithValue("@LodgingTaxRate", gLodgingTaxRate)
            Cmd.Parameters.AddWithValue("@LodgingTaxAmount", Val(LodgingAmount_TXT.Text.ToString))
            Cmd.Parameters.AddWithValue("@Apartment_id", ApartmentId)
            Cmd.Parameters.AddWithValue("@ReceivedFrom_id", PersonId)
            Cmd.Parameters.AddWithValue("@Received_From", ReceivedFromTextBox.Text.ToString)
            Cmd.Parameters.AddWithValue("@Purpose", PurposeTextBox.Text.ToString)
            Cmd.Parameters.AddWithValue("@Comments", GetDataValue(CommentsTextBox.Text.ToString))
            Cmd.Parameters.AddWithValue("@Bank_name", GetDataValue(BankNameTextBox.Text.ToString))
            Cmd.Parameters.AddWithValue("@Transaction_no", GetDataValue(TransNoTextBox.Text.ToString))
            ' The first checked button in this order decides the one-letter code, and DBNull is
            ' stored when none is checked.
            If SpanRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "S")
            ElseIf VisaRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "V")
            ElseIf OtherRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "O")
            ElseIf MasterCardRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "M")
            ElseIf AmericanExpRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "A")
            Else
                Cmd.Parameters.AddWithValue("@Trans_Type", DBNull.Value)
            End If
            ' Only the date part of each picker is kept, so the time of day is dropped.
            Cmd.Parameters.Add(New SqlParameter("@Receipt_fromdate", SqlDbType.Date)).Value = FromDate_DTP.Value.Date
            Cmd.Parameters.Add(New SqlParameter("@Receipt_todate", SqlDbType.Date)).Value = ToDate_DTP.Value.Date

            ' This path always stores 0 for ch_rcpt.
            Try
                Cmd.Parameters.AddWithValue("@ch_rcpt", 0)
            Catch exv As Exception
                Cmd.Parameters.AddWithValue("@ch_rcpt", 0)
            End Try
            ' A failure anywhere in this block is logged and swallowed, and the parameters after
            ' the failing line are never added. The command then lacks values that the SQL names,
            ' so ExecuteNonQuery throws and the method returns False. For example, no selected
            ' PeriodType_CMB item makes ToString throw before @b_period_type is added.
            Try
                Cmd.Parameters.AddWithValue("@atype_id", RoomType_CMB.SelectedValue)
                Cmd.Parameters.AddWithValue("@b_period", Period_NUD.Value)
                ' Keeps only the first character of the selected item's text. An empty item text
                ' makes Substring throw.
                Cmd.Parameters.AddWithValue("@b_periodtype", PeriodType_CMB.SelectedItem.ToString.Substring(0, 1))
                Cmd.Parameters.AddWithValue("@ue_name", GetDataValue(txtBookingNo.Text.ToString))
                ' Receipt type index 3 sets both b_uploaded and checked1 to 1, and every other
                ' index sets both to 0.
                If ReceiptType_CMB.SelectedIndex <> 3 Then
                    Cmd.Parameters.AddWithValue("@b_uploaded", 0)
                    Cmd.Parameters.AddWithValue("@checked1", 0)
                Else
                    Cmd.Parameters.AddWithValue("@b_uploaded", 1)
                    Cmd.Parameters.AddWithValue("@checked1", 1)
                End If

                Cmd.Parameters.Add(New SqlParameter("@b_arrivaldate", SqlDbType.Date)).Value = Arrival_DTP.Value.Date
                Cmd.Parameters.AddWithValue("@hex", txtBase64ToHex.Text.ToString)
                Cmd.Parameters.AddWithValue("@base64", txtHexToBase64.Text.ToString)
            Catch ex1 As Exception
                WriteLog("ReceiptFRM:UpdateRecord:2:" & ex1.Message)

            End Try

            Cmd.ExecuteNonQuery()
            ' The audit entry records the booking number, receipt number, payer and room name with
            ' LogNewVal and the current user. It is written only when the amount text has changed
            ' from LogPreVal, so edits to other fields alone leave no entry.
            If LogPreVal <> AmtRcvd_TXT.Text Then
                MyLog.AddLogWatch("سندات القبض", "تعديل سند قبض", "عقد رقم : " & BookingNo & " / " & "سند رقم : " & ReceiptNoTextBox.Text & " / " & "للعميل : " & ReceivedFromTextBox.Text & " / " & "غرفة رقم : " & ApartmentNameTextBox.Text, LogNewVal, My.Settings.UserName, 0)
            End If
            ' Resets the command after execution so nothing from this save is kept on it.
            Cmd.Parameters.Clear()
            Cmd.CommandText = ""
            Return True
        Catch ex As Exception
            ' Every escaped failure is logged with the JJ prefix and reported with the same
            ' generic message.
            WriteLog("JJ:" & ex.Message)
            MsgBox("Could not be saved")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as UpdateRecord but binds most values directly instead of through
    ''' GetDataValue. It also writes contamt and cheque_no, and leaves Receipt_Hdate, base64 and
    ''' checked1 unchanged.
    ''' </summary>
    Public Function UpdateRecord1() As Boolean
        Try


            If Conn.State <> ConnectionState.Open Then OpenConn()
            Dim Cmd As New SqlCommand
            Cmd.Connection = Conn
            Dim BookingNo As String = ""
            Try
                Using Cmd3 As SqlCommand = New SqlCommand($"select b_no from h_bookings where b_id = {BookingId.ToString}", Conn)
                    BookingNo = Cmd3.ExecuteScalar
                End Using
            Catch ex As Exception

            End Try

            Dim SqlText As String
            Dim Bank_id As Integer = 0
            Try
                If Mode_CMB.SelectedIndex <> 0 And Bank_CMB.Items.Count <= 0 Then
                    MsgBox(IIf(gLang = "ar", "يجب اختيار البنك", "Bank Must be selected"))
                    Bank_CMB.Focus()
                    Exit Function
                Else
                    Bank_id = Bank_CMB.SelectedValue
                End If

            Catch ex As Exception
                WriteLog("ReceiptFRM:SaveRecord:1:" & ex.Message)
                Bank_id = 0

            End Try

            If BookingSourceComboBox.SelectedIndex = -1 Then
                BookingSourceComboBox.SelectedIndex = 0 ' هو عادي
            End If

            SqlText = "Update h_receipts Set B_id = @B_id,b_no=@b_no,BS_Id=@BS_Id,contamt=@contamt,Receipt_No = @Receipt_No,Receipt_date = @Receipt_date,Receipt_Time = @Receipt_Time,Receipt_Type = @Receipt_Type,Receipt_Mode = @Receipt_Mode,VatEnabled = @VatEnabled,total_received=@total_received,Amount_Received = @Amount_Received,Vat_Rate = @Vat_Rate,Vat_Amount = @Vat_Amount,LodgingTaxRate = @LodgingTaxRate,LodgingTaxAmount = @LodgingTaxAmount,Apartment_id = @Apartment_id,ReceivedFrom_id = @ReceivedFrom_id,Received_From = @Received_From,Purpose = @Purpose,Comments = @Comments,cheque_no = @cheque_no,Bank_name = @Bank_name,Transaction_no = @Transaction_no,Trans_Type = @Trans_Type,receipt_fromdate=@receipt_fromdate , receipt_todate=@receipt_todate , ch_rcpt=@ch_rcpt, ch_id_bank=" & Bank_id.ToString() & ", atype_id=@atype_id , b_period=@b_period , b_periodtype=@b_periodtype , ue_name=@ue_name , b_uploaded=@b_uploaded , b_arrivaldate=@b_arrivaldate  where R_id = " & ReceiptId.ToString


            Cmd = New SqlCommand(SqlText, Conn)
            Cmd.Parameters.AddWithValue("@B_Id", BookingId)
            Cmd.Parameters.AddWithValue("@b_no", BookingNo)
            Cmd.Parameters.AddWithValue("@BS_Id", BookingSourceComboBox.SelectedValue)
            ' Val turns empty or non-numeric contract-amount text into 0 rather than failing.
            Cmd.Parameters.AddWithValue("@contamt", Val(ContAmt_TXT.Text.ToString))
            Cmd.Parameters.AddWithValue("@Receipt_No", ReceiptNoTextBox.Text.ToString)
            ' Only the receipt date is written here, as a date without time. The h-date column
            ' keeps its stored value.
            Cmd.Parameters.Add(New SqlParameter("@Receipt_date", SqlDbType.Date)).Value = txttime_stamp.Value.Date
            ' The short time string usually drops seconds, unlike the long form used in
            ' UpdateRecord.
            Cmd.Parameters.AddWithValue("@Receipt_Time", Time_DTP2.Value.ToShortTimeString)
            Cmd.Parameters.AddWithValue("@Receipt_Type", ReceiptType_CMB.SelectedValue.ToString)
            Cmd.Parameters.AddWithValue("@Receipt_Mode", Mode_CMB.SelectedValue)
            Cmd.Parameters.AddWithValue("@VatEnabled", EnableVat_CHK.Checked)
            Dim kk As Decimal
            kk = Val(AmtRcvd_TXT.Text.ToString) + Val(txtvat_total.Text.ToString) + Val(LodgingAmount_TXT.Text.ToString)

            Cmd.Parameters.AddWithValue("@total_received", CDbl(txtinvoice_total.Text).ToString)
            Cmd.Parameters.AddWithValue("@Amount_Received", CDbl(AmtRcvd_TXT.Text.ToString))
            Cmd.Parameters.AddWithValue("@Vat_Rate", gVatRate)
            Cmd.Parameters.AddWithValue("@Vat_Amount", Val(txtvat_total.Text.ToString))
            Cmd.Parameters.AddWithValue("@LodgingTaxRate", gLodgingTaxRate)
            Cmd.Parameters.AddWithValue("@LodgingTaxAmount", Val(LodgingAmount_TXT.Text.ToString))
            Cmd.Parameters.AddWithValue("@Apartment_id", ApartmentId)
            Cmd.Parameters.AddWithValue("@ReceivedFrom_id", PersonId)
            Cmd.Parameters.AddWithValue("@Received_From", ReceivedFromTextBox.Text.ToString)
            Cmd.Parameters.AddWithValue("@Purpose", PurposeTextBox.Text.ToString)
            ' Two commas are appended to the comment text on every save through this method.
            Cmd.Parameters.AddWithValue("@Comments", CommentsTextBox.Text.ToString + ",,")
            Cmd.Parameters.AddWithValue("@cheque_no", ChequeNoTextBox.Text.ToString)
            Cmd.Parameters.AddWithValue("@Bank_name", BankNameTextBox.Text.ToString)
            Cmd.Parameters.AddWithValue("@Transaction_no", TransNoTextBox.Text.ToString)
            If SpanRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "S")
            ElseIf VisaRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "V")
            ElseIf OtherRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "O")
            ElseIf MasterCardRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "M")
            ElseIf AmericanExpRadioButton.Checked = True Then
                Cmd.Parameters.AddWithValue("@Trans_Type", "A")
            Else
                Cmd.Parameters.AddWithValue("@Trans_Type", DBNull.Value)
            End If
            Cmd.Parameters.Add(New SqlParameter("@Receipt_fromdate", SqlDbType.Date)).Value = FromDate_DTP.Value.Date
            Cmd.Parameters.Add(New SqlParameter("@Receipt_todate", SqlDbType.Date)).Value = ToDate_DTP.Value.Date
            Try
                ' If() substitutes 0 when no cheque receipt is selected, so ch_rcpt is never
                ' Nothing here.
                Cmd.Parameters.AddWithValue("@ch_rcpt", If(ChRcpt_CMB.SelectedValue, 0))
            Catch exd As Exception
                Cmd.Parameters.AddWithValue("@ch_rcpt", 0)
            End Try

            Try
                Cmd.Parameters.AddWithValue("@atype_id", RoomType_CMB.SelectedValue)
                Cmd.Parameters.AddWithValue("@b_period", Period_NUD.Value)
                Cmd.Parameters.AddWithValue("@b_periodtype", PeriodType_CMB.SelectedItem.ToString.Substring(0, 1))
                Cmd.Parameters.AddWithValue("@ue_name", txtBookingNo.Text.ToString)
                ' This path always stores 0 for b_uploaded, whatever the receipt type.
                Cmd.Parameters.AddWithValue("@b_uploaded", 0)
                Cmd.Parameters.Add(New SqlParameter("@b_arrivaldate", SqlDbType.Date)).Value = Arrival_DTP.Value.Date
            Catch ex1 As Exception
                WriteLog("ReceiptFRM:UpdateRecord1:2:" & ex1.Message)

            End Try


            ' A parameter left unbound by the swallowed errors above makes this call throw, which
            ' the outer Catch turns into False.
            Cmd.ExecuteNonQuery()

            If LogPreVal <> AmtRcvd_TXT.Text Then
                MyLog.AddLogWatch("سندات القبض", "تعديل سند قبض", "عقد رقم : " & BookingNo & " / " & "سند رقم : " & ReceiptNoTextBox.Text & " / " & "للعميل : " & ReceivedFromTextBox.Text & " / " & "غرفة رقم : " & ApartmentNameTextBox.Text, LogNewVal, My.Settings.UserName, 0)
            End If
            Cmd.Parameters.Clear()
            Cmd.CommandText = ""
            Return True
        Catch ex As Exception
            WriteLog("JJ:" & ex.Message)
            MsgBox("Could not be saved")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Binds RoomType_CMB to all apartment types sorted by name (ORDER BY 2), with atype_id as the
    ''' value that the updates save. Setting SelectedIndex on an empty table throws, and every error
    ''' here is swallowed, leaving the combo without a selection.
    ''' </summary>
    Private Sub Populate_RoomType()
        Try
            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            Using cmd As SqlCommand = New SqlCommand("select atype_id, atype_name from h_apartmenttype order by 2", Conn)
                da.SelectCommand = cmd
                da.Fill(ds)
                With RoomType_CMB
                    .DataSource = ds.Tables(0)
                    .ValueMember = "atype_id"
                    .DisplayMember = "atype_name"
                    .SelectedIndex = 0
                End With
                da.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Populate_Bank()
        Try

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            ' Only expense categories flagged with ch_id_bank = 1 are listed, sorted by name.
            ' expcat_id becomes the Bank_id that the updates write into ch_id_bank.
            Using cmd As SqlCommand = New SqlCommand("select expcat_id, expcat_name from h_expcat where ch_id_bank = 1 order by 2", Conn)
                da.SelectCommand = cmd
                da.Fill(ds)
                With Bank_CMB
                    .DataSource = ds.Tables(0)
                    .ValueMember = "expcat_id"
                    .DisplayMember = "expcat_name"
                End With
                da.Dispose()
            End Using
            ' Selecting index 0 throws when no bank rows exist, and the error is swallowed. The
            ' resulting empty list is the case the updates reject for any mode other than index 0.
            With Bank_CMB
                .SelectedIndex = 0
            End With
        Catch ex As Exception

        End Try
    End Sub
End Class
