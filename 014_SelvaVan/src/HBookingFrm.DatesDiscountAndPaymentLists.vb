' Handles events on the booking form. As the dates, rent and discount change, it keeps the end
' date, the day count and the price in step, and it shows the start date in Hijri form. It also
' closes a booking and frees its apartment. The booking's receipts and refunds are loaded into
' shared datasets that feed two grids, and a selected row feeds either a refund report or a
' receipt preview form. Most handlers key on the form's BookingId, which is 0 for an unsaved
' booking, so several of them save first or exit when it is 0. Database work goes through the
' form's Conn, and several handlers catch exceptions without reporting them.
Imports System.Data.SqlClient
Imports System.Globalization
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each keystroke in the rent box reruns Calc, so the totals follow partial input as it is
    ''' typed.
    ''' </summary>
    Private Sub RentalAmount_TXT_TextChanged_1(sender As Object, e As System.EventArgs) Handles RentalAmount_TXT.TextChanged
        Calc()
    End Sub

    ''' <summary>
    ''' In monthly mode the end date is set to 30 days after GFromDate_DTP's value, not this
    ''' picker's own value. Otherwise the day count resets to 1 and GetPrice reprices.
    ''' </summary>
    Private Sub FromDate_DTP_ValueChanged(sender As System.Object, e As System.EventArgs) Handles FromDate_DTP.ValueChanged
        If Monthly_RB.Checked Then
            GToDate_DTP.Value = GFromDate_DTP.Value.AddDays(30)
        Else
            Days_TXT.Text = 1
            GetPrice()
        End If

    End Sub
    Private Sub ToDate_DTP_ValueChanged(sender As System.Object, e As System.EventArgs) Handles ToDate_DTP.ValueChanged

    End Sub

    Private Sub TokenFlowLayoutPanel_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub FlowLayoutPanel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs)

    End Sub

