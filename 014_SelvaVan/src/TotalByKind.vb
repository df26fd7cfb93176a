' Reports the total amount received per booking source over a chosen date range and shows it in a
' grid with a summed footer. The button runs a grouped query that skips source id 1, refills a
' shared DataSet and rebinds the grid. The footer total is shown with thousands separators.
' Right-clicking a footer summary stores it in sumItem, and the added menu item copies that stored
' value to the clipboard.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Public Class TotalByKind
    Dim Adapter As New SqlDataAdapter
    Dim ds_Details As New DataSet
    Dim GSQLCmd As New SqlCommand
    Private sumItem As GridColumnSummaryItem
    Private Sub TotalByKind_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        ' Adds the footer sum to the "received" column at load, so the column must already exist
        ' in the view before any data is bound.
        grdBookings.Columns("received").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "received", "{0}")
     

    End Sub

    Private Sub Get_Booking()
        MainForm.SplashScreenManager2.ShowWaitForm()

        Try
            GSQLCmd.CommandText = "SELECT   sum(rec.amount_received) as received, bs.bs_name_ar FROM [Oblalin1].dbo.[vCombinedReceipts] as rec
					inner join  [Oblalin1].dbo.[vCombinedBookingSource] as bs  on bs.BS_ID=rec.bs_id
                    WHERE  rec.bs_id NOT IN (1) and receipt_Hdate between @FromDate and @ToDate 
                    GROUP BY  bs_name_ar"
            Dim cmd As New SqlCommand(GSQLCmd.CommandText, Conn)
            cmd.CommandType = CommandType.Text
            ' Both bounds drop their time of day and become midnight dates, and BETWEEN includes
            ' both ends.
            cmd.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            cmd.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Adapter.SelectCommand = cmd
            ' Clearing the rows and then the tables makes each run replace the previous result
            ' instead of merging into it.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            GridControl1.DataSource = Nothing
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Rounds to whole numbers with group separators, so a total of 1234567.5 is shown as
        ' "1,234,568".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            ' TryCast gives Nothing when the footer summary is not a column summary, and
            ' item_Click checks for that case.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(item)
            ' A new menu item and handler are created each time the summary menu opens.
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub

    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem IsNot Nothing Then
            Clipboard.SetText(sumItem.SummaryValue.ToString())
        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Booking()
    End Sub
End Class
