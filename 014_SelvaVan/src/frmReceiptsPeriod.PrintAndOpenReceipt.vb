' The print handler reads the focused receipt's total, turns it into Arabic and English words with
' NumToWord, fills a DevExpress report from h_receiptsView and shows it modally in MAIN_Reports.
' The RecType_Zatca cell chooses the layout: "0" uses the simple layout, and "1" uses the company
' layout, which also gets the warehouse address from Config. The search handler blocks rows
' already sent to ZATCA. It then copies the selected grid rows into a new frmreceiptPreview, and
' for non-"0" types it loads the customer through GetCustomerDataByReceiptId into a CompanyForm.
' OnReceiptUpdated is attached to the preview form's RecordUpdated event and writes the returned
' values back into the focused grid row. All queries share the module connection Conn, and the
' splash wait form is shown and closed around both handlers.
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Web
Imports System.Security
Imports System.Data.SqlClient
Imports System.Math
Imports DevExpress
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors.Repository
Imports Microsoft.SqlServer.Management.Smo
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports UblLarsen.Ubl2
Imports UblLarsen.Ubl2.Udt
Imports System.Xml.Serialization
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports System.ServiceModel.Description
Imports System.Web.Script.Serialization
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraReports.UI
Partial Public Class frmReceiptsPeriod
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Only the focused row is printed, even when several rows are selected.
    ''' </summary>
    Private Sub RepositoryItemButtonPrint_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonPrint.Click
        ' The shared connection is reopened here because every query below runs directly on Conn.
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Try


            ' The Finally at the end closes this wait form, so it is dismissed after the preview
            ' closes, after a failed query, and after any early Return inside the Try.
            MainForm.SplashScreenManager2.ShowWaitForm()
            ' Stays 0 unless the receipt row is found.
            Dim TotalReceived As Decimal = 0

            Dim focusedRowHandle = grdReceipts.FocusedRowHandle
            Dim ReceiId As Object = grdReceipts.GetRowCellValue(focusedRowHandle, grdReceipts.Columns("R_ID"))
            Dim Rcpt_TYPE As Object = grdReceipts.GetRowCellValue(focusedRowHandle, grdReceipts.Columns("RecType_Zatca"))
            Dim Rcpt_T As String
            ' A missing or DBNull cell becomes "0", as in the search handler.
            Rcpt_T = If(Rcpt_TYPE Is Nothing OrElse IsDBNull(Rcpt_TYPE), "0", Rcpt_TYPE.ToString)
            ' A value other than "0" or "1" matches no Case, so nothing is printed and the wait
            ' form just opens and closes.
            Select Case Rcpt_T
                Case "0" '*********************************** YES company ************************************
                    Try

                        ' receipt_no is selected but only total_received is read.
                        Dim cQuery As String = "select receipt_no, total_received from h_receipts where r_id=@R_ID"
                        Using myCommand3 = New SqlClient.SqlCommand(cQuery, Conn)
                            myCommand3.Parameters.AddWithValue("@R_ID", ReceiId)
                            Using myReader3 = myCommand3.ExecuteReader
                                ' If no row comes back, TotalReceived stays 0, and the amount in
                                ' words is built for zero. A failed query shows its message and
                                ' nothing is printed.
                                myReader3.Read()
                                If myReader3.HasRows Then
                                    ' The total goes through invariant-culture text and Val, so
                                    ' the decimal point is read the same under any user locale;
                                    ' for example 1250.5 becomes "1250.5" and then 1250.5. A
                                    ' DBNull total becomes an empty string, which Val turns into
                                    ' 0.
                                    TotalReceived = Val(Convert.ToString(myReader3.Item("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                                End If
                            End Using
                        End Using
                    Catch ex As Exception
                        DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
                        Return
                    End Try
                    ' The words are kept in the shared globals gNumToWord and gNumToWord2 and read
                    ' back when the report parameters are set, so they must be computed before the
                    ' report is built.
                    gNumToWord = NumToWord(TotalReceived, 2, 0) ' ARABIC
                    gNumToWord2 = NumToWord(TotalReceived, 2, 1) ' English
                    Try
                        ' The view is queried again for the full report row, with R_ID bound as a
                        ' parameter rather than joined into the text.
                        Dim da As New SqlClient.SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @R_ID", Conn)
                        da.SelectCommand.Parameters.AddWithValue("@R_ID", ReceiId)
                        Dim ds As New DataSet

                        Dim report As XtraReport = New rptRecSimple()

                        ' RequestParameters False stops the preview from prompting for parameter
                        ' values, and the Visible False lines below hide the parameters from the
                        ' parameters panel.
                        report.RequestParameters = False
                        ' Phone, address and warehouse name come from globals and appear in the
                        ' report header fields bound to these parameters.
                        report.Parameters("ParamPhone").Value = gPhone.ToString
                        report.Parameters("ParamAddress").Value = gAddress.ToString
                        report.Parameters("ParamWh_name").Value = gWH_Name.ToString
                        report.Parameters("ParamWordsArab").Value = gNumToWord
                        report.Parameters("ParamWordsEng").Value = gNumToWord2
                        report.Parameters("ParamPhone").Visible = False
                        report.Parameters("ParamAddress").Visible = False
                        report.Parameters("ParamWh_name").Visible = False
                        report.Parameters("ParamWordsArab").Visible = False
                        report.Parameters("ParamWordsEng").Visible = False

                        ' The table is named DataTable1 so it matches the DataMember assigned
                        ' below.
                        da.Fill(ds, "DataTable1")

                        Dim dt As DataTable = ds.Tables(0)

                        ' If the view returns no row, an Arabic no-data warning is shown and the
                        ' handler returns; the outer Finally still closes the wait form.
                        If dt.Rows.Count = 0 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            Return
                        End If
                        report.DataSource = ds
                        report.DataAdapter = da
                        report.DataMember = "DataTable1"

                        ' The print tool is created and disposed at once without being shown; the
                        ' preview itself goes through the document viewer below.
                        Dim tool As New ReportPrintTool(report, False)
                        tool.Dispose()
                        ' The pages are built before the report is handed to the viewer, so the
                        ' viewer receives a finished document.
                        report.CreateDocument()

                        MAIN_Reports.DocumentViewer1.DocumentSource = report ' pass the reportr to the print preview control
                        ' ShowDialog blocks until the preview closes, and only then does the outer
                        ' Finally close the wait form.
                        MAIN_Reports.ShowDialog()
                    Catch ex As Exception
                        ' Errors from filling or building the report are shown as a message and
                        ' not rethrown.
                        Dim st As String
                        st = ex.Message
                        DevExpress.XtraEditors.XtraMessageBox.Show(st)
                    End Try
                    ' *********************************** YES company ************************************
                Case "1" ' *********************************** NO company ************************************
                    ' The address fields default to empty strings, so the company layout still
                    ' gets values when the Config lookup fails or finds nothing.
                    Dim building_no = ""
                    Dim street_name = ""
                    Dim city_name = ""
                    Dim postal_code = ""


                    Try

                        ' The same total lookup as the "0" case, with the same zero fallback and
                        ' early return on error.
                        Dim cQuery As String = "select receipt_no, total_received from h_receipts WHERE [R_ID]= @R_ID"
                        Using myCommand3 = New SqlClient.SqlCommand(cQuery, Conn)
                            myCommand3.Parameters.AddWithValue("@R_ID", ReceiId)
                            Using myReader3 = myCommand3.ExecuteReader
                                myReader3.Read()
                                If myReader3.HasRows Then
                                    TotalReceived = Val(Convert.ToString(myReader3.Item("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                                End If
                            End Using
                        End Using
                    Catch ex As Exception
                        DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
                        Return
                    End Try
                    gNumToWord = NumToWord(TotalReceived, 2, 0) ' ARABIC
                    gNumToWord2 = NumToWord(TotalReceived, 2, 1) 'English

                    Try
                        ' The query text is built from the current warehouse id gWh_ID; the If
                        ' yields that text because it is never Nothing.
                        Dim cQuery As String = If("select building_no, street_name, city_name, postal_code from Config WHERE wh_id= " & gWh_ID, "")
                        Using myCommand_Info = New SqlClient.SqlCommand(cQuery, Conn)
                            Using myReader_Info = myCommand_Info.ExecuteReader
                                ' Only the first Config row for the warehouse is used.
                                myReader_Info.Read()
                                If myReader_Info.HasRows Then
                                    ' The text is kept as stored, so leading zeros and letters stay.
                                    building_no = myReader_Info.Item("building_no").ToString
                                    street_name = myReader_Info.Item("street_name").ToString
                                    city_name = myReader_Info.Item("city_name").ToString
                                    postal_code = myReader_Info.Item("postal_code").ToString
                                End If
                            End Using
                        End Using
                    Catch ex As Exception

                    End Try

                    ' Any failure in the Config lookup above is ignored, and the report is built
                    ' with whichever address fields were read, or empty ones.
                    Try
                        Dim da As New SqlClient.SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @R_ID", Conn)
                        da.SelectCommand.Parameters.AddWithValue("@R_ID", ReceiId)
                        Dim ds As New DataSet
                        ' The company layout takes the same five parameters as the simple layout,
                        ' plus four address parameters.
                        Dim report As XtraReport = New rptRecCompany()

                        report.RequestParameters = False
                        report.Parameters("ParamPhone").Value = gPhone.ToString
                        report.Parameters("ParamAddress").Value = gAddress.ToString
                        report.Parameters("ParamWh_name").Value = gWH_Name.ToString
                        report.Parameters("ParamWordsArab").Value = gNumToWord
                        report.Parameters("ParamWordsEng").Value = gNumToWord2
                        ' These are the Config values read above, or blank strings if no row was
                        ' read.
                        report.Parameters("Parambuilding_no").Value = building_no
                        report.Parameters("Paramstreet_name").Value = street_name
                        report.Parameters("Paramcity_name").Value = city_name
                        report.Parameters("Parampostal_code").Value = postal_code
                        report.Parameters("ParamPhone").Visible = False
                        report.Parameters("ParamAddress").Visible = False
                        report.Parameters("ParamWh_name").Visible = False
                        report.Parameters("ParamWordsArab").Visible = False
                        report.Parameters("ParamWordsEng").Visible = False
                        report.Parameters("Parambuilding_no").Visible = False
                        report.Parameters("Paramstreet_name").Visible = False
                        report.Parameters("Paramcity_name").Visible = False
                        report.Parameters("Parampostal_code").Visible = False

                        da.Fill(ds, "DataTable1")

                        Dim dt As DataTable = ds.Tables(0)

                        ' This is the same no-data check as the simple layout; the company report
                        ' is not shown when the view returns no row.
                        If dt.Rows.Count = 0 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            Return
                        End If
                        report.DataSource = ds
                        report.DataAdapter = da
                        report.DataMember = "DataTable1"

                        Dim tool As New ReportPrintTool(report, False)
                        tool.Dispose()

                        report.CreateDocument()
                        MAIN_Reports.DocumentViewer1.DocumentSource = report ' pass the reportr to the print preview control
                        MAIN_Reports.ShowDialog()

                    Catch ex As Exception
                        Dim st As String
                        st = ex.Message
                        DevExpress.XtraEditors.XtraMessageBox.Show(st)
                    End Try
            End Select
        Catch ex As Exception

        Finally
            ' This runs on every exit from the outer Try. Errors outside the inner Try blocks are
            ' caught by the empty outer Catch and show no message.
            MainForm.SplashScreenManager2.CloseWaitForm()

        End Try

    End Sub ' print 

    ''' <summary>
    ''' Opens the preview form filled from the selected receipt rows, unless the focused row is
    ''' marked as sent to ZATCA.
    ''' </summary>
    Private Sub RepositoryItemButtonSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemButtonSearch.Click


        Dim View As GridView = GridControl1.FocusedView
        Dim SelectedRowHandle As Integer = View.FocusedRowHandle
        ' The ZATCA flag is read from GridControl1's focused view and focused row, while the
        ' copying below uses grdReceipts' selected rows.
        Dim isSentToZatca As Object = View.GetRowCellValue(SelectedRowHandle, "isSentZatca")

        ' Disable functionality if the invoice is already sent to ZATCA
        If Not IsDBNull(isSentToZatca) AndAlso Convert.ToBoolean(isSentToZatca) = True Then
            ' A Nothing cell converts to False, so only a true flag stops the handler; this exit
            ' happens before the wait form is shown.
            MessageBox.Show("This action is disabled because the invoice has already been sent to ZATCA.", "Action Disabled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub ' Skip the rest of the logic
        End If


        MainForm.SplashScreenManager2.ShowWaitForm()
        ' One preview form serves all selected rows, and each row overwrites the same controls.
        ' With several rows selected, the last non-negative row's values remain.
        Dim frm As frmreceiptPreview = New frmreceiptPreview()
        Dim rows = grdReceipts.GetSelectedRows()


        Dim bk_id As Integer = 0
        Dim rec_id As Integer = 0
        Dim Pr_id As Integer = 0
        Try
            For Each selectedRow As Integer In rows
                ' Negative handles, such as group rows, are skipped.
                If Not selectedRow < 0 Then
                    ' The booking-source list is reloaded before BookingSourceComboBox.EditValue
                    ' is set further down, so that the value is assigned against a filled list.
                    frm.PopulateComboboxBS_Receipts()
                    ' The R_ID text is converted implicitly to Integer, so "57" gives 57; a value
                    ' that cannot convert throws into the outer Catch.
                    rec_id = grdReceipts.GetRowCellValue(selectedRow, "R_ID").ToString
                    frm.txttime_stamp.Value = grdReceipts.GetRowCellValue(selectedRow, "Receipt_date")
                    frm.Time_DTP_REC.EditValue = grdReceipts.GetRowCellValue(selectedRow, "Receipt_Time")

                    bk_id = grdReceipts.GetRowCellValue(selectedRow, "B_Id").ToString
                    frm.txtBookingId.Text = bk_id ' data tansfer
                    frm.txtReceiptId.Text = rec_id ' data tansfer

                    ' Only a rcpt_taxincluded value of 1 sets TaxIncluded to True.
                    frm.TaxIncluded = IIf(grdReceipts.GetRowCellValue(selectedRow, "rcpt_taxincluded") = 1, True, False)
                    frm.BookingSourceComboBox.EditValue = grdReceipts.GetRowCellValue(selectedRow, "BS_Id").ToString
                    frm.ReceiptNoTextBox.Text = grdReceipts.GetRowCellValue(selectedRow, "Receipt_No").ToString
                    If grdReceipts.GetRowCellValue(selectedRow, "Receipt_Type") = "R" Then
                        frm.ReceiptType_CMB.SelectedIndex = 0
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Type") = "I" Then
                        frm.ReceiptType_CMB.SelectedIndex = 1
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Type") = "O" Then
                        frm.ReceiptType_CMB.SelectedIndex = 2
                    End If
                    ' Receipt_Mode codes C, N, O and T map to indexes 0 to 3; any other code
                    ' leaves the mode unchanged.
                    If grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "C" Then ' INSERT CASH
                        frm.Mode_CMB.SelectedIndex = 0
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "N" Then ' INSERT NET
                        frm.Mode_CMB.SelectedIndex = 1
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "O" Then ' INSERT NET
                        frm.Mode_CMB.SelectedIndex = 2
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "T" Then ' INSERT NET
                        frm.Mode_CMB.SelectedIndex = 3
                    End If

                    ' Val is used so that a blank or DBNull id gives 0 instead of throwing.
                    Pr_id = Val(grdReceipts.GetRowCellValue(selectedRow, "ReceivedFrom_id").ToString)
                    frm.txtPersonId.Text = Pr_id
                    frm.ReceivedFromTextBox.Text = grdReceipts.GetRowCellValue(selectedRow, "Received_From").ToString
                    frm.FromDate_DTP_1.EditValue = grdReceipts.GetRowCellValue(selectedRow, "receipt_fromdate")
                    frm.ToDate_DTP_1.EditValue = grdReceipts.GetRowCellValue(selectedRow, "receipt_todate")
                    frm.PurposeTextBox.Text = grdReceipts.GetRowCellValue(selectedRow, "Purpose").ToString
                    frm.AmtRcvd_TXT.Text = Val(grdReceipts.GetRowCellValue(selectedRow, "total_received").ToString)
                    frm.CommentsTextBox_1.Text = grdReceipts.GetRowCellValue(selectedRow, "Comments").ToString
                    frm.txtBookingNo.Text = grdReceipts.GetRowCellValue(selectedRow, "ue_name").ToString
                    frm.TransNoTextBox.Text = grdReceipts.GetRowCellValue(selectedRow, "Transaction_no").ToString
                    ' A DBNull bank id counts as 0, so only a positive ch_id_bank selects a bank.
                    If IIf(IsDBNull(grdReceipts.GetRowCellValue(selectedRow, "ch_id_bank")), 0, grdReceipts.GetRowCellValue(selectedRow, "ch_id_bank")) > 0 Then
                        frm.Bank_CMB.EditValue = grdReceipts.GetRowCellValue(selectedRow, "ch_id_bank")
                    End If

                    ' The mode mapping is applied again after Bank_CMB is set, so the final index
                    ' still matches the row's Receipt_Mode.
                    If grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "C" Then ' INSERT CASH
                        frm.Mode_CMB.SelectedIndex = 0
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "N" Then ' INSERT NET
                        frm.Mode_CMB.SelectedIndex = 1
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "O" Then ' INSERT NET
                        frm.Mode_CMB.SelectedIndex = 2
                    ElseIf grdReceipts.GetRowCellValue(selectedRow, "Receipt_Mode") = "T" Then ' INSERT NET
                        frm.Mode_CMB.SelectedIndex = 3
                    End If

                    ' The VatEnabled cell text is converted with CBool.
                    frm.EnableVat_CHK.Checked = CBool(grdReceipts.GetRowCellValue(selectedRow, "VatEnabled").ToString)

                    frm.txtvat_total.Text = Val(grdReceipts.GetRowCellValue(selectedRow, "Vat_Amount").ToString)
                    ' The VAT checkbox follows the amount, not VatEnabled: 15.00 checks it, and 0
                    ' or an empty cell clears it.
                    If Val(Convert.ToString(grdReceipts.GetRowCellValue(selectedRow, "Vat_Amount"), System.Globalization.CultureInfo.InvariantCulture)) > 0 Then
                        frm.VAT_CHK.Checked = True
                    Else
                        frm.VAT_CHK.Checked = False
                    End If


                    frm.LodgingAmount_TXT.Text = Val(grdReceipts.GetRowCellValue(selectedRow, "LodgingTaxAmount").ToString)

                    ' The lodging checkbox follows the same rule, checked only when
                    ' LodgingTaxAmount parses above zero.
                    If Val(Convert.ToString(grdReceipts.GetRowCellValue(selectedRow, "LodgingTaxAmount"), System.Globalization.CultureInfo.InvariantCulture)) > 0 Then ' IS THRE LODGING TAX OR VAT ON RECEIPT YES WE CHECK EM
                        frm.LodgingTax_CHK.Checked = True
                    Else
                        frm.LodgingTax_CHK.Checked = False
                    End If


                    frm.txtinvoice_total.Text = Val(grdReceipts.GetRowCellValue(selectedRow, "total_received").ToString)

                    ' The ChRcpt combobox is shown and filled only for index 2, which is receipt
                    ' type "O".
                    If frm.ReceiptType_CMB.SelectedIndex = 2 Then
                        frm.ChRcpt_CMB.Visible = True
                        frm.ChRcpt_CMB.EditValue = grdReceipts.GetRowCellValue(selectedRow, "ch_rcpt").ToString
                    Else
                        frm.ChRcpt_CMB.Visible = False
                    End If

                    ' For example, a receipt dated yesterday with gFlag3 = 1 and gFlag2 = 0 gets
                    ' Save disabled; the same receipt dated today gets Save enabled; gFlag2 = 1
                    ' enables Save for any date.
                    Dim GridDT As Date = frm.txttime_stamp.Value.Date
                    Dim SystemDT As Date = Date.Now.Date
                    If Date.Compare(SystemDT, GridDT) = 0 AndAlso gFlag3 = 1 Then ' =0/ IS EQUAL  CONDITION
                        frm.btnSave.Enabled = True
                    ElseIf gFlag2 = 1 Then
                        frm.btnSave.Enabled = True
                    Else
                        frm.btnSave.Enabled = False
                    End If

                    frm.txtUserName.Visible = True
                    frm.txtUserName.Text = grdReceipts.GetRowCellValue(selectedRow, "u_name").ToString

                    ' A postal_code of "1" selects the Female radio button, and any other value
                    ' selects Male.
                    If grdReceipts.GetRowCellValue(selectedRow, "postal_code").ToString = "1" Then
                        frm.Male_RB_1.Checked = False
                        frm.Female_RB_1.Checked = True
                    Else
                        frm.Male_RB_1.Checked = True
                        frm.Female_RB_1.Checked = False
                    End If
                    frm.txtTaxableAmount.Text = Val(grdReceipts.GetRowCellValue(selectedRow, "before_tax").ToString) ' تحتوي فقط على Taxable Amount

                    Dim RcType_FromGrid As Object = grdReceipts.GetRowCellValue(selectedRow, "RecType_Zatca") '"0" default if null
                    Dim RecTypeText As String

                    ' A non-DBNull value other than "0" keeps its text; everything else becomes
                    ' "0".
                    RecTypeText = If(RcType_FromGrid IsNot DBNull.Value AndAlso RcType_FromGrid.ToString <> "0", RcType_FromGrid.ToString, "0")

                    ' The flag is True only while ComboInvType is being set here and is cleared at
                    ' the end of this block, bracketing the programmatic change.
                    frm.suppressComboInvTypeEvent = True

                    ' "0" selects the Company index; any other value selects Individual and opens
                    ' CompanyForm with the customer stored for this receipt.
                    If RecTypeText = "0" OrElse RcType_FromGrid Is DBNull.Value Then ' is company==true
                        frm.ComboInvType.SelectedIndex = RecType_Zatca.Company
                    Else
                        frm.ComboInvType.SelectedIndex = RecType_Zatca.Individual

                        ' **************GET THE PERSON DATA FROM GRID SO WE CONSTRUCT IT'S OBJECT ************
                        Dim PersonFrm As CompanyForm = New CompanyForm()
                        ' If h_customerCompany has no row for rec_id, the returned object carries
                        ' only default values.
                        Dim account As VAT.AccountingCustomerClass = GetCustomerDataByReceiptId(rec_id)
                        ' Pass values to CompanyForm
                        PersonFrm.PopulateCustomerData(account)
                        ' **************GET THE PERSON DATA FROM GRID SO WE CONSTRUCT IT'S OBJECT ************

                        PersonFrm.ShowDialog()
                    End If
                    frm.suppressComboInvTypeEvent = False
                End If

                ' This also runs for skipped negative handles, and it depends only on gFlag2.
                frm.SearchPersonPictureBox.Enabled = (gFlag2 = 1)

                Try
                    Dim dt_a As New DataTable

                    ' The apartment is looked up by the last booking id read (0 if no row
                    ' qualified), and only active apartments are considered. Errors are ignored
                    ' and leave the label unchanged.
                    Using da_a As New SqlClient.SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = " & bk_id, Conn)
                        da_a.Fill(dt_a)
                        If dt_a.Rows.Count > 0 Then
                            ' Only the first row's a_name is used; atype_name and ApartmentId are
                            ' selected but not read.
                            frm.ApartmentName_LBL.Text = dt_a.Rows(0).Item("a_name").ToString
                        End If
                    End Using
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
            ' A row value that fails to convert ends the loop; the wait form is closed before the message.
            MainForm.SplashScreenManager2.CloseWaitForm()
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
            Return
        End Try

        ' Unlike the print handler, the wait form is closed before the dialog opens.
        MainForm.SplashScreenManager2.CloseWaitForm()
        ' The handler is attached before ShowDialog, so updates raised while the dialog is open
        ' reach the grid; the form is disposed once the dialog returns.
        AddHandler frm.RecordUpdated, AddressOf OnReceiptUpdated
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Every key is written as a column name into the currently focused row; receiptId is not used,
    ''' so the updated row must still be the focused one.
    ''' </summary>
    Private Sub OnReceiptUpdated(ByVal receiptId As Integer, ByVal updatedRowData As Dictionary(Of String, Object))
        For Each columnname In updatedRowData.Keys
            grdReceipts.SetRowCellValue(grdReceipts.FocusedRowHandle, columnname, updatedRowData(columnname))
        Next
    End Sub

    ''' <summary>
    ''' Always returns a new object, filled from the first matching row if there is one. DBNull
    ''' columns become empty strings through ToString.
    ''' </summary>
    Private Function GetCustomerDataByReceiptId(receiptId As Integer) As VAT.AccountingCustomerClass
        Dim VAT_CustInfo_From_Receipt As New VAT.AccountingCustomerClass()

        ' Query to select customer data based on receipt ID
        Dim query As String = "SELECT CRN, StreetName, BuildingNumber, PlotIdentification, CitySubdivisionName, CityName, PostalCode, CountrySubEntity, CountryCode, TaxRecord, RegistrationName FROM h_customerCompany WHERE R_ID = @ReceiptId"

        ' Create SqlCommand object
        Using cmd As New SqlCommand(query, Conn)
            ' Add parameter for receipt ID
            cmd.Parameters.AddWithValue("@ReceiptId", receiptId)

            ' Execute the command
            Using reader As SqlDataReader = cmd.ExecuteReader()
                If reader.Read() Then
                    ' Populate the account object with data from the reader
                    VAT_CustInfo_From_Receipt.CRN = reader("CRN").ToString()
                    VAT_CustInfo_From_Receipt.StreetName = reader("StreetName").ToString()
                    VAT_CustInfo_From_Receipt.BuildingNumber = reader("BuildingNumber").ToString()
                    VAT_CustInfo_From_Receipt.PlotIdentification = reader("PlotIdentification").ToString()
                    VAT_CustInfo_From_Receipt.CitySubdivisionName = reader("CitySubdivisionName").ToString()
                    VAT_CustInfo_From_Receipt.CityName = reader("CityName").ToString()
                    ' The PostalCode column is stored in the PostalZone property.
                    VAT_CustInfo_From_Receipt.PostalZone = reader("PostalCode").ToString() ' PostalCode
                    VAT_CustInfo_From_Receipt.CountrySubentity = reader("CountrySubEntity").ToString()
                    VAT_CustInfo_From_Receipt.CountryCode = reader("CountryCode").ToString()
                    ' The TaxRecord column becomes PartyTax_CompanyID.
                    VAT_CustInfo_From_Receipt.PartyTax_CompanyID = reader("TaxRecord").ToString()
                    VAT_CustInfo_From_Receipt.RegistrationName = reader("RegistrationName").ToString()
                End If
            End Using
        End Using

        Return VAT_CustInfo_From_Receipt
    End Function

    'แก้ไขกล่องขาว Sum ออกมาไม่เต็ม
    Private Sub grdReceipts_CustomDrawRowFooterCell(ByVal sender As Object, ByVal e As FooterCellCustomDrawEventArgs) Handles grdReceipts.CustomDrawRowFooterCell
        ' Footer text is drawn in black whatever the skin colour is.
        e.Appearance.ForeColor = Color.Black
        ' The summary is reformatted with up to two decimals and no trailing zeros: 1234.567 shows
        ' as 1234.57, 1234.5 as 1234.5, and 1200 as 1200.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:0.##}", e.Info.SummaryItem.SummaryValue)
    End Sub

    ''' <summary>
    ''' Hooks the popup's OK button each time the checked combobox opens.
    ''' </summary>
    Private Sub CheckedComboBoxEdit1_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim combo As DevExpress.XtraEditors.CheckedComboBoxEdit = TryCast(sender, DevExpress.XtraEditors.CheckedComboBoxEdit)
        Dim form As DevExpress.XtraEditors.Popup.CheckedPopupContainerForm = combo.GetPopupEditForm()
        ' Removing the handler before adding it keeps exactly one OkButton_Click subscription on
        ' the popup form, however often the popup opens.
        RemoveHandler form.OkButton.Click, AddressOf OkButton_Click
        AddHandler form.OkButton.Click, AddressOf OkButton_Click
    End Sub

End Class
