' Builds a daily income report for the chosen date range. The single click handler opens the
' shared connection if needed, runs a grouped SQL query over receipts and refunds, fills a
' DataSet, binds it to an rptIncome report and shows the generated document in DocumentViewer1.
' Dates are bounded twice, by the two pickers and by gFromDate/gTodate, so only days inside both
' ranges are counted. An empty result clears the viewer and shows a warning instead.
Imports System.Data.OleDb
Imports DevExpress.XtraBars
Imports DevExpress.XtraReports.Extensions
Imports DevExpress.XtraReports.UI

Partial Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm

#Region "الإيرادات والمصروفات"
    Private Sub btnIncome_rpt_Click(sender As Object, e As EventArgs) Handles btnIncome_rpt.Click

        ' Errors while opening are swallowed here, so a connection that is still closed only
        ' surfaces when the fill below fails and the outer handler shows the message.
        Try
            If Not Conn.State = ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
        End Try

        Try
            ' Each union branch puts its net amount (received minus VAT and lodging tax) into one
            ' of four columns and zeros into the rest, so grouping by date sums each column
            ' separately. b_id > 0 goes to Revenue/RefundRent and b_id = 0 to
            ' RRevenue/RRefundRent; receipts also need checked1=0. For example, 1150 received with
            ' 150 VAT and no lodging tax adds 1000 to that day's column.
            Dim da As New SqlClient.SqlDataAdapter("select a. Receipt_Date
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
            ' Date drops the time part so the range compares whole days.
            da.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim dts As New DataSet()

            Dim xtr As XtraReport = New rptIncome()

            ' Values are set in code and hidden so the report never prompts for them.
            xtr.RequestParameters = False
            xtr.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            xtr.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            xtr.Parameters("ParamWh_name").Value = gWH_Name.ToString
            xtr.Parameters("ParamFrom_Date").Visible = False
            xtr.Parameters("ParamTo_Date").Visible = False
            xtr.Parameters("ParamWh_name").Visible = False

            da.Fill(dts, "DataTable6")

            ' Tables(0) is DataTable6, the only table filled into this new DataSet.
            If dts.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            xtr.DataSource = dts
            xtr.DataAdapter = da
            xtr.DataMember = "DataTable6"

            ' Sets a one-page view, generates the document, hands it to the viewer, then disposes
            ' the print tool.
            Dim pt As New DevExpress.XtraReports.UI.ReportPrintTool(xtr, False) : pt.PreviewForm.PrintControl.SetPageView(1, 1) : xtr.CreateDocument() : DocumentViewer1.DocumentSource = xtr : pt.Dispose()

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region

End Class
