' Builds report previews for a form: each button handler validates the building selection, runs
' one SQL query over the shared connection Conn, fills a DataSet and binds it to a specific
' XtraReport that is rendered into DocumentViewer1. The handlers share the same sequence: open
' Conn if needed, reject the placeholder selection, bind date parameters from From_dtp and
' ToDate_dtp (and in some cases the globals gFromDate/gTodate and gWh_ID), fill, stop with a
' message on zero rows, then create the document. The ledger handler first runs a separate scalar
' query to get an opening balance and passes it to the report. A QR barcode factory is also
' provided and is independent of the handlers.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.BarCode
Imports System.Data.SqlClient
Partial Public Class Main_reports_7sabat
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Every report handler writes its result here by replacing DocumentSource, so only the most
    ''' recently generated report is visible.
    ''' </summary>
    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer

    ''' <summary>
    ''' Returns a new QR barcode control sized 400 by 150 with the given text; the caller owns it
    ''' and must add it to a report band for it to render.
    ''' </summary>
    Public Function CreateQRCodeBarCode(ByVal BarCodeText As String) As XRBarCode
        Dim BarCode As New XRBarCode
        BarCode.Symbology = New DevExpress.XtraPrinting.BarCode.QRCodeGenerator()
        BarCode.Text = BarCodeText
        BarCode.Width = 400
        BarCode.Height = 150
        ' AutoModule lets the control size each QR module to fit the fixed width and height
        ' instead of using a set module size.
        BarCode.AutoModule = True
        ' The symbology is cast back to QRCodeGenerator because the Symbology property is typed as
        ' the general base class; Byte compaction encodes the text as raw bytes, error level Q
        ' adds the higher recovery overhead, and AutoVersion picks the smallest QR version that
        ' fits the text.
        CType(BarCode.Symbology, QRCodeGenerator).CompactionMode = QRCodeCompactionMode.Byte
        CType(BarCode.Symbology, QRCodeGenerator).ErrorCorrectionLevel = QRCodeErrorCorrectionLevel.Q
        CType(BarCode.Symbology, QRCodeGenerator).Version = QRCodeVersion.AutoVersion
        Return BarCode
    End Function
    ''' <summary>
    ''' Expense report: every expense in the chosen period except four category ids, joined to its
    ''' category name and ordered by date, shown through rptExpense.
    ''' </summary>
    Private Sub btnExpense_rpt_Click(sender As Object, e As EventArgs) Handles btnExpense_rpt.Click
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim xtraRep As XtraReport
        Dim dt As DataTable
        Try
            ' If opening fails the exception is swallowed here; the later query then fails inside
            ' the next Try and its message is shown to the user.
            If Conn.State <> ConnectionState.Open Then
                Call OpenConn()
            End If
        Catch ex As Exception
        End Try

        ' The combo still showing its placeholder text means no building was chosen, so no query
        ' is run.
        If cbDataBase.Text = "[اختر العمارة]" Then
            XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If

        Try
            ' The NOT IN list is the exact complement of the bank report's IN list, so together
            ' the two reports split the expenses without overlap. Both date filters apply, so the
            ' effective window is their intersection: a user range of day 10 to day 40 with a
            ' global range of day 20 to day 60 returns days 20 to 40 only, both ends inclusive.
            da = New SqlDataAdapter("SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.StartDate_renew, h_expense.EndDate_renew, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense AS h_expense INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id NOT IN (712,713,714,715) where exp_date between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate
ORDER BY exp_date", Conn)
            ' CDate throws if the editor is empty or not a date; that is caught below and shown as
            ' a message. SqlDbType.Date sends only the date part, so times in the editors are
            ' ignored.
            da.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate
            da.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate

            ds = New DataSet
            xtraRep = New rptExpense
            ' Turning off RequestParameters stops the report from prompting the user, because
            ' every parameter is filled in code just below; the names used must exist in
            ' rptExpense or the indexer throws.
            xtraRep.RequestParameters = False
            xtraRep.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            xtraRep.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            xtraRep.Parameters("ParamWh_name").Value = gWH_Name.ToString
            xtraRep.Parameters("ParamFrom_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamTo_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamWh_name").Visible = False ' Hide parmeters from the page report
            ' The table name given to Fill must match the DataMember set below, otherwise the
            ' report bands bind to nothing.
            da.Fill(ds, "DataTable2")
            ' The DataSet is new, so table 0 is the one Fill just created.
            dt = ds.Tables(0)
            ' On zero rows the viewer's source is replaced and the handler exits before binding,
            ' so rptExpense is never rendered empty.
            If dt.Rows.Count = 0 Then ' if query has no result / No data 
                DocumentViewer1.DocumentSource = "" ''' if no data can be displayed after search, it will show the previous report
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            xtraRep.DataSource = ds
            ' Keeping the adapter on the report lets it refill from the same parameterised
            ' command.
            xtraRep.DataAdapter = da

            xtraRep.DataMember = "DataTable2"
            ' The print tool is created with the report, set to single-page view and disposed at
            ' once; the visible preview is the DocumentViewer1 assignment below.
            Using pt As New ReportPrintTool(xtraRep, False)
                pt.PreviewForm.PrintControl.SetPageView(PageViewMode.SinglePage, 1)
            End Using
            ' The document is built before it is assigned so the viewer receives finished pages.
            xtraRep.CreateDocument()
            DocumentViewer1.DocumentSource = xtraRep
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Bank report: the same steps as the expense report, but only the four category ids the
    ''' expense report excludes, rendered through rptBank from DataTable3.
    ''' </summary>
    Private Sub btnBank_rpt_Click(sender As Object, e As EventArgs) Handles btnBank_rpt.Click
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim xtraRep As XtraReport
        Dim dt As DataTable
        Try
            If Conn.State <> ConnectionState.Open Then
                Call OpenConn()
            End If
        Catch ex As Exception
        End Try

        If cbDataBase.Text = "[اختر العمارة]" Then
            XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If

        Try
            ' Same join and dual date window as the expense query, with IN instead of NOT IN and
            ' without the renewal start and end columns.
            da = New SqlDataAdapter("SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense  INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id IN (712,713,714,715) where exp_date between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate
ORDER BY exp_date", Conn)
            da.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate
            da.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate

            ds = New DataSet
            xtraRep = New rptBank
            xtraRep.RequestParameters = False
            xtraRep.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            xtraRep.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            xtraRep.Parameters("ParamWh_name").Value = gWH_Name.ToString
            xtraRep.Parameters("ParamFrom_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamTo_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamWh_name").Visible = False ' Hide parmeters from the page report
            da.Fill(ds, "DataTable3")
            dt = ds.Tables(0)
            If dt.Rows.Count = 0 Then ' if query has no result / No data 
                DocumentViewer1.DocumentSource = "" ''' if no data can be displayed after search, it will show the previous report
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            xtraRep.DataSource = ds
            xtraRep.DataAdapter = da

            xtraRep.DataMember = "DataTable3"
            Using pt As New ReportPrintTool(xtraRep, False)
                pt.PreviewForm.PrintControl.SetPageView(PageViewMode.SinglePage, 1)
            End Using
            xtraRep.CreateDocument()
            DocumentViewer1.DocumentSource = xtraRep
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Bookings report: open, unchecked bookings whose end date falls in the chosen range, with
    ''' apartment and customer names, rendered through rptMoghadreen.
    ''' </summary>
    Private Sub btnMogha_rpt_Click(sender As Object, e As EventArgs) Handles btnMogha_rpt.Click
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim xtraRep As XtraReport
        Dim dt As DataTable
        Try
            If Conn.State <> ConnectionState.Open Then
                Call OpenConn()
            End If
        Catch ex As Exception
        End Try

        If cbDataBase.Text = "[اختر العمارة]" Then
            XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If

        Try
            ' LEFT JOINs keep a booking even when its apartment or customer row is missing,
            ' leaving those names null. FromDate and ToDate are renamed gFromDate and gToDate, and
            ' ORDER BY uses the alias, which SQL Server allows. BookingClosed is compared with the
            ' text 'false', so only rows stored that way qualify.
            da = New SqlDataAdapter("SELECT Bookings.B_Id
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
ORDER BY gFromDate", Conn)
            ' Only the user range is bound here: this query does not apply the global
            ' gFromDate/gTodate window, and it has no branch filter.
            da.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)

            ds = New DataSet
            xtraRep = New rptMoghadreen
            xtraRep.RequestParameters = False
            xtraRep.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            xtraRep.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            xtraRep.Parameters("ParamWh_name").Value = gWH_Name.ToString
            xtraRep.Parameters("ParamFrom_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamTo_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamWh_name").Visible = False ' Hide parmeters from the page report
            da.Fill(ds, "DataTable4")
            dt = ds.Tables(0)
            If dt.Rows.Count = 0 Then ' if query has no result / No data 
                DocumentViewer1.DocumentSource = "" ''' if no data can be displayed after search, it will show the previous report
                ' The warning shows the same no-data text as the other reports but with an empty
                ' caption.
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            xtraRep.DataSource = ds
            xtraRep.DataAdapter = da

            xtraRep.DataMember = "DataTable4"
            Using pt As New ReportPrintTool(xtraRep, False)
                pt.PreviewForm.PrintControl.SetPageView(PageViewMode.SinglePage, 1)
            End Using
            xtraRep.CreateDocument()
            DocumentViewer1.DocumentSource = xtraRep
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Cash ledger report: computes the cash balance carried in before the From date, then lists
    ''' cash receipts, refunds and expenses within the period through rptLedger with that balance as
    ''' the opening figure.
    ''' </summary>
    Private Sub btnLedger_rpt_Click(sender As Object, e As EventArgs) Handles btnLedger_rpt.Click
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim xtraRep As XtraReport
        Dim dt As DataTable
        Try
            If Conn.State <> ConnectionState.Open Then
                Call OpenConn()
            End If
        Catch ex As Exception
        End Try

        If cbDataBase.Text = "[اختر العمارة]" Then
            XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If


        'حساب مجموع دائن ومدين
        '****************************************
        Dim sSql As String = "Select sum(Dr) - sum(Cr) from ledgerview where receipt_mode = 'C' and vdate < @vdate"
        Dim count_nums As Integer = 0
        Dim l_withdraw As Decimal = 0.0
        Try
            ' The balance is total Dr minus total Cr over ledgerview rows with mode 'C' dated
            ' strictly before the From date, so rows on the From date itself belong to the period,
            ' not the opening figure.
            Using cmd3 = New SqlCommand(sSql, Conn)
                cmd3.Parameters.Add("@vdate", SqlDbType.Date).Value = From_dtp.EditValue
                ' InvariantCulture forces a '.' decimal separator, which Val requires; for example
                ' a sum of 1500.75 becomes "1500.75" and Val returns 1500.75.
                l_withdraw = Val(Convert.ToString(cmd3.ExecuteScalar(), System.Globalization.CultureInfo.InvariantCulture))
                ' Convert.ToInt32 on a Decimal rounds to the nearest whole number with ties to
                ' even, so 1234.5 gives 1234 and 1235.5 gives 1236; this integer is only used for
                ' the message shown when the period is empty.
                count_nums = Convert.ToInt32(l_withdraw)
            End Using
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
            ' A failed balance query stops the handler, so the report is never built with a wrong
            ' opening balance.
            Exit Sub
        End Try
        '****************************************


        Try
            ' Three UNION ALL branches share one column layout: cash receipts go in Dr, refunds of
            ' every mode go in Cr, and expenses go in Dr when exp_receipt is 1 or in Cr when it is
            ' 0 (any other value gives 0 in both). An expense's branch name comes from
            ' wh_id_external when that is above zero, otherwise from wh_id; every row takes wh_id
            ' from the first config row, and expenses are labelled mode 'C'. Unlike the other
            ' reports there is no global date window here.
            da = New SqlDataAdapter("SELECT receipts.receipt_date AS VDate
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
from h_expense AS expenses WHERE exp_date between @FromDate and @ToDate", Conn)
            da.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)

            ds = New DataSet
            xtraRep = New rptLedger
            xtraRep.RequestParameters = False
            xtraRep.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            xtraRep.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            xtraRep.Parameters("ParamWh_name").Value = gWH_Name.ToString
            ' The unrounded decimal balance is what the report receives, not the rounded
            ' count_nums.
            xtraRep.Parameters("pOpeningBal").Value = l_withdraw
            xtraRep.Parameters("ParamFrom_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamTo_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamWh_name").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("pOpeningBal").Visible = False ' Hide parmeters from the page report
            da.Fill(ds, "DataTable5")
            dt = ds.Tables(0)
            If dt.Rows.Count = 0 Then ' if query has no result / No data 
                DocumentViewer1.DocumentSource = "" ''' if no data can be displayed after search, it will show the previous report
                ' When the period has no ledger rows, this shows the current cash balance as an
                ' information box instead of the usual warning. The "#,0" format groups thousands,
                ' so 12345 shows as 12,345 with the culture's separator.
                XtraMessageBox.Show("كشف حساب النقدية حالياً " & vbCrLf & "------------------------" & vbCrLf & "(" & count_nums.ToString("#,0") & ")", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            xtraRep.DataSource = ds
            xtraRep.DataAdapter = da

            xtraRep.DataMember = "DataTable5"
            Using pt As New ReportPrintTool(xtraRep, False)
                pt.PreviewForm.PrintControl.SetPageView(PageViewMode.SinglePage, 1)
            End Using
            xtraRep.CreateDocument()
            DocumentViewer1.DocumentSource = xtraRep
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Non-cash receipts report: receipts for the current branch whose mode is anything but 'C',
    ''' with apartment and bank category names, ordered by receipt number and rendered through
    ''' rptNetwork.
    ''' </summary>
    Private Sub btnNetwork_rpt_Click(sender As Object, e As EventArgs) Handles btnNetwork_rpt.Click
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim xtraRep As XtraReport
        Dim dt As DataTable
        Try
            If Conn.State <> ConnectionState.Open Then
                Call OpenConn()
            End If
        Catch ex As Exception
        End Try

        If cbDataBase.Text = "[اختر العمارة]" Then
            XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If

        Try
            ' Receipt_Date and the mode are each selected twice, the mode once as
            ' Transaction_Type, so the report can bind either name. ch_id_bank is joined against
            ' the category table to get the bank's display name, and both the user and global date
            ' windows apply as in the expense report.
            da = New SqlDataAdapter("SELECT Receipt_Date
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
LEFT JOIN h_expcat AS expcat ON Receipts.ch_id_bank = expcat.expcat_id where  checked1=0  AND  Receipts.Receipt_Mode NOT IN ('C') AND Receipts.wh_id=@wh_id
AND Receipts.Receipt_Date  between @FromDate and @ToDate and Receipts.Receipt_Date>=@gFromDate and Receipts.Receipt_Date<=@gToDate
ORDER BY Receipt_No", Conn)
            ' AddWithValue infers the SQL type from gWh_ID's runtime value, whereas the date
            ' parameters are typed explicitly.
            da.SelectCommand.Parameters.AddWithValue("@wh_id", gWh_ID)
            da.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)
            da.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate
            da.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate

            ds = New DataSet
            xtraRep = New rptNetwork
            xtraRep.RequestParameters = False
            xtraRep.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            xtraRep.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            xtraRep.Parameters("ParamWh_name").Value = gWH_Name.ToString
            xtraRep.Parameters("ParamFrom_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamTo_Date").Visible = False ' Hide parmeters from the page report
            xtraRep.Parameters("ParamWh_name").Visible = False ' Hide parmeters from the page report
            da.Fill(ds, "DataTable6")
            dt = ds.Tables(0)
            If dt.Rows.Count = 0 Then ' if query has no result / No data 
                DocumentViewer1.DocumentSource = "" ''' if no data can be displayed after search, it will show the previous report
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            xtraRep.DataSource = ds
            xtraRep.DataAdapter = da

            xtraRep.DataMember = "DataTable6"
            Using pt As New ReportPrintTool(xtraRep, False)
                pt.PreviewForm.PrintControl.SetPageView(PageViewMode.SinglePage, 1)
            End Using
            xtraRep.CreateDocument()
            DocumentViewer1.DocumentSource = xtraRep
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
