Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraBars.Ribbon
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Mask

Public Class MainForm_7sabat

    Dim Adapter As New SqlClient.SqlDataAdapter
    Dim ds As New DataSet
    Dim GSQLCmd As New SqlClient.SqlCommand
    Dim selectCMD2 As New SqlClient.SqlCommand
    Dim sumItem As GridColumnSummaryItem
    Private Sub MainForm_7sabat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now

        grdBookings.Columns("cash_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cash_amt", "{0}")
        grdBookings.Columns("rf_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "rf_amt", "{0}")
        grdBookings.Columns("safy").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "safy", "{0}")
        grdBookings.Columns("totalExp").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "totalExp", "{0}")
        grdBookings.Columns("bank").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "bank", "{0}")
        grdBookings.Columns("CASH").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "CASH", "{0}")
        grdBookings.Columns("NETWORK").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "NETWORK", "{0}")
        grdBookings.Columns("NETWORK_O").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "NETWORK_O", "{0}")
        grdBookings.Columns("BOOKING").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "BOOKING", "{0}")
        grdBookings.Columns("guard").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "guard", "{0}")

        fillcomboxEdit()
        btnYear.Text = "عام" & Strings.Space(1) & gFinancial_name.ToString
    End Sub

    Sub fillcomboxEdit()

    End Sub

    Sub Get_Bookings()

        If Conn.State <> ConnectionState.Open Then Conn.Open()

        GSQLCmd.CommandText = "SELECT wh_name, rcpt.cash_amt,rfund.rf_amt, cash_amt- ISNULL(rf_amt, 0) as safy,
        exp.totalExp, bank, CASH,
        NETWORK, NETWORK_O, T, BOOKING, total_rooms, o_room, v_room,  o_f_rooms, o_a_rooms,total_flat, total_ghorpha, guard


        FROM [Aggregated_db].dbo.[Config] as wh

           left outer join  (
            select wh_id, SUM([Aggregated_db].[dbo].[h_receipts].total_received) AS cash_amt
            from [Aggregated_db].[dbo].[h_receipts]
            WHERE [Aggregated_db].[dbo].[h_receipts].checked1=0 AND  receipt_type in ('R', 'O', 'I') AND receipt_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as rcpt on wh.wh_id = rcpt.wh_id

            left outer join  (select wh_id, SUM([Aggregated_db].[dbo].[h_refunds].total_received) AS rf_amt
            from [Aggregated_db].[dbo].[h_refunds] WHERE receipt_type in ('F', 'I') AND receipt_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as rfund ON rfund.wh_id = wh.wh_id


            LEFT OUTER JOIN (
            select wh_id, SUM([Aggregated_db].dbo.[h_expense].exp_amt) AS totalExp
            from [Aggregated_db].dbo.[h_expense]
            WHERE expcat_id NOT IN(712,713,714,715) AND exp_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as exp ON exp.wh_id = wh.wh_id

          LEFT OUTER JOIN (
            select wh_id, SUM([Aggregated_db].dbo.[h_expense].exp_amt) AS bank
            from [Aggregated_db].dbo.[h_expense]
            WHERE expcat_id in (712, 713, 714, 715) and exp_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as bank ON bank.wh_id = wh.wh_id



            left outer join  (
            select wh_id, sum([Aggregated_db].[dbo].[h_receipts].total_received)  AS CASH
            from [Aggregated_db].[dbo].[h_receipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Aggregated_db].[dbo].[h_receipts].receipt_mode  IN ('C') AND [Aggregated_db].[dbo].[h_receipts].checked1=0
            GROUP BY wh_id
            ) as CASH on CASH.wh_id = wh.wh_id

            left outer join  (
            select wh_id, sum([Aggregated_db].[dbo].[h_receipts].total_received)  AS NETWORK
            from [Aggregated_db].[dbo].[h_receipts]
            WHERE Receipt_Mode in ('N', 'O', 'T') AND receipt_date BETWEEN @FromDate and @ToDate AND [Aggregated_db].[dbo].[h_receipts].receipt_mode  IN ('N') AND [Aggregated_db].[dbo].[h_receipts].checked1=0
            GROUP BY wh_id
            ) as NETWORK on NETWORK.wh_id = wh.wh_id

            left outer join  (
            select wh_id, sum([Aggregated_db].[dbo].[h_receipts].total_received)  AS NETWORK_O
            from [Aggregated_db].[dbo].[h_receipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Aggregated_db].[dbo].[h_receipts].receipt_mode  IN ('O') AND [Aggregated_db].[dbo].[h_receipts].checked1=0
            GROUP BY wh_id
            ) as NETWORK_O on NETWORK_O.wh_id = wh.wh_id

             left outer join  (
            select wh_id, sum([Aggregated_db].[dbo].[h_receipts].total_received)  AS T
            from [Aggregated_db].[dbo].[h_receipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Aggregated_db].[dbo].[h_receipts].receipt_mode  IN ('T') AND [Aggregated_db].[dbo].[h_receipts].checked1=0
            GROUP BY wh_id
            ) as T on T.wh_id = wh.wh_id



             left outer join  (
            select wh_id, sum([Aggregated_db].[dbo].[h_receipts].total_received)  AS BOOKING
            from [Aggregated_db].[dbo].[h_receipts]
            WHERE receipt_Hdate BETWEEN @FromDate and @ToDate AND [Aggregated_db].[dbo].[h_receipts].bs_id > 1 AND [Aggregated_db].[dbo].[h_receipts].checked1=0
            GROUP BY wh_id
            ) as BOOKING on BOOKING.wh_id = wh.wh_id

            LEFT OUTER JOIN(
              select wh_id, count([Aggregated_db].dbo.[h_apartment].a_id) as total_rooms
              from [Aggregated_db].dbo.[h_apartment] WHERE [Aggregated_db].dbo.[h_apartment].a_active>0
              GROUP BY wh_id
            ) as t_room ON t_room.wh_id=wh.wh_id

             LEFT OUTER JOIN
          (
            select wh_id, count(*) as total_ghorpha
            from [Aggregated_db].dbo.[h_apartment]
            where (a_status='v' OR a_status='c' OR a_status='m' OR a_status='o' )
            AND a_flat_apart='a' AND [Aggregated_db].dbo.[h_apartment].a_active>0

            GROUP BY wh_id
          ) as total_ghorpha ON total_ghorpha.wh_id = wh.wh_id


          LEFT OUTER JOIN
          (
            select  wh_id,count(*) as o_room
            from [Aggregated_db].dbo.[h_apartment]
            where a_status='o' AND a_flat_apart='f' AND [Aggregated_db].dbo.[h_apartment].a_active>0
            GROUP BY wh_id
            ) as o_room_t ON o_room_t.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as v_room
            from [Aggregated_db].dbo.[h_apartment]
            where (a_status='v' OR a_status='c' OR a_status='m' OR a_status='T' )
            AND a_flat_apart='f' AND [Aggregated_db].dbo.[h_apartment].a_active>0

            GROUP BY wh_id
          ) as v_room_t ON v_room_t.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as total_flat
            from [Aggregated_db].dbo.[h_apartment]
            where (a_status='v' OR a_status='c' OR a_status='m' OR a_status='o' )
            AND a_flat_apart='f' AND [Aggregated_db].dbo.[h_apartment].a_active>0

            GROUP BY wh_id
          ) as total_flat ON total_flat.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as c_room
            from [Aggregated_db].dbo.[h_apartment]
            where a_status='c' AND a_flat_apart='f' AND [Aggregated_db].dbo.[h_apartment].a_active>0
            GROUP BY wh_id
          ) as c_room_t ON c_room_t.wh_id = wh.wh_id


          LEFT OUTER JOIN
          (
            select wh_id, count(*) as o_f_rooms
            from [Aggregated_db].dbo.[h_apartment]
            where a_status='o' AND a_flat_apart='a' AND [Aggregated_db].dbo.[h_apartment].a_active>0
            GROUP BY wh_id
          ) as o_f_rooms_t ON o_f_rooms_t.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as o_a_rooms
            from [Aggregated_db].dbo.[h_apartment]
            where (a_status='v' OR a_status='c'  OR a_status='m' OR a_status='T')
            AND a_flat_apart='a' AND [Aggregated_db].dbo.[h_apartment].a_active>0
            GROUP BY wh_id
          ) as o_a_rooms_t ON o_a_rooms_t.wh_id= wh.wh_id

           left outer join  (
            select wh_id, sum([Aggregated_db].[dbo].[h_receipts].total_received)  AS guard
            from [Aggregated_db].[dbo].[h_receipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Aggregated_db].[dbo].[h_receipts].postal_code = 1 AND [Aggregated_db].[dbo].[h_receipts].checked1=0
            GROUP BY wh_id
            ) as guard on guard.wh_id = wh.wh_id

            ORDER BY wh.wh_delivery ASC"

        Dim daCommand As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
        daCommand.CommandType = CommandType.Text
        daCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
        daCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
        Adapter.SelectCommand = daCommand
        ds.Clear()
        ds.Tables.Clear()
        'fill display data
        Adapter.Fill(ds, "Bookings")


        GridControl1.DataSource = ds.Tables("Bookings")

    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MainForm.SplashScreenManager2.ShowWaitForm()
            Try
                Get_Bookings()
            Catch ex As Exception
                MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show(ex.Message)
                Exit Sub
            End Try
            MainForm.SplashScreenManager2.CloseWaitForm()
        End If
    End Sub
    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As DXMenuItem = New DXMenuItem("Copy to clipboard")
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Add(item)
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(sender As Object, e As EventArgs)
        If Not sumItem Is Nothing Then
            System.Windows.Forms.Clipboard.SetText(sumItem.SummaryValue.ToString())
        End If
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Using Form = New frm_Weltenix
            Form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        Using Form = New frm_Weltenix2
            Form.ShowDialog()
        End Using
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            Dim dr As DialogResult = SaveFileDialog1.ShowDialog
            If (dr = DialogResult.OK) And (SaveFileDialog1.FileName <> Nothing) Then
                If (SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase)) Then
                    Dim fileName As String = SaveFileDialog1.FileName.ToString
                    Me.GridControl1.ExportToXlsx(fileName)
                    Dim xlApp = New Microsoft.Office.Interop.Excel.Application()
                    Try
                        Dim xlWorkBook = xlApp.Workbooks.Open(fileName)
                        Dim xlWorkSheet = DirectCast(xlWorkBook.Sheets("Sheet"), Microsoft.Office.Interop.Excel.Worksheet)
                        xlWorkSheet("A1:XFD1").EntireColumn.AutoFit()
                        xlWorkBook.Save()
                        xlWorkBook.Close()
                    Finally
                        xlApp.DisplayAlerts = False
                        xlApp.Quit()
                    End Try

                    XtraMessageBox.Show("Data Exported to :" & vbNewLine & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                SaveFileDialog1.FileName = Nothing

            End If

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BarButtonItem4_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        Using form = New frm_Networks
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem5_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        Using form = New frm_Online
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem6_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        Using form = New frm_TBank
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem7_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        Using form = New frm_Expens
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem8_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        Using form = New frm_Ida3
            form.ShowDialog()
        End Using
    End Sub

    Private Sub MainForm_7sabat_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dispose()
        Close()
    End Sub

    Private Sub BarButtonItem9_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem9.ItemClick
        Using form = New TargetForm_Hesab
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem10_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        Using form = New frm_Bookingg
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem11_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem11.ItemClick
        Using form = New frm_TotalBoo
            form.ShowDialog()
        End Using
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Try
            Dim adapter_main As New SqlClient.SqlDataAdapter("SELECT wh_name, rcpt.cash_amt,rfund.rf_amt, cash_amt- ISNULL(rf_amt, 0) as safy,
        exp.totalExp, bank, CASH,
        NETWORK, NETWORK_O, T, BOOKING, total_rooms, o_room, v_room,  o_f_rooms, o_a_rooms,total_flat, total_ghorpha, sando2, guard


        FROM [Veldevan].dbo.[vCombinedConfig] as wh

           left outer join  (
            select wh_id, SUM([Veldevan].[dbo].[vCombinedReceipts].total_received) AS cash_amt
            from [Veldevan].[dbo].[vCombinedReceipts]
            WHERE [Veldevan].[dbo].[vCombinedReceipts].checked1=0 AND  receipt_type in ('R', 'O', 'I') AND receipt_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as rcpt on wh.wh_id = rcpt.wh_id

            left outer join  (select wh_id, SUM([Veldevan].[dbo].[vCombinedRefunds].total_received) AS rf_amt
            from [Veldevan].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F', 'I') AND receipt_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as rfund ON rfund.wh_id = wh.wh_id


            LEFT OUTER JOIN (
            select wh_id, SUM([Veldevan].dbo.[vCombinedexpense].exp_amt) AS totalExp
            from [Veldevan].dbo.[vCombinedexpense]
            WHERE expcat_id NOT IN(712,713,714,715) AND exp_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as exp ON exp.wh_id = wh.wh_id

          LEFT OUTER JOIN (
            select wh_id, SUM([Veldevan].dbo.[vCombinedexpense].exp_amt) AS bank
            from [Veldevan].dbo.[vCombinedexpense]
            WHERE expcat_id in (712, 713, 714, 715) and exp_date BETWEEN @FromDate and @ToDate
            GROUP BY wh_id
            ) as bank ON bank.wh_id = wh.wh_id



            left outer join  (
            select wh_id, sum([Veldevan].[dbo].[vCombinedReceipts].total_received)  AS CASH
            from [Veldevan].[dbo].[vCombinedReceipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Veldevan].[dbo].[vCombinedReceipts].receipt_mode  IN ('C') AND [Veldevan].[dbo].[vCombinedReceipts].checked1=0
            GROUP BY wh_id
            ) as CASH on CASH.wh_id = wh.wh_id

            left outer join  (
            select wh_id, sum([Veldevan].[dbo].[vCombinedReceipts].total_received)  AS NETWORK
            from [Veldevan].[dbo].[vCombinedReceipts]
            WHERE Receipt_Mode in ('N', 'O', 'T') AND receipt_date BETWEEN @FromDate and @ToDate AND [Veldevan].[dbo].[vCombinedReceipts].receipt_mode  IN ('N') AND [Veldevan].[dbo].[vCombinedReceipts].checked1=0
            GROUP BY wh_id
            ) as NETWORK on NETWORK.wh_id = wh.wh_id

            left outer join  (
            select wh_id, sum([Veldevan].[dbo].[vCombinedReceipts].total_received)  AS NETWORK_O
            from [Veldevan].[dbo].[vCombinedReceipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Veldevan].[dbo].[vCombinedReceipts].receipt_mode  IN ('O') AND [Veldevan].[dbo].[vCombinedReceipts].checked1=0
            GROUP BY wh_id
            ) as NETWORK_O on NETWORK_O.wh_id = wh.wh_id

             left outer join  (
            select wh_id, sum([Veldevan].[dbo].[vCombinedReceipts].total_received)  AS T
            from [Veldevan].[dbo].[vCombinedReceipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Veldevan].[dbo].[vCombinedReceipts].receipt_mode  IN ('T') AND [Veldevan].[dbo].[vCombinedReceipts].checked1=0
            GROUP BY wh_id
            ) as T on T.wh_id = wh.wh_id



             left outer join  (
            select wh_id, sum([Veldevan].[dbo].[vCombinedReceipts].total_received)  AS BOOKING
            from [Veldevan].[dbo].[vCombinedReceipts]
            WHERE receipt_Hdate BETWEEN @FromDate and @ToDate AND [Veldevan].[dbo].[vCombinedReceipts].bs_id > 1 AND [Veldevan].[dbo].[vCombinedReceipts].checked1=0
            GROUP BY wh_id
            ) as BOOKING on BOOKING.wh_id = wh.wh_id

            LEFT OUTER JOIN(
              select wh_id, count([Veldevan].dbo.[vCombinedApartments].a_id) as total_rooms
              from [Veldevan].dbo.[vCombinedApartments] WHERE [Veldevan].dbo.[vCombinedApartments].a_active>0
              GROUP BY wh_id
            ) as t_room ON t_room.wh_id=wh.wh_id

             LEFT OUTER JOIN
          (
            select wh_id, count(*) as total_ghorpha
            from [Veldevan].dbo.[vCombinedApartments]
            where (a_status='v' OR a_status='c' OR a_status='m' OR a_status='o' )
            AND a_flat_apart='a' AND [Veldevan].dbo.[vCombinedApartments].a_active>0

            GROUP BY wh_id
          ) as total_ghorpha ON total_ghorpha.wh_id = wh.wh_id


          LEFT OUTER JOIN
          (
            select  wh_id,count(*) as o_room
            from [Veldevan].dbo.[vCombinedApartments]
            where a_status='o' AND a_flat_apart='f' AND [Veldevan].dbo.[vCombinedApartments].a_active>0
            GROUP BY wh_id
            ) as o_room_t ON o_room_t.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as v_room
            from [Veldevan].dbo.[vCombinedApartments]
            where (a_status='v' OR a_status='c' OR a_status='m' )
            AND a_flat_apart='f' AND [Veldevan].dbo.[vCombinedApartments].a_active>0

            GROUP BY wh_id
          ) as v_room_t ON v_room_t.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as total_flat
            from [Veldevan].dbo.[vCombinedApartments]
            where (a_status='v' OR a_status='c' OR a_status='m' OR a_status='o' )
            AND a_flat_apart='f' AND [Veldevan].dbo.[vCombinedApartments].a_active>0

            GROUP BY wh_id
          ) as total_flat ON total_flat.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as c_room
            from [Veldevan].dbo.[vCombinedApartments]
            where a_status='c' AND a_flat_apart='f' AND [Veldevan].dbo.[vCombinedApartments].a_active>0
            GROUP BY wh_id
          ) as c_room_t ON c_room_t.wh_id = wh.wh_id


          LEFT OUTER JOIN
          (
            select wh_id, count(*) as o_f_rooms
            from [Veldevan].dbo.[vCombinedApartments]
            where a_status='o' AND a_flat_apart='a' AND [Veldevan].dbo.[vCombinedApartments].a_active>0
            GROUP BY wh_id
          ) as o_f_rooms_t ON o_f_rooms_t.wh_id = wh.wh_id

          LEFT OUTER JOIN
          (
            select wh_id, count(*) as o_a_rooms
            from [Veldevan].dbo.[vCombinedApartments]
            where (a_status='v' OR a_status='c'  OR a_status='m')
            AND a_flat_apart='a' AND [Veldevan].dbo.[vCombinedApartments].a_active>0
            GROUP BY wh_id
          ) as o_a_rooms_t ON o_a_rooms_t.wh_id= wh.wh_id



           left outer join  (
            select wh_id, sum(Dr) - sum(Cr) AS sando2
            from [Veldevan].[dbo].[vCombinedLedgers]
            where receipt_mode = 'C'
            GROUP BY wh_id
            ) as sando2 on wh.wh_id = sando2.wh_id

           left outer join  (
            select wh_id, sum([Veldevan].[dbo].[vCombinedReceipts].total_received)  AS guard
            from [Veldevan].[dbo].[vCombinedReceipts]
            WHERE receipt_date BETWEEN @FromDate and @ToDate AND [Veldevan].[dbo].[vCombinedReceipts].postal_code = 1 AND [Veldevan].[dbo].[vCombinedReceipts].checked1=0
            GROUP BY wh_id
            ) as guard on guard.wh_id = wh.wh_id

            ORDER BY wh.wh_delivery ASC", Conn)
            adapter_main.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            adapter_main.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)


            Dim ds_main As New DataSet
            Dim rpt = New rptYawmia
            rpt.RequestParameters = False
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False

            adapter_main.Fill(ds_main, "DataTable2")

            If ds_main.Tables(0).Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = ds_main
            rpt.DataAdapter = adapter_main
            rpt.DataMember = "DataTable2"

            Dim Tool As New ReportPrintTool(rpt)

            DirectCast(Tool.PreviewForm, DevExpress.XtraPrinting.Preview.PrintPreviewFormEx).PrintControl.SetPageView(1, 1)
            Tool.Dispose()
            rpt.CreateDocument()

            Using Form = New Sub_Reports
                Form.DocumentViewer1.DocumentSource = rpt
                Form.Text = "تقرير مدفوعات النزيل"
                Form.ShowDialog()
            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub BarButtonItem12_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem12.ItemClick
        Using Form = New frmClosingYear

            Form.ShowDialog()
        End Using
    End Sub

    Private Sub btnYear_Click(sender As Object, e As EventArgs) Handles btnYear.Click
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            Dim form = New LoginForm
            MainForm.SplashScreenManager2.CloseWaitForm()
            form.ShowDialog()
            form.Dispose()
            btnYear.Text = "عام" & Strings.Space(1) & gFinancial_name.ToString
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BarButtonItem13_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem13.ItemClick
        Using form = New Main_reports_7sabat
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem14_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem14.ItemClick
        Using form = New frm_Ledger
            form.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem15_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem15.ItemClick
        Using form = New frmBranchesDaily
            form.ShowDialog()
        End Using
    End Sub
End Class
