' Builds and shows a month-closing report when btnCMonth is clicked. The handler first makes sure
' the shared connection Conn is open, then runs three queries on it in turn: an opening balance
' before the start date, period debit and credit totals that yield a final figure, and the
' earliest amount from a fixed expense category list. Those values go into rptClosingMonth as
' hidden parameters, while a fourth query grouped by day becomes the report's rows. The finished
' document is shown in DocumentViewer1, or the viewer is cleared with a warning when the daily
' query returns no rows.
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports System.ComponentModel.DataAnnotations

Partial Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Runs the whole month-closing sequence; every later query reuses Conn, so the connection
    ''' check has to come first.
    ''' </summary>
    Private Sub btnCMonth_Click(sender As Object, e As EventArgs) Handles btnCMonth.Click
        Try
            ' Opens the connection only when it is not already open; if opening throws, the
            ' message is shown and the handler stops before BarButtonItem1 is enabled or any query
            ' runs.
            If Not Conn.State = ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
            Exit Sub
        End Try
        BarButtonItem1.Enabled = True

        Dim da As New SqlClient.SqlDataAdapter

        ' Opening balance is the net of ledgerview rows with receipt_mode 'C' dated strictly
        ' before the chosen start date, so activity on the start date itself belongs to the
        ' period, not the opening.
        Dim str As String = "Select sum(Dr) - sum(Cr) from ledgerview where receipt_mode = 'C' and vdate < @vdate"
        Dim ClosingBalance As Decimal = 0
        Dim OpeningBal As Decimal = 0
        Using cmd As New SqlClient.SqlCommand(str, Conn)
            cmd.Parameters.Add("@vdate", SqlDbType.Date).Value = From_dtp.EditValue
            Dim openingValue As Object = cmd.ExecuteScalar
            ' A SUM over no matching rows still returns one row holding NULL, which arrives as
            ' DBNull; in that case OpeningBal stays 0.
            If openingValue IsNot Nothing AndAlso Not IsDBNull(openingValue) Then
                OpeningBal = Convert.ToDecimal(openingValue.ToString())
            End If
            ' ClosingBalance starts from the opening figure and is combined with the period totals
            ' further down.
            ClosingBalance = OpeningBal
        End Using


        Dim da5 As New SqlClient.SqlDataAdapter

        Dim openingDr As Decimal = 0
        Dim openingCr As Decimal = 0

        ' SQL statement to calculate sum of Dr and Cr based on the condition
        Dim openingSql As String = "SELECT 
    SUM(Dr) AS SumDr,
    SUM(Cr) AS SumCr
FROM (
    SELECT 
        receipts.total_received AS Dr,
        0 AS Cr
    FROM 
        h_receipts AS receipts 
    WHERE 
        receipts.checked1 = 0   
        AND receipt_mode = 'C' 
        AND receipt_date BETWEEN @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate
    UNION ALL
    SELECT 
        0 AS Dr,
        refunds.total_received AS Cr
    FROM 
        h_refunds AS refunds 
    WHERE 
        receipt_date BETWEEN @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate
    UNION ALL 
    SELECT 
        IIF(expenses.exp_receipt = 1, expenses.exp_amt, 0) AS Dr,
        IIF(expenses.exp_receipt = 0, expenses.exp_amt, 0) AS Cr
    FROM 
        h_expense AS expenses 
    WHERE 
        exp_date BETWEEN @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate
) AS Subquery"

        ' Execute the SQL command
        Using cmd As New SqlClient.SqlCommand(openingSql, Conn)
            ' Each date filter uses both the picked range and the gFromDate to gTodate range, so
            ' only their overlap counts; picking the 1st to the 31st with a global range of the
            ' 10th to the 20th counts only the 10th to the 20th.
            cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)
            cmd.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate
            cmd.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()

            ' Check if there is a row to read
            If reader.Read() Then
                ' Check for DBNull and assign values accordingly
                If Not reader.IsDBNull(reader.GetOrdinal("SumDr")) Then
                    ' Dr collects unchecked 'C' receipts plus expenses with exp_receipt = 1; Cr
                    ' collects refunds plus expenses with exp_receipt = 0, and an expense with any
                    ' other exp_receipt value adds 0 to both sides.
                    openingDr = Convert.ToDecimal(reader("SumDr"))
                End If
                If Not reader.IsDBNull(reader.GetOrdinal("SumCr")) Then
                    ' Either sum may be NULL when none of the unioned rows match, in which case
                    ' that side stays 0.
                    openingCr = Convert.ToDecimal(reader("SumCr"))
                End If
            End If

            ' Close the reader
            reader.Close()
        End Using

        ' Calculate the final result

        Dim finalResult As Decimal = (openingDr + ClosingBalance) - openingCr


        ' Uses the same category list as the BANK column below. TOP 1 returns the first deposit's
        ' amount, not a total, and this query is bounded only by the picked range.
        Dim firstIda3Sql As String = "
