' Lists receipts of mode 'T' that are not yet checked and sum them per receipt date and warehouse
' over a chosen date range, optionally limited to the warehouses ticked in CheckedComboBoxEdit1.
' On load, fillcomboxEdit fills the warehouse list, and SimpleButton1 runs Get_Weltenix to fill
' GridControl1. The button editor in a summary row runs Get_Weltenix_Details, which lists the
' single receipts behind the focused row of grdBookings in GridControl2. Both queries share
' Adapter and GSQLCmd, replacing the select command on each call. Each grid can be exported to an
' .xlsx file, and a footer total can be copied to the clipboard.
Imports System.Data.SqlClient

Public Class frm_TBank
    Dim Adapter As New SqlDataAdapter 'define Data adapter object to connect between data source and dataset
    Dim ds As New DataSet 'define dataset object
    Dim ds_Details As New DataSet 'define dataset object
    ''' <summary>
    ''' Only its CommandText is used, as a holder for the query text; each query builds a fresh
    ''' SqlCommand from it on Conn.
    ''' </summary>
    Dim GSQLCmd As New SqlCommand

    Dim selectCMD2 As New SqlCommand
    ''' <summary>
    ''' Footer summary item last right-clicked in grdBookings, set by grdBookings_PopupMenuShowing
    ''' and read by item_Click; sumItem2 does the same for GridView1 and item_Click2.
    ''' </summary>
    Dim sumItem As DevExpress.XtraGrid.GridColumnSummaryItem
    Dim sumItem2 As DevExpress.XtraGrid.GridColumnSummaryItem

    Private Sub frm_TBank_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' fillcomboxEdit runs while this wait form is showing, so on an error it closes the form
        ' itself; the visibility check below then stops a second close.
        MainForm.SplashScreenManager2.ShowWaitForm()

        ' Both pickers start at today, so the first search covers a single day unless the user
        ' changes them.
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        fillcomboxEdit()

        ' Each view gets a Sum on Network; the "{0}" text is replaced when the footer is
        ' custom-drawn.
        grdBookings.Columns("Network").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Network", "{0}")
        GridView1.Columns("Network").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Network", "{0}")

        If MainForm.SplashScreenManager2.IsSplashFormVisible Then
            MainForm.SplashScreenManager2.CloseWaitForm()
        End If
    End Sub
    Public Sub fillcomboxEdit()
        Try
            ' Warehouses are listed in wh_delivery order; the ticked wh_id values become the
            ' comma-separated EditValue that Get_Weltenix and OkButton_Click read.
            Dim da As SqlDataAdapter = New SqlDataAdapter("SELECT  wh_name , wh_id  FROM [Oblalin1].dbo.[vCombinedConfig] ORDER BY wh_delivery ", Conn)
            Dim dt As DataTable = New DataTable()
            da.Fill(dt)
            CheckedComboBoxEdit1.Properties.DataSource = dt
            CheckedComboBoxEdit1.Properties.ValueMember = "wh_id"
            CheckedComboBoxEdit1.Properties.DisplayMember = "wh_name"
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub Get_Weltenix()

        ' With no warehouse ticked, the query has no wh_id condition and covers every warehouse.
        If CheckedComboBoxEdit1.EditValue = "" Then
            'to show waiting form
            MainForm.SplashScreenManager2.ShowWaitForm()
            Try
                ' The inner query yields one row per receipt, and the outer query sums Network per
                ' date, warehouse and city; e.g. receipts of 100 and 250 on one date at one
                ' warehouse give a single row of 350. The date must fall inside both the picker
                ' range and gFromDate..gTodate, so pickers of 1–31 March with a global range of 10
                ' March–5 April return 10–31 March. Dates are written as yyyy/MM/dd with the
                ' invariant culture, so the text is the same under any user locale.
                GSQLCmd.CommandText = "select a. Receipt_Date, wh_name,city_name, wh_id, wh_delivery
