' Shows the receipt and refund tables passed in by the caller in two grids, with their totals and
' the difference between them, and lets the user act on rows through grid buttons. Editing a
' receipt or refund loads the selected grid row into frmreceiptPreview or NewRefundForm. It adds
' apartment, customer and linked-receipt data read through the shared Conn, and it is refused for
' rows flagged isSentZatca. Printing reads the stored amount, turns it into words in the globals
' gNumToWord and gNumToWord2, and renders an XtraReport over h_receiptsView or h_refundsView in
' the MAIN_Reports viewer. Adding a receipt checks the focused row's booking and then prefills a
' new frmreceiptPreview. Slow actions bracket their work with ShowWaitForm and CloseWaitForm on
' MainForm.SplashScreenManager2, and these calls must stay paired.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Public Class frmRelatedDailyReceipts

    ''' <summary>
    ''' Each non-null table is bound to its grid as given. A null one leaves that grid without a
    ''' data source, and its total then counts as 0. Totals are computed once here at construction,
    ''' and OnReceiptUpdated changes grid cells without recomputing them.
    ''' </summary>
    Public Sub New(receipts As DataTable, refunds As DataTable)
        InitializeComponent() ' This must be called

        ' إعداد البيانات
        If receipts IsNot Nothing Then
            GridControl1.DataSource = receipts ' إظهار بيانات الريسيفيتس
        End If

        If refunds IsNot Nothing Then
            GridControl2.DataSource = refunds ' إظهار بيانات الريفاندز
        End If

        ' حساب إجمالي الفرق
        CalculateTotalDifference()
    End Sub

    ''' <summary>
    ''' Both totals come from the same helper, which sums the total_received column of whatever
    ''' DataTable is bound to the grid passed in. Example: receipts of 500 and 300 and one refund of
    ''' 200 show 800, 200 and a difference of 600.
    ''' </summary>
    Private Sub CalculateTotalDifference()
        Dim totalReceived = CalculateTotalReceived(GridControl1) ' إجمالي الريسيفيتس
        Dim totalRefunded = CalculateTotalReceived(GridControl2) ' إجمالي الريفاندز

        ' عرض النتائج في مربعات النص
        txtTotalRec.Text = totalReceived  ' عرض إجمالي الريسيفيتس
        txtTotalRef.Text = totalRefunded  ' عرض إجمالي الريفاندز

        ' حساب الفرق
        Dim difference As Decimal = totalReceived - totalRefunded ' حساب الفرق
        txtTotalDifference.Text = difference.ToString() ' عرض الفرق
    End Sub

    ''' <summary>
    ''' Sums total_received over every row of the grid's DataSource, but only when that source is a
    ''' DataTable; any other source, or none, yields 0. A DBNull or non-numeric cell makes
    ''' Convert.ToDecimal throw, and no handler here catches it, so the exception reaches the
    ''' constructor.
    ''' </summary>
    Private Function CalculateTotalReceived(gridControl As DevExpress.XtraGrid.GridControl) As Decimal
        Dim total As Decimal = 0
        ' الحصول على جدول البيانات
        Dim view = TryCast(gridControl.DataSource, DataTable)
        If view IsNot Nothing Then
            For Each row As DataRow In view.Rows
                total += Convert.ToDecimal(row("total_received")) ' استخدم اسم العمود الصحيح
            Next
        End If
        Return total ' إرجاع الإجمالي المحسوب
    End Function
    ''' <summary>
    ''' Copies the receipt number, booking number and purpose of the selected receipt rows into a
    ''' ReceiptTransferForm and shows it modally. The Using block disposes the form once the dialog
    ''' closes.
    ''' </summary>
    Private Sub RepositoryItemButtonArrange_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonArrange.Click

        Using frm As New ReceiptTransferForm()
            Dim rowHandlesArray As Int32() = grdReceipts.GetSelectedRows()
            Dim rh As Int32

            ' With several rows selected, each pass overwrites the same three text boxes, so the
            ' form shows the last selected row. Negative handles, which the grid uses for group
            ' rows, are skipped.
            For Each rh In rowHandlesArray
                If rh >= 0 Then
                    frm.txtOldReceiptName.Text = grdReceipts.GetRowCellValue(rh, grdReceipts.Columns("Receipt_No"))
                    frm.txtOldBookingName.Text = Convert.ToString(grdReceipts.GetRowCellValue(rh, grdReceipts.Columns("b_no")))
                    frm.txtPurpose.Text = Convert.ToString(grdReceipts.GetRowCellValue(rh, grdReceipts.Columns("Purpose")))
                End If
            Next
            frm.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Opens the selected receipt in frmreceiptPreview for editing. It refuses when the focused row
    ''' of GridControl1's focused view has isSentZatca set; a DBNull flag counts as not sent.
    ''' </summary>
    Private Sub RepositoryItemButtonSearch_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonSearch.Click
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView
        view = Me.GridControl1.FocusedView

        ' الحصول على الصف المحدد وقيمة "isSentZatca"
        Dim rowIndex As Integer = view.FocusedRowHandle
        Dim isSentZatca As Object = view.GetRowCellValue(rowIndex, "isSentZatca")

        If Not IsDBNull(isSentZatca) AndAlso Convert.ToBoolean(isSentZatca) Then
            ' إذا كانت الفاتورة مرسلة إلى الزكاة، لا يمكن التعديل
            MessageBox.Show("This action is disabled because the invoice has already been sent to ZATCA.", "Action Disabled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return ' الخروج من السياق إذا تم إرسال الفاتورة
        Else
            ' استمر كما هو إذا لم يتم إرسال الفاتورة إلى الزكاة
        End If

        ' The wait form is shown only after the gate passes, so the early Return above leaves
        ' nothing to close.
        MainForm.SplashScreenManager2.ShowWaitForm()

        Dim frm As New frmreceiptPreview()
        Dim rowHandlesArray As Int32() = grdReceipts.GetSelectedRows()
        Dim B_Id As Integer = 0
        Dim receiptId As Integer = 0
        Dim receivedFromId As Integer = 0

        ' Every field of frm is filled from the row, so with several rows selected the last one
        ' processed wins. Values pass through late-bound conversions; for example, R_ID is turned
        ' into text and then back into the Integer receiptId.
        For Each rh In rowHandlesArray
            If rh >= 0 Then

                receiptId = grdReceipts.GetRowCellValue(rh, "R_ID").ToString()
                frm.txttime_stamp.Value = grdReceipts.GetRowCellValue(rh, "Receipt_date")
                frm.Time_DTP_REC.EditValue = grdReceipts.GetRowCellValue(rh, "Receipt_Time")
                B_Id = grdReceipts.GetRowCellValue(rh, "B_Id").ToString()

                frm.txtBookingId.Text = B_Id
                frm.txtReceiptId.Text = receiptId.ToString()

                ' TaxIncluded is True only when rcpt_taxincluded equals 1.
                ' PopulateComboboxBS_Receipts is called before BookingSourceComboBox gets its
                ' value, and a DBNull BS_Id falls back to 1.
                frm.TaxIncluded = IIf(grdReceipts.GetRowCellValue(rh, "rcpt_taxincluded") = 1, True, False)
                frm.PopulateComboboxBS_Receipts()
                frm.BookingSourceComboBox.EditValue = IIf(IsDBNull(grdReceipts.GetRowCellValue(rh, "BS_Id")), 1, grdReceipts.GetRowCellValue(rh, "BS_Id"))

                frm.ReceiptNoTextBox.Text = grdReceipts.GetRowCellValue(rh, "Receipt_No").ToString()

                ' Receipt_Type letters map to combo positions R→0, I→1 and O→2. Any other letter
                ' leaves the combo at its current index.
                If grdReceipts.GetRowCellValue(rh, "Receipt_Type") = "R" Then
                    frm.ReceiptType_CMB.SelectedIndex = 0

                ElseIf grdReceipts.GetRowCellValue(rh, "Receipt_Type") = "I" Then
                    frm.ReceiptType_CMB.SelectedIndex = 1

                ElseIf grdReceipts.GetRowCellValue(rh, "Receipt_Type") = "O" Then
                    frm.ReceiptType_CMB.SelectedIndex = 2
                End If

                ' Receipt_Mode maps in the same way: C→0, N→1, O→2 and T→3. Other letters leave
                ' Mode_CMB unchanged.
                If grdReceipts.GetRowCellValue(rh, "Receipt_Mode") = "C" Then
                    frm.Mode_CMB.SelectedIndex = 0
                ElseIf grdReceipts.GetRowCellValue(rh, "Receipt_Mode") = "N" Then
                    frm.Mode_CMB.SelectedIndex = 1
                ElseIf grdReceipts.GetRowCellValue(rh, "Receipt_Mode") = "O" Then
                    frm.Mode_CMB.SelectedIndex = 2
                ElseIf grdReceipts.GetRowCellValue(rh, "Receipt_Mode") = "T" Then
                    frm.Mode_CMB.SelectedIndex = 3
                End If

                frm.EnableVat_CHK.Checked = grdReceipts.GetRowCellValue(rh, "VatEnabled").ToString()
                frm.txtvat_total.Text = Val(grdReceipts.GetRowCellValue(rh, "Vat_Amount").ToString())
                frm.LodgingAmount_TXT.Text = Val(grdReceipts.GetRowCellValue(rh, "LodgingTaxAmount").ToString())
                frm.txtinvoice_total.Text = Val(grdReceipts.GetRowCellValue(rh, "total_received").ToString())
                receivedFromId = Val(grdReceipts.GetRowCellValue(rh, "ReceivedFrom_id").ToString())
                frm.txtPersonId.Text = receivedFromId
                frm.ReceivedFromTextBox.Text = grdReceipts.GetRowCellValue(rh, "Received_From").ToString()
                frm.FromDate_DTP_1.EditValue = grdReceipts.GetRowCellValue(rh, "receipt_fromdate")
                frm.ToDate_DTP_1.EditValue = grdReceipts.GetRowCellValue(rh, "receipt_todate")
                frm.PurposeTextBox.Text = grdReceipts.GetRowCellValue(rh, "Purpose").ToString()
                frm.AmtRcvd_TXT.Text = Val(grdReceipts.GetRowCellValue(rh, "total_received").ToString())
                frm.CommentsTextBox_1.Text = grdReceipts.GetRowCellValue(rh, "Comments").ToString()
                frm.txtBookingNo.Text = grdReceipts.GetRowCellValue(rh, "ue_name").ToString()
                frm.TransNoTextBox.Text = grdReceipts.GetRowCellValue(rh, "Transaction_no").ToString()
                ' A DBNull ch_id_bank is read as 0, so the bank combo is set only for a positive
                ' bank id and otherwise keeps its current value.
                If IIf(IsDBNull(grdReceipts.GetRowCellValue(rh, "ch_id_bank")), 0, grdReceipts.GetRowCellValue(rh, "ch_id_bank")) > 0 Then frm.Bank_CMB.EditValue = grdReceipts.GetRowCellValue(rh, "ch_id_bank")

                ' The ChRcpt combo is shown and filled only for type index 2 (letter O), and it is
                ' hidden for every other type.
                If frm.ReceiptType_CMB.SelectedIndex = 2 Then
                    frm.ChRcpt_CMB.Visible = True
                    frm.ChRcpt_CMB.EditValue = grdReceipts.GetRowCellValue(rh, "ch_rcpt").ToString()
                Else
                    frm.ChRcpt_CMB.Visible = False
                End If

                ' Save is enabled when the receipt is dated today and gFlag3 is 1, or whenever
                ' gFlag2 is 1. Example: a receipt from yesterday, with gFlag3 = 1 and gFlag2 = 0,
                ' opens with Save disabled.
                Dim T_stampDate = frm.txttime_stamp.Value.Date
                Dim d As Date = Date.Now.Date

                If DateTime.Compare(d, T_stampDate) = 0 AndAlso gFlag3 = 1 Then
                    frm.btnSave.Enabled = True
                ElseIf gFlag2 = 1 Then
                    frm.btnSave.Enabled = True
                Else
                    frm.btnSave.Enabled = False
                End If
                ' Show User Name
                frm.txtUserName.Visible = True
                frm.txtUserName.Text = grdReceipts.GetRowCellValue(rh, "u_name").ToString()

                ' A postal_code of "1" checks Female_RB_1. Any other value, including DBNull,
                ' which gives empty text, checks Male_RB_1.
                If grdReceipts.GetRowCellValue(rh, "postal_code").ToString() = "1" Then
                    frm.Male_RB_1.Checked = False
                    frm.Female_RB_1.Checked = True
                Else
                    frm.Male_RB_1.Checked = True
                    frm.Female_RB_1.Checked = False
                End If

                frm.txtTaxableAmount.Text = Val(grdReceipts.GetRowCellValue(rh, "before_tax").ToString())

                Dim RecType_Zatca As Object = grdReceipts.GetRowCellValue(rh, "RecType_Zatca")
                ' receiptType is "0" when RecType_Zatca is DBNull or "0", and the stored text
                ' otherwise. ComboInvType then takes index 0 for "0" and index 1 for any other
                ' value, e.g. "1".
                Dim receiptType As String = If(RecType_Zatca IsNot DBNull.Value AndAlso RecType_Zatca.ToString() <> "0", RecType_Zatca.ToString(), "0")

                ' suppressComboInvTypeEvent is raised only while ComboInvType is being set here,
                ' and it is lowered right after both branches.
                frm.suppressComboInvTypeEvent = True
                If receiptType = "0" OrElse RecType_Zatca Is DBNull.Value Then
                    frm.ComboInvType.SelectedIndex = 0
                Else
                    frm.ComboInvType.SelectedIndex = 1
                    ' For a non-zero type, a CompanyForm loaded with this receipt's customer
                    ' record is shown modally. This happens while the wait form is still up and
                    ' before the preview form itself appears.
                    Dim companyForm As New CompanyForm()
                    Dim customerData As VAT.AccountingCustomerClass = GetCustomerDataByReceiptId(receiptId)
                    companyForm.PopulateCustomerData(customerData)
                    companyForm.ShowDialog()
                End If
                frm.suppressComboInvTypeEvent = False

            End If

            ' The apartment lookup runs on every pass of the loop with the current B_Id, and only
            ' the first active apartment's a_name is used. Any database error is swallowed, and
            ' the label keeps its previous text.
            Try ' Apartment
                Dim dt As New DataTable
                Using da As New SqlClient.SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = @b_id", Conn)
                    da.SelectCommand.Parameters.AddWithValue("@b_id", B_Id)
                    da.Fill(dt)
                    If dt.Rows.Count > 0 Then
                        frm.ApartmentName_LBL.Text = dt.Rows(0)("a_name").ToString()
                    End If
                End Using
            Catch ex As Exception

            End Try
        Next
        MainForm.SplashScreenManager2.CloseWaitForm()
        ' The handler is attached before ShowDialog, so a RecordUpdated raised while the dialog is
        ' open reaches OnReceiptUpdated. frm is disposed explicitly because it is not in a Using
        ' block.
        AddHandler frm.RecordUpdated, AddressOf OnReceiptUpdated ' Hook into the event
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Copies each dictionary entry into the cell with the same field name in grdReceipts' focused
    ''' row, so every key must be a grid field name. The row is chosen by focus, not by the
    ''' receiptId argument.
    ''' </summary>
    Private Sub OnReceiptUpdated(receiptId As Integer, updatedRowData As Dictionary(Of String, Object))
        ' Update the focused row in the grid
        ' Loop through the dictionary keys to update each column cell with the corresponding value
        For Each columnName As String In updatedRowData.Keys
            grdReceipts.SetRowCellValue(grdReceipts.FocusedRowHandle, columnName, updatedRowData(columnName))
        Next
    End Sub

    ''' <summary>
    ''' Reads the h_customerCompany row linked to the receipt by R_ID through the shared Conn, which
    ''' must already be open for ExecuteReader. If no row matches, the returned object keeps its
    ''' default values. PostalCode and TaxRecord are stored in PostalZone and PartyTax_CompanyID.
    ''' </summary>
    Private Function GetCustomerDataByReceiptId(receiptId As Integer) As VAT.AccountingCustomerClass
        Dim customerData As New VAT.AccountingCustomerClass()

        Dim query As String = "SELECT CRN, StreetName, BuildingNumber, PlotIdentification, CitySubdivisionName, CityName, PostalCode, CountrySubEntity, CountryCode, TaxRecord, RegistrationName FROM h_customerCompany WHERE R_ID = @ReceiptId"
        Using cmd As New SqlClient.SqlCommand(query, Conn)
            cmd.Parameters.AddWithValue("@ReceiptId", receiptId)
            Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                If reader.Read() Then
                    customerData.CRN = reader("CRN").ToString()
                    customerData.StreetName = reader("StreetName").ToString()
                    customerData.BuildingNumber = reader("BuildingNumber").ToString()
                    customerData.PlotIdentification = reader("PlotIdentification").ToString()
                    customerData.CitySubdivisionName = reader("CitySubdivisionName").ToString()
                    customerData.CityName = reader("CityName").ToString()
                    customerData.PostalZone = reader("PostalCode").ToString()
                    customerData.CountrySubentity = reader("CountrySubEntity").ToString()
                    customerData.CountryCode = reader("CountryCode").ToString()
                    customerData.PartyTax_CompanyID = reader("TaxRecord").ToString()
                    customerData.RegistrationName = reader("RegistrationName").ToString()
                End If
            End Using
        End Using

        Return customerData
    End Function

    ''' <summary>
    ''' Prints the focused receipt. It loads total_received to build the amount in words, fills the
    ''' report parameters from globals, binds h_receiptsView for that R_ID and shows the document in
    ''' MAIN_Reports. The Finally closes the wait form on every exit, including the early Return
    ''' when the view has no rows.
    ''' </summary>
    Private Sub RepositoryItemButtonPrint_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonPrint.Click
        ' The shared Conn is opened here if it is not already open, because the readers below need
        ' an open connection.
        If Conn.State = ConnectionState.Open Then
        Else
            OpenConn()
        End If
        Try
            Dim gridView As DevExpress.XtraGrid.Views.Grid.GridView = GridControl1.MainView
            MainForm.SplashScreenManager2.ShowWaitForm()

            ' A Double keeps the whole total with its fraction for the amount in words.
            Dim total_received As Double = 0
            Dim i As Integer = grdReceipts.FocusedRowHandle
            ' R_ID picks the template: from 65114 upward the receipt prints with rptRecSimple, and
            ' below that with rptRecCompany, which also takes the branch address from Config.
            ' Example: R_ID 65114 prints rptRecSimple, while 65113 prints rptRecCompany.
            Dim receiptId = grdReceipts.GetRowCellValue(i, grdReceipts.Columns("R_ID"))

            ' Check if the receiptId is greater than or equal to 65114
            If receiptId >= 65114 Then

                Try
                    Dim SQL = "select receipt_no, total_received from h_receipts where r_id=@r_id"
                    Using com As New SqlClient.SqlCommand(SQL, Conn)
                        com.Parameters.AddWithValue("@r_id", receiptId)

                        Using myReader As SqlClient.SqlDataReader = com.ExecuteReader()
                            ' Read is called before HasRows is checked. When no row exists
                            ' total_received stays 0, and any query error is swallowed, so the
                            ' amount in words is then built from 0.
                            myReader.Read()
                            If myReader.HasRows = True Then
                                total_received = Val(Convert.ToString(myReader.Item("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                            End If
                        End Using
                    End Using
                Catch ex As Exception
                End Try
                ' gNumToWord and gNumToWord2 are globals set just before the report parameters
                ' read them. The two calls differ only in their last argument and feed
                ' ParamWordsArab and ParamWordsEng.
                gNumToWord = NumToWord(total_received, 2, 0)
                gNumToWord2 = NumToWord(total_received, 2, 1)

                'Zatca New Template
                Try
                    ' The adapter fills the DataSet under the name DataTable1, which must match
                    ' the DataMember set below for the report to find its rows.
                    Dim Adapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @r_id", Conn)
                    Adapter.SelectCommand.Parameters.AddWithValue("@r_id", receiptId)

                    Dim xDS As DataSet = New DataSet()

                    Dim rpt As XtraReport = New rptRecSimple()
                    ' Setting RequestParameters to False and hiding each parameter keeps the
                    ' preview from prompting for values that are already set in code.
                    rpt.RequestParameters = False
                    rpt.Parameters("ParamPhone").Value = (gPhone).ToString()
                    rpt.Parameters("ParamAddress").Value = (gAddress).ToString()
                    rpt.Parameters("ParamWh_name").Value = (gWH_Name).ToString()
                    rpt.Parameters("ParamWordsArab").Value = (gNumToWord)
                    rpt.Parameters("ParamWordsEng").Value = (gNumToWord2)

                    rpt.Parameters("ParamPhone").Visible = False
                    rpt.Parameters("ParamAddress").Visible = False
                    rpt.Parameters("ParamWh_name").Visible = False
                    rpt.Parameters("ParamWordsArab").Visible = False
                    rpt.Parameters("ParamWordsEng").Visible = False

                    Adapter.Fill(xDS, "DataTable1")
                    Dim dataTable As DataTable = xDS.Tables(0)
                    ' When the view has no row for this R_ID, a warning is shown and the method
                    ' returns, and the outer Finally still closes the wait form.
                    If dataTable.Rows.Count = 0 Then
                        XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If
                    rpt.DataSource = xDS
                    rpt.DataAdapter = Adapter
                    rpt.DataMember = "DataTable1"
                    Dim tool As ReportPrintTool = New ReportPrintTool(rpt, False)
                    tool.Dispose()

                    ' CreateDocument builds the pages before the report is handed to the shared
                    ' MAIN_Reports viewer, which is then shown modally.
                    rpt.CreateDocument()

                    MAIN_Reports.DocumentViewer1.DocumentSource = rpt

                    MAIN_Reports.ShowDialog()
                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message)
                End Try
            ElseIf receiptId < 65114 Then


                ' The address parts default to empty text, so a missing Config row or a failed
                ' query prints blank address fields.
                Dim Building_no As String = ""
                Dim street_name As String = ""
                Dim city_name As String = ""
                Dim postal_code As String = ""

                Try
                    Dim SQL = "select receipt_no, total_received from h_receipts WHERE [R_ID]= @r_id"
                    Using com As New SqlClient.SqlCommand(SQL, Conn)
                        com.Parameters.AddWithValue("@r_id", receiptId)

                        Using myReader As SqlClient.SqlDataReader = com.ExecuteReader()
                            myReader.Read()
                            If myReader.HasRows = True Then
                                total_received = Val(Convert.ToString(myReader.Item("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                            End If
                        End Using
                    End Using
                Catch ex As Exception
                End Try
                gNumToWord = NumToWord(total_received, 2, 0)
                gNumToWord2 = NumToWord(total_received, 2, 1)

                Try
                    ' The branch address comes from the Config row for the current warehouse id
                    ' gWh_ID.
                    Dim SQL = "select building_no, street_name, city_name, postal_code from Config WHERE wh_id= @wh_id"
                    If SQL Is Nothing Then SQL = ""
                    Using com As New SqlClient.SqlCommand(SQL, Conn)
                        com.Parameters.AddWithValue("@wh_id", gWh_ID)

                        Using myReader As SqlClient.SqlDataReader = com.ExecuteReader()
                            myReader.Read()
                            If myReader.HasRows = True Then
                                Building_no = myReader.Item("building_no").ToString
                                street_name = myReader.Item("street_name").ToString
                                city_name = myReader.Item("city_name").ToString
                                postal_code = myReader.Item("postal_code").ToString

                            End If
                        End Using
                    End Using
                Catch ex As Exception

                End Try
                'Zatca Old Template
                Try

                    Dim Adapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @r_id", Conn)
                    Adapter.SelectCommand.Parameters.AddWithValue("@r_id", receiptId)
                    Dim xDS As DataSet = New DataSet()

                    ' Follows the same flow as the rptRecSimple branch, plus four address
                    ' parameters filled from Config and hidden like the others.
                    Dim rpt As XtraReport = New rptRecCompany()
                    rpt.RequestParameters = False
                    rpt.Parameters("ParamPhone").Value = (gPhone).ToString()
                    rpt.Parameters("ParamAddress").Value = (gAddress).ToString()
                    rpt.Parameters("ParamWh_name").Value = (gWH_Name).ToString()
                    rpt.Parameters("ParamWordsArab").Value = (gNumToWord)
                    rpt.Parameters("ParamWordsEng").Value = (gNumToWord2)
                    rpt.Parameters("Parambuilding_no").Value = (Building_no)
                    rpt.Parameters("Paramstreet_name").Value = (street_name)
                    rpt.Parameters("Paramcity_name").Value = (city_name)
                    rpt.Parameters("Parampostal_code").Value = (postal_code)

                    rpt.Parameters("ParamPhone").Visible = False
                    rpt.Parameters("ParamAddress").Visible = False
                    rpt.Parameters("ParamWh_name").Visible = False
                    rpt.Parameters("ParamWordsArab").Visible = False
                    rpt.Parameters("ParamWordsEng").Visible = False
                    rpt.Parameters("Parambuilding_no").Visible = False
                    rpt.Parameters("Paramstreet_name").Visible = False
                    rpt.Parameters("Paramcity_name").Visible = False
                    rpt.Parameters("Parampostal_code").Visible = False

                    Adapter.Fill(xDS, "DataTable1")
                    Dim dataTable As DataTable = xDS.Tables(0)
                    If dataTable.Rows.Count = 0 Then
                        XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If
                    rpt.DataSource = xDS
                    rpt.DataAdapter = Adapter
                    rpt.DataMember = "DataTable1"
                    Dim tool As ReportPrintTool = New ReportPrintTool(rpt, False)
                    tool.Dispose()

                    rpt.CreateDocument()
                    MAIN_Reports.DocumentViewer1.DocumentSource = rpt
                    MAIN_Reports.ShowDialog()
                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message)
                End Try
            End If

        Catch ex As Exception
        Finally
            MainForm.SplashScreenManager2.CloseWaitForm()
        End Try

    End Sub
    Private Sub RepositoryItemButtonPrintCompany_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonPrintCompany.Click

    End Sub

    ''' <summary>
    ''' Adds a receipt for the booking of the focused row. It refuses when the booking is closed;
    ''' otherwise it prefills a new frmreceiptPreview with the booking's RentalAmount and, when the
    ''' booking already has receipts, with a renewal purpose text.
    ''' </summary>
    Private Sub btnAddRec_Click(sender As Object, e As EventArgs) Handles btnAddRec.Click
        Dim rowIndex As Integer = grdReceipts.FocusedRowHandle
        Dim bookingId = grdReceipts.GetRowCellValue(rowIndex, grdReceipts.Columns("B_Id")) ' الحصول على الـ BookingId

        ' Declare BookingClosed as Boolean
        Dim isBookingClosed As Boolean = False

        ' Check if the booking is closed
        Try
            Using cmd As New SqlClient.SqlCommand("select BookingClosed from h_bookings where b_id = @b_id", Conn)
                cmd.Parameters.AddWithValue("@b_id", bookingId)
                ' ExecuteScalar's result is converted to Boolean. A missing booking gives Nothing,
                ' which converts to False; a DBNull value throws and is swallowed. In both cases
                ' the receipt is allowed.
                isBookingClosed = cmd.ExecuteScalar() ' Store the boolean result
            End Using
        Catch ex As Exception

        End Try

        If isBookingClosed Then ' If booking is closed, prevent adding receipt
            DevExpress.XtraEditors.XtraMessageBox.Show("الزبون ده غادر  ", "غادر", MessageBoxButtons.OK)
            Exit Sub ' Stop execution if booking is closed
        End If

        ' Proceed to add the receipt if the booking is not closed
        Me.Enabled = False
        isNewReceiptOutside = True
        isNewRefundOutside = True

        Dim bookingRental As String = "" ' Initialize booking rental variable

        ' Check for booking rental
        Try
            Using cmd As New SqlClient.SqlCommand("select Rental from h_bookings where b_id = @b_id", Conn)
                cmd.Parameters.AddWithValue("@b_id", bookingId)
                bookingRental = cmd.ExecuteScalar() ' Get the Rental value from the booking
            End Using
        Catch ex As Exception

        End Try

        Using frm As New frmreceiptPreview()
            ' A NULL RentalAmount throws on conversion, the Catch keeps 0, and the new receipt
            ' opens with amount 0.
            Dim RentalAmount As Decimal = 0
            Try
                Using cmd As New SqlClient.SqlCommand("select RentalAmount from h_bookings where b_id = @b_id", Conn)
                    cmd.Parameters.AddWithValue("@b_id", bookingId)
                    RentalAmount = cmd.ExecuteScalar()
                End Using
            Catch ex As Exception

            End Try
            frm.AmtRcvd_TXT.Text = Val(RentalAmount.ToString()) ' Set the RentalAmount value in the receipt form

            ' Count the receipts of this booking
            Dim numReceipts As Integer = 0
            Dim PurposeString As String = ""
            Try
                ' Only receipts of type R are counted, and a failed query leaves the count at 0. A
                ' count of one or more builds text such as "قيمة تجديد ايجار من <from> إلى
                ' <to>#شقة#<apartment>", while a booking's first receipt gets an empty purpose.
                Using cmd As New SqlClient.SqlCommand("select COUNT(R_ID) from h_receipts WHERE Receipt_Type='R' and b_id = @b_id", Conn)
                    cmd.Parameters.AddWithValue("@b_id", bookingId)
                    numReceipts = cmd.ExecuteScalar() ' Get the count of receipts for the given booking
                End Using
            Catch ex As Exception

            End Try

            ' If the booking already has receipts
            If numReceipts >= 1 Then
                PurposeString = "قيمة تجديد ايجار من "
                ' The dates and the apartment name are read from frm's controls as they stand
                ' after construction, since nothing here sets those controls first.
                PurposeString += frm.FromDate_DTP_1.Text.ToString() & " إلى " & frm.ToDate_DTP_1.Text.ToString()
                PurposeString += "#شقة#" + frm.ApartmentName_LBL.Text.ToString()
            End If

            frm.PurposeTextBox.Text = PurposeString ' Set the purpose text
            frm.ShowDialog() ' Show the receipt form

            Me.Enabled = True ' Re-enable the current form
        End Using

    End Sub

    ''' <summary>
    ''' Opens the selected refund in NewRefundForm. It is blocked by the same isSentZatca check,
    ''' taken here from the focused row of GridControl2's focused view.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView
        view = Me.GridControl2.FocusedView

        ' الحصول على الصف المحدد وقيمة "isSentZatca"
        Dim rowIndex As Integer = view.FocusedRowHandle
        Dim isSentZatca As Object = view.GetRowCellValue(rowIndex, "isSentZatca")

        If Not IsDBNull(isSentZatca) AndAlso Convert.ToBoolean(isSentZatca) Then
            ' إذا كانت الفاتورة مرسلة إلى الزكاة، لا يمكن التعديل
            MessageBox.Show("This action is disabled because the invoice has already been sent to ZATCA.", "Action Disabled", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return ' الخروج من السياق إذا تم إرسال الفاتورة
        Else
            ' استمر كما هو إذا لم يتم إرسال الفاتورة إلى الزكاة
        End If

        MainForm.SplashScreenManager2.ShowWaitForm()
        Dim frm As New NewRefundForm()
        Dim rowHandlesArray As Int32() = grdRefunds.GetSelectedRows
        Dim B_Id As Integer = 0
        Dim RefundId As Integer = 0
        Dim ReceivedFrom_id As Integer = 0
        ' As with receipts, each selected row overwrites the form's fields, so the last one wins.
        ' Receipt_Type maps F→0 and I→1, and only mode C is mapped.
        For Each rh In rowHandlesArray
            If rh >= 0 Then

                RefundId = grdRefunds.GetRowCellValue(rh, "R_ID").ToString
                frm.Label18.Text = RefundId
                ' The date is assigned as a date, whatever order the culture reads day and month in.
                frm.ReceiptDateTimePicker.Value = CDate(grdRefunds.GetRowCellValue(rh, "Receipt_date")).Date
                frm.Time_DTP2.Text = grdRefunds.GetRowCellValue(rh, "Receipt_Time")
                B_Id = grdRefunds.GetRowCellValue(rh, "B_Id").ToString
                frm.ReceiptNoTextBox.Text = grdRefunds.GetRowCellValue(rh, "Receipt_No").ToString()
                frm.BookingNoTextBox.Text = grdRefunds.GetRowCellValue(rh, "b_no").ToString()
                If grdRefunds.GetRowCellValue(rh, "Receipt_Type") = "F" Then
                    frm.ReceiptType_CMB.SelectedIndex = 0
                ElseIf grdRefunds.GetRowCellValue(rh, "Receipt_Type") = "I" Then
                    frm.ReceiptType_CMB.SelectedIndex = 1
                End If
                frm.EnableVat_CHK.Checked = grdRefunds.GetRowCellValue(rh, "VatEnabled").ToString()
                frm.txtvat_total.Text = Val(grdRefunds.GetRowCellValue(rh, "Vat_Amount").ToString())
                frm.LodgingAmount_TXT.Text = Val(grdRefunds.GetRowCellValue(rh, "LodgingTaxAmount").ToString())
                frm.txtinvoice_total.Text = Val(grdRefunds.GetRowCellValue(rh, "total_received").ToString())
                ReceivedFrom_id = Val(grdRefunds.GetRowCellValue(rh, "ReceivedFrom_id").ToString())
                frm.ReceivedFromTextBox.Text = grdRefunds.GetRowCellValue(rh, "Received_From").ToString()
                frm.PurposeTextBox.Text = grdRefunds.GetRowCellValue(rh, "Purpose").ToString()
                frm.AmtRcvd_TXT.Text = Val(grdRefunds.GetRowCellValue(rh, "total_received").ToString())
                frm.CommentsTextBox.Text = grdRefunds.GetRowCellValue(rh, "Comments").ToString()
                If grdRefunds.GetRowCellValue(rh, "Receipt_Mode") = "C" Then
                    frm.Mode_CMB.SelectedIndex = 0
                End If
                ' Conn is closed before the adapter fills. Fill opens a closed connection itself
                ' and closes it again, so the connection is left closed afterwards.
                If Conn.State = ConnectionState.Open Then Conn.Close()

                ' Fetch Receipts related to the Refund using Refund ID
                Try
                    ' Lists the receipts that the refund points to through h_refunds.Rcpt_id_used,
                    ' matched on the refund's R_ID.
                    Dim query As String = "SELECT rec.R_ID, rec.receipt_no, rec.RecType_Zatca FROM h_receipts AS rec INNER JOIN h_refunds AS ref ON ref.Rcpt_id_used = rec.r_id WHERE ref.r_id = @ReceiptId"

                    Dim adapter As New SqlClient.SqlDataAdapter(query, Conn)
                    adapter.SelectCommand.Parameters.AddWithValue("@ReceiptId", RefundId)
                    Dim receiptsData As New DataTable()
                    adapter.Fill(receiptsData)

                    frm.Receipt_CMB.Properties.DataSource = receiptsData
                    frm.Receipt_CMB.Properties.ValueMember = "R_ID"
                    frm.Receipt_CMB.Properties.DisplayMember = "receipt_no"
                    ' The first linked receipt becomes the selected value. When there is none,
                    ' Rows(0) throws, the Catch writes the message to the log, and the combo is
                    ' left without a value.
                    frm.Receipt_CMB.EditValue = receiptsData.Rows(0)(frm.Receipt_CMB.Properties.ValueMember)
                Catch ex As Exception
                    WriteLog("Error in Receipt_CMB_ref: " & ex.Message)
                End Try
                ' Call the Customization Method
                CustomizeSearchLookUpEdit(frm)

                Try ' Retrieve Apartment related to the booking
                    Dim dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = @b_id", Conn)
                        da.SelectCommand.Parameters.AddWithValue("@b_id", B_Id)
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            frm.ApartmentNameTextBox.Text = dt.Rows(0)("a_name").ToString()
                        End If
                    End Using
                Catch ex As Exception

                End Try
            End If
        Next
        MainForm.SplashScreenManager2.CloseWaitForm()
        frm.ShowDialog()
        frm.Dispose()
    End Sub
    ''' <summary>
    ''' Hides every column of the lookup's popup view, then shows only the three listed fields with
    ''' new captions, and finally applies the popup's display options.
    ''' </summary>
    Private Sub CustomizeSearchLookUpEdit(ByVal form As NewRefundForm)
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In form.Receipt_CMB.Properties.View.Columns
            column.Visible = False ' إخفاء جميع الأعمدة
        Next

        ' إظهار الأعمدة المطلوبة
        ShowAndCustomizeColumn("receipt_no", "Receipt Number", form)
        ShowAndCustomizeColumn("total_received", "Amount", form)
        ShowAndCustomizeColumn("RecType_Translated", "Invoice Type", form)

        ' إعداد خصائص SearchLookUpEdit
        CustomizeSearchLookUpEditProperties(form)
    End Sub

    ' وظيفة لإظهار الأعمدة وتخصيصها
    Private Sub ShowAndCustomizeColumn(ByVal columnName As String, ByVal caption As String, ByVal form As NewRefundForm)
        ' A field that is not among the view's columns returns Nothing and is skipped, so it stays
        ' hidden.
        Dim column As DevExpress.XtraGrid.Columns.GridColumn = form.Receipt_CMB.Properties.View.Columns.ColumnByFieldName(columnName)
        If column IsNot Nothing Then
            column.Visible = True
            column.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            column.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            column.Caption = caption
        End If
    End Sub

    ' وظيفة لإعداد خصائص SearchLookUpEdit
    Private Sub CustomizeSearchLookUpEditProperties(ByVal form As NewRefundForm)
        ' PopupFilterMode is set from the numeric value 1 cast to the enum. NullText is empty, so
        ' an unset value shows a blank box, and the clear button is hidden.
        form.Receipt_CMB.Properties.PopupFilterMode = CType(1, DevExpress.XtraEditors.PopupFilterMode)
        form.Receipt_CMB.Properties.NullText = ""
        form.Receipt_CMB.Properties.ShowClearButton = False

        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = form.Receipt_CMB.Properties.View
        view.OptionsView.ShowColumnHeaders = True
        view.OptionsView.ShowIndicator = False
        view.OptionsView.ColumnAutoWidth = True

        ' تخصيص خط الهيدر والخيارات
        view.Appearance.HeaderPanel.Font = New Font("Tahoma", 9, FontStyle.Bold)
        view.Appearance.HeaderPanel.Options.UseFont = True
        view.Appearance.Row.Font = New Font("Tahoma", 9)
        view.Appearance.Row.Options.UseFont = True
    End Sub


    ''' <summary>
    ''' Prints the focused refund with rptRefund through the same steps as receipt printing, but
    ''' reading h_refunds and h_refundsView. There is no Finally, so the wait form is closed by hand
    ''' on each exit path, and the IsSplashFormVisible checks keep the Catch blocks from closing it
    ''' a second time.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit2_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit2.Click

        Try
            MainForm.SplashScreenManager2.ShowWaitForm()
            ' A Double, like receipt printing, so the whole refund with its fraction is kept.
            Dim total_received As Double = 0
            Dim i As Integer = grdRefunds.FocusedRowHandle
            Dim r_id = grdRefunds.GetRowCellValue(i, grdRefunds.Columns("R_ID"))
            Try
                Dim SQL = "select receipt_no, total_received from h_refunds where r_id=@r_id"
                Using com As New SqlClient.SqlCommand(SQL, Conn)
                    com.Parameters.AddWithValue("@r_id", r_id)

                    Using myReader As SqlClient.SqlDataReader = com.ExecuteReader()
                        ' If no refund row is found or the query fails, total_received stays 0 and
                        ' the words are built from 0.
                        myReader.Read()
                        If myReader.HasRows = True Then
                            total_received = Val(Convert.ToString(myReader.Item("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try

            gNumToWord = NumToWord(total_received, 2, 0)
            gNumToWord2 = NumToWord(total_received, 2, 1)
            Try

                Dim Adapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("SELECT * FROM h_refundsView WHERE [R_ID]= @r_id", Conn)
                Adapter.SelectCommand.Parameters.AddWithValue("@r_id", r_id)
                Dim xDS As DataSet = New DataSet()

                Dim rpt As XtraReport = New rptRefund()
                rpt.RequestParameters = False
                rpt.Parameters("ParamPhone").Value = (gPhone).ToString()
                rpt.Parameters("ParamAddress").Value = (gAddress).ToString()
                rpt.Parameters("ParamWh_name").Value = (gWH_Name).ToString()
                rpt.Parameters("ParamWordsArab").Value = (gNumToWord)
                rpt.Parameters("ParamWordsEng").Value = (gNumToWord2)

                rpt.Parameters("ParamPhone").Visible = False
                rpt.Parameters("ParamAddress").Visible = False
                rpt.Parameters("ParamWh_name").Visible = False
                rpt.Parameters("ParamWordsArab").Visible = False
                rpt.Parameters("ParamWordsEng").Visible = False
                Adapter.Fill(xDS, "DataTable1")
                Dim dataTable As DataTable = xDS.Tables(0)
                ' The wait form is closed here before the early Return, because no Finally does
                ' it.
                If dataTable.Rows.Count = 0 Then
                    XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    MainForm.SplashScreenManager2.CloseWaitForm()
                    Return
                End If
                rpt.DataSource = xDS
                rpt.DataAdapter = Adapter
                rpt.DataMember = "DataTable1"
                Dim tool As ReportPrintTool = New ReportPrintTool(rpt, False)
                tool.Dispose()

                rpt.CreateDocument()

                MAIN_Reports.DocumentViewer1.DocumentSource = rpt
                ' The wait form is closed before ShowDialog, which blocks until the viewer is
                ' closed.
                MainForm.SplashScreenManager2.CloseWaitForm()
                MAIN_Reports.ShowDialog()
            Catch ex As Exception
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show(ex.Message)
            End Try

        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub


End Class
