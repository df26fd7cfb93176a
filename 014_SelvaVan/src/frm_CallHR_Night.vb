' Loads per-user totals of received amounts for a chosen date range into a grid, limited to five
' fixed user IDs and grouped by user name. The load button runs Get_Booking, which fills a shared
' DataSet through a shared adapter and rebinds the grid, whose footer sums the total column. The
' footer draw, popup menu and row style handlers only change how the grid looks or what it copies.
' A second button exports the grid to an .xlsx file, then reopens it in Excel to autofit the
' columns.
Imports DevExpress.XtraEditors

Public Class frm_CallHR_Night
    Dim Adapter As New SqlClient.SqlDataAdapter
    Dim ds_Details As New DataSet()
    Dim GSQLCmd As New SqlClient.SqlCommand
    Private Sub frm_CallHR_Night_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both editors start at today, so with date-only parameters the first query covers a
        ' single day.
        From_dtp.EditValue = DateTime.Now
        ToDate_dtp.EditValue = DateTime.Now

        grdBookings.Columns("total").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total", "{0}")
    End Sub

    Private Sub Get_Booking()
        Try
            ' Open failures are swallowed here; if the connection is still closed, Fill throws
            ' below and the catch shows that message.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
        End Try

        ' The wait form is shown before the Try, so both the success path and the Catch must close
        ' it.
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try

            ' The inner join drops receipts whose wh_id has no config row.
            GSQLCmd.CommandText = "SELECT r.u_name, sum( r.total_received) as total
                            FROM [Oblalin1].[dbo].[vCombinedReceipts] as r 
                           INNER      JOIN [Oblalin1].[dbo].[vCombinedConfig]   as w  ON w.wh_id= r.wh_id
                          WHERE r.Receipt_date BETWEEN @FromDate and @ToDate AND r.u_ID IN (424,427,436,439,445)
        GROUP BY u_name"


            ' Only the text of the shared GSQLCmd is used; a new command bound to Conn actually
            ' runs the query.
            Dim cmd As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            cmd.CommandType = System.Data.CommandType.Text
            ' Both dates are sent as date-only values, so any time of day in the editors is dropped.
            ' BETWEEN includes both ends of the range.
            cmd.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            cmd.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Adapter.SelectCommand = cmd
            ' Clearing the tables as well as the rows makes Fill rebuild "Bookings_Details" from
            ' scratch instead of appending to the previous result.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")

            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")

            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Booking()
    End Sub
    Private Sub grdBookings_CustomDrawFooterCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell

        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black

        ' A sum of 1234567 displays as "1,234,567"; only the display is formatted, not the stored
        ' value.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    'Implement the "Copy to clipboard" popup menu item to copy the
    'summary value to the Clipboard.
    Private sumItem As DevExpress.XtraGrid.GridColumnSummaryItem
    Private Sub grdBookings_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        'Allow the user to copy the summary value to the Clipboard
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            ' Kept in a field because item_Click gets no hit info; TryCast gives Nothing for other
            ' summary types, and the copy then does nothing.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)
            Dim item As DevExpress.Utils.Menu.DXMenuItem = New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(item)
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        'Copy the summary value to the Clipboard.
        If sumItem IsNot Nothing Then
            ' Copies the raw value, so it lacks the thousands separators shown in the footer.
            Dim strToCopy As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(strToCopy)
        End If
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                ' A name without the .xlsx extension skips the export with no message.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim filePath As String = SaveFileDialog1.FileName.ToString
                    GridControl1.ExportToXlsx(filePath)
                    Dim APP As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application
                    Try
                        Dim MyWorkBook As Microsoft.Office.Interop.Excel.Workbook = APP.Workbooks.Open(filePath)
                        ' Relies on the export naming its worksheet "Sheet"; if it doesn't, the
                        ' outer Catch reports the error after Finally quits Excel.
                        Dim MySheet As Microsoft.Office.Interop.Excel.Worksheet = MyWorkBook.Sheets("Sheet")
                        MySheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        MyWorkBook.Save()
                        MyWorkBook.Close()
                    Finally
                        ' Alerts are turned off before Quit so Excel closes without prompting,
                        ' even when opening or saving failed.
                        APP.DisplayAlerts = False
                        APP.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :" & vbNewLine & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                ' Clears the name so the next dialog opens blank; this runs even when the
                ' extension check skipped the export.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub grdBookings_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles grdBookings.RowStyle
        ' Negative handles are rows that aren't data rows, so they keep their default colour; data
        ' rows alternate between peach for even handles and white for odd.
        If e.RowHandle >= 0 Then
            If e.RowHandle Mod 2 = 0 Then
                e.Appearance.BackColor = Color.FromArgb(255, 218, 179)
            Else
                e.Appearance.BackColor = Color.White
            End If
        End If
    End Sub

End Class
