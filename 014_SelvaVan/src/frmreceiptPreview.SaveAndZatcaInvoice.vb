' Saves edits to an existing receipt row, then runs the follow-up work the save needs: the
' booking's dates, the room balance and, when the tax module is active, a signed e-invoice with
' its QR code. The save handler validates the form and calls UpdateRecord_Receipts. Depending on
' the invoice type combo, it then saves or removes the receipt's customer-company link. It closes
' the form and raises RecordUpdated with a dictionary that GetUpdatedRowData builds from the same
' controls. Shared state runs through the open connection Conn, PersonId and PersonIdOut set by
' ShowCust, and CustomerInfo, which the company dialog fills and a successful QR save clears.
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports SelvaVan.VAT
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports System.Xml
Imports System.IO
Imports DevExpress.XtraEditors

Partial Public Class frmreceiptPreview
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True only after the UPDATE runs. The bank check exits early without setting a
    ''' result, so the function returns False and btnSave stops. Any other exception is logged,
    ''' reported in Arabic and also gives False.
    ''' </summary>
    Public Function UpdateRecord_Receipts() As Boolean
        Try


            If Not Conn.State = ConnectionState.Open Then OpenConn()
            Dim cm As New SqlClient.SqlCommand
            Dim ReceivedFrom As String = ReceivedFromTextBox.Text

            Dim updateSql As String
            cm.Connection = Conn

            Dim BNo_2 As String = ""

            ' Looks up the booking number only for the activity log text. On any failure BNo_2
            ' stays empty and the save goes on.
            Try


                Using cmd As New SqlCommand("select B_No from h_bookings where B_Id = @B_Id", Conn)
                    cmd.Parameters.AddWithValue("@B_Id", txtBookingId.Text)
                    BNo_2 = cmd.ExecuteScalar
                End Using

            Catch ex As Exception

            End Try
            Dim BankID As Integer = 0

            ' Any payment mode other than index 0 (cash) needs a bank above 0. If this check
            ' throws, the error is logged and the receipt is saved with bank 0.
            Try
                If Mode_CMB.SelectedIndex <> 0 And Bank_CMB.EditValue <= 0 Then
                    MsgBox(IIf(gLang = "ar", "يجب اختيار البنك", "Bank Must be selected"))
                    Bank_CMB.Focus()
                    Exit Function
                Else
                    BankID = Bank_CMB.EditValue
                End If
            Catch ex As Exception
                WriteLog("ReceiptFRM:SaveRecord:1:" & ex.Message)
                BankID = 0
            End Try
            ' A source of -1 (nothing chosen) is stored as 0. The date branch below treats it the
            ' same as 0.
            If BookingSourceComboBox.EditValue = -1 Then BookingSourceComboBox.EditValue = 0
            updateSql = "Update h_receipts Set BS_Id=@BS_Id,Receipt_No = @Receipt_No,Receipt_date = @Receipt_date,Receipt_Hdate = @Receipt_Hdate,Receipt_Time = @Receipt_Time,Receipt_Type = @Receipt_Type" &
                ",Receipt_Mode = @Receipt_Mode" &
                ",VatEnabled = @VatEnabled" &
                ",total_received=@total_received" &
                ",Amount_Received = @Amount_Received" &
            ",Vat_Rate = @Vat_Rate,Vat_Amount = @Vat_Amount" &
            ",LodgingTaxRate = @LodgingTaxRate,LodgingTaxAmount = @LodgingTaxAmount" &
            ",ReceivedFrom_id = @ReceivedFrom_id,Received_From = @Received_From,Purpose = @Purpose,Comments = @Comments,Transaction_no = @Transaction_no,receipt_fromdate=@receipt_fromdate , receipt_todate=@receipt_todate , ch_rcpt=@ch_rcpt, ch_id_bank=" & BankID.ToString & ", ue_name=@ue_name , b_uploaded=@b_uploaded , b_arrivaldate=@b_arrivaldate , checked1=@checked1, postal_code=@postal_code, before_tax=@before_tax, RecType_Zatca=@RecType_Zatca where R_id = " & Val(txtReceiptId.Text).ToString
            cm = New SqlClient.SqlCommand(updateSql, Conn)
            cm.Parameters.AddWithValue("@BS_Id", GetDataValue(BookingSourceComboBox.EditValue))
            cm.Parameters.AddWithValue("@Receipt_No", GetDataValue(ReceiptNoTextBox.Text.ToString))


            ' With a booking source above 0, the second date comes from DateTimePicker1_ref.
            ' Otherwise both date columns get the txttime_stamp value.
            If BookingSourceComboBox.EditValue > 0 Then
                cm.Parameters.Add("@Receipt_date", SqlDbType.Date).Value = txttime_stamp.Value
                cm.Parameters.Add("@Receipt_Hdate", SqlDbType.Date).Value = DateTimePicker1_ref.Value
            Else
                cm.Parameters.Add("@Receipt_date", SqlDbType.Date).Value = txttime_stamp.Value
                cm.Parameters.Add("@Receipt_Hdate", SqlDbType.Date).Value = txttime_stamp.Value
            End If


            cm.Parameters.AddWithValue("@Receipt_Time", Time_DTP_REC.Text)
            ' Receipt type codes by combo index: 0 gives R, 1 gives I, 2 gives O.
            ' GetUpdatedRowData uses the same mapping, so both must be changed together.
            If ReceiptType_CMB.SelectedIndex = 0 Then
                cm.Parameters.AddWithValue("@Receipt_Type", "R")
            ElseIf ReceiptType_CMB.SelectedIndex = 1 Then
                cm.Parameters.AddWithValue("@Receipt_Type", "I")
            ElseIf ReceiptType_CMB.SelectedIndex = 2 Then
                cm.Parameters.AddWithValue("@Receipt_Type", "O")
            End If
            ' Payment mode codes by combo index: 0 gives C, 1 gives N, 2 gives O, 3 gives T.
            ' btnSave requires a transaction number for indexes 1 and 2.
            If Mode_CMB.SelectedIndex = 0 Then
                cm.Parameters.AddWithValue("@Receipt_Mode", "C")
            ElseIf Mode_CMB.SelectedIndex = 1 Then
                cm.Parameters.AddWithValue("@Receipt_Mode", "N")
            ElseIf Mode_CMB.SelectedIndex = 2 Then
                cm.Parameters.AddWithValue("@Receipt_Mode", "O")
            ElseIf Mode_CMB.SelectedIndex = 3 Then
                cm.Parameters.AddWithValue("@Receipt_Mode", "T")
            End If
            cm.Parameters.AddWithValue("@VatEnabled", EnableVat_CHK.Checked)
            Dim TOTALAMT As Decimal = CDec(Val(AmtRcvd_TXT.Text.ToString) + Val(txtvat_total.Text.ToString) + Val(LodgingAmount_TXT.Text.ToString))

            ' CDbl throws on empty or non-numeric text, so a blank invoice total ends in the outer
            ' catch and the save returns False. The Val calls around it turn bad text into 0
            ' instead, for example "abc" gives 0 and "12.5x" gives 12.5.
            cm.Parameters.AddWithValue("@total_received", CDbl(txtinvoice_total.Text).ToString())
            cm.Parameters.AddWithValue("@Amount_Received", CDbl(AmtRcvd_TXT.Text.ToString))
            cm.Parameters.AddWithValue("@Vat_Rate", gVatRate)
            cm.Parameters.AddWithValue("@Vat_Amount", Val(txtvat_total.Text.ToString))
            cm.Parameters.AddWithValue("@LodgingTaxRate", gLodgingTaxRate)
            cm.Parameters.AddWithValue("@LodgingTaxAmount", Val(LodgingAmount_TXT.Text.ToString))
            ' PersonId is still 0 unless ShowCust picked someone in this session, so the id falls
            ' back to the txtPersonId text. The name always comes from the text box.
            If PersonId = 0 Then
                cm.Parameters.AddWithValue("@ReceivedFrom_id", txtPersonId.Text)
                cm.Parameters.AddWithValue("@Received_From", ReceivedFromTextBox.Text.ToString())
            Else
                cm.Parameters.AddWithValue("@ReceivedFrom_id", PersonId)
                cm.Parameters.AddWithValue("@Received_From", ReceivedFromTextBox.Text.ToString())
            End If
            cm.Parameters.AddWithValue("@Purpose", PurposeTextBox.Text.ToString())
            cm.Parameters.AddWithValue("@Comments", GetDataValue(CommentsTextBox_1.Text.ToString))
            cm.Parameters.AddWithValue("@Transaction_no", GetDataValue(TransNoTextBox.Text.ToString))
            cm.Parameters.Add("@Receipt_fromdate", SqlDbType.Date).Value = FromDate_DTP_1.EditValue
            cm.Parameters.Add("@Receipt_todate", SqlDbType.Date).Value = ToDate_DTP_1.EditValue
            Try

                ' Types 0 and 1 store 0 here. Only other types take the value from ChRcpt_CMB,
                ' which ReceiptType_CMB_EditValueChanged fills for index 2.
                If ReceiptType_CMB.SelectedIndex = 0 Or ReceiptType_CMB.SelectedIndex = 1 Then
                    cm.Parameters.AddWithValue("@ch_rcpt", 0)
                Else
                    cm.Parameters.AddWithValue("@ch_rcpt", ChRcpt_CMB.EditValue)
                End If
            Catch ex As Exception

            End Try
            Try
                cm.Parameters.AddWithValue("@ue_name", GetDataValue(txtBookingNo.Text.ToString))
                ' b_uploaded and checked1 are 1 only when the receipt type index is 3, and 0 in
                ' every other case.
                If ReceiptType_CMB.SelectedIndex <> 3 Then
                    cm.Parameters.AddWithValue("@b_uploaded", 0)
                    cm.Parameters.AddWithValue("@checked1", 0)
                Else
                    cm.Parameters.AddWithValue("@b_uploaded", 1)
                    cm.Parameters.AddWithValue("@checked1", 1)
                End If
                cm.Parameters.Add("@b_arrivaldate", SqlDbType.Date).Value = txttime_stamp.Value
            Catch ex As Exception

            End Try

            ' postal_code stores "0" when Male_RB_1 is checked and "1" otherwise.
            cm.Parameters.AddWithValue("@postal_code", IIf(Male_RB_1.Checked = True, "0", "1").ToString())
            cm.Parameters.AddWithValue("@before_tax", CDbl(txtTaxableAmount.Text.ToString()))

            ' Index 0 of ComboInvType (stored as 0) leads to the simplified invoice in btnSave.
            ' Any other index is stored as 1 and leads to the standard invoice.
            If ComboInvType.SelectedIndex = 0 Then
                cm.Parameters.AddWithValue("@RecType_Zatca", 0)
            Else
                cm.Parameters.AddWithValue("@RecType_Zatca", 1)
            End If

            cm.ExecuteNonQuery()
            ' Resets the flag ShowCust sets, once the chosen person has been written.
            PersonIdOut = False
            ' The Arabic activity log entry is written only when the amount text differs from
            ' LogPreVal. For example, editing 500 to 450 logs it, but changing only the comments
            ' does not.
            If LogPreVal <> AmtRcvd_TXT.Text Then
                MyLog.AddLogWatch("سندات القبض", "تعديل سند قبض", "عقد رقم : " & BNo_2 & " / سند رقم : " & ReceiptNoTextBox.Text & " / للعميل : " & ReceivedFromTextBox.Text & " / غرفة رقم : " & ApartmentName_LBL.Text, LogNewVal, My.Settings.UserName, gWh_ID)
            End If

            ' Clears the parameters so the command object holds no leftover values.
            cm.Parameters.Clear()
            cm.CommandText = ""
            UpdateRecord_Receipts = True
        Catch ex As Exception
            WriteLog("JJ:" & ex.Message)
            XtraMessageBox.Show("هناك خلل في عملية الحفظ للأسف")
            UpdateRecord_Receipts = False
        End Try
    End Function

    ''' <summary>
    ''' Shows the picker with the custom pattern for a moment so its Text gives the timestamp string
    ''' that GenerateQRAsText takes. It then hides the picker again. The amount and VAT are passed
    ''' as the raw text box text.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DateTimePicker1_ref.Visible = True
        DateTimePicker1_ref.Format = DateTimePickerFormat.Custom
        DateTimePicker1_ref.CustomFormat = "yyyy-MM-ddTHH:mm:ssZ"
        qr2 = cls.GenerateQRAsText("مؤسسة النموذج للضيافة" & vbCrLf & "فرع" & Space(2) & gWH_Name, "300000000000003", DateTimePicker1_ref.Text, AmtRcvd_TXT.Text, txtvat_total.Text)
        DateTimePicker1_ref.Visible = False
    End Sub
    ''' <summary>
    ''' Deletes the receipt's h_customerCompany row only when it exists and the invoice type index
    ''' is 0. With no selection (index -1), the row is left alone.
    ''' </summary>
    Private Sub CheckAndRemoveCustomerCompanyAssociation(receiptId As Integer)
        Dim query As String = "SELECT 1 FROM h_customerCompany WHERE R_ID = @ReceiptId"
        Dim exists As Boolean = False

        ' Check if the receipt exists in h_customerCompany
        Using command As New SqlCommand(query, Conn)
            command.Parameters.AddWithValue("@ReceiptId", receiptId)
            Dim result = command.ExecuteScalar()
            ' ExecuteScalar returns Nothing when no row matches, so any returned value means the
            ' link exists.
            exists = result IsNot Nothing
        End Using

        ' Remove the customer-company association if it exists
        If exists AndAlso ComboInvType.SelectedIndex = 0 Then
            query = "DELETE FROM h_customerCompany WHERE R_ID = @ReceiptId"
            Using command As New SqlCommand(query, Conn)
                command.Parameters.AddWithValue("@ReceiptId", receiptId)
                command.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Each check stops the save with a message: a transaction number for modes 1 and 2, a booking
    ''' number unless the source is 1, and an amount above 0. Only then does it write the receipt.
    ''' </summary>
    Public Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Mode_CMB.SelectedIndex = 1 And Len(TransNoTextBox.Text.ToString) < 1 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب ألا يكون رقم العملية فارغًا ", "Transaction Number must not be blank"))
            TransNoTextBox.Focus()

        ElseIf Mode_CMB.SelectedIndex = 2 And Len(TransNoTextBox.Text.ToString) < 1 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب ألا يكون رقم العملية فارغًا ", "Transaction Number must not be blank"))
            TransNoTextBox.Focus()
        Else
            If BookingSourceComboBox.EditValue <> 1 Then
                If txtBookingNo.Text = "" Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("رقم الحجز مطلوب")
                    Exit Sub
                End If
            End If

            If Val(AmtRcvd_TXT.Text.ToString) <= 0 Then
                XtraMessageBox.Show(IIf(gLang = "ar", "يجب ألا يكون قيمة مبلغ الإيجار فارغة", "There must be some amount"))
                Exit Sub
            Else


                ' UpdateRecord_Receipts already showed its own message on failure, so this just
                ' stops and leaves the form open.
                If Not UpdateRecord_Receipts() Then Exit Sub
                ' Index 1 (standard invoice) saves the company details gathered by the CompanyForm
                ' dialog. Any other index removes a stale link instead.
                If ComboInvType.SelectedIndex = 1 Then
                    GetCustomerDataByReceiptId(txtReceiptId.Text)
                    SaveOrUpdateCustomerCompanyInfo(CInt(txtReceiptId.Text))
                Else
                    CheckAndRemoveCustomerCompanyAssociation(CInt(txtReceiptId.Text))
                End If


                ' The wait form is shown and the form disabled until the event is raised. Both are
                ' restored just before closing, or when a step fails, and then the form stays open.
                MainForm.SplashScreenManager2.ShowWaitForm()
                Me.Enabled = 0
                Try
                    ' The room balance is recalculated before the booking update. An exception
                    ' here skips everything else and keeps the form open.
                    FCalcRoomBalance(txtBookingId.Text)
                    Try
                        ' Clears b_uploaded and writes the receipt's period back to the booking as
                        ' yyyy/MM/dd in the invariant culture. A failure here is only logged and
                        ' the save goes on.
                        Using Cmd As New SqlClient.SqlCommand("UPDATE h_bookings SET b_uploaded=0, FromDate='" & Format((CDate(FromDate_DTP_1.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture)), "") & "' ,ToDate='" & Format((CDate(ToDate_DTP_1.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture)), "") & "' WHERE B_Id= @B_Id ", Conn)
                            Cmd.Parameters.AddWithValue("@B_Id", txtBookingId.Text.ToString)
                            Cmd.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        WriteLog("h_bookings:BookingClosed=0:1:" & ex.Message)
                    End Try

                    MainForm.RefreshDataSet()
                    If gIsActiveZatca = True Then
                        ' The relative folder "inv" sits under the process's current directory.
                        ' Both invoice routines write their XML there.
                        Dim folderPath As String = "inv"
                        If Not Directory.Exists(folderPath) Then
                            Directory.CreateDirectory(folderPath)
                        End If


                        If ComboInvType.SelectedIndex = 0 Then
                            ProcessInvoice_Simplified()
                        Else
                            ProcessInvoice_Standard()

                        End If
                    End If

                    ' The event carries the same values that were just saved, so listeners can
                    ' update their row without a new query.
                    Dim updatedData = GetUpdatedRowData()
                    RaiseEvent RecordUpdated(CInt(txtReceiptId.Text), updatedData)
                Catch ex As Exception
                    WriteLog("ReceiptFRM:btnSave:" & ex.Message)
                    If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                        MainForm.SplashScreenManager2.CloseWaitForm()
                    End If
                    Me.Enabled = 1
                    XtraMessageBox.Show(ex.Message)
                    Exit Sub
                End Try
                ' The visibility check stops a second close when a ProcessInvoice routine already
                ' closed the wait form after a QR save failure. That failure is swallowed, so the
                ' form still closes here.
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
                Me.Enabled = 1
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the parameters of UpdateRecord_Receipts, keyed by column name, with a few
    ''' differences. Receipt_Time is the editor's EditValue rather than its text, and total_received
    ''' is a Double rather than a string. ch_rcpt and RecType_Zatca are added only for the indexes
    ''' their Select Case lists. CDbl on empty totals throws here too, and btnSave's catch handles
    ''' it.
    ''' </summary>
    Private Function GetUpdatedRowData() As Dictionary(Of String, Object)
        Dim rowData As New Dictionary(Of String, Object)()

        ' Add values from controls to the dictionary
        rowData.Add("BS_Id", GetDataValue(BookingSourceComboBox.EditValue))
        rowData.Add("Receipt_No", GetDataValue(ReceiptNoTextBox.Text.ToString))
        rowData.Add("Receipt_date", txttime_stamp.Value)
        rowData.Add("Receipt_Hdate", If(BookingSourceComboBox.EditValue > 0, DateTimePicker1_ref.Value, txttime_stamp.Value))
        rowData.Add("Receipt_Time", Time_DTP_REC.EditValue)
        If ReceiptType_CMB.SelectedIndex = 0 Then
            rowData.Add("Receipt_Type", "R")
        ElseIf ReceiptType_CMB.SelectedIndex = 1 Then
            rowData.Add("Receipt_Type", "I")
        ElseIf ReceiptType_CMB.SelectedIndex = 2 Then
            rowData.Add("Receipt_Type", "O")
        End If
        If Mode_CMB.SelectedIndex = 0 Then
            rowData.Add("Receipt_Mode", "C")
        ElseIf Mode_CMB.SelectedIndex = 1 Then
            rowData.Add("Receipt_Mode", "N")
        ElseIf Mode_CMB.SelectedIndex = 2 Then
            rowData.Add("Receipt_Mode", "O")
        ElseIf Mode_CMB.SelectedIndex = 3 Then
            rowData.Add("Receipt_Mode", "T")
        End If
        rowData.Add("VatEnabled", EnableVat_CHK.Checked)
        rowData.Add("total_received", CDbl(txtinvoice_total.Text))
        rowData.Add("Amount_Received", CDbl(AmtRcvd_TXT.Text))
        rowData.Add("Vat_Rate", gVatRate)
        rowData.Add("Vat_Amount", Val(txtvat_total.Text))
        rowData.Add("LodgingTaxRate", gLodgingTaxRate)
        rowData.Add("LodgingTaxAmount", Val(LodgingAmount_TXT.Text))
        If PersonId = 0 Then
            rowData.Add("ReceivedFrom_id", txtPersonId.Text)
            rowData.Add("Received_From", ReceivedFromTextBox.Text)
        Else
            rowData.Add("ReceivedFrom_id", PersonId)
            rowData.Add("Received_From", ReceivedFromTextBox.Text)
        End If
        rowData.Add("Purpose", PurposeTextBox.Text.ToString())
        rowData.Add("Comments", GetDataValue(CommentsTextBox_1.Text.ToString))
        rowData.Add("Transaction_no", GetDataValue(TransNoTextBox.Text.ToString))
        rowData.Add("Receipt_fromdate", FromDate_DTP_1.EditValue)
        rowData.Add("Receipt_todate", ToDate_DTP_1.EditValue)
        Try
            ' Index 3 or no selection adds no ch_rcpt key, so listeners must handle its absence.
            Select Case ReceiptType_CMB.SelectedIndex
                Case 0, 1
                    rowData.Add("ch_rcpt", 0)
                Case 2
                    rowData.Add("ch_rcpt", ChRcpt_CMB.EditValue)
            End Select
        Catch ex As Exception

        End Try
        rowData.Add("ue_name", GetDataValue(txtBookingNo.Text.ToString))
        If ReceiptType_CMB.SelectedIndex <> 3 Then
            rowData.Add("b_uploaded", 0)
            rowData.Add("checked1", 0)
        Else
            rowData.Add("b_uploaded", 1)
            rowData.Add("checked1", 1)
        End If
        rowData.Add("b_arrivaldate", txttime_stamp.Value)
        rowData.Add("postal_code", If(Male_RB_1.Checked, "0", "1").ToString())
        rowData.Add("before_tax", CDbl(txtTaxableAmount.Text.ToString()))

        Select Case ComboInvType.SelectedIndex
            Case 0
                rowData.Add("RecType_Zatca", 0)
            Case 1
                rowData.Add("RecType_Zatca", 1)
        End Select

        Return rowData
    End Function
    ''' <summary>
    ''' Fills the ChRcpt_CMB list only when type index 2 is chosen, because only that type saves a
    ''' ChRcpt_CMB value.
    ''' </summary>
    Private Sub ReceiptType_CMB_EditValueChanged(sender As Object, e As EventArgs) Handles ReceiptType_CMB.EditValueChanged
        If ReceiptType_CMB.SelectedIndex = 2 Then
            PopulateChRcpt()

        End If
    End Sub
    ''' <summary>
    ''' A confirmed pick sets PersonIdOut and PersonId, which the next save uses in place of
    ''' txtPersonId. Cancelling leaves both unchanged.
    ''' </summary>
    Private Sub ShowCust()
        Using Frm As New PersomSearchForm2
            Frm.ShowDialog()
            If Frm.Selected = True Then
                PersonIdOut = True
                PersonId = Frm.PersonId
                ReceivedFromTextBox.Text = Frm.PersonName
            End If
        End Using
    End Sub
    Private Sub SearchPersonPictureBox_Click(sender As Object, e As EventArgs) Handles SearchPersonPictureBox.Click
        ShowCust()

    End Sub

    Private Sub ComboInvType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboInvType.SelectedIndexChanged
        ' The suppress flag lets other code set the index without opening the dialog.
        If suppressComboInvTypeEvent Then
            Return
        End If

        ' Choosing index 1 clears the previous company details and opens CompanyForm modally, with
        ' this form as its owner.
        If ComboInvType.SelectedIndex = 1 Then
            CustomerInfo.Clear()
            Dim frm As New CompanyForm()
            frm.Owner = Me
            frm.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Builds an invoice from FillInv2 for today's date. It saves it as
    ''' inv\&lt;ID&gt;_Simplified.xml and signs that file in place, then reads the signed XML back
    ''' to make the QR code. A Nothing result from FillInv2 skips everything. Exceptions from
    ''' loading or QR generation are not caught here and reach btnSave's handler.
    ''' </summary>
    Private Sub ProcessInvoice_Simplified()
        Dim invResult As VAT.InvoiceResultClass = FillInv2(Now.Date, VAT.InovoiceTypeNameClass.List.Simplified, VAT.InovoiceTypeClass.List.InvoiceDoc, "")
        If invResult Is Nothing Then Exit Sub
        Dim invoice As UblLarsen.Ubl2.InvoiceType = VAT.PopulateInvoiceWithSampleData_Invoice(invResult)
        Dim savedfile As String = Path.Combine("inv", invResult.ID & "_Simplified.xml")
        VAT.SaveXML_File(invoice, savedfile)
        ' The signer works on the path, so the same file name is the signed file checked below.
        SignInvoiceByFilePath(savedfile, True)

        Dim fileSigned As String = savedfile
        If Not File.Exists(fileSigned) Then
            MsgBox("Signed invoice file not found: " & fileSigned, MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim certData As New XmlDocument()
        ' Whitespace must be kept exactly as signed. Reformatting the XML would change the signed
        ' content the QR code is built from.
        certData.PreserveWhitespace = True
        certData.Load(fileSigned)

        Dim eInvoiceQRGenerator As New Zatca.EInvoice.SDK.EInvoiceQRGenerator()
        Dim qrCodeResult As QRResult = eInvoiceQRGenerator.GenerateEInvoiceQRCode(certData)

        ' Any failure while storing the QR is logged and reported. CustomerInfo is cleared only
        ' when the update succeeds.
        Try
            ' Only the QR text is stored, and isSentZatca is left unchanged because the flag is
            ' not passed.
            UpdateReceipt(Val(txtReceiptId.Text), qrCodeResult.QR)
            CustomerInfo.Clear()
        Catch ex As Exception
            WriteLog("ReceiptFRM:ProcessInvoice_Simplified:" & ex.Message)
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show("The QR code could not be saved: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as ProcessInvoice_Simplified, but for the standard type. It saves to
    ''' inv\&lt;ID&gt;_Standard.xml, so a standard and a simplified invoice with the same ID do not
    ''' overwrite each other.
    ''' </summary>
    Private Sub ProcessInvoice_Standard()
        Dim invResult As VAT.InvoiceResultClass = FillInv2(Now.Date, VAT.InovoiceTypeNameClass.List.Standared, VAT.InovoiceTypeClass.List.InvoiceDoc, "")
        If invResult Is Nothing Then Exit Sub
        Dim invoice As UblLarsen.Ubl2.InvoiceType = VAT.PopulateInvoiceWithSampleData_Invoice(invResult)
        Dim savedfile As String = Path.Combine("inv", invResult.ID & "_Standard.xml")
        VAT.SaveXML_File(invoice, savedfile)
        SignInvoiceByFilePath(savedfile, True)

        Dim fileSigned As String = savedfile
        If Not File.Exists(fileSigned) Then
            MsgBox("Signed invoice file not found: " & fileSigned, MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim certData As New XmlDocument()
        certData.PreserveWhitespace = True
        certData.Load(fileSigned)

        Dim eInvoiceQRGenerator As New Zatca.EInvoice.SDK.EInvoiceQRGenerator()
        Dim qrCodeResult As QRResult = eInvoiceQRGenerator.GenerateEInvoiceQRCode(certData)

        Try
            UpdateReceipt(Val(txtReceiptId.Text), qrCodeResult.QR)
            CustomerInfo.Clear()
        Catch ex As Exception
            WriteLog("ReceiptFRM:ProcessInvoice_Standard:" & ex.Message)
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show("The QR code could not be saved: " & ex.Message)
        End Try
    End Sub
    Private Sub UpdateReceipt(ReceiptId As Integer, Optional QRResult As String = Nothing, Optional updateIsSentZatca As Boolean = False)
        Dim updateQuery As String = "UPDATE h_receipts SET "

        Dim firstParam As Boolean = True
        If QRResult IsNot Nothing Then
            updateQuery &= "base64 = @QRResult"
            firstParam = False
        End If
        If updateIsSentZatca = True Then
            ' The comma goes in only when the base64 assignment was already written.
            If (firstParam = False) Then
                updateQuery &= ", "
            End If

            updateQuery &= "isSentZatca = 1"
        End If

        updateQuery &= " WHERE R_ID = @ReceiptId"

            Using command As New SqlCommand(updateQuery, Conn)
                ' The @QRResult parameter is added under the same condition that put it into the
                ' SQL, so the text and the parameters always match.
                If QRResult IsNot Nothing Then
                    command.Parameters.AddWithValue("@QRResult", QRResult)
                End If
                command.Parameters.AddWithValue("@ReceiptId", ReceiptId)

                command.ExecuteNonQuery()
            End Using
    End Sub

End Class
