' Lets the user pick a date range and, optionally, some buildings, then loads receipts of mode 'O'
' into a totals grid summed per receipt date and building. A second grid drills into the single
' receipts behind the focused totals row. On load, the form fills the building checklist and adds
' Network sum footers to both views. The search button opens the shared connection and calls
' Get_Weltenix, whose "Bookings" table in ds is also what the checklist's OK button filters in
' memory. The details query reads the date and wh_id of the focused row in grdBookings, so the
' totals must be loaded first; both grids export to xlsx and both footers can copy their sum to
' the clipboard.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Globalization
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Menu
Public Class frm_Online
    ''' <summary>
    ''' Shared by both loaders; each one replaces SelectCommand with its own new command before
    ''' filling.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    ''' <summary>
    ''' Holds the "Bookings" totals table that GridControl1 shows and that OkButton_Click filters
    ''' without going back to the database.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Holds the "Bookings_Details" table for GridControl2; it is rebuilt on every details load.
    ''' </summary>
    Dim ds_Details As New DataSet
    ''' <summary>
    ''' Only its CommandText is used, as a holder for the query text; the queries themselves run
    ''' through new SqlCommand objects.
    ''' </summary>
    Dim GSQLCmd As New SqlCommand
    Dim selectCMD2 As New SqlCommand
    ''' <summary>
    ''' Set when the grdBookings footer menu opens and read later by item_Click, so it always refers
    ''' to the footer cell that was last right-clicked.
    ''' </summary>
    Dim sumItem As GridColumnSummaryItem 'xtragrid summary
    Dim sumItem2 As GridColumnSummaryItem 'xtragrid summary

    Private Sub frm_Online_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' fillcomboxEdit may close the wait form itself on error, so the check below avoids
        ' closing it a second time.
        MainForm.SplashScreenManager2.ShowWaitForm()
        ' Both pickers start at today, so the first search covers a single day.
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        fillcomboxEdit()
        ' The Network sums are added here in code; the CustomDrawFooterCell handlers below
        ' reformat their footer text.
        grdBookings.Columns("Network").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Network", "{0}")
        GridView1.Columns("Network").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Network", "{0}")
        If MainForm.SplashScreenManager2.IsSplashFormVisible Then
            MainForm.SplashScreenManager2.CloseWaitForm()
        End If
    End Sub
    ''' <summary>
    ''' wh_id is the value member, so the editor's EditValue becomes the list of checked building
    ''' ids. If loading fails, the list stays empty and the error is shown.
    ''' </summary>
    Sub fillcomboxEdit()
        Try
            ' Ordered by wh_delivery, the same order the totals query sorts by, so the checklist
            ' matches the grid's building order.
            Dim branchAdapter As New SqlDataAdapter("SELECT  wh_name , wh_id  FROM [Oblalin1].dbo.[vCombinedConfig] ORDER BY wh_delivery ", Conn)
            Dim branchTable As New DataTable
            branchAdapter.Fill(branchTable)
            CheckedComboBoxEdit1.Properties.DataSource = branchTable
            CheckedComboBoxEdit1.Properties.ValueMember = "wh_id"
            CheckedComboBoxEdit1.Properties.DisplayMember = "wh_name"
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub Get_Weltenix()
        ' Nothing checked means no building filter. In VB a Nothing EditValue also compares equal
        ' to "", so it takes this branch too.
        If CheckedComboBoxEdit1.EditValue = "" Then
            MainForm.SplashScreenManager2.ShowWaitForm()
            Try
                ' The receipt date is filtered twice: between the two pickers, and within
                ' gFromDate..gTodate. Only the overlap is returned; for example, pickers of 1–31
                ' March with gFromDate of 10 March give 10–31 March. Dates are written as
                ' yyyy/MM/dd with the invariant culture, so the SQL literal does not depend on the
                ' machine's locale.
                GSQLCmd.CommandText = "select a. Receipt_Date, wh_name,city_name, wh_id, wh_delivery
, sum(Network) AS Network
from 
(
SELECT Receipt_Date, total_received AS Network, w.wh_name, c.city_name, w.wh_id, wh_delivery
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Oblalin1].dbo.vCombinedConfig as w ON [Oblalin1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Oblalin1].dbo.vCombinedCity as c ON [Oblalin1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('O') AND checked1=0  and receipt_date between '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and receipt_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and receipt_date<='" & Format(gTodate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
) AS a
group by a.Receipt_Date, wh_name,city_name, wh_id, wh_delivery order by wh_delivery"
                Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, Conn)
                selectCMD.CommandType = CommandType.Text
                Adapter.SelectCommand = selectCMD
                ' Clearing the rows and then the tables lets Fill rebuild "Bookings" with this
                ' query's columns instead of appending to old rows.
                ds.Clear()
                ds.Tables.Clear()
                Adapter.Fill(ds, "Bookings")
                GridControl1.DataSource = ds.Tables("Bookings")
                ' The wait form is closed on both the success path and the catch path, since each
                ' one ends the work started above.
                MainForm.SplashScreenManager2.CloseWaitForm()
            Catch ex As Exception
                MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MainForm.SplashScreenManager2.ShowWaitForm()
            Try
                ' Each checked id is parsed with CInt and written back as text, so the IN list
                ' holds only integers, e.g. "3, 7" becomes "3,7". A part that is not a number
                ' throws here and is handled by the catch.
                Dim whIds As String = String.Join(",", CStr(CheckedComboBoxEdit1.EditValue).Split(","c).Select(Function(id) CInt(id).ToString()))
                GSQLCmd.CommandText = "select a. Receipt_Date, wh_name,city_name, wh_id, wh_delivery
, sum(Network) AS Network
from 
(
SELECT Receipt_Date, total_received AS Network, w.wh_name, c.city_name, w.wh_id, wh_delivery
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Oblalin1].dbo.vCombinedConfig as w ON [Oblalin1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Oblalin1].dbo.vCombinedCity as c ON [Oblalin1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('O') AND checked1=0 and w.wh_id IN (" & whIds & ") and receipt_date between '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and receipt_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and receipt_date<='" & Format(gTodate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
) AS a
group by a.Receipt_Date, wh_name,city_name, wh_id, wh_delivery order by wh_delivery"
                Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, Conn)
                selectCMD.CommandType = CommandType.Text
                Adapter.SelectCommand = selectCMD
                ds.Clear()
                ds.Tables.Clear()
                Adapter.Fill(ds, "Bookings")
                GridControl1.DataSource = ds.Tables("Bookings")
                MainForm.SplashScreenManager2.CloseWaitForm()
            Catch ex As Exception
                MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub
    Private Sub Get_Weltenix_Details()
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            ' Returns the ungrouped receipts for one building on one date, both taken from the
            ' focused row of grdBookings. The wh_id goes in as a parameter and the date as an
            ' invariant yyyy/MM/dd literal.
            GSQLCmd.CommandText = "SELECT Receipt_Date, receipt_no, total_received AS Network, w.wh_name, c.city_name
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Oblalin1].dbo.vCombinedConfig as w ON [Oblalin1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Oblalin1].dbo.vCombinedCity as c ON [Oblalin1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('O') AND checked1=0 and w.wh_id =@wh_id  and receipt_date = '" & Format(CDate(grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "Receipt_Date")).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'"

            Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, Conn)
            selectCMD.CommandType = CommandType.Text
            ' AddWithValue takes the parameter type from the cell value read from the focused row.
            selectCMD.Parameters.AddWithValue("@wh_id", grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "wh_id"))
            Adapter.SelectCommand = selectCMD
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl2.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The OK button handler is removed before it is added, so it stays attached exactly once
    ''' however often the popup opens. Removing through a new delegate works because delegates
    ''' compare equal by target and method.
    ''' </summary>
    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim edit As CheckedComboBoxEdit = TryCast(sender, CheckedComboBoxEdit)
        Dim form As Popup.CheckedPopupContainerForm = edit.GetPopupEditForm()
        RemoveHandler form.OkButton.Click, New EventHandler(AddressOf OkButton_Click)
        AddHandler form.OkButton.Click, New EventHandler(AddressOf OkButton_Click)
    End Sub
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dv As System.Data.DataView
        ' Filters the already-loaded totals in memory instead of running the query again.
        dv = New DataView(ds.Tables("Bookings"))

        ' ids_arr is only used to see whether anything is checked. With no items checked, the grid
        ' keeps whatever source it already had.
        Dim ids_arr() As Integer = CheckedComboBoxEdit1.Properties.Items.Where(Function(item) item.CheckState = System.Windows.Forms.CheckState.Checked).Select(Function(item) CInt(item.Value)).ToArray()
        If ids_arr.Length > 0 Then

            ' The filter uses the editor's comma-separated text directly, e.g. "wh_id IN (3, 7)".
            dv.RowFilter = "wh_id IN (" & CheckedComboBoxEdit1.EditValue & ")"
            ' The grid is now bound to the view rather than the table; the next Get_Weltenix binds
            ' it back to the table.
            GridControl1.DataSource = dv

        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            ' Any failure to open the connection is swallowed here; the fill inside Get_Weltenix
            ' then raises its own error, which it shows.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception
        End Try
        Get_Weltenix()
    End Sub

    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = System.Drawing.Color.Black
        ' Shows the sum with thousands separators and no decimals, e.g. 1234567.8 displays as
        ' "1,234,568".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Private Sub gridview1_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = System.Drawing.Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType <> GridMenuType.Summary Then
            Return
        End If

        ' TryCast gives Nothing when the footer item is not a column summary, and item_Click then
        ' copies nothing. A new menu item and handler are created each time the menu opens.
        sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
        If True Then
            Dim menuitemDistinctCount As New DXMenuItem("Copy to clipboard")
            CType(e.Menu, DXSubMenuItem).Items.Add(menuitemDistinctCount)

            AddHandler menuitemDistinctCount.Click, New EventHandler(AddressOf item_Click)
        End If
    End Sub
    Private Sub item_Click(sender As Object, e As EventArgs)
        If sumItem IsNot Nothing Then
            ' Copies the raw SummaryValue, e.g. 1234567.8, not the formatted footer text.
            Dim theValue As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(theValue)
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as grdBookings_PopupMenuShowing, but for GridView1, storing the
    ''' item in sumItem2.
    ''' </summary>
    Private Sub GridView1_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        If e.MenuType <> GridMenuType.Summary Then
            Return
        End If

        sumItem2 = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
        If True Then
            Dim menuitemDistinctCount As New DXMenuItem("Copy to clipboard")
            CType(e.Menu, DXSubMenuItem).Items.Add(menuitemDistinctCount)

            AddHandler menuitemDistinctCount.Click, New EventHandler(AddressOf item_Click2)
        End If
    End Sub
    Private Sub item_Click2(sender As Object, e As EventArgs)
        If sumItem2 IsNot Nothing Then
            Dim theValue As String = sumItem2.SummaryValue.ToString()
            Clipboard.SetText(theValue)
        End If
    End Sub

    ''' <summary>
    ''' Exports the totals grid. The file is then reopened through Excel Interop to auto-fit its
    ''' columns, which needs Excel installed and a sheet named "Sheet". Excel is closed on any failure
    ''' and the catch shows it.
    ''' </summary>
    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then

                ' A name that does not end in .xlsx is skipped silently, with no export and no
                ' message.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim strFile As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(strFile)

                    Dim oExcel As Excel.Application = New Excel.Application()
                    Try
                        Dim oBooks As Excel.Workbook = oExcel.Workbooks.Open(strFile)

                        Dim oSheet As Excel.Worksheet = oBooks.Sheets("Sheet")

                        ' A1:XFD1 spans every column of the first row, so AutoFit applies to all
                        ' columns of the sheet.
                        oSheet.Range("A1:XFD1").EntireColumn.AutoFit()

                        oBooks.Save()
                        oBooks.Close()
                    Finally
                        oExcel.Quit()
                    End Try
                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName, "RENREVAN", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                End If
                ' Clearing the name means the next export dialog opens without the previous file
                ' prefilled.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Works like SimpleButton5_Click but exports GridControl2, the details grid, with the same
    ''' Excel auto-fit step and the same rules for the file name.
    ''' </summary>
    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then

                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim strFile As String = SaveFileDialog1.FileName.ToString()
                    GridControl2.ExportToXlsx(strFile)

                    Dim oExcel As Excel.Application = New Excel.Application()
                    Try
                        Dim oBooks As Excel.Workbook = oExcel.Workbooks.Open(strFile)

                        Dim oSheet As Excel.Worksheet = oBooks.Sheets("Sheet")

                        oSheet.Range("A1:XFD1").EntireColumn.AutoFit()

                        oBooks.Save()
                        oBooks.Close()
                    Finally
                        oExcel.Quit()
                    End Try
                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName, "RENREVAN", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                End If
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the details for whichever row is focused in grdBookings.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Get_Weltenix_Details()
    End Sub
End Class
