' Shows network-mode receipts as daily totals per warehouse, with one day's individual receipts on
' demand, and exports either grid to Excel. Get_Weltenix fills GridControl1 from the date pickers
' and the checked warehouses, and Get_Weltenix_Details fills GridControl2 from the focused row of
' grdBookings. The two queries share one SqlDataAdapter but fill separate DataSets, so loading
' details leaves the summary table in place. The OK button of the warehouse popup filters the
' loaded summary in memory without querying again. Footer sums can be copied raw to the clipboard
' from a footer context menu.
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.Utils.Extensions
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI
Public Class frm_Networks
    ''' <summary>
    ''' Shared by Get_Weltenix and Get_Weltenix_Details; each call replaces SelectCommand before
    ''' filling.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    ''' <summary>
    ''' Holds the "Bookings" summary table that GridControl1 and the popup's DataView filter read.
    ''' </summary>
    Dim ds As New DataSet
    Dim ds_Details As New DataSet
    ''' <summary>
    ''' Only its CommandText is used, as a holder for the SQL text before a new SqlCommand is built
    ''' from it.
    ''' </summary>
    Dim GSQLCmd As New SqlCommand
    Dim selectCMD2 As New SqlCommand
    ''' <summary>
    ''' Both views get a Sum summary on "Network" here, which the footer draw and copy handlers
    ''' below rely on; the wait form is closed only if it is still visible, because fillcomboxEdit
    ''' may already have closed it on error.
    ''' </summary>
    Private Sub frm_Networks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MainForm.SplashScreenManager2.ShowWaitForm()
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        fillcomboxEdit()
        grdBookings.Columns("Network").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Network", "{0}")
        GridView1.Columns("Network").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Network", "{0}")
        If MainForm.SplashScreenManager2.IsSplashFormVisible Then
            MainForm.SplashScreenManager2.CloseWaitForm()
        End If
    End Sub
    ''' <summary>
    ''' Fills the warehouse checklist ordered by delivery order; ValueMember wh_id is what EditValue
    ''' later carries as a comma-separated list, e.g. "3, 7".
    ''' </summary>
    Sub fillcomboxEdit()
        Try
            Dim GridDA As New SqlDataAdapter("SELECT  wh_name , wh_id  FROM [Baha1].dbo.[vCombinedConfig] ORDER BY wh_delivery ", Conn)
            Dim GridDT As New DataTable
            GridDA.Fill(GridDT)
            CheckedComboBoxEdit1.Properties.DataSource = GridDT
            CheckedComboBoxEdit1.Properties.ValueMember = "wh_id"
            CheckedComboBoxEdit1.Properties.DisplayMember = "wh_name"
        Catch ex As Exception
            ' Closes the wait form opened by the Load handler before the message box, so the error
            ' is not hidden behind it.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    ''' <summary>
    ''' Builds one row per receipt day, warehouse and city, with Network being the sum of
    ''' total_received for receipts that pass the b_id, mode 'N' and checked1 filters. The two
    ''' branches differ only in the warehouse IN clause.
    ''' </summary>
    Private Sub Get_Weltenix()
        ' An empty edit value means no warehouse is checked, and then all warehouses are queried.
        If CheckedComboBoxEdit1.EditValue = "" Then
            MainForm.SplashScreenManager2.ShowWaitForm()
            Try
                ' Both date ranges must hold, so the result is their overlap: if From_dtp is
                ' earlier than gFromDate, rows before gFromDate are still left out.
                GSQLCmd.CommandText = "select a. Receipt_Date, wh_name,city_name, wh_id, wh_delivery
