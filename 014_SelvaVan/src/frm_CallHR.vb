' Sums received totals per user over a chosen date range for a fixed set of user IDs, showing one
' row per user in a grid with a summed footer. A button runs the query into a dataset and binds it
' to the grid. The footer summary set up at load is formatted when drawn. Its raw value can be
' copied through a context menu that stores the clicked summary in a field. A second button
' exports the grid to an Excel workbook and then autofits its columns through Excel automation.
Imports DevExpress.Data
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient

Public Class frm_CallHR
    Dim Adapter As New SqlDataAdapter
    Dim ds_Details As New DataSet
    Dim GSQLCmd As New SqlCommand
    Private Sub frm_Call_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        ' Without this summary on the "total" column there would be nothing for the footer drawing
        ' or the clipboard menu below to show.
        grdBookings.Columns("total").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total", "{0}")

    End Sub

    Private Sub Get_Booking()

        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        MainForm.SplashScreenManager2.ShowWaitForm()

        Try


            ' GSQLCmd only holds the SQL text; the command actually run is built fresh on the
            ' shared connection.
            GSQLCmd.CommandText = "SELECT r.u_name, sum( r.total_received) as total
                            FROM [Oblalin1].[dbo].[vCombinedReceipts] as r 
                           INNER      JOIN [Oblalin1].[dbo].[vCombinedConfig]   as w  ON w.wh_id= r.wh_id
                          WHERE r.Receipt_date >= @FromDate and r.Receipt_date < @ToDate AND r.u_ID IN (277,358,400,410,411,412,413,414, 420,421,428,440,442,443,444,447)
        GROUP BY u_name"
            Dim cmd As SqlCommand
            cmd = New SqlCommand(GSQLCmd.CommandText, Conn)
            cmd.CommandType = CommandType.Text
            ' Each date goes in with no time of day; the range starts at midnight of the first
            ' chosen day and ends, excluded, at midnight after the last chosen day.
            cmd.Parameters.AddWithValue("@FromDate", CType(From_dtp.EditValue, Date).Date)
            cmd.Parameters.AddWithValue("@ToDate", CType(ToDate_dtp.EditValue, Date).AddDays(1).Date)
            Adapter.SelectCommand = cmd
            ' Clearing both rows and tables makes Fill rebuild "Bookings_Details" from scratch on
            ' each run, so earlier results never mix with new ones.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")
            ' The wait form is closed on both the success and the error path, so it never stays
            ' open after a failed query.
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
        ' The summary is shown with thousands separators and no decimals, so 12345.6 shows as
        ' "12,346".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    Private sumItem As GridColumnSummaryItem

    ''' <summary>
    ''' A new menu item and handler are made each time the summary menu opens. The clicked summary
    ''' is kept in sumItem for the click handler.
    ''' </summary>
    Private Sub grdBookings_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(item)
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub

    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem IsNot Nothing Then
            ' This copies the raw value rather than the footer text, so 12345.6 copies as
            ' "12345.6".
            Dim result As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(result)
        End If
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                ' Only paths ending in .xlsx are exported; any other name just clears the stored
                ' file name below.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) = True Then
                    Dim WorksheetName As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(WorksheetName)
                    Dim oExcel As Object
                    Dim oBook As Object
                    Dim oSheet As Object
                    oExcel = CreateObject("Excel.Application")
                    Try
                        oBook = oExcel.Workbooks.Open(WorksheetName)

                        ' The exported sheet is looked up by the name "Sheet". If it is absent,
                        ' the lookup throws, Quit still runs, and the outer handler shows the
                        ' message.
                        oSheet = oBook.Sheets("Sheet")
                        ' Row 1 from A to XFD covers every worksheet column, so each one is
                        ' autofitted.
                        oSheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        oBook.Save()
                        oBook.Close()
                    Finally
                        oExcel.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :" & vbNewLine & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                SaveFileDialog1.FileName = Nothing

            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub grdBookings_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles grdBookings.RowStyle

        ' Rows with negative handles, such as group rows, keep their default look.
        If (e.RowHandle >= 0) Then
            ' Even handles get a peach background and odd ones white, giving alternating bands.
            If e.RowHandle Mod 2 = 0 Then
                e.Appearance.BackColor = Color.FromArgb(255, 218, 179)
            Else

                e.Appearance.BackColor = Color.White

            End If

        End If
    End Sub
End Class
