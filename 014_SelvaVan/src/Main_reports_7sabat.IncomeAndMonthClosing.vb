' Builds two date-range financial reports for the selected building and shows them in the form's
' DocumentViewer1. Each button handler makes sure the shared Conn is open and refuses to run while
' cbDataBase still shows its prompt text. It then fills a DataSet through a SqlDataAdapter whose
' query unions several filtered selects, each feeding one column, and sums them per Receipt_Date.
' Rows must fall inside both the user's From/To editors and the global gFromDate–gTodate range.
' The DataSet, the adapter and hidden parameters are handed to a report class, whose document is
' generated and displayed; an empty result clears the viewer and shows a warning instead.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview
Imports Microsoft.SqlServer.Management.Smo
Imports DevExpress.XtraScheduler.Native

Imports System.Data.Common
Imports DevExpress.XtraEditors.Filtering.Templates

Imports DevExpress.XtraEditors

Partial Public Class Main_reports_7sabat
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Produces the daily income report (rptIncome): net revenue and net refunds per receipt date,
    ''' split by whether b_id is positive or zero.
    ''' </summary>
    Private Sub btnIncome_rpt_Click(sender As Object, e As EventArgs) Handles btnIncome_rpt.Click
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim dTable As DataTable

        Try
            ' Any error from opening is dropped here, so a connection that is still closed only
            ' surfaces when the adapter fills, and the outer Catch then shows that message.
            If Conn.State <> ConnectionState.Open Then
                Call OpenConn()
            End If
        Catch ex As Exception

        End Try

        Try
            ' The combo box still showing its prompt text means no building has been picked, so
            ' nothing is queried.
            If cbDataBase.Text = "[اختر العمارة]" Then
                XtraMessageBox.Show("يجب اختيار عمارة !")
                Exit Sub
            End If
            ' Each inner SELECT fills exactly one of the four sum columns and sets the others to
            ' 0, so grouping by date gives per-column daily totals. Amounts are net of VAT and
            ' lodging tax: a receipt with total_received 1150, vat_amount 100 and lodgingtaxamount
            ' 50 adds 1000. Receipts count only with checked1=0 and type R or O; refunds count
            ' with type F or O.
            da = New SqlDataAdapter("select a. Receipt_Date
, sum(Revenue) AS Revenue
, sum(RRevenue) AS RRevenue
, sum(RefundRent) AS RefundRent
, sum(RRefundRent) AS RRefundRent
from 
(
SELECT Receipt_Date, total_received-vat_amount-lodgingtaxamount As Revenue, 0 AS RRevenue, 0 AS RefundRent, 0 AS RRefundRent 
FROM h_receipts 
where b_id > 0 and receipt_type in ('R', 'O') AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate 

UNION ALL

SELECT Receipt_Date, 0 As Revenue, total_received-vat_amount-lodgingtaxamount AS RRevenue, 0 AS RefundRent, 0 AS RRefundRent 
FROM h_receipts 
where b_id = 0 and receipt_type in ('R', 'O') AND checked1=0 AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate

UNION ALL

SELECT Receipt_Date, 0 As Revenue, 0 AS RRevenue, total_received -vat_amount-lodgingtaxamount AS RefundRent, 0 AS RRefundRent 
FROM h_refunds 
where b_id > 0 and receipt_type in ('F', 'O') AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate

UNION ALL

SELECT Receipt_Date, 0 As Revenue, 0 AS RRevenue, 0 AS RefundRent, total_received-vat_amount-lodgingtaxamount AS RRefundRent 
FROM h_refunds 
where b_id = 0 and receipt_type in ('F', 'O') AND Receipt_Date  between @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate
) AS a
group by a.Receipt_Date", Conn)
            ' Dates are sent with no time of day, so any time part in the editors is dropped.
            da.SelectCommand.Parameters.AddWithValue("@FromDate", CType(From_dtp.EditValue, Date).Date)
            da.SelectCommand.Parameters.AddWithValue("@ToDate", CType(ToDate_dtp.EditValue, Date).Date)
            ' Both ranges apply at once, so the effective window is their overlap: user 1–31 Jan
            ' with a global range of 15 Jan–31 Mar yields only 15–31 Jan.
            da.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            ds = New DataSet
            Dim x As XtraReport = New rptIncome()
            ' Switching off parameter requests lets the report build without prompting; the names
            ' used below must exist in rptIncome, and hiding them keeps them out of the preview's
            ' parameter panel.
            x.RequestParameters = False
            x.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            x.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            x.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            x.Parameters("ParamFrom_Date").Visible = False
            x.Parameters("ParamTo_Date").Visible = False
            x.Parameters("ParamWh_name").Visible = False
            ' The DataSet is new, so Tables(0) is the table filled here, and "DataTable6" must
            ' match the DataMember set before the report renders.
            da.Fill(ds, "DataTable6")
            dTable = ds.Tables(0)
            ' With no rows the viewer is cleared and the method exits before the report is bound
            ' or rendered.
            If dTable.Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show(
                    "لم يتم العثور على بيانات لعرضها في التقرير",
                    "",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning
                )
                Exit Sub
            End If
            x.DataSource = ds
            x.DataAdapter = da
            x.DataMember = "DataTable6"
            Dim PrintTool As New ReportPrintTool(x, False)
            PrintTool.PreviewForm.PrintControl.SetPageView(1, 1)
            PrintTool.Dispose()

            ' The document is generated before it is assigned, so the viewer receives pages that
            ' are ready to show.
            x.CreateDocument()
            DocumentViewer1.DocumentSource = x


        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Produces the month-closing report (rptClosingMonth): daily receipt totals broken down by
    ''' payment mode, refunds and expenses, plus one opening amount passed as a parameter.
    ''' </summary>
    Private Sub btnCMonth_Click(sender As Object, e As EventArgs) Handles btnCMonth.Click

        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim dTable As DataTable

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

        Dim sqlExp As String
        ' Returns the amount of the earliest-dated expense in categories 712–715 within the user's
        ' range; the global gFromDate–gTodate range is not applied here. When several rows share
        ' that earliest date, SQL Server does not fix which one TOP 1 picks.
        sqlExp = "
SELECT  TOP 1  ( exp_amt) as exp_amt2 
FROM h_expense 
where  expcat_id in (712, 713, 714, 715) AND exp_Date BETWEEN @FromDate and @ToDate
ORDER BY exp_Date ASC"
        Dim TotalExpected As Decimal = 0
        Using EXPcmd As New SqlCommand(sqlExp, Conn)
            EXPcmd.Parameters.AddWithValue("@FromDate", CType(From_dtp.EditValue, Date).Date)
            EXPcmd.Parameters.AddWithValue("@ToDate", CType(ToDate_dtp.EditValue, Date).Date)
            ' TotalExpected is computed before the report query and is passed below as
            ' ParamFirstIda3.
            TotalExpected = Val(EXPcmd.ExecuteScalar())
        End Using

        Try

            ' Each union branch feeds one column, and the sums are taken per date. NETWORK takes
            ' receipt modes N, O and T, while Shabka_men_Emara, OGOZAT_MADFO3A and TA7WEEL_BANK
            ' each take one of those modes under the same filters, so on every date NETWORK equals
            ' their sum; for example N 300, O 200 and T 100 give NETWORK 600. Cash takes mode C.
            ' Expenses go to BANK for categories 712–715 and to FAWATEER for all others.
            ' WITHOUT_INS and WITHOUT_REF are net of taxes and have no b_id condition. Totalref is
            ' limited only by the user's range.
            da = New SqlDataAdapter("select a. Receipt_Date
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
SELECT Receipt_Date, total_received As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK,0 AS FAWATEER , 0 AS WITHOUT_INS, 0 AS Shabka_men_Emara, 0 AS OGOZAT_MADFO3A, 0 AS TA7WEEL_BANK , 0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and receipt_type in ('R', 'O', 'I') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, total_received AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds WHERE Receipt_Date BETWEEN @FromDate and @ToDate AND b_id > 0 

UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  total_received AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N', 'O', 'T') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , total_received AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, total_received AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('C') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate




UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A, total_received AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('T')  AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate

UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara,total_received AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('O') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,exp_amt AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id in ('712', '713', '714', '715') AND exp_date BETWEEN @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate


UNION ALL

SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,exp_amt AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id NOT in ('712', '713', '714', '715') AND exp_date BETWEEN @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, total_received-Vat_Amount-LodgingTaxAmount AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where  receipt_type in ('R', 'O')  AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate



UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, total_received-Vat_Amount-LodgingTaxAmount AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds 
where  receipt_type in ('F') AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


) AS a
group by a.Receipt_Date
ORDER BY Receipt_Date  ASC
", Conn)
            da.SelectCommand.Parameters.AddWithValue("@FromDate", CType(From_dtp.EditValue, Date).Date)
            da.SelectCommand.Parameters.AddWithValue("@ToDate", CType(ToDate_dtp.EditValue, Date).Date)
            da.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            ds = New DataSet

            Dim x As XtraReport = New rptClosingMonth()
            x.RequestParameters = False
            x.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            x.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            x.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            ' Carries the single earliest expense amount from the scalar query, which is not part
            ' of the per-date rows.
            x.Parameters("ParamFirstIda3").Value = TotalExpected
            x.Parameters("ParamFrom_Date").Visible = False
            x.Parameters("ParamTo_Date").Visible = False
            x.Parameters("ParamWh_name").Visible = False
            x.Parameters("ParamFirstIda3").Visible = False

            ' "DataTable7" must match the DataMember assigned below; Tables(0) is that table
            ' because the DataSet was just created.
            da.Fill(ds, "DataTable7")
            dTable = ds.Tables(0)
            If dTable.Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show(
                "لم يتم العثور على بيانات لعرضها في التقرير",
                "",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning
            )
                Exit Sub
            End If


            ' The adapter is handed over with the DataSet, so the report is bound to both the
            ' filled data and the query that produced it.
            x.DataSource = ds
            x.DataAdapter = da
            x.DataMember = "DataTable7"
            Dim PrintTool As New ReportPrintTool(x, False)
            PrintTool.PreviewForm.PrintControl.SetPageView(1, 1)
            PrintTool.Dispose()

            x.CreateDocument()
            DocumentViewer1.DocumentSource = x


        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub



End Class
