' A reporting form that totals receipt and refund amounts for each row of vCombinedConfig over a
' chosen date range, and lets the user copy and export the results. Loading the form sets both
' date pickers to today and adds sum summaries to the grid footer. The first button runs
' Get_Weltenix, which fills the shared DataSet and binds it to GridControl1; the grid view draws
' the footer totals with number formatting. The popup menu handler stores the clicked footer
' summary in sumItem so the menu item's click handler can copy it. The other button exports the
' grid to an .xlsx file and then auto-fits its columns through Excel interop.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Data.SqlClient

Public Class frm_Weltenix

    ''' <summary>
    ''' Set by the summary popup menu and read by item_Click, so it always refers to the footer cell
    ''' whose menu was opened most recently.
    ''' </summary>
    Dim sumItem As GridColumnSummaryItem
    ''' <summary>
    ''' The adapter and DataSet live as long as the form and are reused on each run; Get_Weltenix
    ''' empties the DataSet before refilling it.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    Dim ds As New DataSet
    ''' <summary>
    ''' Only its CommandText is used, as the source for the command that actually runs.
    ''' </summary>
    Dim GSQLCmd As New SqlCommand
    Dim selectCMD2 As New SqlCommand
    ''' <summary>
    ''' Because both pickers start at today, the first query covers a single day unless the user
    ''' changes them.
    ''' </summary>
    Private Sub frm_Weltenix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now

        ' Each summary needs a grid column with this field name, matching an alias in the query.
        ' The "{0}" format is replaced when the footer is drawn in
        ' grdBookings_CustomDrawFooterCell.
        grdBookings.Columns("cash_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cash_amt", "{0}")
        grdBookings.Columns("C").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "C", "{0}")
        grdBookings.Columns("O").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "O", "{0}")
        grdBookings.Columns("N").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "N", "{0}")
        grdBookings.Columns("T").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "T", "{0}")
        grdBookings.Columns("Ins").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Ins", "{0}")
        grdBookings.Columns("vat").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "vat", "{0}")
        grdBookings.Columns("lodg").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "lodg", "{0}")
        grdBookings.Columns("other").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "other", "{0}")
        grdBookings.Columns("without_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "without_amt", "{0}")
    End Sub
    ''' <summary>
    ''' Builds one query with a parameterized date range, fills the "Bookings" table and binds it to
    ''' the grid, showing the wait form while it runs.
    ''' </summary>
    Private Sub Get_Weltenix()
        Try
            ' Any failure to open the connection is swallowed here. The query below then fails,
            ' and its catch closes the wait form and shows the message.
            If GlobalModule.Conn.State <> ConnectionState.Open Then
                GlobalModule.OpenConn()
            End If
        Catch ex As Exception
        End Try

        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            ' Each derived table sums one measure per wh_id, and the left joins keep every
            ' vCombinedConfig row, so a row with no matching receipts shows NULL rather than zero.
            ' Receipts must pass both date windows, which leaves their overlap: pickers 1–31 Jan
            ' with a global range of 10 Jan–5 Feb count only 10–31 Jan. without_amt subtracts VAT
            ' and lodging tax per receipt, so 1000 − 150 − 50 gives 800.
            GSQLCmd.CommandText = "SELECT wh_name, cash_amt,rfund.rf_amt,
C, N, O, T, Ins, vat, lodg, other, without_amt
FROM [Oblalin1].dbo.[vCombinedConfig] as wh

   left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS cash_amt
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as cash_amt on cash_amt.wh_id = wh.wh_id

    left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received) AS rf_amt
    from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F', 'I') AND receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate
    GROUP BY wh_id
    ) as rfund ON rfund.wh_id = wh.wh_id

    left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS C
    from [Oblalin1].[dbo].[vCombinedReceipts]
      WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('C') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as C on C.wh_id = wh.wh_id

    left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS N
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('N') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as N on N.wh_id = wh.wh_id

    left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS O
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('O') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as O on O.wh_id = wh.wh_id

	  left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS T
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_mode  IN ('T') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as T on T.wh_id = wh.wh_id

	  left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS Ins
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as Ins on Ins.wh_id = wh.wh_id

     left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].Vat_Amount)  AS vat
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as vat on vat.wh_id = wh.wh_id

	 left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].LodgingTaxAmount)  AS lodg
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as lodg on lodg.wh_id = wh.wh_id

	 left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received)  AS other
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('O') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as other on other.wh_id = wh.wh_id

	 left outer join  (
    select wh_id, sum([Oblalin1].[dbo].[vCombinedReceipts].total_received-Vat_Amount-LodgingTaxAmount)  AS without_amt
    from [Oblalin1].[dbo].[vCombinedReceipts]
    WHERE receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate AND [Oblalin1].[dbo].[vCombinedReceipts].receipt_type  IN ('R', 'O', 'I') AND [Oblalin1].[dbo].[vCombinedReceipts].checked1=0
    GROUP BY wh_id
    ) as without_amt on without_amt.wh_id = wh.wh_id
    ORDER BY wh.wh_delivery ASC"

            Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, GlobalModule.Conn)
            selectCMD.CommandType = CommandType.Text
            ' .Date drops the time of day, so each picker value is passed as midnight of its date.
            selectCMD.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@gFromDate", GlobalModule.gFromDate.Date)
            selectCMD.Parameters.AddWithValue("@gToDate", GlobalModule.gTodate.Date)
            Adapter.SelectCommand = selectCMD

            ' The tables are also removed so that Fill rebuilds "Bookings" with the schema of the
            ' current query rather than appending to an old table.
            ds.Clear()
            ds.Tables.Clear()

            Adapter.Fill(ds, "Bookings")

            GridControl1.DataSource = ds.Tables("Bookings")

            ' The wait form is closed here only when the query succeeds.
            MainForm.SplashScreenManager2.CloseWaitForm()

        Catch ex As Exception
            ' The wait form is closed here as well so a failed query does not leave it open, and
            ' the error is shown.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Weltenix()
    End Sub

    ''' <summary>
    ''' Centers each footer total and formats it with thousands separators and no decimals, so
    ''' 1234567.8 shows as "1,234,568".
    ''' </summary>
    Private Sub grdBookings_CustomDrawFooterCell(ByVal sender As Object, ByVal e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    ''' <summary>
    ''' Runs only for the footer summary menu. A new menu item and handler are created each time the
    ''' menu opens, and sumItem records which summary it will copy.
    ''' </summary>
    Private Sub grdBookings_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(item)
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(sender As Object, e As EventArgs)
        If sumItem IsNot Nothing Then
            ' This copies the raw summary value, not the formatted footer text, so 1234567.8 is
            ' copied as "1234567.8".
            Dim result As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(result)
        End If
    End Sub

    'click on Cell edit 

    Private Sub grdBookings_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles grdBookings.CustomDrawCell
        ' Only the focused cell of the focused row gets the highlight colors.
        If e.RowHandle = grdBookings.FocusedRowHandle AndAlso e.Column Is grdBookings.FocusedColumn Then
            e.Appearance.BackColor = Color.Salmon
            e.Appearance.BorderColor = Color.DarkRed
        End If

    End Sub
    ''' <summary>
    ''' Moves focus to the clicked cell and opens its editor at once, so one click starts editing.
    ''' </summary>
    Private Sub grdBookings_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grdBookings.MouseUp
        Dim view As GridView = CType(sender, GridView)
        Dim info As GridHitInfo = view.CalcHitInfo(e.Location)
        If info.InRowCell Then
            view.FocusedColumn = info.Column
            view.FocusedRowHandle = info.RowHandle
            'The next action enables quick editors. 
            view.ShowEditor()
            Dim textEdit As TextEdit = TryCast(CType(sender, GridView).ActiveEditor, TextEdit)
            If textEdit IsNot Nothing Then
                ' Selecting all and then selecting a zero-length range at position 0 leaves the
                ' caret at the start with no text highlighted.
                textEdit.SelectAll()
                textEdit.[Select](0, 0)
            End If
        End If
    End Sub
    'Click on Edit Cell Ends here

    Private Sub grdBookings_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles grdBookings.KeyDown
        'Specifying the ctrl + C key combination to handle
        If e.Control AndAlso e.KeyCode = Keys.C Then
            ' Ctrl+C copies the view's selection through the grid's own copy, and marking the key
            ' handled stops any further handling of the key.
            Dim view As BaseView = TryCast(sender, BaseView)
            'Copy data to the clipboard
            view.CopyToClipboard()
            e.Handled = True
        End If
    End Sub

    'Click on Cell Copy
    Private Sub grdBookings_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles grdBookings.MouseEnter
        'Use the GetFocusedDisplayText() method to return text displayed 
        'within the used editor when you move the focus by code 
        'via the FocusedRowHandle and FocusedColumn properties
        Dim clipBoardData As String = grdBookings.GetFocusedDisplayText()
        ' Whenever the mouse enters the grid, the focused cell's displayed text replaces the
        ' clipboard contents. Empty text leaves the clipboard unchanged.
        If Not String.IsNullOrEmpty(clipBoardData) Then
            'Copy data to the clipboard
            Clipboard.SetText(clipBoardData)
        End If
    End Sub
    'click on Cell Copy ends here

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            ' With And, both conditions are evaluated. A cancelled dialog fails the first
            ' condition, so nothing is exported.
            If SaveFileDialog1.ShowDialog = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                ' A name not ending in ".xlsx", in any letter case, skips the export and its
                ' message.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim fileName As String = SaveFileDialog1.FileName.ToString
                    ' The grid is exported first, then the saved file is reopened in Excel only to
                    ' auto-fit its columns.
                    GridControl1.ExportToXlsx(fileName)

                    ' open excel
                    Dim oExcel As New Microsoft.Office.Interop.Excel.Application
                    Dim oBooks As Microsoft.Office.Interop.Excel.Workbooks
                    Dim oBook As Microsoft.Office.Interop.Excel.Workbook
                    Dim oSheets As Microsoft.Office.Interop.Excel.Sheets
                    Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet

                    Try
                        oBooks = oExcel.Workbooks
                        oBook = oBooks.Open(fileName)          'name of the workbook to open
                        oSheets = oBook.Sheets
                        ' The sheet is looked up by the name "Sheet". If no sheet has that name, the
                        ' lookup throws and the catch below shows the error.
                        oSheet = CType(oSheets("Sheet"),
                               Microsoft.Office.Interop.Excel.Worksheet)   'name of the sheet
                        ' The range A1 to XFD1 spans every worksheet column, so each column is
                        ' auto-fitted to its content.
                        oSheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        oBook.Save()
                        oBook.Close()
                    Finally
                        ' The Finally block turns off alerts and quits Excel even when opening or
                        ' saving fails. The exception then reaches the outer catch, which shows
                        ' it, and the success message is skipped.
                        oExcel.DisplayAlerts = False
                        oExcel.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                ' Clearing the name means the next export dialog starts with no file name
                ' preselected.
                SaveFileDialog1.FileName = Nothing
            End If

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