#Region "CB"


    ''' <summary>
    ''' If SelectedValue cannot be assigned, for example while the list is binding or empty, the
    ''' exception is swallowed and ApartmentId keeps its previous value. Cancel_BTN_Click later uses
    ''' that value to free the apartment.
    ''' </summary>
    Private Sub Hall_CMB_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Hall_CMB.SelectedIndexChanged
        Try
            ApartmentId = Hall_CMB.SelectedValue
        Catch ex As Exception
        End Try

    End Sub

#End Region

    Private Sub ViewContract_BTN_Click(sender As System.Object, e As System.EventArgs) Handles ViewContract_BTN.Click

        ' An unsaved booking is saved and the handler returns without opening the contract, so a
        ' second click is needed to see it.
        If (BookingId = 0) Then
            SaveRecord()
            Return
        End If

        ' UpdateRecord writes the form's edits before the contract report opens for this
        ' BookingId.
        UpdateRecord()
        Using MyForm As New ReportForm("arBookingContractMH.rpt", BookingId)
            MyForm.Text = "Booking Contract"
            MyForm.ShowDialog()
        End Using

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' Opens the ledger report for the current BookingId, which is 0 for an unsaved booking.
        Using MyForm As New ReportFormHBooking("ar4_1_hbledger.rpt", BookingId)
            MyForm.Text = "Booking Detail"
            MyForm.ShowDialog()
        End Using

    End Sub

    Private Sub Discount_TXT_TextChanged(sender As Object, e As EventArgs) Handles Discount_TXT.TextChanged
        ' Val reads only the leading number. "5x" gives 5 and enables the reason box, while "" or
        ' "abc" gives 0 and disables it. Calc then reruns with the new discount.
        DiscountReason_TXT.Enabled = (Val(Discount_TXT.Text.ToString) > 0)
        Calc()
    End Sub

    Private Sub Cancel_BTN_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_BTN.Click

        ' Only a saved booking can be cancelled.
        If BookingId = 0 Then Exit Sub

        Try

            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
            ' Finds this booking's insurance receipts (type 'I') that no refund row lists in
            ' rcpt_id_used. Any such row means the deposit has not been paid back, and cancelling
            ' stops.
            Dim str = "select * from h_receipts where b_id =" & BookingId.ToString & " and receipt_type ='I' and r_id not in (select rcpt_id_used from h_refunds where b_id =" & BookingId.ToString & ") "
            ' If this check query fails, the exception is swallowed and cancellation goes on as if
            ' no deposit were pending.
            Try
                Using Cmd1 As New SqlCommand(str, Conn)
                    Using reader1 = Cmd1.ExecuteReader
                        If reader1.HasRows Then
                            MsgBox(IIf(gLang = "ar", "لا بد من صرف التامين اولا", "Insurance not yet payed back"), 48)
                            Exit Sub
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try
            ' The edits are saved before the confirmation, so they stay saved even if the user
            ' then answers No.
            UpdateRecord()

            Dim Style As UShort = 720
            Dim no_yes As String = ""
            Dim Message = "Cancel Booking ?"
            If gLang = "ar" Then Message = "إلغاء الحجز ؟"
            ' Button2 (No) is the default, so pressing Enter does not cancel.
            If MessageBox.Show(Message, Message, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If

            BookingClosed = True
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
            ' The booking row is flagged closed and b_uploaded is reset to 0 before the apartment
            ' is freed. These are separate commands, so if the second one fails the booking stays
            ' closed and the apartment row is unchanged.
            Dim Qry = "Update h_Bookings Set b_uploaded = 0, bookingClosed = @bookingClosed Where B_Id = @B_Id"
            Using myCmd As New SqlCommand(Qry, Conn)
                myCmd.CommandText = Qry
                myCmd.Parameters.AddWithValue("@bookingClosed", 1)
                myCmd.Parameters.AddWithValue("@B_Id", BookingId)
                myCmd.ExecuteNonQuery()
            End Using

            ' The command is built with the booking query text, which is replaced before it runs.
            ' The apartment gets status 'C' and its booking link is set to null.
            Using MyCmd As New SqlCommand(Qry, Conn)
                Qry = "Update h_apartment Set a_status = @a_status,Booking_id = @Booking_id Where a_id = @a_id"
                MyCmd.CommandText = Qry
                MyCmd.Parameters.AddWithValue("@a_status", "C")
                MyCmd.Parameters.AddWithValue("@Booking_id", DBNull.Value)
                MyCmd.Parameters.AddWithValue("@a_id", ApartmentId)
                MyCmd.ExecuteNonQuery()
            End Using

            RefershRoomTiles = True
            Me.Close()

        Catch ex As Exception

        End Try
        ' Runs after a completed cancel or after an exception in the steps above. The early exits
        ' for a pending deposit or a No answer skip it and leave saving enabled.
        SaveButton.Enabled = False
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Company details open only for a saved booking.
        If BookingId <= 0 Then Exit Sub
        Using MyForm As New CompanyInfoForm
            MyForm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Formats a date with the ar-SA culture, created without user overrides so local settings do
    ''' not change the output, and appends هـ. With blnArabicChars False, the month and day names
    ''' are replaced with Latin-script names. The month array has 13 entries because .NET expects a
    ''' 13th month slot, left empty here, and the day array starts on Sunday as DayNames requires.
    ''' </summary>
    Private Function ConvertToHijri(dv As DateTime, blnArabicChars As Boolean) As String

        Dim ArabicMonts() As String = {"Muharrem", "Safer", "Rebiülevvel", "Rebiülahir", "Cemaziyelevvel", "Cemaziyelahir",
            "Recep", "Şaban", "Ramazan", "Şevval", "Zilkade", "Zilhicce", ""}

        Dim ArabicDays() As String = {"Yawm al-Aḥad", "Yawm al-Ithnayn", "ath-Thalaathaaʼ", "Yawm al-Arba'aa'", "Yawm al-Khamīs", "Yawm al-Jumu'ah", "Yawm as-Sabt"}
        Dim Culture As New CultureInfo("ar-SA", False)
        Dim MyDtInfo As DateTimeFormatInfo = Culture.DateTimeFormat
        ' Where ar-SA does not offer HijriCalendar (Mono), it keeps its own Umm al-Qura (Hijri) calendar.
        If Culture.OptionalCalendars.Any(Function(c) TypeOf c Is HijriCalendar) Then MyDtInfo.Calendar = New HijriCalendar
        ' LongDatePattern only affects the "D" specifier. The return uses its own format string,
        ' which has spaces instead of slashes.
        MyDtInfo.LongDatePattern = "dddd , dd/MMMM/yyyy"

        If blnArabicChars = False Then
            MyDtInfo.MonthNames = ArabicMonts
            MyDtInfo.MonthGenitiveNames = ArabicMonts
            MyDtInfo.DayNames = ArabicDays
        End If

        Return dv.ToString("dddd , dd MMMM yyyy", MyDtInfo) + "هـ"
    End Function

    Private Sub GregorianFromDateTimePicker_ValueChanged(sender As System.Object, e As System.EventArgs) Handles GFromDate_DTP.ValueChanged

        ' Same rule as FromDate_DTP_ValueChanged: 30 days ahead in monthly mode, otherwise a day
        ' count of 1 and a new price.
        If Monthly_RB.Checked Then
            GToDate_DTP.Value = GFromDate_DTP.Value.AddDays(30)
        Else
            Days_TXT.Text = "1"
            GetPrice()
        End If
        Dim dateStr As String
        Dim USCulture As New CultureInfo("en-us")
        Dim parsedDate As DateTime
        Dim inputFormat As String
        Dim blnArabicChars As Boolean = True

        HDate_TXT.Text = ""


        inputFormat = "dd/MM/yyyy"
        ' The picker's displayed text is parsed, so this succeeds only while the control shows
        ' dates as day/month/four-digit year. en-US supplies only the parsing rules.
        dateStr = GFromDate_DTP.Text

        If DateTime.TryParseExact(dateStr, inputFormat, USCulture,
                                  Globalization.DateTimeStyles.AllowWhiteSpaces,
                                  parsedDate) Then
            ' The second call overwrites the first, so the box ends up with the Arabic month and
            ' day names.
            HDate_TXT.Text = ConvertToHijri(parsedDate, False)
            HDate_TXT.Text = ConvertToHijri(parsedDate, blnArabicChars)
        Else
            ' After a failed parse, TryParseExact has left parsedDate at DateTime.MinValue, and
            ' that value is passed on before the warning appears.
            HDate_TXT.Text = ConvertToCurrentCulture(parsedDate)
            MessageBox.Show(String.Format("'{0}' is not in an acceptable date", dateStr) & String.Format("{0}, please enter a date using format {1}", Environment.NewLine, inputFormat))
        End If

    End Sub

    Private Sub Label20_Click(sender As Object, e As EventArgs) Handles Label20.Click

        ' Editing needs a loaded customer.
        If Not _CustomerId > 0 Then Exit Sub

        ' The person form stores the changes itself, so frmConfirm grants permission before it
        ' opens. On denial it does not open, and SetCustomerInfo and the isdone setting are skipped.
        Using MyForm2 As New frmConfirm
            MyForm2.ShowDialog()
            If MyForm2.MyUserPrems = False Then
                MsgBox("فشلت عملية الحفظ")
                Exit Sub
            End If
        End Using

        ' RecordSaved is copied into a local before the form is disposed, and the customer details
        ' are refreshed only when the edit was saved.
        Dim MyForm As New PersonForm
        MyForm.EditModeLabel.Text = "Edit"
        MyForm.PersonId = _CustomerId
        Dim PreviousCaption = Label20.Text
        MyForm.ShowDialog()
        Dim saved As Boolean = MyForm.RecordSaved
        MyForm.Dispose()

        If saved = True Then
            SetCustomerInfo()
            My.Settings.isdone = True
        End If

    End Sub

    Public Sub Get_receipts()
        ' Lists only this booking's receipts that have checked1 = 0 and a positive Apartment_id.
        ' The query runs through the shared GSQLCmd and Adapter, so afterwards they hold this
        ' SELECT.
        GSQLCmd.CommandText = "select * from h_receipts  where checked1=0 AND Apartment_id>0 and b_id = " & BookingId & ""
        Dim cmd As New SqlCommand(GSQLCmd.CommandText, Conn)
        cmd.CommandType = CommandType.Text
        Adapter.SelectCommand = cmd
        ' Rows are cleared and then the tables, so Fill rebuilds Receipts with a fresh schema; any
        ' other table in the shared ds is dropped too. There is no Try, so a query failure reaches
        ' the caller.
        ds.Clear()
        ds.Tables.Clear()
        Adapter.Fill(ds, "Receipts")

        GridControl3.DataSource = ds.Tables("Receipts")

    End Sub
    Public Sub Get_refunds()
        Try
            GSQLCmd.CommandText = "select * from h_refunds where b_id = " & BookingId & ""
            Dim cmd As New SqlCommand(GSQLCmd.CommandText, Conn)
            cmd.CommandType = CommandType.Text
            Adapter.SelectCommand = cmd
            ' As in Get_receipts, rows are cleared first. If Fill then fails, the catch leaves
            ' GridControl1 bound to the emptied old table.
            ds_refunds.Clear()
            ds_refunds.Tables.Clear()
            Adapter.Fill(ds_refunds, "Refunds")

            GridControl1.DataSource = ds_refunds.Tables("Refunds")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Prints the refund on the focused row of grdRefunds. It rereads the amount from h_refunds,
    ''' builds the two word forms that fill ParamWordsArab and ParamWordsEng, and shows rptRefund
    ''' filled from h_refundsView for the same R_ID.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit3_Click(sender As System.Object, e As System.EventArgs)

        Try

            ' A Double keeps the refund's fraction for the amount in words.
            Dim My_total_cash As Double = 0
            Dim selectedRow As Integer
            selectedRow = grdRefunds.FocusedRowHandle


            Dim Rcpt_id As Object = grdRefunds.GetRowCellValue(selectedRow, grdRefunds.Columns.ColumnByFieldName("R_ID"))

            Try
                Dim Qry2 = "select total_received from h_refunds where R_ID=" & Rcpt_id.ToString
                Using MyCmd2 As New SqlCommand(Qry2, Conn)
                    Using MyReader As SqlDataReader = MyCmd2.ExecuteReader
                        ' Read is called before HasRows is checked. When no row matches, the total
                        ' stays 0 and the words are built for 0.
                        MyReader.Read()
                        If MyReader.HasRows Then
                            ' Val always treats a period as the decimal point, so the value is
                            ' converted with the invariant culture. 150.5 becomes "150.5" and
                            ' reads as 150.5, whereas a comma-decimal culture would give "150,5"
                            ' and Val would stop at 150.
                            My_total_cash = Val(Convert.ToString(MyReader("total_received"), CultureInfo.InvariantCulture))

                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try


            gNumToWord = NumToWord(My_total_cash, 2, 0)
            gNumToWord2 = NumToWord(My_total_cash, 2, 1)

            Try


                Dim refundAdapter As New SqlDataAdapter("SELECT * FROM h_refundsView WHERE [R_ID]= " & Rcpt_id.ToString & "", Conn)
                ' This local ds hides the form's ds field, so the receipts dataset behind
                ' GridControl3 is left alone.
                Dim ds As New DataSet
                Dim rpt1 As XtraReport = New rptRefund

                ' The parameters are filled in code and hidden, and RequestParameters is False, so
                ' the viewer opens without asking for them.
                rpt1.RequestParameters = False

                rpt1.Parameters("ParamPhone").Value = gPhone.ToString
                rpt1.Parameters("ParamAddress").Value = gAddress.ToString
                rpt1.Parameters("ParamWh_name").Value = gWH_Name.ToString
                rpt1.Parameters("ParamWordsArab").Value = gNumToWord
                rpt1.Parameters("ParamWordsEng").Value = gNumToWord2
                rpt1.Parameters("ParamPhone").Visible = False
                rpt1.Parameters("ParamAddress").Visible = False
                rpt1.Parameters("ParamWh_name").Visible = False
                rpt1.Parameters("ParamWordsArab").Visible = False
                rpt1.Parameters("ParamWordsEng").Visible = False
                refundAdapter.Fill(ds, "DataTable1")
                Dim dt As DataTable = ds.Tables(0)
                ' An R_ID that is missing from h_refundsView shows a warning and no report.
                If dt.Rows.Count = 0 Then
                    XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
                rpt1.DataSource = ds
                rpt1.DataAdapter = refundAdapter
                rpt1.DataMember = "DataTable1"
                Dim printTool As New ReportPrintTool(rpt1, False)
                printTool.Dispose()
                ' The document is built before it is handed to MAIN_Reports' viewer and shown
                ' modally.
                rpt1.CreateDocument()
                MAIN_Reports.DocumentViewer1.DocumentSource = rpt1
                MAIN_Reports.ShowDialog()
            Catch ex As Exception
                XtraMessageBox.Show(ex.Message)
            End Try

        Catch ex As Exception

        End Try


    End Sub


    Private Sub RepositoryItemButtonSearch_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonSearch.Click
        ' Fills one frmreceiptPreview from the selected receipt rows and shows it. Every selected
        ' row writes into the same form, so with several rows the last one's values remain. With
        ' no rows, the form opens with its defaults.
        MainForm.SplashScreenManager2.ShowWaitForm()
        Dim frm = New frmreceiptPreview
        Dim Booking_Id = 0
        Dim My_Rcpt_Id = 0
        Dim PersonId = 0
        Dim SRows As Integer() = grdReceipts.GetSelectedRows()
        Try
            For Each rw As Integer In SRows
                ' Negative handles are group rows and are skipped. The permission and apartment
                ' steps below still run for them, using the Booking_Id from the previous row, or
                ' 0.
                If Not rw < 0 Then
                    frm.PopulateComboboxBS_Receipts()
                    ' An empty or non-numeric R_ID makes CType throw.
                    My_Rcpt_Id = CType(grdReceipts.GetRowCellValue(rw, "R_ID").ToString, Integer)
                    frm.txttime_stamp.Value = grdReceipts.GetRowCellValue(rw, "Receipt_date")
                    Dim receiptDate As Date = frm.txttime_stamp.Value
                    frm.Time_DTP_REC.EditValue = grdReceipts.GetRowCellValue(rw, "Receipt_Time")
                    Booking_Id = CType(grdReceipts.GetRowCellValue(rw, "B_Id").ToString, Integer)
                    frm.txtBookingId.Text = Booking_Id
                    frm.txtReceiptId.Text = My_Rcpt_Id

                    ' Only a stored value of 1 marks the tax as included.
                    frm.TaxIncluded = IIf(grdReceipts.GetRowCellValue(rw, "rcpt_taxincluded") = 1, True, False)

                    frm.BookingSourceComboBox.EditValue = grdReceipts.GetRowCellValue(rw, "BS_Id").ToString
                    frm.ReceiptNoTextBox.Text = grdReceipts.GetRowCellValue(rw, "Receipt_No").ToString
                    If grdReceipts.GetRowCellValue(rw, "Receipt_Type") = "R" Then
                        frm.ReceiptType_CMB.SelectedIndex = 0
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Type") = "I" Then
                        frm.ReceiptType_CMB.SelectedIndex = 1
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Type") = "O" Then
                        frm.ReceiptType_CMB.SelectedIndex = 2
                    End If
                    ' Mode codes C, N, O and T map to indexes 0 to 3, and any other code leaves
                    ' the mode unchanged. The same mapping is applied again after the bank is set.
                    If grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "C" Then
                        frm.Mode_CMB.SelectedIndex = 0
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "N" Then
                        frm.Mode_CMB.SelectedIndex = 1
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "O" Then
                        frm.Mode_CMB.SelectedIndex = 2
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "T" Then
                        frm.Mode_CMB.SelectedIndex = 3
                    End If
                    PersonId = CInt(Val((grdReceipts.GetRowCellValue(rw, "ReceivedFrom_id").ToString)))
                    frm.txtPersonId.Text = PersonId
                    frm.ReceivedFromTextBox.Text = grdReceipts.GetRowCellValue(rw, "Received_From").ToString
                    frm.FromDate_DTP_1.EditValue = grdReceipts.GetRowCellValue(rw, "receipt_fromdate")
                    frm.ToDate_DTP_1.EditValue = grdReceipts.GetRowCellValue(rw, "receipt_todate")
                    frm.PurposeTextBox.Text = grdReceipts.GetRowCellValue(rw, "Purpose").ToString
                    frm.AmtRcvd_TXT.Text = Val((grdReceipts.GetRowCellValue(rw, "total_received").ToString))

                    frm.CommentsTextBox_1.Text = grdReceipts.GetRowCellValue(rw, "Comments").ToString
                    frm.txtBookingNo.Text = grdReceipts.GetRowCellValue(rw, "ue_name").ToString

                    frm.TransNoTextBox.Text = grdReceipts.GetRowCellValue(rw, "Transaction_no").ToString
                    ' A null bank id counts as 0, so the bank box is set only for a positive id.
                    If IIf(IsDBNull(grdReceipts.GetRowCellValue(rw, "ch_id_bank")), 0, grdReceipts.GetRowCellValue(rw, "ch_id_bank")) > 0 Then
                        frm.Bank_CMB.EditValue = grdReceipts.GetRowCellValue(rw, "ch_id_bank")
                    End If

                    If grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "C" Then
                        frm.Mode_CMB.SelectedIndex = 0
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "N" Then
                        frm.Mode_CMB.SelectedIndex = 1
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "O" Then
                        frm.Mode_CMB.SelectedIndex = 2
                    ElseIf grdReceipts.GetRowCellValue(rw, "Receipt_Mode") = "T" Then
                        frm.Mode_CMB.SelectedIndex = 3
                    End If

                    frm.EnableVat_CHK.Checked = grdReceipts.GetRowCellValue(rw, "VatEnabled").ToString
                    frm.txtvat_total.Text = Val((grdReceipts.GetRowCellValue(rw, "Vat_Amount").ToString))

                    ' The VAT and lodging boxes are ticked when their stored amounts are above 0.
                    ' The amounts are read with the invariant culture so that Val keeps the
                    ' decimals.
                    If Val(Convert.ToString(grdReceipts.GetRowCellValue(rw, "Vat_Amount"), CultureInfo.InvariantCulture)) > 0 Then
                        frm.VAT_CHK.Checked = True
                    Else
                        frm.VAT_CHK.Checked = False
                    End If

                    frm.LodgingAmount_TXT.Text = Val((grdReceipts.GetRowCellValue(rw, "LodgingTaxAmount").ToString))

                    If Val(Convert.ToString(grdReceipts.GetRowCellValue(rw, "LodgingTaxAmount"), CultureInfo.InvariantCulture)) > 0 Then
                        frm.LodgingTax_CHK.Checked = True
                    Else
                        frm.LodgingTax_CHK.Checked = False
                    End If
                    frm.txtinvoice_total.Text = Val((grdReceipts.GetRowCellValue(rw, "total_received").ToString))


                    ' The linked receipt box is shown only for type 'O' (index 2).
                    If frm.ReceiptType_CMB.SelectedIndex = 2 Then
                        frm.ChRcpt_CMB.Visible = True
                        frm.ChRcpt_CMB.EditValue = grdReceipts.GetRowCellValue(rw, "ch_rcpt").ToString
                    Else
                        frm.ChRcpt_CMB.Visible = False
                    End If
                    ' A receipt can be edited while its date plus one day is later than now; for a
                    ' date stored at midnight, that lasts through that calendar day. Inside that
                    ' window Save is always on and the key fields follow gFlag3. After it, Save
                    ' and those fields all follow gFlag2.
                    If receiptDate.AddDays(1) > DateTime.Now Then
                        frm.btnSave.Enabled = True
                        frm.Mode_CMB.Enabled = (gFlag3 = 1)
                        frm.AmtRcvd_TXT.Enabled = (gFlag3 = 1)
                        frm.ReceiptType_CMB.Enabled = (gFlag3 = 1)
                    Else
                        frm.btnSave.Enabled = (gFlag2 = 1)
                        frm.Mode_CMB.Enabled = (gFlag2 = 1)
                        frm.AmtRcvd_TXT.Enabled = (gFlag2 = 1)
                        frm.ReceiptType_CMB.Enabled = (gFlag2 = 1)
                    End If

                    frm.txtUserName.Visible = True
                    frm.txtUserName.Text = grdReceipts.GetRowCellValue(rw, "u_name").ToString

                    ' A postal_code of "1" selects Female. Anything else, including an empty
                    ' value, selects Male.
                    If (grdReceipts.GetRowCellValue(rw, "postal_code").ToString) = "1" Then
                        frm.Male_RB_1.Checked = False
                        frm.Female_RB_1.Checked = True
                    Else
                        frm.Male_RB_1.Checked = True
                        frm.Female_RB_1.Checked = False
                    End If

                End If
                frm.SearchPersonPictureBox.Enabled = (gFlag2 = 1)

                Try
                    Dim dt As New DataTable
                    ' The name comes from active apartments only. If the booking's apartment is
                    ' inactive or the query fails, the label keeps its previous text.
                    Using ada As New SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = " & Booking_Id, Conn)
                        ada.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            frm.ApartmentName_LBL.Text = dt.Rows(0)("a_name").ToString
                        End If
                    End Using
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
            ' A row value that fails to convert ends the loop; the wait form is closed before the message.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
            Return
        End Try


        ' The wait form is closed before the modal preview opens, and the preview is disposed once
        ' it returns.
        MainForm.SplashScreenManager2.CloseWaitForm()

        frm.ShowDialog()
        frm.Dispose()

    End Sub

End Class
