' Builds a receipt's purpose text, switches the payment-mode panels and saves receipts to
' h_receipts. Save_BTN_Click checks the input first. It then calls UpdateRecord or SaveRecord
' depending on ViewMode, resets b_uploaded on the linked booking, recalculates the room balance
' and can print the receipt. SaveRecord works out the next receipt number, inserts the row and
' reads the new identity into ReceiptId, which the print step needs afterwards. All methods share
' the open connection Conn, the form fields BookingId, ReceiptId and IsRecordSaved, and globals
' such as gLang, gWh_ID and gDocPrefix.
Imports System.Data.SqlClient
Partial Public Class ReceiptFRM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes PurposeTextBox from the receipt type, the two date pickers and the apartment name,
    ''' replacing whatever text is already there. Arabic text is built only when gLang is "ar".
    ''' Every other language gets the English wording.
    ''' </summary>
    Private Sub SetPurpose()
        Dim str As String = ""
        ' ReceiptType_CMB is tested for indices 0, 1 and 3 first. ChRcpt_CMB indices 9, 10 and 11
        ' are only reached when the receipt type is none of those. If nothing matches, the purpose
        ' becomes empty.
        If gLang = "ar" Then

            If ReceiptType_CMB.SelectedIndex = 0 Then

                str = "قيمة ايجار من "
                ' Dates are joined as Year/Month/Day with no zero padding, so a single-digit month
                ' or day appears as one digit.
                str = str & FromDate_DTP.Value.Year.ToString & "/" & FromDate_DTP.Value.Month.ToString & "/" & FromDate_DTP.Value.Day.ToString & " إلى " & ToDate_DTP.Value.Year.ToString & "/" & ToDate_DTP.Value.Month.ToString & "/" & ToDate_DTP.Value.Day.ToString
                str = str & "#شقة#" & ApartmentNameTextBox.Text.ToString
                ' When gScreen is 1 the whole string is replaced by a shorter installment wording.
                ' It keeps only the from date and the apartment name and drops the to date.
                If gScreen = 1 Then
                    str = "دفعة من ايجار " + FromDate_DTP.Value.Year.ToString + "/" + FromDate_DTP.Value.Month.ToString + "/" + FromDate_DTP.Value.Day.ToString + "  " + ApartmentNameTextBox.Text
                End If

            ElseIf ReceiptType_CMB.SelectedIndex = 1 Then

                ' str is still empty here, so the concatenation simply starts the text.
                str = str & "قيمة تامين   "
                str = str & " شقة # " & ApartmentNameTextBox.Text.ToString

            ElseIf ReceiptType_CMB.SelectedIndex = 3 Then
                ' Index 3 builds the same date-range text as index 0. Only its gScreen = 1 wording
                ' differs.
                str = "قيمة ايجار من "
                str = str & FromDate_DTP.Value.Year.ToString + "/" + FromDate_DTP.Value.Month.ToString + "/" + FromDate_DTP.Value.Day.ToString + " إلى " + ToDate_DTP.Value.Year.ToString + "/" + ToDate_DTP.Value.Month.ToString + "/" + ToDate_DTP.Value.Day.ToString
                str = str & "#شقة#" & ApartmentNameTextBox.Text.ToString
                If gScreen = 1 Then
                    str = "دفعة من تامين " + FromDate_DTP.Value.Year.ToString + "/" + FromDate_DTP.Value.Month.ToString + "/" + FromDate_DTP.Value.Day.ToString + " " + ApartmentNameTextBox.Text
                End If
            ElseIf ChRcpt_CMB.SelectedIndex = 9 Then

                str = str & "قيمة اسطوانة غاز    شقة # " & ApartmentNameTextBox.Text.ToString
            ElseIf ChRcpt_CMB.SelectedIndex = 10 Then

                str = str & " إيراد كهرباء    شقة # " & ApartmentNameTextBox.Text.ToString
            ElseIf ChRcpt_CMB.SelectedIndex = 11 Then

                str = str & " إيراد مياه    شقة # " & ApartmentNameTextBox.Text.ToString
            End If

        Else
            ' In the non-Arabic branch, index 0 gives the rent wording and every other index,
            ' including 3, gives the insurance wording. ToShortDateString formats the dates by the
            ' current culture.
            If ReceiptType_CMB.SelectedIndex = 0 Then
                str = "Rent Receipt "
            Else

                str += " Insurance Receipt "
            End If

            str = str & " From " & FromDate_DTP.Value.ToShortDateString & " To " & ToDate_DTP.Value.ToShortDateString
            str = str & " Apartment # " & ApartmentNameTextBox.Text.ToString
        End If


        PurposeTextBox.Text = str

    End Sub


    ''' <summary>
    ''' Hides both detail panels, then shows the network panel and preselects bank index 1 for modes
    ''' 1 to 3. If Bank_CMB has fewer than two items, setting index 1 throws, and the empty Catch
    ''' swallows the error so the panels are left as already set.
    ''' </summary>
    Private Sub Mode_CMB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mode_CMB.SelectedIndexChanged
        ModeCheque_PNL.Visible = False
        ModeNetwork_PNL.Visible = False
        ' The bank list is visible for every mode except index 0, including when nothing is
        ' selected (-1).
        Bank_CMB.Visible = If(Mode_CMB.SelectedIndex = 0, False, True)

        Try
            If Mode_CMB.SelectedIndex = 1 Then

                ModeCheque_PNL.Visible = False
                ModeNetwork_PNL.Visible = True
                Bank_CMB.SelectedIndex = 1
            ElseIf Mode_CMB.SelectedIndex = 2 Then
                ModeCheque_PNL.Visible = False
                ModeNetwork_PNL.Visible = True
                Bank_CMB.SelectedIndex = 1
                ' Only mode 2 resizes the panel to 191 by 110. Choosing another mode afterwards
                ' does not restore the earlier size.
                ModeNetwork_PNL.Size = New Size(191, 110)


            ElseIf Mode_CMB.SelectedIndex = 3 Then
                ModeCheque_PNL.Visible = False
                ModeNetwork_PNL.Visible = True
                Bank_CMB.SelectedIndex = 1
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Clearing IsRecordSaved before closing means code that reads it after the form closes sees no
    ''' save.
    ''' </summary>
    Private Sub Exit_BTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_BTN.Click
        IsRecordSaved = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the input in order: transaction number, booking number, then amount. It saves or
    ''' updates next, and the booking's b_uploaded flag is then set to 0 whether or not the save
    ''' returned True.
    ''' </summary>
    Private Sub Save_BTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save_BTN.Click

        ' A transaction number is required only for modes 1 and 2. Mode 3 and cash pass this check
        ' with an empty box.
        If Mode_CMB.SelectedIndex = 1 And (Len(TransNoTextBox.Text.ToString) < 1) Then
            MsgBox(IIf(gLang = "ar", "يجب ألا يكون رقم العملية فارغًا ", "Transaction Number must Not be blank"))
            TransNoTextBox.Focus()
            Save_BTN.Enabled = True
            Exit Sub
        ElseIf Mode_CMB.SelectedIndex = 2 And (Len(TransNoTextBox.Text.ToString) < 1) Then
            MsgBox(IIf(gLang = "ar", "يجب ألا يكون رقم العملية فارغًا ", "Transaction Number must Not be blank"))
            TransNoTextBox.Focus()
            Save_BTN.Enabled = True
            Exit Sub
        Else
            ' Any booking source other than the first entry requires a booking number.
            If Me.BookingSourceComboBox.SelectedIndex > 0 Then
                If Me.txtBookingNo.Text = "" Then
                    MsgBox("رقم الحجز مطلوب")
                    Exit Sub
                End If
            End If

            ' Val reads only the leading number, so "abc" gives 0 and is rejected, while "12abc"
            ' gives 12 and passes.
            If Val(AmtRcvd_TXT.Text.ToString) <= 0.0 Then
                MsgBox(IIf(gLang = "ar", "يجب ألا يكون قيمة مبلغ الإيجار فارغة", "There must be some amount"))
                Exit Sub

            End If


            ' In edit mode the result of UpdateRecord becomes IsRecordSaved, just as SaveRecord's
            ' result does for a new receipt.
            If ViewMode = "Edit" Then
                IsRecordSaved = UpdateRecord()

                Try
                    ' A failure of this update is only logged. It does not change IsRecordSaved.
                    Using cmd = New SqlClient.SqlCommand("UPDATE h_bookings SET b_uploaded=0 WHERE B_Id= @B_Id ", Conn)
                        cmd.Parameters.AddWithValue("@B_Id", BookingId)
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    WriteLog("h_bookings: BookingClosed =0:1:" & ex.Message)
                End Try


            Else
                IsRecordSaved = SaveRecord()
                Try
                    Using cmd = New SqlClient.SqlCommand("UPDATE h_bookings SET b_uploaded=0 WHERE B_Id= @B_Id ", Conn)
                        cmd.Parameters.AddWithValue("@B_Id", BookingId)
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    WriteLog("h_bookings:BookingClosed=0:1:" & ex.Message)
                End Try

            End If

            ' On success the form is closed before the room balance is recalculated. Both branches
            ' call FCalcRoomBalance(0).
            If IsRecordSaved Then
                Me.Close()
                FCalcRoomBalance(0)
            Else
                FCalcRoomBalance(0)
            End If
            ' Printing happens only for a saved receipt opened with FromOutside set. It relies on
            ' the ReceiptId value the form holds at that moment, which SaveRecord sets from the
            ' new row's identity.
            If FromOutside AndAlso IsRecordSaved Then
                Using rptform As New ReportForm("NewarReceipt.rpt", ReceiptId)
                    rptform.ShowDialog()
                End Using
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when every step finishes. If an exception comes after the insert, the
    ''' catch still returns True, because receiptSaved is already set. Leaving early at the bank
    ''' check returns the default False with nothing inserted.
    ''' </summary>
    Private Function SaveRecord() As Boolean
        Dim Sql As String
        Dim cmd As New SqlCommand
        Dim receiptSaved As Boolean = False
        cmd.Connection = Conn
        Try
            Dim BookingNo As String = ""

            ' The booking number is looked up only for a positive BookingId. A failed lookup
            ' leaves it as an empty string.
            If Me.BookingId > 0 Then
                Try
                    Using cmd1 = New SqlCommand("select b_no from h_bookings where b_id = @b_id", Conn)
                        cmd1.Parameters.AddWithValue("@b_id", BookingId)

                        BookingNo = cmd1.ExecuteScalar()
                    End Using

                Catch ex As Exception

                End Try
            End If

            ' The next number is max(Receipt_Non) + 1 within the current wh_id, so a stored
            ' maximum of 41 gives 42. No rows or a NULL maximum give 1.
            Dim ReceiptNoUint As UInteger = 1
            Sql = "Select max(Receipt_Non) as x from h_receipts where wh_id=@wh_id"
            cmd.CommandText = Sql
            cmd.Parameters.AddWithValue("@wh_id", gWh_ID.ToString)

            Using reader As SqlDataReader = cmd.ExecuteReader()

                If reader.HasRows Then
                    reader.Read()
                    If IsDBNull(reader.Item("x")) Then
                        ReceiptNoUint = 1
                    Else
                        ReceiptNoUint = Val(reader("x")) + 1
                    End If
                End If
            End Using
            ' The same command object is reused for the insert, which adds its own @wh_id.
            ' Clearing here avoids a duplicate parameter name.
            cmd.Parameters.Clear()

            ' The shown receipt number is gDocPrefix followed by the counter, for example the
            ' prefix followed by 42.
            ReceiptNoTextBox.Text = gDocPrefix & ReceiptNoUint


            '1-============================ H Bank=================================
            Dim bankint As Integer = 0

            Try
                ' A non-cash mode with an empty bank list stops the save. Otherwise the selected
                ' bank value is converted to Integer, and a failed conversion is logged and stored
                ' as 0.
                If Mode_CMB.SelectedIndex <> 0 And Bank_CMB.Items.Count <= 0 Then
                    MsgBox(IIf(gLang = "ar", "يجب اختيار البنك", "Bank Must be selected"))
                    Bank_CMB.Focus()
                    Exit Function
                Else
                    bankint = Bank_CMB.SelectedValue

                End If
            Catch ex As Exception
                WriteLog("ReceiptFRM:SaveRecord:1:" & ex.Message)
                bankint = 0
            End Try

            Dim Chrcptint As Int16 = 0
            Try
                ' A failed conversion of the selected value to Int16 leaves 0. txt_Other receives
                ' the combo's display text.
                Chrcptint = ChRcpt_CMB.SelectedValue
                txt_Other.Text = ChRcpt_CMB.Text

            Catch ex As Exception
                Chrcptint = 0
            End Try

            ' u_datetime comes from the server's CURRENT_TIMESTAMP, not from the client clock.
            Sql = "insert into h_receipts (B_id, b_no,BS_Id,Receipt_No, Receipt_Non,Receipt_date, Receipt_HDate,Receipt_Time,Receipt_Type,Receipt_Mode,VatEnabled,total_received,Amount_Received,Vat_Rate,Vat_Amount,LodgingTaxRate,LodgingTaxAmount,Apartment_id,ReceivedFrom_id,Received_From,Purpose,Comments,cheque_no,Bank_name,Transaction_no,Trans_Type, u_id, u_name, u_datetime, ue_name, receipt_fromdate, receipt_todate, ch_rcpt, ch_id_bank, atype_id, b_period, b_periodtype, b_arrivaldate, rcpt_taxincluded, contamt, wh_id, hex, base64, checked1, b_uploaded, city_id) values (@B_Id, @b_no, @BS_Id, @Receipt_No,@Receipt_Non,@Receipt_date,@Receipt_HDate,@Receipt_Time,@Receipt_Type,@Receipt_Mode,@VatEnabled,@total_received,@Amount_Received,@Vat_Rate,@Vat_Amount,@LodgingTaxRate,@LodgingTaxAmount,@Apartment_id,@ReceivedFrom_id,@Received_From,@Purpose,@Comments,@cheque_no,@Bank_name,@Transaction_no,@Trans_Type,@u_id, @u_name, CURRENT_TIMESTAMP, @ue_name, @receipt_fromdate, @receipt_todate, @ch_rcpt, @ch_id_bank, @atype_id, @b_period, @b_periodtype, @b_arrivaldate, @rcpt_taxincluded, @contamt, @wh_id, @hex, @base64, @checked1, @b_uploaded, @city_id)"
            cmd.CommandText = Sql
            cmd.Parameters.AddWithValue("@Receipt_Non", CLng(ReceiptNoUint))
            cmd.Parameters.AddWithValue("@ch_rcpt", Chrcptint)
            cmd.Parameters.AddWithValue("@ch_id_bank", bankint)
            cmd.Parameters.AddWithValue("@contamt", Val(ContAmt_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@B_Id", Me.BookingId)
            ' A receipt with no booking (BookingId below 1) stores an empty b_no.
            If Me.BookingId < 1 Then
                cmd.Parameters.AddWithValue("@b_no", "")
            Else

                cmd.Parameters.AddWithValue("@b_no", BookingNo)
            End If
            cmd.Parameters.AddWithValue("@BS_Id", Me.BookingSourceComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@Receipt_No", Me.ReceiptNoTextBox.Text.ToString)
            cmd.Parameters.Add(New SqlParameter("@Receipt_date", SqlDbType.[Date])).Value = txttime_stamp.Value.Date
            cmd.Parameters.Add(New SqlParameter("@Receipt_HDate", SqlDbType.[Date])).Value = ComboBox2.Text
            cmd.Parameters.AddWithValue("@Receipt_Time", Time_DTP2.Value.ToLongTimeString)
            cmd.Parameters.AddWithValue("@Receipt_Type", Me.ReceiptType_CMB.SelectedValue.ToString)
            cmd.Parameters.AddWithValue("@Receipt_Mode", Me.Mode_CMB.SelectedValue)
            cmd.Parameters.AddWithValue("@VatEnabled", Me.EnableVat_CHK.Checked)

            ' total_received is sent as the string form of Val's result, unlike Amount_Received,
            ' which is sent as a number.
            cmd.Parameters.AddWithValue("@total_received", Val(txtinvoice_total.Text).ToString)
            cmd.Parameters.AddWithValue("@Amount_Received", Val(Me.AmtRcvd_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@Vat_Rate", VatRate)
            cmd.Parameters.AddWithValue("@Vat_Amount", Val(txtvat_total.Text.ToString))
            cmd.Parameters.AddWithValue("@LodgingTaxRate", LodgingRate)
            cmd.Parameters.AddWithValue("@LodgingTaxAmount", Val(LodgingAmount_TXT.Text.ToString))
            cmd.Parameters.AddWithValue("@Apartment_id", Me.ApartmentId)
            cmd.Parameters.AddWithValue("@ReceivedFrom_id", Me.PersonId)
            cmd.Parameters.AddWithValue("@Received_From", Me.ReceivedFromTextBox.Text)
            cmd.Parameters.AddWithValue("@Purpose", Me.PurposeTextBox.Text)
            cmd.Parameters.AddWithValue("@Comments", Me.CommentsTextBox.Text)
            cmd.Parameters.AddWithValue("@cheque_no", Me.ChequeNoTextBox.Text)
            cmd.Parameters.AddWithValue("@Bank_name", Me.BankNameTextBox.Text)
            cmd.Parameters.AddWithValue("@Transaction_no", Me.TransNoTextBox.Text)
            ' Card type letters follow the first checked radio button in this order. If none is
            ' checked, NULL is stored.
            If SpanRadioButton.Checked Then
                cmd.Parameters.AddWithValue("@Trans_Type", "S")
            ElseIf VisaRadioButton.Checked Then
                cmd.Parameters.AddWithValue("@Trans_Type", "V")
            ElseIf OtherRadioButton.Checked Then
                cmd.Parameters.AddWithValue("@Trans_Type", "O")
            ElseIf (MasterCardRadioButton.Checked) Then
                cmd.Parameters.AddWithValue("@Trans_Type", "M")
            ElseIf (AmericanExpRadioButton.Checked) Then
                cmd.Parameters.AddWithValue("@Trans_Type", "A")
            Else
                cmd.Parameters.AddWithValue("@Trans_Type", DBNull.Value)
            End If


            ' Receipt type index 3 is saved with checked1 and b_uploaded both set to 1. Every
            ' other type gets 0 for both.
            If ReceiptType_CMB.SelectedIndex = 3 Then
                cmd.Parameters.AddWithValue("@checked1", 1)
                cmd.Parameters.AddWithValue("@b_uploaded", 1)
            Else
                cmd.Parameters.AddWithValue("@checked1", 0)
                cmd.Parameters.AddWithValue("@b_uploaded", 0)

            End If

            ' u_id is the same in both branches. Only u_name differs: gU_Name when gFlag1 is 1,
            ' otherwise the user name from application settings.
            If gFlag1 = 1 Then
                cmd.Parameters.AddWithValue("@u_id", gU_ID.ToString())
                cmd.Parameters.AddWithValue("@u_name", gU_Name.ToString)
            Else
                cmd.Parameters.AddWithValue("@u_id", gU_ID.ToString())
                cmd.Parameters.AddWithValue("@u_name", My.Settings.UserName)
            End If

            ' The ue_name column receives the booking number typed on the form.
            cmd.Parameters.AddWithValue("@ue_name", txtBookingNo.Text.ToString)
            cmd.Parameters.Add(New SqlParameter("@Receipt_fromdate", SqlDbType.[Date])).Value = FromDate_DTP.Value.Date
            cmd.Parameters.Add(New SqlParameter("@Receipt_todate", SqlDbType.[Date])).Value = ToDate_DTP.Value.Date
            ' If any step here throws, for example when no period type is selected, the remaining
            ' parameters of this block are not added. The insert then fails and SaveRecord's catch
            ' reports the save as failed.
            Try
                cmd.Parameters.AddWithValue("@atype_id", RoomType_CMB.SelectedValue)

                cmd.Parameters.AddWithValue("@b_period", Period_NUD.Value)
                ' Only the first two characters of the selected period type's text are stored.
                cmd.Parameters.AddWithValue("@b_periodtype", PeriodType_CMB.SelectedItem.ToString.Substring(0, 2))
                cmd.Parameters.Add(New SqlParameter("@b_arrivaldate", SqlDbType.[Date])).Value = Arrival_DTP.Value.Date
            Catch ex As Exception
                WriteLog("ReceiptFRM:SaveRecord:2:" & ex.Message)
            End Try

            cmd.Parameters.AddWithValue("@rcpt_taxincluded", IIf(TaxIncluded, 1, 0))
            cmd.Parameters.AddWithValue("@wh_id", gWh_ID.ToString)
            cmd.Parameters.AddWithValue("@hex", txtBase64ToHex.Text.ToString)
            cmd.Parameters.AddWithValue("@base64", txtHexToBase64.Text.ToString)
            cmd.Parameters.AddWithValue("@city_id", gcity_id.ToString)
            ' receiptSaved is set right after the insert, so a later failure in the identity read,
            ' the gas invoice or the log does not turn the result into False.
            cmd.ExecuteNonQuery()
            receiptSaved = True


            ' @@Identity on this connection returns the last identity value generated in the
            ' session. It is stored in ReceiptId for printing.
            cmd.CommandText = "Select @@Identity"
            ReceiptId = cmd.ExecuteScalar
            cmd.Parameters.Clear()
            cmd.CommandText = ""

            ' A charge value of 200 also writes a gas invoice. Its number is max(invo_non) + 1
            ' across the whole table, not per wh_id.
            If ChRcpt_CMB.SelectedValue = 200 Then


                Dim invoNoUint As UInteger = 1
                Sql = "Select max(invo_non) as x from tblGasInvoice"
                cmd.CommandText = Sql

                Using reader As SqlDataReader = cmd.ExecuteReader()

                    If reader.HasRows Then
                        reader.Read()
                        If IsDBNull(reader.Item("x")) Then
                            invoNoUint = 1
                        Else
                            invoNoUint = Val(reader("x")) + 1
                        End If
                    End If
                End Using

                txtReceipt.Text = gDocPrefix & invoNoUint.ToString
                Sql = "insert into tblGasInvoice (invo_non, invo_no,room_no,room_status, price,invo_date, comments) values (@invo_non, @invo_no, @room_no, @room_status,@price, @invo_date, @comments)"
                cmd.CommandText = Sql

                cmd.Parameters.AddWithValue("@invo_non", invoNoUint.ToString)
                cmd.Parameters.AddWithValue("@invo_no", txtReceipt.Text)
                cmd.Parameters.AddWithValue("@room_no", ApartmentNameTextBox.Text)
                cmd.Parameters.AddWithValue("@room_status", "غرفة مشغولة")
                cmd.Parameters.AddWithValue("@price", AmtRcvd_TXT.Text)

                ' The SqlDbType.Date passed to AddWithValue is replaced on the same line by the
                ' receipt timestamp.
                cmd.Parameters.AddWithValue("@invo_date", Data.SqlDbType.Date).Value = txttime_stamp.Value
                cmd.Parameters.AddWithValue("@comments", PurposeTextBox.Text)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                cmd.CommandText = ""
            End If
            '======================Add Log===================
            Me.MyLog.AddLogWatch(" شاشة سندات القبض", "استلام نقدية", "عقد رقم : " & BookingNo & " / سند رقم : " & Me.ReceiptNoTextBox.Text & " / للعميل : " & ReceivedFromTextBox.Text & " / غرفة رقم : " & ApartmentNameTextBox.Text, "قيمة المبلغ المحصل : " & Me.AmtRcvd_TXT.Text, My.Settings.ConfirmFName, 0)

            SaveRecord = True

        Catch ex As Exception
            ' The error message is shown only when the insert itself never ran, and only for gLang
            ' "en", "ar" or "ur". The error is always written to the log.
            WriteLog("rcpt:save:" & ex.Message)
            If Not receiptSaved Then
                If (gLang = "en") Then
                    MsgBox("Could Not Save Record", MsgBoxStyle.Critical)
                ElseIf (gLang = "ar") Then
                    MsgBox(" لا يتم حفظ السجل", MsgBoxStyle.Critical)
                ElseIf (gLang = "ur") Then
                    MsgBox("Could not save record.", MsgBoxStyle.Critical)
                End If
            End If
            SaveRecord = receiptSaved
        End Try


    End Function

    ''' <summary>
    ''' Converts Nothing to DBNull.Value so it can be used as a SQL parameter value. Any other value
    ''' is returned unchanged.
    ''' </summary>
    Public Function GetDataValue(ByVal value As Object) As Object
        If value Is Nothing Then
            Return DBNull.Value
        End If
        Return value
    End Function


End Class
