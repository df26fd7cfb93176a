' Loads expense rows whose category id is one of four fixed values and whose date falls inside
' both the picker range and the gFromDate/gTodate range, then shows them in a grid with a summed
' amount footer. Get_Weltenix fills the shared DataSet table "Bookings", and the checked-combo OK
' handler later filters that same table, so the query has to run before a filter has rows to work
' on. The footer summary can be copied to the clipboard from its context menu. The grid can be
' exported to an .xlsx file whose columns are then auto-fitted through Excel.
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Public Class frm_Ida3

    ''' <summary>
    ''' Adapter and ds persist across calls: each query refills ds, and OkButton_Click builds its
    ''' view from ds.Tables("Bookings").
    ''' </summary>
    Private Adapter As SqlDataAdapter = New SqlDataAdapter
    Private ds As DataSet = New DataSet
    Private GSQLCmd As SqlCommand = New SqlCommand
    Dim selectCMD2 As SqlCommand = New SqlCommand

    Private Sub frm_Ida3_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        From_dtp.EditValue = DateTime.Now
        ToDate_dtp.EditValue = DateTime.Now
        Call fillcomboxEdit()

        ' The "{0}" format set here is replaced when the footer is drawn, because
        ' GridView1_CustomDrawFooterCell rewrites the display text.
        GridView1.Columns("exp_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "exp_amt", "{0}")

    End Sub
    Sub fillcomboxEdit()

        Try
            ' wh_id is the combo's value member and is also selected by the main query, so the
            ' checked values can be matched directly against the grid's wh_id column.
            Dim branchAdapter As New SqlDataAdapter("SELECT  wh_name , wh_id  FROM [Oblalin1].dbo.[vCombinedConfig] ORDER BY wh_delivery ", Conn)
            Dim dt As New DataTable()
            branchAdapter.Fill(dt)
            CheckedComboBoxEdit1.Properties.DataSource = dt
            CheckedComboBoxEdit1.Properties.ValueMember = "wh_id"
            CheckedComboBoxEdit1.Properties.DisplayMember = "wh_name"
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Get_Weltenix()
        MainForm.SplashScreenManager2.ShowWaitForm()


        Try
            ' A row must satisfy both date ranges, so only their overlap is kept: pickers on days
            ' 1–20 and the global range on days 10–30 yield days 10–20. Because @ToDate is
            ' midnight, if exp_date carries a time of day, rows later on the end day fall outside
            ' BETWEEN.
            GSQLCmd.CommandText = "SELECT  [Oblalin1].[dbo].[vCombinedConfig].wh_id, [Oblalin1].[dbo].[vCombinedExpense].exp_no, [Oblalin1].[dbo].[vCombinedExpense].exp_date, [Oblalin1].[dbo].[vCombinedExpense].exp_desc, h_expcat.expcat_name, [Oblalin1].[dbo].[vCombinedExpense].exp_amt, [Oblalin1].[dbo].[vCombinedConfig].wh_name, [Oblalin1].dbo.vCombinedCity.city_name FROM [Oblalin1].[dbo].[vCombinedConfig]
                    inner join  [Oblalin1].[dbo].[vCombinedExpense]  on [Oblalin1].[dbo].[vCombinedExpense].wh_id=[Oblalin1].[dbo].[vCombinedConfig].wh_id
                    INNER JOIN [Oblalin1].dbo.vCombinedCity ON [Oblalin1].dbo.vCombinedExpense.city_id = [Oblalin1].dbo.vCombinedCity.city_id
                    left outer join  h_expcat  on h_expcat.expcat_id=[Oblalin1].[dbo].[vCombinedExpense].expcat_id
                    WHERE [Oblalin1].[dbo].[vCombinedExpense].expcat_id IN (712, 713, 714, 715) and exp_date between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate
                    order by [Oblalin1].[dbo].[vCombinedConfig].wh_id, [Oblalin1].[dbo].[vCombinedExpense].exp_date"


            Dim selectCMD As SqlCommand = New SqlCommand(GSQLCmd.CommandText, Conn)
            selectCMD.CommandType = CommandType.Text
            ' The date is sent with no time of day, so the picker's time of day is dropped.
            selectCMD.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            selectCMD.Parameters.AddWithValue("@gToDate", gTodate.Date)
            Adapter.SelectCommand = selectCMD
            ' The old table is removed, not just emptied, so Fill recreates "Bookings" with a
            ' fresh schema and no leftover rows.
            ds.Clear()
            ds.Tables.Clear()


            Adapter.Fill(ds, "Bookings")

            ' Binding straight to the table drops any earlier warehouse filter, because the
            ' DataView from OkButton_Click is replaced.
            GridControl1.DataSource = ds.Tables("Bookings")

            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            ' The wait form is closed only if it is still showing, since the failure may come
            ' after the close in the Try block.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Call Get_Weltenix()
    End Sub

    Private Sub GridView1_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Blue
        Dim currentSummaryItem As DevExpress.XtraGrid.GridSummaryItem = TryCast(e.Info.SummaryItem, DevExpress.XtraGrid.GridSummaryItem)
        ' Forces thousands separators with no decimals, so a sum of 1234567.8 shows as
        ' "1,234,568".
        e.Info.DisplayText = currentSummaryItem.GetFormatDisplayText("{0:#,##0}", currentSummaryItem.SummaryValue)
    End Sub

    ''' <summary>
    ''' Set when the summary menu opens and read when its menu item is clicked; it stays Nothing if
    ''' the footer cell has no column summary item.
    ''' </summary>
    Private sumItem As DevExpress.XtraGrid.GridColumnSummaryItem
    Private Sub grdBookings_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing

        If e.MenuType = GridMenuType.Summary Then
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)
            Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(item)
            ' A new menu item is created on each popup, so each handler is attached to a fresh
            ' item only once.
            AddHandler item.Click, AddressOf item_Click
        End If

    End Sub
    Private Sub item_Click(sender As Object, e As EventArgs)
        If sumItem IsNot Nothing Then
            Dim total As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(total)

        End If
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try

            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            ' After the dialog, a name without the .xlsx extension exports nothing, and the name
            ' is still reset below.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim LocationFileName As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(LocationFileName)

                    Dim workBook = New Microsoft.Office.Interop.Excel.Application

                    Dim workB As Microsoft.Office.Interop.Excel.Workbook
                    Dim workS As Microsoft.Office.Interop.Excel.Worksheet

                    Try
                        workB = workBook.Workbooks.Open(LocationFileName)
                        ' The workbook must contain a sheet named "Sheet"; otherwise the catch below
                        ' skips the autofit and the rest and shows the error.
                        workS = CType(workB.Sheets("Sheet"), Microsoft.Office.Interop.Excel.Worksheet)
                        ' Auto-fits every column of the sheet, because row 1 spans A through XFD.
                        workS.Range("A1:XFD1").EntireColumn.AutoFit()

                        workB.Save()
                        workB.Close()
                    Finally
                        ' Alerts are turned off before Quit so Excel closes without prompting, and
                        ' this runs even when opening or fitting failed.
                        workBook.DisplayAlerts = False
                        workBook.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :" + vbNewLine + SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CheckedComboBoxEdit1_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim comboBox = TryCast(sender, DevExpress.XtraEditors.CheckedComboBoxEdit)
        Dim popupForm = comboBox.GetPopupEditForm()
        ' Removing the handler before adding it keeps repeated popups from stacking handlers, so
        ' one OK click filters once.
        RemoveHandler DirectCast(popupForm, DevExpress.XtraEditors.Popup.CustomBlobPopupForm).OkButton.Click, AddressOf OkButton_Click

        AddHandler DirectCast(popupForm, DevExpress.XtraEditors.Popup.CustomBlobPopupForm).OkButton.Click, AddressOf OkButton_Click

    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dv As DataView = New DataView(ds.Tables("Bookings"))
        ' The checked list only decides whether to filter; the filter text comes from EditValue,
        ' which this code treats as the checked wh_id values joined by commas. When nothing is
        ' checked, the grid keeps its current data source.
        Dim checkedItems() As Integer = CheckedComboBoxEdit1.Properties.Items.Where(Function(item) item.CheckState = CheckState.Checked).Select(Function(item) CInt(item.Value)).ToArray()
        If checkedItems.Length > 0 Then
            dv.RowFilter = "wh_id IN (" & CheckedComboBoxEdit1.EditValue & ")"
            GridControl1.DataSource = dv
        End If
    End Sub
End Class