, sum(Network) AS Network
from 
(
SELECT Receipt_Date, total_received AS Network, w.wh_name, c.city_name, w.wh_id, wh_delivery
FROM [Baha1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Baha1].dbo.vCombinedConfig as w ON [Baha1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Baha1].dbo.vCombinedCity as c ON [Baha1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('N') AND checked1=0 " & " and receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gTodate
) AS a
group by a.Receipt_Date, wh_name,city_name, wh_id, wh_delivery order by wh_delivery"
                Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, Conn)
                selectCMD.CommandType = CommandType.Text
                ' .Date drops the time part of the picked value, so each bound is midnight of the
                ' chosen day.
                selectCMD.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
                selectCMD.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
                selectCMD.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
                selectCMD.Parameters.AddWithValue("@gTodate", gTodate.Date)
                Adapter.SelectCommand = selectCMD
                ' Clearing rows and then tables makes Fill build a fresh "Bookings" table instead
                ' of merging into the last result.
                ds.Clear()
                ds.Tables.Clear()
                Adapter.Fill(ds, "Bookings")
                GridControl1.DataSource = ds.Tables("Bookings")
                MainForm.SplashScreenManager2.CloseWaitForm()
            Catch ex As Exception
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
                XtraMessageBox.Show(ex.Message, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try
        Else
            MainForm.SplashScreenManager2.ShowWaitForm()
            Try
                ' EditValue is split on commas and each id gets its own parameter, so "3, 7"
                ' becomes "IN (@wh0, @wh1)" with values "3" and "7" after Trim removes the space
                ' left by the split.
                Dim whIds() As String = CheckedComboBoxEdit1.EditValue.ToString().Split(","c)
                Dim whParams As New List(Of String)
                For i As Integer = 0 To whIds.Length - 1
                    whParams.Add("@wh" & i)
                Next
                GSQLCmd.CommandText = "select a. Receipt_Date, wh_name,city_name, wh_id, wh_delivery
, sum(Network) AS Network
from 
(
SELECT Receipt_Date, total_received AS Network, w.wh_name, c.city_name, w.wh_id, wh_delivery
FROM [Baha1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Baha1].dbo.vCombinedConfig as w ON [Baha1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Baha1].dbo.vCombinedCity as c ON [Baha1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('N') AND checked1=0" &
                " and w.wh_id IN (" & String.Join(", ", whParams) & ")" &
                " and receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gTodate
) AS a
group by a.Receipt_Date, wh_name,city_name, wh_id, wh_delivery order by wh_delivery"
                ' Parameters are added in the same index order used to name them above, so @whN
                ' always matches whIds(N).
                Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, Conn)
                selectCMD.CommandType = CommandType.Text
                For i As Integer = 0 To whIds.Length - 1
                    selectCMD.Parameters.AddWithValue("@wh" & i, whIds(i).Trim())
                Next
                selectCMD.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
                selectCMD.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
                selectCMD.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
                selectCMD.Parameters.AddWithValue("@gTodate", gTodate.Date)
                Adapter.SelectCommand = selectCMD
                ds.Clear()
                ds.Tables.Clear()
                Adapter.Fill(ds, "Bookings")
                GridControl1.DataSource = ds.Tables("Bookings")
                MainForm.SplashScreenManager2.CloseWaitForm()
            Catch ex As Exception
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
                XtraMessageBox.Show(ex.Message, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Lists the single receipts behind one summary row, using the same base filters as
    ''' Get_Weltenix but matching the exact warehouse and receipt day taken from the focused row of
    ''' grdBookings.
    ''' </summary>
    Private Sub Get_Weltenix_Details()
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            GSQLCmd.CommandText = "SELECT Receipt_Date, receipt_no, total_received AS Network, w.wh_name, c.city_name
FROM [Baha1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Baha1].dbo.vCombinedConfig as w ON [Baha1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Baha1].dbo.vCombinedCity as c ON [Baha1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('N') AND checked1=0" & " and w.wh_id = @wh_id  and receipt_date = @receipt_date"
            Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, Conn)
            selectCMD.CommandType = CommandType.Text
            ' wh_id is passed as text, as the summary query's @wh parameters are.
            selectCMD.Parameters.AddWithValue("@wh_id", grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "wh_id").ToString)
            selectCMD.Parameters.AddWithValue("@receipt_date", CDate(grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "Receipt_Date")).Date)
            Adapter.SelectCommand = selectCMD
            ' Only ds_Details is cleared, so the summary in ds and GridControl1 stays as it was.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl2.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' The popup form is reused each time it opens, so removing the handler before adding it keeps
    ''' OkButton_Click attached once; removing a handler that was never added does nothing.
    ''' </summary>
    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim edit As CheckedComboBoxEdit = TryCast(sender, CheckedComboBoxEdit)
        Dim popup As CheckedPopupContainerForm = TryCast(edit.GetPopupEditForm(), CheckedPopupContainerForm)
        RemoveHandler popup.OkButton.Click, AddressOf OkButton_Click
        AddHandler popup.OkButton.Click, AddressOf OkButton_Click
    End Sub

    ''' <summary>
    ''' Filters the already loaded "Bookings" rows by the checked warehouses without going back to
    ''' the database. With nothing checked the grid is left as it was. Until Get_Weltenix has run,
    ''' there are no rows to filter.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs)
        Dim dv As DataView = New DataView(ds.Tables("Bookings"))
        Dim selectedItems = CheckedComboBoxEdit1.Properties.Items.Where(Function(item) item.CheckState = CheckState.Checked)
        ' The converted values are only counted; the filter itself uses the EditValue text.
        Dim selectedTags = selectedItems.Select(Function(item) CInt(item.Value)).ToArray()
        If selectedTags.Length > 0 Then
            ' EditValue's comma list goes straight into the expression, e.g. "3, 7" gives "wh_id
            ' IN (3, 7)".
            dv.RowFilter = "wh_id IN (" & CheckedComboBoxEdit1.EditValue & ")"
            GridControl1.DataSource = dv
        End If

    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Call Get_Weltenix()
    End Sub

    ''' <summary>
    ''' Formats the footer sum with grouping and no decimals: 1234567.8 is shown as "1,234,568" in a
    ''' culture that uses a comma as group separator.
    ''' </summary>
    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Private Sub gridview1_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    ''' <summary>
    ''' Remembers which footer summary was right-clicked in grdBookings, for item_Click to read
    ''' later.
    ''' </summary>
    Private sumItem As DevExpress.XtraGrid.GridColumnSummaryItem
    Private Sub grdBookings_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            ' A new menu item is created each time the menu opens, so its Click handler is
            ' attached once per item.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)
            ' add the menu item
            Dim item As New DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(item)
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub
    ''' <summary>
    ''' Copies the raw summary value, not the formatted footer text, so 1234567.8 is copied as it is
    ''' and not as "1,234,568".
    ''' </summary>
    Private Sub item_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If sumItem IsNot Nothing Then
            Dim value As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(value)
        End If
    End Sub
    ''' <summary>
    ''' Same as sumItem, but for the footer of GridView1, read by item_Click2.
    ''' </summary>
    Private sumItem2 As DevExpress.XtraGrid.GridColumnSummaryItem
    Private Sub GridView1_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            sumItem2 = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)
            ' add the menu item
            Dim item As New DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(item)
            AddHandler item.Click, AddressOf item_Click2
        End If
    End Sub
    Private Sub item_Click2(ByVal sender As Object, ByVal e As System.EventArgs)
        If sumItem2 IsNot Nothing Then
            Dim value As String = sumItem2.SummaryValue.ToString()
            Clipboard.SetText(value)
        End If
    End Sub
    ''' <summary>
    ''' Exports GridControl1 to the chosen file, then opens it in Excel through interop to autofit
    ''' the columns and save it again. Any name not ending in .xlsx is skipped without a message.
    ''' </summary>
    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And (SaveFileDialog1.FileName <> Nothing) Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim filename As String = SaveFileDialog1.FileName.ToString
                    Me.GridControl1.ExportToXlsx(filename)
                    Dim objApp As Microsoft.Office.Interop.Excel.Application
                    objApp = New Microsoft.Office.Interop.Excel.Application()
                    Try
                        Dim excelDoc As Microsoft.Office.Interop.Excel.Workbook = objApp.Workbooks.Open(filename)
                        Dim mysheet As Microsoft.Office.Interop.Excel.Worksheet
                        ' The sheet is looked up by the name "Sheet", which must match what
                        ' ExportToXlsx writes. Any failure goes to the Catch, which shows it.
                        mysheet = excelDoc.Sheets("Sheet")
                        ' Row 1 from column A to XFD covers every column a worksheet can have, so
                        ' every exported column is autofitted.
                        mysheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        excelDoc.Save()
                        excelDoc.Close()
                    Finally
                        ' Runs even when opening or saving fails, so the Excel instance started
                        ' above is always quit; alerts are turned off first so Quit does not wait
                        ' on a prompt.
                        objApp.DisplayAlerts = False
                        objApp.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :" & vbNewLine & SaveFileDialog1.FileName, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                ' Resets the dialog's file name so the next export does not start with the last
                ' file.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Same export steps as SimpleButton5_Click, but for the receipt details in GridControl2.
    ''' </summary>
    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And (SaveFileDialog1.FileName <> Nothing) Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim filename As String = SaveFileDialog1.FileName.ToString
                    Me.GridControl2.ExportToXlsx(filename)
                    Dim objApp As Microsoft.Office.Interop.Excel.Application
                    objApp = New Microsoft.Office.Interop.Excel.Application()
                    Try
                        Dim excelDoc As Microsoft.Office.Interop.Excel.Workbook = objApp.Workbooks.Open(filename)
                        Dim mysheet As Microsoft.Office.Interop.Excel.Worksheet
                        ' As in the summary export, the sheet is looked up by the name "Sheet",
                        ' and a failed lookup is reported by the outer Catch.
                        mysheet = excelDoc.Sheets("Sheet")
                        mysheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        excelDoc.Save()
                        excelDoc.Close()
                    Finally
                        objApp.DisplayAlerts = False
                        objApp.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :" & vbNewLine & SaveFileDialog1.FileName, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Torreto", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The grid's in-row button loads the receipts for the row focused in grdBookings.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Get_Weltenix_Details()
    End Sub
End Class
