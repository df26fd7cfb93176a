Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI

''' <summary>
''' frmReceiptsPeriod members its other pieces call but that no piece held at the first commit, and
''' the handlers of its show and print buttons and of the grid's company-print and refund buttons.
''' Written from their callers and from the same handlers of the booking form (HBookingFrm.PaymentGridButtons.vb).
''' </summary>
Partial Public Class frmReceiptsPeriod
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>The e-invoice kinds of ComboInvType (h_receipts.RecType_Zatca): 0 simplified, 1 standard (a company buyer).</summary>
    Public Enum RecType_Zatca
        Company = 0
        Individual = 1
    End Enum

    ''' <summary>Shows the receipts of the checked users only (the rows already loaded).</summary>
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ids As Integer() = CheckedComboBoxEdit1.Properties.Items _
            .Where(Function(item) item.CheckState = CheckState.Checked) _
            .Select(Function(item) CInt(item.Value)).ToArray()
        If ids.Length = 0 Then Exit Sub
        Dim dv As New DataView(ds.Tables("Receipts"))
        dv.RowFilter = "u_id IN (" & String.Join(",", ids) & ")"
        GridControl1.DataSource = dv
        grdReceipts.UpdateTotalSummary()
        TextEdit1.EditValue = grdReceipts.Columns("total_received").SummaryItem.SummaryValue
        TextEdit2.EditValue = grdReceipts.RowCount
    End Sub

    ''' <summary>Loads the receipts of the picked dates; the boxes show their total and count.</summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Get_receipts()
        grdReceipts.UpdateTotalSummary()
        TextEdit1.EditValue = grdReceipts.Columns("total_received").SummaryItem.SummaryValue
        TextEdit2.EditValue = grdReceipts.RowCount
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ShowGridPreview(GridControl1)
    End Sub

    ''' <summary>Prints the focused receipt in the company layout (rptRecCompany) with the branch's address.</summary>
    Private Sub RepositoryItemButtonPrintCompany_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonPrintCompany.Click
        Dim receiptId As Object = grdReceipts.GetRowCellValue(grdReceipts.FocusedRowHandle, "R_ID")
        If receiptId Is Nothing OrElse IsDBNull(receiptId) Then Exit Sub
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Dim dt As New DataTable
            Using da As New SqlDataAdapter("SELECT * FROM h_receiptsView WHERE R_ID = @R_ID", Conn)
                da.SelectCommand.Parameters.AddWithValue("@R_ID", receiptId)
                da.Fill(dt)
            End Using
            If dt.Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim total As Decimal = CDec(Val(Convert.ToString(dt.Rows(0)("total_received"), System.Globalization.CultureInfo.InvariantCulture)))
            Dim report As XtraReport = New rptRecCompany()
            report.RequestParameters = False
            report.Parameters("ParamPhone").Value = gPhone
            report.Parameters("ParamAddress").Value = gAddress
            report.Parameters("ParamWh_name").Value = gWH_Name
            report.Parameters("ParamWordsArab").Value = NumToWord(total, 2, 0)
            report.Parameters("ParamWordsEng").Value = NumToWord(total, 2, 1)
            Using cmd As New SqlCommand("SELECT building_no, street_name, city_name, postal_code FROM Config WHERE wh_id = @wh_id", Conn)
                cmd.Parameters.AddWithValue("@wh_id", gWh_ID)
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then
                        report.Parameters("Parambuilding_no").Value = dr("building_no").ToString
                        report.Parameters("Paramstreet_name").Value = dr("street_name").ToString
                        report.Parameters("Paramcity_name").Value = dr("city_name").ToString
                        report.Parameters("Parampostal_code").Value = dr("postal_code").ToString
                    End If
                End Using
            End Using
            report.DataSource = dt
            report.CreateDocument()
            MAIN_Reports.DocumentViewer1.DocumentSource = report
            MAIN_Reports.ShowDialog()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>A refund (NewRefundForm) against the focused receipt.</summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Dim row As Integer = grdReceipts.FocusedRowHandle
        Dim receiptId As Object = grdReceipts.GetRowCellValue(row, "R_ID")
        If receiptId Is Nothing OrElse IsDBNull(receiptId) Then Exit Sub
        Using frm As New NewRefundForm
            frm.BookingId = CInt(Val(grdReceipts.GetRowCellValue(row, "B_Id").ToString))
            frm.ApartmentId = CInt(Val(grdReceipts.GetRowCellValue(row, "Apartment_id").ToString))
            frm.TaxIncluded = Val(grdReceipts.GetRowCellValue(row, "rcpt_taxincluded").ToString) = 1
            frm.ReceivedFromTextBox.Text = grdReceipts.GetRowCellValue(row, "Received_From").ToString
            If grdReceipts.GetRowCellValue(row, "Receipt_Type").ToString = "I" Then frm.ReceiptType_CMB.SelectedIndex = 1
            frm.Receipt_CMB.Tag = receiptId
            frm.ShowDialog()
        End Using
    End Sub

End Class
