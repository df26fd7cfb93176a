' Builds a per-branch financial summary for a chosen date range and shows it in an embedded
' viewer. The form's Load handler sets both date pickers to today. The Daily button opens the
' shared connection if needed and runs one SQL query bounded by both the picker range and the
' global gFromDate/gToDate range. It fills a DataSet, binds it to a rpt7esabat_1 report whose
' hidden parameters carry the picker values and gWH_Name, and renders that report into
' DocumentViewer1. A wait form from MainForm covers the work, and every exit path closes it.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Partial Public Class Reports_7esabat
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer
    Friend WithEvents PrintPreviewRibbonPageGroup4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup6 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnCheckINCust As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCheckOutCust As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBooking As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnRefund_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBaladi_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCMonth As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnIncome_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNetwork_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLedger_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnMogha_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBank_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnExpense_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDaily_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToDate_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents From_dtp As DevExpress.XtraEditors.DateEdit

    ''' <summary>
    ''' Both pickers start at today, so an unchanged form reports on the current day only, still
    ''' clipped by the global range.
    ''' </summary>
    Private Sub Reports_7esabat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
    End Sub
    ''' <summary>
    ''' Only this button has a handler here: it queries, checks for an empty result, binds the
    ''' report and then shows it.
    ''' </summary>
    Private Sub btnDaily_rpt_Click(sender As Object, e As EventArgs) Handles btnDaily_rpt.Click
        Dim da As SqlDataAdapter
        Try
            ' Conn is opened only when it is not already open; any error from this check or from
            ' OpenConn is not reported here, and the query below still runs on Conn.
            If Not Conn.State = ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        ' Shown before the query; it is closed on the empty-result path, after a successful fill,
        ' or in the Catch block.
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try

            ' Every row of vCombinedConfig is kept through left joins, so a branch with no
            ' matching receipts still appears with NULL sums; each joined subquery sums one
            ' measure per wh_id. A receipt must fall inside both ranges: picker days 5 to 20 with
            ' global days 1 to 10 counts only days 5 to 10. Receipt sums require checked1=0, but
            ' the refund sum does not. C, N, O and T split totals by receipt_mode, while Ins and
            ' other filter by receipt_type. without_amt is total_received minus Vat_Amount minus
            ' LodgingTaxAmount per receipt, so 115 with 10 VAT and 5 lodging tax adds 100. Rows
            ' are ordered by wh_delivery.
            da = New SqlDataAdapter("SELECT wh_name, cash_amt,rfund.rf_amt, 
C, N, O, T, Ins, vat, lodg, other, without_amt

FROM [Oblalin1].dbo.[vCombinedConfig] as wh

   left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS cash_amt
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as cash_amt on cash_amt.wh_id = wh.wh_id

    left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received) AS rf_amt
    from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F', 'I') AND receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate
    GROUP BY wh_id
    ) as rfund ON rfund.wh_id = wh.wh_id

 
    left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS C
    from [Oblalin1].[dbo].[vCombinedReceipts]
      WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('C') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as C on C.wh_id = wh.wh_id

    left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS N
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('N') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as N on N.wh_id = wh.wh_id

    left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS O
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('O') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as O on O.wh_id = wh.wh_id

	  left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS T
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('T') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as T on T.wh_id = wh.wh_id

	  left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS Ins
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as Ins on Ins.wh_id = wh.wh_id

     left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].Vat_Amount)  AS vat
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as vat on vat.wh_id = wh.wh_id

	 left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].LodgingTaxAmount)  AS lodg
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as lodg on lodg.wh_id = wh.wh_id


	
	 left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS other
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('O') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as other on other.wh_id = wh.wh_id

	 left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received-[vCombinedReceipts].Vat_Amount-[vCombinedReceipts].LodgingTaxAmount)  AS without_amt
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as without_amt on without_amt.wh_id = wh.wh_id

    ORDER BY wh.wh_delivery ASC", Conn)
            ' Only the date part is sent, so each bound is midnight of that day when compared
            ' with receipt_date.
            da.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            ' The global bounds are also cut to their date part, so they match the picker bounds
            ' in precision.
            da.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim ds As DataSet = New DataSet
            Dim report As XtraReport = New rpt7esabat_1
            ' With RequestParameters off, the report uses the values set below instead of
            ' prompting for them.
            report.RequestParameters = False
            ' The report receives the raw picker values, not the date-only values sent to the query.
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            ' Hiding the parameters keeps them out of the viewer's parameter panel, so the values
            ' set in code cannot be changed there.
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            ' The table name given here must match the DataMember set on the report further down.
            da.Fill(ds, "DataTable6")
            Dim dt As DataTable
            ' The DataSet is new and only one table is filled, so index 0 is DataTable6.
            dt = ds.Tables(0)
            ' Because of the left joins, a zero row count means vCombinedConfig itself returned
            ' nothing, not that the date range was empty.
            If dt.Rows.Count = 0 Then
                ' Clearing the source removes any previously shown report, so stale results are
                ' not left in view.
                DocumentViewer1.DocumentSource = ""
                ' The wait form is closed before the message box so it does not stay over the
                ' warning.
                MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            MainForm.SplashScreenManager2.CloseWaitForm()
            report.DataSource = ds
            ' The adapter is attached as well as the filled DataSet; DataMember then selects
            ' DataTable6 from that DataSet.
            report.DataAdapter = da
            report.DataMember = "DataTable6"

            ' The tool's own preview form gets a single-page view and is then disposed; the report
            ' is displayed through DocumentViewer1, not through this tool.
            Dim printt As New ReportPrintTool(report, False)
            printt.PreviewForm.PrintControl.SetPageView(1, 1)
            printt.PreviewForm.Dispose()
            ' Pages are generated here, before the report is handed to the viewer.
            report.CreateDocument()
            DocumentViewer1.DocumentSource = report
        Catch ex As Exception
            ' The wait form may already be closed when the exception is raised after the fill, so
            ' it is closed only while still visible.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            ' Any failure in querying, binding or rendering is shown to the user as the
            ' exception's message alone.
            XtraMessageBox.Show(ex.Message)
        End Try


    End Sub

End Class
