' Totals the amounts received per booking source over a chosen date range and shows them in a grid
' with a summed footer. The button runs Get_Booking, which uses the shared Conn, fills a reused
' dataset and binds it to GridControl1. Footer drawing formats the sum. The footer's context menu
' stores the clicked summary in sumItem so item_Click can copy its value.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid

Public Class frm_BookingHR

    ''' <summary>
    ''' Adapter and ds_Details are reused by every query, so Get_Booking clears the dataset before
    ''' each fill.
    ''' </summary>
    Dim Adapter As New SqlClient.SqlDataAdapter
    Dim ds_Details As New DataSet
    Dim GSQLCmd As New SqlClient.SqlCommand
    Private Sub frm_BookingHR_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        ' The footer sum on "received" is formatted later in grdBookings_CustomDrawFooterCell.
        grdBookings.Columns("received").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "received", "{0}")

    End Sub

    Private Sub Get_Booking()
        Try
            If Not Conn.State = ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Leaving here, before the wait form is shown, means there is nothing to close.
            Exit Sub
        End Try

        Call MainForm.SplashScreenManager2.ShowWaitForm()
        Try


            ' Excludes source 1 and groups by bs_name_ar, so each row is one source's total;
            ' BETWEEN includes both end dates.
            GSQLCmd.CommandText = "SELECT   sum(rec.amount_received) as received, bs.bs_name_ar FROM [Oblalin1].dbo.[vCombinedReceipts] as rec inner join  [Oblalin1].dbo.[vCombinedBookingSource] as bs  on bs.BS_ID=rec.bs_id WHERE  rec.bs_id NOT IN (1) and receipt_Hdate between @FromDate and @ToDate   GROUP BY  bs_name_ar"


            Dim CMDT As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            CMDT.CommandType = CommandType.Text
            ' Only the date part is sent, so the time of day on the date editors is ignored.
            CMDT.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            CMDT.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Adapter.SelectCommand = CMDT
            ds_Details.Clear()
            ' Dropping the tables as well lets Fill rebuild "Bookings_Details" from the current
            ' result columns.
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")

            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")
            Call MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            ' The wait form is closed on the error path too, so it never stays open.
            Call MainForm.SplashScreenManager2.CloseWaitForm()
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell

        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = System.Drawing.Color.Black
        ' A sum of 1234567 shows as "1,234,567".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)


    End Sub
    ''' <summary>
    ''' Set when the menu opens and read by item_Click.
    ''' </summary>
    Dim sumItem As GridColumnSummaryItem

    Private Sub grdBookings_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            ' TryCast yields Nothing for other summary types, and item_Click then does nothing.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As New DXMenuItem("Copy to clipboard")
            CType(e.Menu, DXSubMenuItem).Items.Add(item)
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If sumItem IsNot Nothing Then
            ' The raw value is copied, not the grouped footer text.
            Dim value = sumItem.SummaryValue.ToString()
            Clipboard.SetText(value)
        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Booking()
    End Sub
End Class
