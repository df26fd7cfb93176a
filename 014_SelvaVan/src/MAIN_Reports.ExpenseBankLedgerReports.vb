' Five button handlers query SQL Server and show the result as a DevExpress report in
' DocumentViewer1. They cover expenses, bank-category expenses, open bookings, a cash ledger and
' non-cash receipts. Each handler follows the same path: open the shared connection Conn if
' needed, fill a new DataSet through a parameterized SqlDataAdapter bounded by the From_dtp and
' ToDate_dtp editors, set hidden report parameters, and then either clear the viewer with a
' message when no rows return, or bind the table, build the document and hand it to the viewer.
' The ledger handler first reads an opening cash balance and passes it to its report.
' CreateQRCodeBarCode separately builds a QR barcode control from a text.
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Partial Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each handler replaces DocumentSource, so the viewer shows only the report from the last
    ''' button pressed, or nothing after an empty result.
    ''' </summary>
    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer

    ''' <summary>
    ''' Returns a new, unplaced XRBarCode that renders BarCodeText as a QR code in a 400 by 150
    ''' area; AutoModule lets the control size its modules to fit that area.
    ''' </summary>
    Public Function CreateQRCodeBarCode(ByVal BarCodeText As String) As XRBarCode
        Dim QRCode As New XRBarCode
        QRCode.Symbology = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        QRCode.Text = BarCodeText
        QRCode.Width = 400
        QRCode.Height = 150
        QRCode.AutoModule = True
        ' Symbology is typed as the generic generator, so each QR-specific setting needs the cast.
        ' Byte mode encodes any text as bytes, level H is the highest of the four QR
        ' error-correction levels, and AutoVersion picks the smallest symbol version that fits the
        ' text under these settings.
        DirectCast(QRCode.Symbology, DevExpress.XtraPrinting.BarCode.QRCodeGenerator).CompactionMode = DevExpress.XtraPrinting.BarCode.QRCodeCompactionMode.Byte
        DirectCast(QRCode.Symbology, DevExpress.XtraPrinting.BarCode.QRCodeGenerator).ErrorCorrectionLevel = DevExpress.XtraPrinting.BarCode.QRCodeErrorCorrectionLevel.H
        DirectCast(QRCode.Symbology, DevExpress.XtraPrinting.BarCode.QRCodeGenerator).Version = DevExpress.XtraPrinting.BarCode.QRCodeVersion.AutoVersion
        Return QRCode
    End Function
    Private Sub btnExpense_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpense_rpt.Click
        Try
            ' Conn is shared across the form, so it is opened only when it is not already open.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
        End Try

        Try
            ' The category filter sits in the ON clause, which for an INNER JOIN keeps the same
            ' rows as a WHERE filter would. Both the user's range and the global gFromDate to
            ' gToDate range must hold, so the effective range is their overlap. For example, if
            ' the user starts before gFromDate, rows earlier than gFromDate are still left out.
            Dim qry = "SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.StartDate_renew, h_expense.EndDate_renew, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense AS h_expense INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id NOT IN (712,713,714,715) where exp_date between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate
ORDER BY exp_date"

            Dim dagrdGrid As New SqlDataAdapter(qry, Conn)
            ' AddWithValue with a String sends the date as text, and SQL Server converts it to the
            ' column's type for the comparison.
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@FromDate", Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            ' Dates go as date-only text, so the range starts at midnight. In a custom format, "/"
            ' is replaced by the date separator of the culture passed, here the invariant one.
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@ToDate", Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@gFromDate", Format(gFromDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@gToDate", Format(gTodate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            Dim _dset As New DataSet
            ' RequestParameters = False stops the report from prompting for values before it is
            ' built. Setting Visible = False below also hides these parameters from the preview's
            ' parameter panel.
            Dim report = New rptExpense With {.RequestParameters = False}
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            ' The table name given here must equal the DataMember set below. Because the DataSet
            ' is new, Tables(0) is this table.
            dagrdGrid.Fill(_dset, "DataTable2")

            ' With no rows, the report is never bound. The viewer is cleared so an earlier report
            ' does not stay on screen.
            If _dset.Tables(0).Rows.Count = 0 Then

                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير",
                                                          "تنبيه",
                                                          System.Windows.Forms.MessageBoxButtons.OK,
                                                          System.Windows.Forms.MessageBoxIcon.Exclamation)
                Return
            End If


            ' DataSource, DataAdapter and DataMember together point the report at the filled
            ' table.
            report.DataSource = _dset
            report.DataAdapter = dagrdGrid
            report.DataMember = "DataTable2"

            ' The print tool is created only to set a one-by-one page layout on its preview
            ' control, and it is disposed right away. The viewer shows the report on its own.
            Dim tool As DevExpress.XtraReports.UI.ReportPrintTool = New ReportPrintTool(report, False)

            tool.PreviewForm.PrintControl.SetPageView(1, 1)
            tool.Dispose()

            ' CreateDocument builds the pages before the viewer receives the report.
            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the expense handler with the opposite category filter, fewer columns and table
    ''' "DataTable3".
    ''' </summary>
    Private Sub btnBank_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBank_rpt.Click
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
        End Try

        Try
            ' IN here and NOT IN in the expense query split h_expense by the same four category
            ' ids, so a joined row appears in exactly one of the two reports. A row whose category
            ' has no match in h_expcat appears in neither.
            Dim qry = "SELECT h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense  INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id IN (712,713,714,715) where exp_date between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate
