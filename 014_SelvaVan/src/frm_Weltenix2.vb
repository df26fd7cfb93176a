' Builds a report with one row per entry of the combined configuration view, holding four sums
' taken from the combined refunds view, and shows it in a DevExpress grid that the user can total,
' copy from and export. The search button runs Get_Weltenix, which fills the form-level DataSet
' and binds its Bookings table to GridControl1; the footer sums added at load then total the bound
' columns. The summary context menu stores the clicked summary in sumItem so the later click
' handler can copy it. The export button writes the grid to an .xlsx file, then reopens it through
' Excel automation to widen its columns.
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Data.SqlClient
Imports System.Math

Public Class frm_Weltenix2
    ''' <summary>
    ''' Adapter and ds live for the whole form and are reused by every search; ds is emptied before
    ''' each fill.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    Dim ds As New DataSet
    Dim GSQLCmd As New SqlClient.SqlCommand
    Dim selectCMD2 As New SqlCommand
    ''' <summary>
    ''' Set when a footer summary menu opens and read by item_Click, so it always holds the summary
    ''' whose menu was opened last.
    ''' </summary>
    Dim sumItem As GridColumnSummaryItem

    Private Sub frm_Weltenix2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Now
        ToDate_dtp.EditValue = Now

        ' Each footer sum names a field that matches a column alias in the query, so these columns
        ' must exist in the grid; the "{0}" format is replaced at draw time by
        ' CustomDrawFooterCell.
        grdBookings.Columns("total").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total", "{0}")
        grdBookings.Columns("vat").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "vat", "{0}")
        grdBookings.Columns("lodg").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "lodg", "{0}")
        grdBookings.Columns("without_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "without_amt", "{0}")
        grdBookings.Columns("ins").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "ins", "{0}")
    End Sub
    Private Sub Get_Weltenix()
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try

            ' Each of the four derived tables groups by wh_id with the same filter, so a receipt
            ' counts only if it lies inside both the chosen range and the global gFromDate to
            ' gTodate range. The left joins keep every configuration row even with no receipts,
            ' leaving its sums null. The total, vat and lodg sums use receipt type 'F', while ins
            ' sums total_received for type 'I'. without_amt is total minus vat minus lodg; for
            ' example, 1000 - 150 - 50 gives 800, and a null in any of the three makes it null.
            GSQLCmd.CommandText = "SELECT wh_name, total,
vat,lodg, total- vat-lodg as without_amt,ins
FROM [Oblalin1].dbo.[vCombinedConfig] as wh
    left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received) AS total
    from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F') AND receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate 
    GROUP BY wh_id
    ) as total ON total.wh_id = wh.wh_id
   left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].Vat_Amount) AS vat
    from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F') AND receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate 
    GROUP BY wh_id
    ) as vat ON vat.wh_id = wh.wh_id
   left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].LodgingTaxAmount) AS lodg
    from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F') AND receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate 
    GROUP BY wh_id
    ) as lodg ON lodg.wh_id = wh.wh_id
     left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received) AS ins
    from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('I') AND receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate 
    GROUP BY wh_id
    ) as ins ON ins.wh_id = wh.wh_id
    ORDER BY wh.wh_delivery ASC"

            Dim selectCMD As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            selectCMD.CommandType = CommandType.Text
            ' The dates are sent with no time of day, so each bound compares as midnight of that
            ' day.
            selectCMD.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            selectCMD.Parameters.AddWithValue("@gToDate", gTodate.Date)
            Adapter.SelectCommand = selectCMD
            ' Removing the rows and then the tables makes Fill rebuild Bookings from scratch
            ' instead of adding rows to the previous result.
            ds.Clear()
            ds.Tables.Clear()
            Adapter.Fill(ds, "Bookings")
            GridControl1.DataSource = ds.Tables("Bookings")
            MainForm.SplashScreenManager2.CloseWaitForm()



        Catch ex As Exception
            ' The check skips closing a wait form that is no longer shown, such as when the error
            ' comes after it was already closed.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Weltenix()
    End Sub

    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = System.Drawing.Color.Black
        ' Shows the sum with thousands separators and no decimals, so 1234567.8 is drawn as
        ' 1,234,568.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)

    End Sub
    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            'Keep a reference to the clicked summary.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            'Create a menu item for copying the summary.
            Dim menuItem As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            'Add the copy menu item to the summary menu.
            e.Menu.Items.Add(menuItem)
            ' A new menu item is created each time the menu opens, so each item gets exactly one
            ' handler.
            AddHandler menuItem.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        'Copy the summary to the clipboard.
        If sumItem IsNot Nothing Then
            ' Copies the raw summary value rather than the rounded footer text, so any decimals
            ' are kept.
            Dim value As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(value)
        End If
    End Sub

    Private Sub grdBookings_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles grdBookings.CustomDrawCell
        ' Only the single focused cell is tinted, not the whole focused row.
        If e.RowHandle = grdBookings.FocusedRowHandle AndAlso e.Column Is grdBookings.FocusedColumn Then
            e.Appearance.BackColor = System.Drawing.Color.Salmon
            e.Appearance.BorderColor = System.Drawing.Color.DarkRed
        End If

    End Sub

    ''' <summary>
    ''' Clicking a data cell focuses it and opens its editor. SelectAll followed by Select(0, 0)
    ''' leaves the caret at the start with nothing selected. Editors that are not TextEdit are left
    ''' open as they are.
    ''' </summary>
    Private Sub grdBookings_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grdBookings.MouseUp

        Dim View As GridView = TryCast(sender, GridView)
        Dim HitInfo As GridHitInfo = View.CalcHitInfo(e.Location)

        If HitInfo.InRowCell Then
            View.FocusedColumn = HitInfo.Column
            View.FocusedRowHandle = HitInfo.RowHandle

            View.ShowEditor()
            Dim Editor As TextEdit = TryCast(View.ActiveEditor, TextEdit)
            If Editor Is Nothing Then Return

            Editor.SelectAll()
            Editor.Select(0, 0)
        End If
    End Sub

    Private Sub grdBookings_MouseEnter(sender As Object, e As EventArgs) Handles grdBookings.MouseEnter
        ' Each time the mouse enters the grid, the focused cell's display text replaces the
        ' clipboard contents; empty text leaves the clipboard untouched.
        Dim displayText As String = grdBookings.GetFocusedDisplayText()
        If Not String.IsNullOrEmpty(displayText) Then
            Clipboard.SetText(displayText)
        End If

    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK And SaveFileDialog1.FileName <> vbNullString Then
                ' A name without the .xlsx extension exports nothing and shows no message, though
                ' the file name is still reset below.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim filename As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(filename)
                    Dim app As New Microsoft.Office.Interop.Excel.Application
                    Dim book As Microsoft.Office.Interop.Excel.Workbook
                    Dim sheet As Microsoft.Office.Interop.Excel.Worksheet
                    Try
                        book = app.Workbooks.Open(filename)
                        ' Looks the worksheet up by the name "Sheet". If the file has no sheet by
                        ' that name, the error reaches the outer Catch after the Finally has quit
                        ' Excel.
                        sheet = book.Sheets("Sheet")
                        ' Taking the entire columns of row 1 across all sheet columns autofits
                        ' every column in the sheet.
                        sheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        book.Save()
                        book.Close()
                    Finally
                        ' Alerts are turned off so no prompt holds up Quit. This runs whether or
                        ' not the workbook opened.
                        app.DisplayAlerts = False
                        app.Quit()
                    End Try
                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If

                ' Clearing the name means the next dialog opens with an empty file name.
                SaveFileDialog1.FileName = vbNullString
            End If

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