, sum(Network) AS Network
from 
(
SELECT Receipt_Date, total_received AS Network, w.wh_name, c.city_name, w.wh_id, wh_delivery
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Oblalin1].dbo.vCombinedConfig as w ON [Oblalin1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Oblalin1].dbo.vCombinedCity as c ON [Oblalin1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('T') AND checked1=0  and receipt_date between '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and receipt_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and receipt_date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'
) AS a
group by a.Receipt_Date, wh_name,city_name, wh_id, wh_delivery order by wh_delivery"
                Dim sqlCmd = New SqlCommand(GSQLCmd.CommandText, Conn)
                sqlCmd.CommandType = CommandType.Text
                Adapter.SelectCommand = sqlCmd
                ' Clearing the tables as well as the rows lets Fill rebuild "Bookings" with the
                ' columns of the new result.
                ds.Clear()
                ds.Tables.Clear()
                Adapter.Fill(ds, "Bookings")
                GridControl1.DataSource = ds.Tables("Bookings")
                ' The wait form is closed inside the Try on success; the Catch closes it only if
                ' still visible.
                MainForm.SplashScreenManager2.CloseWaitForm()

            Catch ex As Exception
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Else
            'to show waiting form
            MainForm.SplashScreenManager2.ShowWaitForm()
            Try
                ' EditValue such as "3, 7" splits into "3" and " 7"; the values are trimmed when
                ' bound below.
                Dim whIds() As String = CStr(CheckedComboBoxEdit1.EditValue).Split(","c)
                Dim whParams As New List(Of String)
                For i As Integer = 0 To whIds.Length - 1
                    ' One placeholder per ticked warehouse, named @wh_id0, @wh_id1, …, so the IN
                    ' list below reads (@wh_id0,@wh_id1).
                    whParams.Add("@wh_id" & i)
                Next
                GSQLCmd.CommandText = "select a. Receipt_Date, wh_name,city_name, wh_id, wh_delivery
, sum(Network) AS Network
from 
(
SELECT Receipt_Date, total_received AS Network, w.wh_name, c.city_name, w.wh_id, wh_delivery
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Oblalin1].dbo.vCombinedConfig as w ON [Oblalin1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Oblalin1].dbo.vCombinedCity as c ON [Oblalin1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('T') AND checked1=0 and w.wh_id IN (" & String.Join(",", whParams) & ") and receipt_date between '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and receipt_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "' and receipt_date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'
) AS a
group by a.Receipt_Date, wh_name,city_name, wh_id, wh_delivery order by wh_delivery"
                Dim sqlCmd = New SqlCommand(GSQLCmd.CommandText, Conn)
                sqlCmd.CommandType = CommandType.Text
                ' Index i binds each placeholder to its own id, and AddWithValue passes it as a
                ' string.
                For i As Integer = 0 To whIds.Length - 1
                    sqlCmd.Parameters.AddWithValue("@wh_id" & i, whIds(i).Trim())
                Next
                Adapter.SelectCommand = sqlCmd
                ds.Clear()
                ds.Tables.Clear()
                Adapter.Fill(ds, "Bookings")
                GridControl1.DataSource = ds.Tables("Bookings")
                MainForm.SplashScreenManager2.CloseWaitForm()

            Catch ex As Exception
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Reads Receipt_Date and wh_id from the focused row of grdBookings, so a summary row must be
    ''' focused, and lists each receipt for that one date and warehouse without grouping.
    ''' </summary>
    Private Sub Get_Weltenix_Details()
        'to show waiting form
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            ' Unlike the summary query, this applies no date range; the focused row's date alone
            ' picks the receipts.
            GSQLCmd.CommandText = "SELECT Receipt_Date, receipt_no, total_received AS Network, w.wh_name, c.city_name
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
 INNER JOIN [Oblalin1].dbo.vCombinedConfig as w ON [Oblalin1].dbo.vCombinedReceipts.wh_id = w.wh_id
  INNER JOIN [Oblalin1].dbo.vCombinedCity as c ON [Oblalin1].dbo.vCombinedReceipts.city_id = c.city_id
