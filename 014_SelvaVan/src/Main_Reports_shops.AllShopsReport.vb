' Builds a per-floor money summary for a chosen date range and shows it as a report inside the
' form's document viewer. On click, the handler makes sure the shared connection is open and runs
' one aggregate query over receipts, refunds and expenses. It fills a DataSet table named
' DataTable7 and binds it to an rptAllBranches report whose display parameters are set in code. If
' the query returns no rows, it clears the viewer and shows a warning instead. Any error is
' reported in a message box, and no report is shown.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class Main_Reports_shops
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' An error while opening is swallowed here, so a closed connection only shows up when Fill
        ' runs, and the outer Catch reports it.
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try


        Try

            ' Each UNION ALL branch puts its amount into exactly one column and zero into the
            ' rest, and the outer query sums them per floor_name. Floors that share a name are
            ' merged, and floor_id 0 is left out. UNION ALL keeps identical rows, which plain
            ' UNION would collapse. A row can count in several columns. For example, a 100 receipt
            ' of type 'R', mode 'N' and checked1=0 adds 100 to TotalRec, NETWORK and
            ' Shabka_men_Emara. It also adds 100 minus its VAT and lodging tax to WITHOUT_INS.
            ' Mode 'O' counts in NETWORK and OGOZAT_MADFO3A, mode 'T' counts in NETWORK and
            ' TA7WEEL_BANK, and 'C' counts in Cash. Expenses in categories 712–715 go to BANK and
            ' all other categories go to FAWATEER, so each expense lands in one column.
            Dim DA_r As New SqlClient.SqlDataAdapter(
      "select a.floor_name
, sum(TotalRec) AS TotalRec
, sum(Totalref) AS Totalref
, sum(NETWORK) AS NETWORK
, sum(BANK) AS BANK
, sum(FAWATEER) AS FAWATEER
, sum(WITHOUT_INS) AS WITHOUT_INS
, sum(Shabka_men_Emara) AS Shabka_men_Emara
, sum(Cash) AS Cash
, sum(OGOZAT_MADFO3A) AS OGOZAT_MADFO3A
, sum(TA7WEEL_BANK) AS TA7WEEL_BANK
, sum(WITHOUT_REF) AS WITHOUT_REF
from 
(
SELECT floor_name, total_received As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK,0 AS FAWATEER , 0 AS WITHOUT_INS, 0 AS Shabka_men_Emara, 0 AS OGOZAT_MADFO3A, 0 AS TA7WEEL_BANK , 0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
inner join h_floor AS a on h_receipts.floor_id=a.floor_id
where b_id > 0 and receipt_type in ('R', 'O', 'I') AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  and a.floor_id<>0


UNION ALL

SELECT floor_name, 0 As TotalRec, total_received AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds 
inner join h_floor AS a on h_refunds.floor_id=a.floor_id
WHERE Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  AND b_id > 0 and a.floor_id<>0

UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref,  total_received AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
inner join h_floor AS a on h_receipts.floor_id=a.floor_id
where b_id > 0 and Receipt_Mode in ('N', 'O', 'T') AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate and a.floor_id<>0


UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , total_received AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
inner join h_floor AS a on h_receipts.floor_id=a.floor_id
where b_id > 0 and Receipt_Mode in ('N') AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  and a.floor_id<>0


UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, total_received AS Cash
FROM h_receipts 
inner join h_floor AS a on h_receipts.floor_id=a.floor_id
where b_id > 0 and Receipt_Mode in ('C') AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  and a.floor_id<>0




UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A, total_received AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
inner join h_floor AS a on h_receipts.floor_id=a.floor_id
where b_id > 0 and Receipt_Mode in ('T')  AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  and a.floor_id<>0

UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara,total_received AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts
inner join h_floor AS a on h_receipts.floor_id=a.floor_id
where b_id > 0 and Receipt_Mode in ('O') AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  and a.floor_id<>0


UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,exp_amt AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
inner join h_floor AS a on h_expense.floor_id=a.floor_id
where  expcat_id in ('712', '713', '714', '715') AND exp_date between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate  and a.floor_id<>0


UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,exp_amt AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
inner join h_floor AS a on h_expense.floor_id=a.floor_id
where  expcat_id NOT in ('712', '713', '714', '715') AND exp_date  between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate  and a.floor_id<>0


UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, total_received-Vat_Amount-LodgingTaxAmount AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
inner join h_floor AS a on h_receipts.floor_id=a.floor_id
where  receipt_type in ('R', 'O')  AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  and a.floor_id<>0



UNION ALL

SELECT floor_name, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, total_received-Vat_Amount-LodgingTaxAmount AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds 
inner join h_floor AS a on h_refunds.floor_id=a.floor_id
where  receipt_type in ('F') AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate  and a.floor_id<>0


) AS a
group by a.floor_name
", Conn)
            ' The dates are sent with no time of day, which SQL Server reads as midnight.
            ' If the date columns hold times, rows later on the last chosen day fall outside
            ' BETWEEN.
            DA_r.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            DA_r.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            ' Every branch tests both the user range and this global range, so only their overlap
            ' is reported. For example, user dates 1–31 with global dates 10–20 give rows from
            ' days 10–20 only. If the two ranges don't overlap, the result is empty.
            DA_r.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            DA_r.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim DS_r As New DataSet

            ' A new report instance is created on each click, so parameters and data from an
            ' earlier run are not carried over.
            Dim Report As XtraReport = New rptAllBranches

            'Start For Dynamic Fields Date
            Report.RequestParameters = False
            ' RequestParameters is False, so the preview doesn't prompt for these values. They
            ' come from the editors' raw values, which are not truncated like the query dates, and
            ' from the global gWH_Name.
            Report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            Report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            Report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            ' Hiding the parameters keeps them out of the viewer's parameter panel while the
            ' report layout can still print them.
            Report.Parameters("ParamFrom_Date").Visible = False
            Report.Parameters("ParamTo_Date").Visible = False
            Report.Parameters("ParamWh_name").Visible = False

            'End For Dynamic Fields Date

            DA_r.Fill(DS_r, "DataTable7")

            ' Tables(0) is DataTable7, since it is the only table filled into this new DataSet.
            ' Clearing DocumentSource removes the report from an earlier run, so it is not left on
            ' screen.
            If DS_r.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                Exit Sub
            End If

            ' DataMember must match the table name passed to Fill, or the report binds to no rows.
            Report.DataSource = DS_r
            Report.DataAdapter = DA_r
            Report.DataMember = "DataTable7"


            ' The print tool is used only to set its preview control to a single page view. The
            ' tool itself is never shown.
            Dim printTool As New ReportPrintTool(Report, False)
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)
            ' CreateDocument builds the pages before the report is handed to the viewer.
            Report.CreateDocument()

            DocumentViewer1.DocumentSource = Report
            ' Disposing the tool releases its preview form. The report stays referenced by the
            ' viewer.
            printTool.Dispose()
        Catch ex As Exception

            ' Any failure, from the connection, the query or the report, is shown by its message
            ' only, and the viewer keeps whatever it showed before.
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