SELECT  TOP 1  ( exp_amt) as exp_amt2 
FROM h_expense 
where  expcat_id in (712, 713, 714, 715) AND exp_Date BETWEEN @FromDate and @ToDate
ORDER BY exp_Date ASC"
        ' Stays 0 until the query below returns; Val turns the returned scalar into a number.
        Dim pFirstIda3 As Decimal = 0
        Using cmd As New SqlClient.SqlCommand(firstIda3Sql, Conn)
            cmd.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            cmd.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)
            pFirstIda3 = Val(cmd.ExecuteScalar)
        End Using
        Try


            ' Each UNION branch fills exactly one measure column and zeros the rest, then GROUP BY
            ' sums per day, giving one row per date. A receipt can feed more than one column: a
            ' 100 receipt in mode 'N' adds 100 to both NETWORK and Shabka_men_Emara, and one in
            ' mode 'O' to both NETWORK and OGOZAT_MADFO3A. WITHOUT_INS and WITHOUT_REF take
            ' total_received minus Vat_Amount and LodgingTaxAmount.
            Dim dailyAdapter As New SqlClient.SqlDataAdapter("select a. Receipt_Date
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
            ' Parameter names must match the placeholders in the SQL above; the same four dates
            ' drive this query as the period totals query.
            dailyAdapter.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            dailyAdapter.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)
            dailyAdapter.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate
            dailyAdapter.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate


            Dim ds3 As DataSet = New DataSet() ' Create a new DataSet instance
            ' Parameters are set before Fill runs, so they are in place even when the method exits
            ' early on an empty result.
            Dim report As XtraReport = New rptClosingMonth()

            With report

                ' Keeps the viewer from prompting for parameter values, since all of them are
                ' supplied here.
                .RequestParameters = False

                .Parameters("ParamFrom_Date").Value = From_dtp.EditValue
                .Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue

                .Parameters("ParamWh_name").Value = gWH_Name.ToString
                ' Final result is Dr plus the opening balance minus Cr; with an opening of 1,000,
                ' Dr of 500 and Cr of 200 it is 1,300.
                .Parameters("ParamFinalResult").Value = finalResult
                .Parameters("ParamFirstIda3").Value = pFirstIda3
                .Parameters("pOpeningBal").Value = OpeningBal

                ' Hiding the parameters keeps them out of the viewer's parameter panel while the
                ' report layout can still read their values.
                .Parameters("ParamFrom_Date").Visible = False
                .Parameters("ParamTo_Date").Visible = False

                .Parameters("ParamWh_name").Visible = False
                .Parameters("ParamFinalResult").Visible = False
                .Parameters("ParamFirstIda3").Visible = False
                .Parameters("pOpeningBal").Visible = False
            End With
            ' The table name given here must match DataMember below, or the report finds no rows
            ' to bind.
            dailyAdapter.Fill(ds3, "DataTable7")
            ' The DataSet is new, so Tables(0) is the table Fill just created; an empty result
            ' clears the viewer and shows a warning instead of an empty report.
            If ds3.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Binds the daily rows; each grouped date becomes one detail row of rptClosingMonth.
            report.DataSource = ds3
            report.DataAdapter = dailyAdapter
            report.DataMember = "DataTable7"


            ' The print tool is built without a preview prompt only to set a one-page-wide,
            ' one-page-tall view on its preview control, and it is disposed right after.
            Dim pt2 As ReportPrintTool = New ReportPrintTool(report, False)
            pt2.PreviewForm.PrintControl.SetPageView(1, 1)
            pt2.Dispose()
            ' Generates the pages before the viewer gets the report, so the preview opens already
            ' built.
            report.CreateDocument()
            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            ' Any failure from the daily query, the report parameters or document creation ends up
            ' here as a message box.
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