ORDER BY exp_date"

            Dim dagrdGrid As New SqlDataAdapter(qry, Conn)
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@FromDate", Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@ToDate", Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@gFromDate", Format(gFromDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@gToDate", Format(gTodate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            Dim _dset As New DataSet
            Dim report = New rptBank With {.RequestParameters = False}
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            ' "DataTable3" must match the DataMember set below.
            dagrdGrid.Fill(_dset, "DataTable3")

            If _dset.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير",
                                                          "تنبيه",
                                                          System.Windows.Forms.MessageBoxButtons.OK,
                                                          System.Windows.Forms.MessageBoxIcon.Exclamation)
                Return
            End If

            report.DataSource = _dset
            report.DataAdapter = dagrdGrid
            report.DataMember = "DataTable3"

            Dim tool As DevExpress.XtraReports.UI.ReportPrintTool = New ReportPrintTool(report, False)

            tool.PreviewForm.PrintControl.SetPageView(1, 1)
            tool.Dispose()

            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Lists bookings using only the user's date range. The global range is not applied here.
    ''' </summary>
    Private Sub btnMogha_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMogha_rpt.Click
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
        End Try

        Try
            ' The aliases gFromDate and gToDate name result columns of the booking's own dates and
            ' are unrelated to the global variables. The user's range is tested against the
            ' booking's ToDate only. The LEFT JOINs keep bookings without a matching apartment or
            ' customer, and their name fields come back NULL.
            Dim qry = "SELECT Bookings.B_Id
, Bookings.b_no
, Bookings.FromDate as gFromDate
, Bookings.ToDate as gToDate
, Bookings.Days
, Bookings.RentalAmount
, apartment.a_name
, customers.ch_name
, customers.ch_mobileno
FROM (h_bookings as Bookings LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id )
LEFT JOIN h_customer AS customers ON Bookings.Customer_Id = customers.ch_id
where Bookings.checked1=0 AND  Bookings.BookingClosed = 'false'
and Bookings.ToDate  between @FromDate and @ToDate
ORDER BY gFromDate"

            Dim dagrdGrid As New SqlDataAdapter(qry, Conn)
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@FromDate", Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@ToDate", Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            Dim _dset As New DataSet
            Dim report = New rptMoghadreen With {.RequestParameters = False}
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            ' "DataTable4" must match the DataMember set below.
            dagrdGrid.Fill(_dset, "DataTable4")

            If _dset.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير",
                                                          "",
                                                          System.Windows.Forms.MessageBoxButtons.OK,
                                                          System.Windows.Forms.MessageBoxIcon.Exclamation)
                Return
            End If

            report.DataSource = _dset
            report.DataAdapter = dagrdGrid
            report.DataMember = "DataTable4"

            Dim tool As DevExpress.XtraReports.UI.ReportPrintTool = New ReportPrintTool(report, False)

            tool.PreviewForm.PrintControl.SetPageView(1, 1)
            tool.Dispose()

            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the cash ledger for the user's range, with a cash balance carried in from before the
    ''' range.
    ''' </summary>
    Private Sub btnLedger_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLedger_rpt.Click
        ' When opening fails, or the opening balance cannot be read, the error is shown and the
        ' handler stops. The ledger query sits outside any Try, so its exceptions go up to the
        ' caller instead of a message box.
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
            Return
        End Try


        ' SUM over no rows yields NULL. ExecuteScalar then returns DBNull, Convert.ToString turns
        ' that into an empty string, and Val of an empty string gives 0, so a range with no
        ' earlier activity opens at zero.
        Dim qryOpeningBal = "Select sum(Dr) - sum(Cr) from ledgerview where receipt_mode = 'C' and vdate < @vdate"
        Dim OpeningBalance As Integer = 0
        Dim dOpeningBalance As Decimal = 0
        Try
            Using cmd As New SqlCommand(qryOpeningBal, Conn)
                ' The parameter is typed Date, so any time in the editor is dropped. Because the
                ' comparison is strict, the whole From day is left out of the opening balance.
                cmd.Parameters.Add("@vdate", SqlDbType.Date).Value = From_dtp.EditValue
                ' Invariant culture writes the decimal point as ".", which is the separator Val
                ' reads. For example, 1300.5 becomes "1300.5" and then 1300.5.
                dOpeningBalance = Val(Convert.ToString(cmd.ExecuteScalar(), System.Globalization.CultureInfo.InvariantCulture))
                ' Assigning the Decimal to an Integer rounds to the nearest even value on a tie,
                ' so 1300.5 gives 1300 and 1301.5 gives 1302. This rounded figure is used only in
                ' the empty-result message.
                OpeningBalance = dOpeningBalance
            End Using
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
            Return
        End Try

        ' All three UNION ALL parts return the same nine columns in the same order. Cash receipts
        ' become debits and refunds become credits; refunds carry no mode or checked1 filter. Each
        ' expense becomes a debit when exp_receipt is 1 and a credit when it is 0, and any other
        ' value puts zero on both sides. Expenses are labelled mode 'C', and their branch comes
        ' from wh_id_external when it is positive, otherwise from wh_id.
        Dim qry = "SELECT receipts.receipt_date AS VDate
, receipts.receipt_no AS VNo
, receipts.purpose AS Description
, (select top 1 wh_name from config) AS BranchName
,(select top 1 wh_id from config) AS wh_id
, receipts.total_received AS Dr
, 0 AS Cr,    receipt_mode, b_uploaded
from h_receipts AS receipts WHERE receipts.checked1=0   AND receipt_mode = 'C' AND receipt_date between @FromDate and @ToDate
UNION ALL
SELECT refunds.receipt_date AS VDate
, refunds.receipt_no AS VNo
, refunds.purpose AS Description
, (select top 1 wh_name from config) AS BranchName
,(select top 1 wh_id from config) AS wh_id
, 0 AS Dr
, refunds.total_received AS Cr,   receipt_mode, b_uploaded
from h_refunds AS refunds WHERE receipt_date  between @FromDate and @ToDate
UNION ALL 
SELECT expenses.exp_date AS VDate
, expenses.exp_no AS VNo
, expenses.exp_desc AS Description
, iif (expenses.wh_id_external <= 0, 
    (select wh_name from h_branch where wh_id = expenses.wh_id), 
	(select wh_name from h_branch where wh_id = expenses.wh_id_external)) AS BranchName
	,(select top 1 wh_id from config) AS wh_id
, iif (expenses.exp_receipt = 1, expenses.exp_amt, 0) AS Dr
, iif (expenses.exp_receipt = 0, expenses.exp_amt, 0) AS Cr
, 'C' as receipt_mode, b_uploaded
from h_expense AS expenses WHERE exp_date between @FromDate and @ToDate"
        Dim dagrdGrid As New SqlDataAdapter(qry, Conn)
        dagrdGrid.SelectCommand.Parameters.AddWithValue("@FromDate", Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
        dagrdGrid.SelectCommand.Parameters.AddWithValue("@ToDate", Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
        Dim _dset As New DataSet
        Dim report = New rptLedger With {.RequestParameters = False}
        report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
        report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
        report.Parameters("ParamWh_name").Value = gWH_Name.ToString
        ' The report receives the unrounded Decimal balance, not the Integer.
        report.Parameters("pOpeningBal").Value = dOpeningBalance
        report.Parameters("ParamFrom_Date").Visible = False
        report.Parameters("ParamTo_Date").Visible = False
        report.Parameters("ParamWh_name").Visible = False
        report.Parameters("pOpeningBal").Visible = False

        ' "DataTable5" must match the DataMember set below.
        dagrdGrid.Fill(_dset, "DataTable5")

        ' With no movements in the range, the viewer is cleared and the opening balance alone is
        ' reported in a message.
        If _dset.Tables(0).Rows.Count = 0 Then
            DocumentViewer1.DocumentSource = ""
            ' With format "#,0", 1234567 shows as "1,234,567", -500 as "-500", and zero as "0".
            DevExpress.XtraEditors.XtraMessageBox.Show("كشف حساب النقدية حالياً " & vbNewLine &
                                                       "------------------------" & vbNewLine &
                                                       "(" & OpeningBalance.ToString("#,0") & ")", "",
                                                          System.Windows.Forms.MessageBoxButtons.OK,
                                                          System.Windows.Forms.MessageBoxIcon.Information)
            Return
        End If

        report.DataSource = _dset
        report.DataAdapter = dagrdGrid
        report.DataMember = "DataTable5"

        Dim tool As DevExpress.XtraReports.UI.ReportPrintTool = New ReportPrintTool(report, False)

        tool.PreviewForm.PrintControl.SetPageView(1, 1)
        tool.Dispose()

        report.CreateDocument()

        DocumentViewer1.DocumentSource = report

    End Sub
    ''' <summary>
    ''' Lists non-cash receipts for the current warehouse gWh_ID, bounded by both the user's range
    ''' and the global range, and ordered by receipt number.
    ''' </summary>
    Private Sub btnNetwork_rpt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNetwork_rpt.Click
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
        End Try

        Try
            ' Receipt_Date is selected twice, so Fill names the second copy Receipt_Date1 in the
            ' DataTable. Receipt_Mode is returned both as Transaction_Type and under its own name.
            ' The bank category name comes from matching ch_id_bank to expcat_id, and the LEFT
            ' JOIN leaves it NULL when there is no match.
            Dim qry = "SELECT Receipt_Date
, apartments.a_name
, Receipts.b_no
, Receipts.Receipt_Date
, Receipts.Receipt_Time
, expcat.expcat_name
,  Receipts.receipt_mode   AS Transaction_Type
, Receipts.Transaction_no
, Receipts.Receipt_No
, Receipts.Received_From
, Receipts.Total_Received
, Receipts.Receipt_Mode
FROM (h_receipts AS Receipts 
LEFT JOIN h_apartment AS apartments ON Receipts.apartment_id = apartments.a_id)
LEFT JOIN h_expcat AS expcat ON Receipts.ch_id_bank = expcat.expcat_id where  checked1=0  AND  Receipts.Receipt_Mode NOT IN ('C') AND Receipts.wh_id=@WhId
AND Receipts.Receipt_Date  between @FromDate and @ToDate and Receipts.Receipt_Date>=@gFromDate and Receipts.Receipt_Date<=@gToDate
ORDER BY Receipt_No"

            Dim dagrdGrid As New SqlDataAdapter(qry, Conn)
            ' The warehouse id is sent as text, and SQL Server converts it for the comparison with
            ' Receipts.wh_id.
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@WhId", gWh_ID.ToString)
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@FromDate", Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@ToDate", Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@gFromDate", Format(gFromDate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            dagrdGrid.SelectCommand.Parameters.AddWithValue("@gToDate", Format(gTodate.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture), ""))
            Dim _dset As New DataSet
            Dim report = New rptNetwork With {.RequestParameters = False}
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            ' "DataTable6" must match the DataMember set below.
            dagrdGrid.Fill(_dset, "DataTable6")

            If _dset.Tables(0).Rows.Count = 0 Then

                DocumentViewer1.DocumentSource = ""

                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير",
                                                          "",
                                                          System.Windows.Forms.MessageBoxButtons.OK,
                                                          System.Windows.Forms.MessageBoxIcon.Exclamation)

                Return
            End If

            report.DataSource = _dset
            report.DataAdapter = dagrdGrid
            report.DataMember = "DataTable6"

            Dim tool As DevExpress.XtraReports.UI.ReportPrintTool = New ReportPrintTool(report, False)

            tool.PreviewForm.PrintControl.SetPageView(1, 1)
            tool.Dispose()

            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
