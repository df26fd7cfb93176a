' Builds a period-closing report for the shop chosen in Shops_CMB and shows it in DocumentViewer1
' when btnCMonth is clicked. The handler makes sure the shared Conn is open, reads one opening
' expense amount for the picked dates, then runs a UNION ALL query that spreads receipts, refunds
' and expenses into separate amount columns and sums them per date. Both queries take the shop as
' @floor_id and embed the picker dates as year/month/day text; most branches of the main query are
' also limited to the gFromDate to gTodate range. The opening amount and header texts go into
' rptClosing's parameters, and the grouped rows become its data.
Imports System.Data.SqlClient
Imports AutoUpdaterDotNET
Partial Public Class Main_Reports_shops
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Runs the whole build in one pass; after the connection check, any exception inside the
    ''' second Try only shows its message, while an empty result clears the viewer before leaving.
    ''' </summary>
    Private Sub btnCMonth_Click(sender As Object, e As EventArgs) Handles btnCMonth.Click
        Try
            ' A failure while opening Conn is reported here and the report is not built.
            If Conn.State <> ConnectionState.Open Then
                ' OpenConn runs only when Conn is not already open, so repeated clicks reuse the
                ' same connection.
                OpenConn()
            End If

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
            Exit Sub
        End Try


        ' TOP 1 with ORDER BY exp_Date ASC picks the earliest expense in categories 712 to 715 for
        ' this shop within the picker dates; unlike the main query it is not limited by gFromDate
        ' and gTodate. ToString with the invariant culture keeps the year/month/day text the same
        ' whatever the user's locale.
        Dim Sql_First_Ida3 As String = "
SELECT  TOP 1  ( exp_amt) as exp_amt2 
FROM h_expense 
where  expcat_id in (712, 713, 714, 715)  and floor_id=@floor_id AND exp_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' ORDER BY exp_Date ASC"
        ' Stays 0 unless the scalar query below returns a numeric value.
        Dim First_Ida3 As Decimal = 0
        Using cmd0 As New SqlClient.SqlCommand(Sql_First_Ida3, Conn)
            ' An empty shop box sends DBNull, and floor_id = NULL matches no rows under standard
            ' SQL null comparison.
            cmd0.Parameters.AddWithValue("@floor_id", If(Shops_CMB.EditValue, DBNull.Value))
            ' Val turns the scalar result into a number before it is stored as Decimal.
            First_Ida3 = Val(cmd0.ExecuteScalar())
        End Using


        Try
            Dim da As SqlDataAdapter
            Dim sql As String


            ' Each UNION ALL branch puts its amount into one named column and zeros into the rest,
            ' so the outer SUM per Receipt_Date yields each column's daily total. UNION matches
            ' columns by position and takes names from the first branch, so a new branch must keep
            ' the same column order, and the expense branches' exp_date ends up grouped as
            ' Receipt_Date. One receipt can feed several columns: a row with receipt_type 'R',
            ' Receipt_Mode 'N', b_id above 0, checked1 0, total_received 100, Vat_Amount 15 and
            ' LodgingTaxAmount 5 adds 100 to TotalRec, NETWORK and Shabka_men_Emara and 80 to
            ' WITHOUT_INS. Expenses in categories 712 to 715 go to BANK and other categories to
            ' FAWATEER. The Totalref branch has no gFromDate or gTodate limit and no checked1
            ' filter.
            sql = "select a. Receipt_Date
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
where b_id > 0 and receipt_type in ('R', 'O', 'I') AND checked1=0 and floor_id=@floor_id AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, total_received AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds WHERE  floor_id=@floor_id AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' AND b_id > 0 

UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  total_received AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0  and floor_id=@floor_id AND Receipt_Mode in ('N', 'O', 'T') AND checked1=0 AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , total_received AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and floor_id=@floor_id and Receipt_Mode in ('N') AND checked1=0 AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'

UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, total_received AS Cash
FROM h_receipts 
where b_id > 0 and floor_id=@floor_id and Receipt_Mode in ('C') AND checked1=0 AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'



UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A, total_received AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and floor_id=@floor_id and Receipt_Mode in ('T')  AND checked1=0 AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'

UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara,total_received AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and floor_id=@floor_id and Receipt_Mode in ('O') AND checked1=0 AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'


UNION ALL

SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,exp_amt AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id in ('712', '713', '714', '715') and floor_id=@floor_id AND exp_date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and exp_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and exp_date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'


UNION ALL

SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,exp_amt AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id NOT in ('712', '713', '714', '715') and floor_id=@floor_id AND exp_date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and exp_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and exp_date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, total_received-Vat_Amount-LodgingTaxAmount AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where  receipt_type in ('R', 'O')  AND checked1=0 and floor_id=@floor_id AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'



UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, total_received-Vat_Amount-LodgingTaxAmount AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds 
where  receipt_type in ('F') and floor_id=@floor_id AND Receipt_Date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and Receipt_Date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'


) AS a
group by a.Receipt_Date
ORDER BY Receipt_Date  ASC
"
            ' The adapter gets its own @floor_id parameter because the query text above uses it in
            ' every branch.
            da = New SqlDataAdapter(sql, Conn)
            da.SelectCommand.Parameters.AddWithValue("@floor_id", If(Shops_CMB.EditValue, DBNull.Value))


            Dim ds As New DataSet


            Dim xtraReport As DevExpress.XtraReports.UI.XtraReport

            ' The report's parameters only carry header values and the opening amount; the rows
            ' come from the DataSet set below.
            xtraReport = New rptClosing()
            ' Turning off RequestParameters stops the report from prompting for parameter values,
            ' and the Visible settings below hide them from the parameters panel.
            xtraReport.RequestParameters = False
            xtraReport.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            xtraReport.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            xtraReport.Parameters("ParamWh_name").Value = gWH_Name.ToString
            xtraReport.Parameters("ParamFloorName").Value = Shops_CMB.Text
            ' The earliest 712 to 715 expense amount read before the main query.
            xtraReport.Parameters("ParamFirstIda3").Value = First_Ida3
            xtraReport.Parameters("ParamFrom_Date").Visible = False
            xtraReport.Parameters("ParamTo_Date").Visible = False
            xtraReport.Parameters("ParamWh_name").Visible = False
            xtraReport.Parameters("ParamFloorName").Visible = False
            xtraReport.Parameters("ParamFirstIda3").Visible = False

            ' The table name given here must equal the DataMember set on the report; the DataSet
            ' holds only this table, so Tables(0) is it.
            da.Fill(ds, "DataTable7")
            ' An empty result clears any previously shown report and warns the user instead of
            ' building an empty document.
            If ds.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' DataSource, DataAdapter and DataMember together bind the report to the filled
            ' DataTable7 rows.
            xtraReport.DataSource = ds
            xtraReport.DataAdapter = da
            xtraReport.DataMember = "DataTable7"
            ' The page-view setting is applied through this tool's preview control, and the tool
            ' is disposed right after; the report itself is shown through DocumentViewer1.
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(xtraReport, False)
            'now Its only one page 
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)
            printTool.Dispose()

            ' CreateDocument builds the pages first, so the viewer receives a generated document
            ' when its source is set.
            xtraReport.CreateDocument()
            DocumentViewer1.DocumentSource = xtraReport

        Catch ex As Exception
            ' Errors from building the query, filling the data or creating the report are shown by
            ' message only.
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