where b_id > 0 and receipt_mode in ('T') AND checked1=0 and w.wh_id = @wh_id  and receipt_date = '" & Format(CDate(grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "Receipt_Date")).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "") & "'"
            Dim sqlCmd = New SqlCommand(GSQLCmd.CommandText, Conn)
            sqlCmd.CommandType = CommandType.Text
            sqlCmd.Parameters.AddWithValue("@wh_id", grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "wh_id").ToString)
            Adapter.SelectCommand = sqlCmd
            ' Uses its own DataSet so the summary table in ds stays intact while details load.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl2.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()

        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim editor As DevExpress.XtraEditors.CheckedComboBoxEdit = TryCast(sender, DevExpress.XtraEditors.CheckedComboBoxEdit)
        Dim popupForm As DevExpress.XtraEditors.Popup.CheckedPopupContainerForm = editor.GetPopupEditForm()

        ' The popup form is reused between openings; removing before adding keeps one
        ' subscription, else OkButton_Click would run once more for each opening.
        RemoveHandler popupForm.OkButton.Click, AddressOf OkButton_Click
        AddHandler popupForm.OkButton.Click, AddressOf OkButton_Click
    End Sub

    ''' <summary>
    ''' Filters the rows already loaded in "Bookings" on the client rather than querying again; when
    ''' nothing is ticked the grid keeps its current source.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs)
        Dim dv As New DataView(Me.ds.Tables("Bookings"))
        Dim selView As DevExpress.XtraEditors.Controls.CheckedListBoxItemCollection = CheckedComboBoxEdit1.Properties.Items
        Dim strFilter As String
        ' Ticked item values are converted with CInt, so each wh_id value must be numeric.
        Dim selIDs As Integer() = selView.Cast(Of DevExpress.XtraEditors.Controls.CheckedListBoxItem) _
            .Where(Function(item) item.CheckState = CheckState.Checked) _
            .Select(Function(item) CInt(item.Value)).ToArray()
        If selIDs.Length > 0 Then
            ' EditValue already holds the ticked ids separated by commas, so it serves directly as
            ' the IN list of the row filter.
            strFilter = "wh_id IN (" & CheckedComboBoxEdit1.EditValue & ")"
            dv.RowFilter = strFilter
            GridControl1.DataSource = dv
        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Weltenix()
    End Sub

    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' The sum is shown rounded with thousands separators, e.g. 1234567.8 appears as 1,234,568.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Private Sub gridview1_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            ' TryCast leaves sumItem as Nothing when the cell holds another summary type, which
            ' item_Click checks for.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)
            Dim addSetNull As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(addSetNull)
            ' The menu item is created anew each time the menu opens, so each one carries a single
            ' handler.
            AddHandler addSetNull.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Not sumItem Is Nothing Then
            Dim str As String
            ' Copies the raw summary value, not the rounded footer text; 1234567.8 is copied with
            ' its decimals.
            str = sumItem.SummaryValue.ToString
            Clipboard.SetText(str)
        End If
    End Sub

    Private Sub GridView1_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            sumItem2 = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)
            Dim addSetNull As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(addSetNull)
            AddHandler addSetNull.Click, AddressOf item_Click2
        End If
    End Sub
    Private Sub item_Click2(ByVal sender As Object, ByVal e As EventArgs)
        If Not sumItem2 Is Nothing Then
            Dim str As String
            str = sumItem2.SummaryValue.ToString
            Clipboard.SetText(str)
        End If
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click

        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            ' The filter lists only .xlsx, but the check below still skips the export when the
            ' typed name has another extension.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim path As String = SaveFileDialog1.FileName.ToString()
                    ' Writes the file first; Excel then opens it only to widen the columns.
                    GridControl1.ExportToXlsx(path)

                    'If you want to open excel after export 
                    Dim xlApp As New Microsoft.Office.Interop.Excel.Application
                    Try
                        Dim xlWb As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Open(path)
                        ' The worksheet is looked up by the name "Sheet"; if it has another name
                        ' this throws, the outer Catch shows the message, and the exported file
                        ' stays without autofit.
                        Dim xlWs As Microsoft.Office.Interop.Excel.Worksheet = xlWb.Sheets("Sheet")
                        ' A1:XFD1 spans every column of an .xlsx sheet, so all columns are widened
                        ' to their content.
                        xlWs.Range("A1:XFD1").EntireColumn.AutoFit() 'to autofit all columns
                        xlWb.Save()
                        xlWb.Close()
                    Finally
                        ' Runs even when opening or saving fails, so the Excel instance is told to
                        ' quit without prompting.
                        xlApp.DisplayAlerts = False
                        xlApp.Quit()
                    End Try
                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                ' Clears the name so the next export dialog opens with an empty file name.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click

        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim path As String = SaveFileDialog1.FileName.ToString()
                    ' Same steps as SimpleButton5_Click, but exports the detail grid,
                    ' GridControl2.
                    GridControl2.ExportToXlsx(path)

                    'If you want to open excel after export 
                    Dim xlApp As New Microsoft.Office.Interop.Excel.Application
                    Try
                        Dim xlWb As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Open(path)
                        Dim xlWs As Microsoft.Office.Interop.Excel.Worksheet = xlWb.Sheets("Sheet")
                        xlWs.Range("A1:XFD1").EntireColumn.AutoFit() 'to autofit all columns
                        xlWb.Save()
                        xlWb.Close()
                    Finally
                        xlApp.DisplayAlerts = False
                        xlApp.Quit()
                    End Try
                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        ' Runs on a click of the button editor in the grid; the detail query uses the focused row
        ' of grdBookings.
        Get_Weltenix_Details()
    End Sub
End Class
