' Builds four per-floor reports for the shops form, one per button: expenses in categories 712 to
' 715, all other expenses, receipts whose mode is not 'C', and daily net income. Each handler runs
' the same steps: open the shared Conn if needed, run a parameterised query using the floor combo
' and the two date pickers, also limit it to the global range gFromDate to gTodate, and fill a new
' DataSet. Only when rows come back is the data bound to a typed XtraReport and shown in
' DocumentViewer1. The header values travel to the report as hidden parameters.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Partial Public Class Main_Reports_shops
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Shows expenses for the selected floor whose category is one of 712, 713, 714 or 715, ordered
    ''' by expense date.
    ''' </summary>
    Private Sub btnBank_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBank_rpt.Click
        ' Errors from opening the connection are dropped here. SqlDataAdapter.Fill opens a closed
        ' connection by itself, so a failed open will surface as the message from the second Try
        ' block.
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        Try
            ' The category test sits in the ON clause, but with an INNER JOIN it filters rows just
            ' as a WHERE would. The two date conditions intersect. For example, pickers set to day
            ' 5 through day 20 with a global range of day 10 through day 30 give rows from day 10
            ' through day 20. If the two ranges do not overlap, no rows come back.
            Dim da As New SqlClient.SqlDataAdapter("SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense  INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id IN (712,713,714,715) where h_expense.floor_id=@floor_id and exp_date between @from_date and @to_date and exp_date>=@g_from_date and exp_date<=@g_to_date
ORDER BY exp_date", Conn)
            ' The query uses the combo's EditValue, the floor key. The header uses Shops_CMB.Text,
            ' the shown name.
            da.SelectCommand.Parameters.AddWithValue("@floor_id", Shops_CMB.EditValue)
            ' Dates are passed as date values with any time part dropped, so SQL Server
            ' compares them with the date column directly.
            da.SelectCommand.Parameters.AddWithValue("@from_date", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@to_date", CDate(ToDate_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@g_from_date", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@g_to_date", gTodate.Date)
            Dim ds As New DataSet
            Dim report As XtraReport

            report = New rptBank_shop()
            ' This stops the report from prompting for parameters. All four values are set in code
            ' just below.
            report.RequestParameters = False
            ' The raw picker values go to the header, including any time part. The query uses only
            ' the date part.
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFloorName").Value = Shops_CMB.Text


            ' This hides the parameters so the preview offers no panel for changing them.
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamFloorName").Visible = False

            ' The table name given here must match DataMember below, or the report binds to no
            ' rows.
            da.Fill(ds, "DataTable3")
            Dim dt As DataTable
            Dim pt As ReportPrintTool

            ' ds is new and filled once, so Tables(0) is the table named DataTable3.
            dt = ds.Tables(0)
            ' When there are no rows, the viewer is cleared and a warning is shown. The method
            ' returns before the report gets any data, so the previous document is not left on
            ' screen.
            If dt.Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            report.DataSource = ds
            ' The adapter and DataMember are set next to DataSource so the report knows which
            ' table and query the data came from.
            report.DataAdapter = da
            report.DataMember = "DataTable3"
            ' The print tool is built only to reach its preview control and set a one-column,
            ' one-row page view. It is then disposed. The shown document goes to DocumentViewer1,
            ' which is a separate control.
            pt = New ReportPrintTool(report, False)
            Dim documentViewerBase1 As DevExpress.DocumentView.Controls.DocumentViewerBase = pt.PreviewForm.PrintControl
            documentViewerBase1.SetPageView(1, 1)
            pt.Dispose()
            ' The pages are built before the report is handed to the viewer, so the viewer
            ' receives a finished document.
            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            ' Any failure in the query, a parameter lookup or report building ends as a plain
            ' message box. The viewer keeps whatever it showed before.
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the bank report, but with NOT IN on the same four categories. For one floor and
    ''' date range, the two reports together cover every expense row that has a matching category.
    ''' </summary>
    Private Sub btnExpense_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpense_rpt.Click
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        Try
            Dim da As New SqlClient.SqlDataAdapter("SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense  INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id NOT IN (712,713,714,715) where h_expense.floor_id=@floor_id and exp_date between @from_date and @to_date and exp_date>=@g_from_date and exp_date<=@g_to_date
ORDER BY exp_date", Conn)
            da.SelectCommand.Parameters.AddWithValue("@floor_id", Shops_CMB.EditValue)
            da.SelectCommand.Parameters.AddWithValue("@from_date", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@to_date", CDate(ToDate_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@g_from_date", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@g_to_date", gTodate.Date)
            Dim ds As New DataSet
            Dim report As XtraReport

            report = New rptExpense_shop()
            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFloorName").Value = Shops_CMB.Text


            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamFloorName").Visible = False

            ' This uses the same table name as the bank report. The rptExpense_shop layout reads
            ' DataMember DataTable3.
            da.Fill(ds, "DataTable3")
            Dim dt As DataTable
            Dim pt As ReportPrintTool

            dt = ds.Tables(0)
            If dt.Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            report.DataSource = ds
            report.DataAdapter = da
            report.DataMember = "DataTable3"
            pt = New ReportPrintTool(report, False)
            Dim documentViewerBase1 As DevExpress.DocumentView.Controls.DocumentViewerBase = pt.PreviewForm.PrintControl
            documentViewerBase1.SetPageView(1, 1)
            pt.Dispose()
            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lists receipts for the selected floor and the current warehouse where checked1 is 0 and
    ''' Receipt_Mode is not 'C', ordered by receipt number.
    ''' </summary>
    Private Sub btnNetwork_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNetwork_rpt.Click
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        Try
            ' Both joins are LEFT JOINs, so a receipt with no matching apartment or category is
            ' still listed, with a null a_name or expcat_name. Receipt_Mode is returned twice,
            ' once under the alias Transaction_Type and once under its own name.
            Dim da As New SqlClient.SqlDataAdapter("SELECT Receipt_Date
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
LEFT JOIN h_expcat AS expcat ON Receipts.ch_id_bank = expcat.expcat_id where  checked1=0  AND Receipts.floor_id=@floor_id and Receipts.Receipt_Mode NOT IN ('C') AND Receipts.wh_id=@wh_id
AND Receipts.Receipt_Date  between @from_date and @to_date and Receipts.Receipt_Date>=@g_from_date and Receipts.Receipt_Date<=@g_to_date
ORDER BY Receipt_No", Conn)
            da.SelectCommand.Parameters.AddWithValue("@floor_id", Me.Shops_CMB.EditValue)
            ' Only this report also filters on warehouse. The value sent is gWh_ID converted to a
            ' string.
            da.SelectCommand.Parameters.AddWithValue("@wh_id", gWh_ID.ToString())
            da.SelectCommand.Parameters.AddWithValue("@from_date", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@to_date", CDate(ToDate_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@g_from_date", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@g_to_date", gTodate.Date)
            Dim ds As New DataSet
            Dim report As XtraReport

            report = New rptNetwork_shop()
            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFloorName").Value = Shops_CMB.Text


            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamFloorName").Visible = False

            ' The table name here must match DataMember DataTable6 set below.
            da.Fill(ds, "DataTable6")
            Dim dt As DataTable
            Dim pt As ReportPrintTool

            dt = ds.Tables(0)
            If dt.Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                ' The warning here has an empty caption, while the expense reports use a caption.
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            report.DataSource = ds
            report.DataAdapter = da
            report.DataMember = "DataTable6"
            pt = New ReportPrintTool(report, False)
            Dim documentViewerBase1 As DevExpress.DocumentView.Controls.DocumentViewerBase = pt.PreviewForm.PrintControl
            documentViewerBase1.SetPageView(1, 1)
            pt.Dispose()
            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shows one row per receipt date with net revenue and refunds for the floor. Each row is split
    ''' by whether b_id is above zero or equal to zero.
    ''' </summary>
    Private Sub btnIncome_rpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncome_rpt.Click
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        Try
            ' Each of the four UNION ALL branches puts its net amount (total_received minus
            ' vat_amount minus lodgingtaxamount) in exactly one column and zero in the other
            ' three. The outer SUM then merges them per date. Example for one day: a receipt with
            ' b_id 3 and net 100, a receipt with b_id 0 and net 50, and a refund with b_id 3 and
            ' net 20 give Revenue 100, RRevenue 50, RefundRent 20 and RRefundRent 0. Dates with no
            ' rows in any branch get no output row. Type 'O' is counted in both the receipt and
            ' the refund branches.
            Dim da As New SqlClient.SqlDataAdapter("select a. Receipt_Date
, sum(Revenue) AS Revenue
, sum(RRevenue) AS RRevenue
, sum(RefundRent) AS RefundRent
, sum(RRefundRent) AS RRefundRent
from 
(
SELECT Receipt_Date, total_received-vat_amount-lodgingtaxamount As Revenue, 0 AS RRevenue, 0 AS RefundRent, 0 AS RRefundRent 
FROM h_receipts 
where b_id > 0 and receipt_type in ('R', 'O') AND checked1=0 AND floor_id=@floor_id AND Receipt_Date  between @from_date and @to_date and Receipt_Date>=@g_from_date and Receipt_Date<=@g_to_date 

UNION ALL

SELECT Receipt_Date, 0 As Revenue, total_received-vat_amount-lodgingtaxamount AS RRevenue, 0 AS RefundRent, 0 AS RRefundRent 
FROM h_receipts 
where b_id = 0 and receipt_type in ('R', 'O') AND checked1=0 AND floor_id=@floor_id AND Receipt_Date  between @from_date and @to_date and Receipt_Date>=@g_from_date and Receipt_Date<=@g_to_date

UNION ALL

SELECT Receipt_Date, 0 As Revenue, 0 AS RRevenue, total_received -vat_amount-lodgingtaxamount AS RefundRent, 0 AS RRefundRent 
FROM h_refunds 
where b_id > 0 and receipt_type in ('F', 'O') AND floor_id=@floor_id AND Receipt_Date  between @from_date and @to_date and Receipt_Date>=@g_from_date and Receipt_Date<=@g_to_date

UNION ALL

SELECT Receipt_Date, 0 As Revenue, 0 AS RRevenue, 0 AS RefundRent, total_received-vat_amount-lodgingtaxamount AS RRefundRent 
FROM h_refunds 
where b_id = 0 and receipt_type in ('F', 'O') AND floor_id=@floor_id AND Receipt_Date  between @from_date and @to_date and Receipt_Date>=@g_from_date and Receipt_Date<=@g_to_date
) AS a
group by a.Receipt_Date", Conn)
            ' Each named parameter is used in all four branches. SqlClient binds every use to the
            ' single value added here.
            da.SelectCommand.Parameters.AddWithValue("@floor_id", Shops_CMB.EditValue)
            da.SelectCommand.Parameters.AddWithValue("@from_date", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@to_date", CDate(ToDate_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@g_from_date", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@g_to_date", gTodate.Date)
            Dim ds As New DataSet
            Dim report As XtraReport

            report = New rptIncome_shop()
            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFloorName").Value = Shops_CMB.Text


            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamFloorName").Visible = False

            ' The name reuses DataTable6 from the network report. rptIncome_shop reads that
            ' DataMember.
            da.Fill(ds, "DataTable6")
            Dim dt As DataTable
            Dim pt As ReportPrintTool

            dt = ds.Tables(0)
            If dt.Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                ' If every branch returns nothing, the viewer is cleared, the warning is shown,
                ' and the report is never built.
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            report.DataSource = ds
            report.DataAdapter = da
            report.DataMember = "DataTable6"
            pt = New ReportPrintTool(report, False)
            Dim documentViewerBase1 As DevExpress.DocumentView.Controls.DocumentViewerBase = pt.PreviewForm.PrintControl
            documentViewerBase1.SetPageView(1, 1)
            pt.Dispose()
            report.CreateDocument()

            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This bar item closes the whole reports form rather than only the current preview.
    ''' </summary>
    Private Sub PrintPreviewBarItem27_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles PrintPreviewBarItem27.ItemClick
        Me.Close()

    End Sub
End Class
