Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI

''' <summary>
''' The refunds (سندات الصرف) of a period, as the receipts of a period are listed in
''' frmReceiptsPeriod: open one to change it, print one, print the list. Opened from the main
''' ribbon. Missing from the first commit; written from its caller.
''' </summary>
Public Class frmRefund

    Private ReadOnly ds As New DataSet

    Private Sub frmRefund_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Today
        ToDate_dtp.EditValue = Today
        If gLang <> "ar" Then
            Text = "Refunds"
            LabelControl1.Text = "From"
            LabelControl2.Text = "To"
            LabelControl3.Text = "Total"
            SimpleButton1.Text = "Show"
            SimpleButton2.Text = "Print"
        End If
        Get_refunds()
    End Sub

    ''' <summary>The refunds dated in the picked range and in the open financial year.</summary>
    Public Sub Get_refunds()
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Using da As New SqlDataAdapter("SELECT f.*, a.a_name FROM h_refunds AS f LEFT JOIN h_apartment AS a ON f.apartment_id = a.a_id " &
                "WHERE f.receipt_date >= @FromDate AND f.receipt_date < @ToDate AND f.receipt_date >= @gFromDate AND f.receipt_date < @gToDate ORDER BY f.receipt_date, f.r_id", Conn)
            da.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue).Date
            da.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue).Date.AddDays(1)
            da.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate.Date
            da.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate.Date.AddDays(1)
            ds.Clear()
            ds.Tables.Clear()
            da.Fill(ds, "Refunds")
        End Using
        GridControl1.DataSource = ds.Tables("Refunds")
        grdRefunds.UpdateTotalSummary()
        TextEdit1.EditValue = grdRefunds.Columns("total_received").SummaryItem.SummaryValue
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_refunds()
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        GridControl1.ShowPrintPreview()
    End Sub

    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Dim refundId As Object = grdRefunds.GetRowCellValue(grdRefunds.FocusedRowHandle, "R_ID")
        If refundId Is Nothing OrElse IsDBNull(refundId) Then Exit Sub
        Using frm As New NewRefundForm
            frm.ViewMode = "Edit"
            frm.ReceiptId = CInt(refundId)
            frm.ShowDialog()
            If frm.IsRecordSaved Then Get_refunds()
        End Using
    End Sub

    ''' <summary>Prints the focused refund (rptRefund, with the amount in words).</summary>
    Private Sub RepositoryItemButtonPrint_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonPrint.Click
        Dim refundId As Object = grdRefunds.GetRowCellValue(grdRefunds.FocusedRowHandle, "R_ID")
        If refundId Is Nothing OrElse IsDBNull(refundId) Then Exit Sub
        Try
            Dim dt As New DataTable
            Using da As New SqlDataAdapter("SELECT * FROM h_refundsView WHERE R_ID = @R_ID", Conn)
                da.SelectCommand.Parameters.AddWithValue("@R_ID", refundId)
                da.Fill(dt)
            End Using
            If dt.Rows.Count = 0 Then Exit Sub
            Dim total As Decimal = CDec(Val(Convert.ToString(dt.Rows(0)("total_received"), System.Globalization.CultureInfo.InvariantCulture)))
            Dim rpt As XtraReport = New rptRefund
            rpt.RequestParameters = False
            rpt.Parameters("ParamPhone").Value = gPhone
            rpt.Parameters("ParamAddress").Value = gAddress
            rpt.Parameters("ParamWh_name").Value = gWH_Name
            rpt.Parameters("ParamWordsArab").Value = NumToWord(total, 2, 0)
            rpt.Parameters("ParamWordsEng").Value = NumToWord(total, 2, 1)
            rpt.DataSource = dt
            rpt.CreateDocument()
            MAIN_Reports.DocumentViewer1.DocumentSource = rpt
            MAIN_Reports.ShowDialog()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
