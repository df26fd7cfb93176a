' Totals the amounts received per booking source over a chosen date range and shows them in a grid
' with a footer sum. The button runs Get_Booking, which refills the form's shared DataSet through
' its shared adapter and rebinds the grid. The footer is drawn with custom formatting. The
' footer's right-click menu stores the clicked summary item in a field, and the copy action reads
' it later.
Imports System.Data.SqlClient
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Public Class frm_TotalBoo
    Dim Adapter As New SqlClient.SqlDataAdapter
    Dim ds_Details As New DataSet
    Dim GSQLCmd As New SqlCommand
    Dim sumItem As GridColumnSummaryItem
    Private Sub frm_TotalBoo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        ' Adds a Sum summary to the received column, so the footer shows the total across all
        ' source rows.
        grdBookings.Columns("received").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "received", "{0}")
    End Sub
    Private Sub Get_Booking()
        Try
            ' Any failure to open the connection is not reported here; the query below then fails
            ' and its message is shown by the Catch.
            If GlobalModule.Conn.State <> ConnectionState.Open Then
                GlobalModule.OpenConn()
            End If
        Catch ex As Exception
        End Try
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            ' Source id 1 is left out of the totals, and the results come back as one row per
            ' source name.
            GSQLCmd.CommandText = "SELECT   sum(rec.amount_received) as received, bs.bs_name_ar FROM [Baha1].dbo.[vCombinedReceipts] as rec
					inner join  [Baha1].dbo.[vCombinedBookingSource] as bs  on bs.BS_ID=rec.bs_id
                    WHERE  rec.bs_id NOT IN (1) and receipt_Hdate between @FromDate and @ToDate 
                    GROUP BY  bs_name_ar"
            Adapter.SelectCommand = New SqlClient.SqlCommand(GSQLCmd.CommandText, GlobalModule.Conn) With
            {
                .CommandType = CommandType.Text
            }
            ' Dates go in with no time of day, and BETWEEN keeps both ends, so the same day in
            ' both pickers returns that single day.
            Adapter.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            Adapter.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            ' Rows and tables are both cleared so that Fill builds the table fresh on each search
            ' instead of adding rows to the previous results.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            ' The wait form is closed only if it is still visible, which avoids closing it twice.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    Private Sub grdBookings_CustomDrawFooterCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Shows thousands separators and no decimals, so 1234567.8 is displayed as 1,234,568.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            ' TryCast leaves this as Nothing for other summary types, and item_Click then copies
            ' nothing.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim copyItem As DXMenuItem = New DXMenuItem("Copy to clipboard")
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Add(copyItem)
            AddHandler copyItem.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(sender As Object, e As EventArgs)
        If sumItem IsNot Nothing Then
            ' Copies the raw value, so 1234567.8 stays 1234567.8 rather than the formatted footer
            ' text.
            Dim s As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(s)
        End If
    End Sub


    ''' <summary>
    ''' Reruns the query using the dates currently in both pickers.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Booking()
    End Sub
End Class
