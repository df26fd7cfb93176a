' Shows month-by-month totals of receipts, refunds, their difference and expenses for one chosen
' year, either for the branch picked in SearchLookUpEdit1 (shown in GridControl1) or for all
' branches (shown in GridControl2). Load fills the branch lookup and the year list and adds sum
' footers to both grid views. The search button and the tab change call PopulateGrid_one or
' PopulateGrid_All, which read the year and branch from those editors and bind a fresh table to
' their grid. The export button writes the current tab's grid to an .xlsx file, and footer
' right-click menus copy a column total through the sumItem and sumItem2 fields.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports Excel = Microsoft.Office.Interop.Excel
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Data
Public Class frmClosingYear
    Dim cmd As New SqlCommand
    Dim da As SqlDataAdapter
    Dim ds As DataSet
    Dim tables As DataTableCollection
    Private source1 As New BindingSource()
    Dim MDC As New clsWork
    ''' <summary>
    ''' Shared by both PopulateGrid methods, each of which replaces it with a new table before
    ''' binding, so the grid bound earlier keeps its own older table.
    ''' </summary>
    Dim dt As New System.Data.DataTable
    Public QueryString As String

    ''' <summary>
    ''' Each holds the footer summary under the last right-click in its view. The popup handlers set
    ''' them and the menu item click handlers read them; TryCast leaves Nothing when the footer cell
    ''' has no column summary.
    ''' </summary>
    Private sumItem, sumItem2 As GridColumnSummaryItem
    Private Sub frmClosingYear_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        MainForm.SplashScreenManager2.ShowWaitForm()

        PopulateBranch()
        populateYears()

        ' Columns REC, REF, IRAD and EXP must already exist in both views, because data is bound
        ' only later by a search. The "{0}" format here is overridden by the CustomDrawFooterCell
        ' handlers.
        Booking_DGV.Columns("REC").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "REC", "{0}")
        Booking_DGV.Columns("REF").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "REF", "{0}")
        Booking_DGV.Columns("IRAD").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "IRAD", "{0}")
        Booking_DGV.Columns("EXP").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "EXP", "{0}")

        GridView1.Columns("REC").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "REC", "{0}")
        GridView1.Columns("REF").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "REF", "{0}")
        GridView1.Columns("IRAD").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "IRAD", "{0}")
        GridView1.Columns("EXP").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "EXP", "{0}")

        MainForm.SplashScreenManager2.CloseWaitForm()


    End Sub
    Public Sub PopulateGrid_one(ByVal param1 As String)
        Dim SqlString As String

        Try
            ' Each UNION branch fills only one of REC, REF or EXP and puts zero in the others, so
            ' summing per year and month keeps the three sources apart. IRAD is receipts minus
            ' refunds: for receipts of 1000 and 200 and one refund of 150 in a month, REC is 1200,
            ' REF 150 and IRAD 1050. Expense categories 712 to 715 are left out, and a month with
            ' no rows in any source gives no row.
            SqlString = "SELECT DATEPART(Year, receipt_date) Year_, DATEPART(Month, receipt_date) Month_, SUM(REC) as REC, SUM(REF) AS REF," & vbCrLf &
                "SUM(REC)-SUM(REF) AS IRAD, SUM(EXP) AS EXP" & vbCrLf &
                "FROM " & vbCrLf &
                "(SELECT  Receipt_Date, total_received As REC, 0 AS REF, 0 as EXP" & vbCrLf &
                "FROM [Oblalin1].[dbo].[vCombinedReceipts]" & vbCrLf &
                "WHERE DATEPART(Year, receipt_date)=@Year and wh_id=@WhId" & vbCrLf &
                "UNION ALL " & vbCrLf &
                "SELECT  Receipt_Date, 0 As REC, total_received AS REF, 0 as EXP" & vbCrLf &
                "FROM [Oblalin1].[dbo].[vCombinedRefunds] " & vbCrLf &
                "WHERE DATEPART(Year, receipt_date)=@Year and wh_id=@WhId " & vbCrLf &
                "UNION ALL " & vbCrLf &
                "SELECT  exp_date as Receipt_Date, 0 As REC, 0 AS REF, exp_amt as EXP" & vbCrLf &
                "FROM [Oblalin1].[dbo].[vCombinedExpense]" & vbCrLf &
                "WHERE expcat_id not in (712,713,714,715) and DATEPART(Year, exp_date)=@Year and wh_id=@WhId " & vbCrLf &
                vbCrLf &
                ") as a" & vbCrLf &
                "GROUP BY DATEPART(Year, receipt_date), DATEPART(Month, receipt_date)" & vbCrLf &
                "ORDER BY Year_, Month_"

            ds = New DataSet()
            tables = ds.Tables
            dt = New DataTable()

            ' The shared Conn is opened only when needed and is left open afterwards.
            If Conn.State = ConnectionState.Open Then
            Else
                OpenConn()
            End If
            cmd.Connection = Conn
            da = New SqlDataAdapter(SqlString, Conn)
            ' The year is passed as the combo text, so SQL Server converts it when comparing with
            ' the integer DATEPART result.
            da.SelectCommand.Parameters.AddWithValue("@Year", ComboBoxEdit1.Text)
            ' EditValue is the wh_id chosen in the lookup; PopulateBranch sets it to the first
            ' branch on load.
            da.SelectCommand.Parameters.AddWithValue("@WhId", SearchLookUpEdit1.EditValue)

            da.Fill(dt)
            ' On any error the message box is shown and GridControl1 keeps whatever it showed
            ' before.
            GridControl1.DataSource = dt

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    Public Sub PopulateGrid_All(ByVal param1 As String)
        Dim SqlString As String

        Try
            ' Same query as PopulateGrid_one without the wh_id filters, so each month sums rows
            ' from every branch.
            SqlString = "SELECT DATEPART(Year, receipt_date) Year_, DATEPART(Month, receipt_date) Month_, SUM(REC) as REC, SUM(REF) AS REF," & vbCrLf &
                "SUM(REC)-SUM(REF) AS IRAD,  SUM(EXP) AS EXP" & vbCrLf &
                "FROM " & vbCrLf &
                "(SELECT  Receipt_Date, total_received As REC, 0 AS REF, 0 as EXP" & vbCrLf &
                "FROM [Oblalin1].[dbo].[vCombinedReceipts]" & vbCrLf &
                "WHERE DATEPART(Year, receipt_date)=@Year " & vbCrLf &
                "UNION ALL " & vbCrLf &
                "SELECT  Receipt_Date, 0 As REC, total_received AS REF, 0 as EXP" & vbCrLf &
                "FROM [Oblalin1].[dbo].[vCombinedRefunds] " & vbCrLf &
                "WHERE DATEPART(Year, receipt_date)=@Year " & vbCrLf &
                "UNION ALL " & vbCrLf &
                "SELECT  exp_date as Receipt_Date, 0 As REC, 0 AS REF, exp_amt as EXP" & vbCrLf &
                "FROM [Oblalin1].[dbo].[vCombinedExpense]" & vbCrLf &
                "WHERE expcat_id not in (712,713,714,715) and DATEPART(Year, exp_date)=@Year " & vbCrLf &
                vbCrLf &
                ") as a" & vbCrLf &
                "GROUP BY DATEPART(Year, receipt_date), DATEPART(Month, receipt_date)" & vbCrLf &
                "ORDER BY Year_, Month_"

            ds = New DataSet()
            tables = ds.Tables
            dt = New DataTable()

            If Conn.State = ConnectionState.Open Then
            Else
                OpenConn()
            End If

            cmd.Connection = Conn
            da = New SqlDataAdapter(SqlString, Conn)
            da.SelectCommand.Parameters.AddWithValue("@Year", ComboBoxEdit1.Text)

            da.Fill(dt)
            GridControl2.DataSource = dt

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the current year first, then each earlier year down to 2019, e.g. 2024, 2023, 2022,
    ''' 2021, 2020, 2019.
    ''' </summary>
    Private Sub populateYears()

        Dim nowYear As Int32 = DateTime.Now.Year
        Dim year As Int32 = 2019

        ComboBoxEdit1.Properties.Items.Insert(0, nowYear.ToString)

        For iYear As Int32 = nowYear - 1 To year Step -1
            ComboBoxEdit1.Properties.Items.Add(iYear.ToString)

            ' SelectedIndex is set inside the loop, so the first item is selected only when at
            ' least one earlier year is added.
            ComboBoxEdit1.SelectedIndex = 0

        Next

    End Sub
    Private Sub PopulateBranch()
        Dim Str As String = ""
        Try
            ' When gFlag2 is 1 every active row is listed; otherwise only the row whose wh_id
            ' equals gWh_ID.
            If gFlag2 = 1 Then
                Str = "select wh_id, wh_name from [Oblalin1].[dbo].[vCombinedConfig] WHERE wh_active=1"
            Else
                Str = "select wh_id, wh_name from [Oblalin1].[dbo].[vCombinedConfig] WHERE wh_active=1 and wh_id=@WhId"
            End If

            Dim da As New SqlDataAdapter
            Dim dt As New DataTable
            Using cmd As New SqlCommand(Str, Conn)
                ' The parameter is added in both cases; the first query simply does not reference
                ' it.
                cmd.Parameters.AddWithValue("@WhId", gWh_ID)
                da.SelectCommand = cmd
                da.Fill(dt)

                SearchLookUpEdit1.Properties.DataSource = dt
                SearchLookUpEdit1.Properties.ValueMember = "wh_id"
                SearchLookUpEdit1.Properties.DisplayMember = "wh_name"
                ' Preselects the first row. If the query returns no rows, Rows(0) throws and the
                ' empty Catch leaves the lookup with no value.
                SearchLookUpEdit1.EditValue = dt.Rows(0)(SearchLookUpEdit1.Properties.ValueMember)

                ' The dropdown grid shows only wh_name, with no header row.
                SearchLookUpEdit1.Properties.View.PopulateColumns(dt)
                CType(SearchLookUpEdit1.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns("wh_id").Visible = False
                CType(SearchLookUpEdit1.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns("wh_name").Visible = True
                SearchLookUpEdit1.Properties.View.OptionsView.ShowColumnHeaders = False
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Booking_DGV_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles Booking_DGV.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' The summary is shown with thousand separators and no decimals, e.g. 1234567.5 displays
        ' as 1,234,568.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Private Sub GridView1_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Same footer formatting as Booking_DGV.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub


    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx" 'use | between different file extensions

            ' The comparison reads as (FileName = Nothing) = False, so it holds only when a
            ' non-empty name was chosen.
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK And SaveFileDialog1.FileName = Nothing = False Then

                ' Names without the .xlsx ending are skipped without a message, though the file
                ' name is still cleared below.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) = True Then
                    Dim str As String = SaveFileDialog1.FileName.ToString()
                    Dim selectedTab As DevExpress.XtraTab.XtraTabPage = XtraTabControl1.SelectedTabPage

                    ' The selected tab decides which grid is written: XtraTabPage2 gives
                    ' GridControl2 (all branches), any other tab GridControl1.
                    If selectedTab Is XtraTabPage2 Then
                        GridControl2.ExportToXlsx(str)
                    Else
                        GridControl1.ExportToXlsx(str)
                    End If

                    ' Excel is opened through interop only to auto-fit column widths in the file
                    ' just exported.
                    Dim xlApp As New Excel.Application()
                    Try
                        Dim xlWorkbook As Excel.Workbook = xlApp.Workbooks.Open(str)
                        ' The sheet is looked up by the name "Sheet". If the exported workbook uses
                        ' another name this throws, Excel is closed in Finally, and the catch shows
                        ' the error instead of the export message.
                        Dim xlWorkSheet1 As Excel.Worksheet = CType(xlWorkbook.Sheets("Sheet"), Excel.Worksheet)

                        ' Row 1 spans every worksheet column, so EntireColumn.AutoFit resizes all
                        ' columns.
                        xlWorkSheet1.Range("A1:XFD1").EntireColumn.AutoFit

                        xlWorkbook.Save()
                        xlWorkbook.Close()
                    Finally
                        ' Alerts are turned off before Quit so Excel shows no prompt; this runs
                        ' even when opening or saving fails.
                        xlApp.DisplayAlerts = False
                        xlApp.Quit()
                    End Try

                    ' Shown only when the export and the auto-fit both succeed; otherwise the
                    ' outer Catch reports the error.
                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName.ToString, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If


                ' Cleared so the next dialog starts with an empty name.
                SaveFileDialog1.FileName = Nothing

            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Dim selectedTab As DevExpress.XtraTab.XtraTabPage = XtraTabControl1.SelectedTabPage
        If selectedTab Is XtraTabPage1 Then
            MainForm.SplashScreenManager2.ShowWaitForm()

            PopulateGrid_one("Search")
            ' The title takes the branch lookup text on both tabs, including the all-branches tab,
            ' where the lookup is hidden.
            Me.Text = SearchLookUpEdit1.Text

            MainForm.SplashScreenManager2.CloseWaitForm()
        Else
            MainForm.SplashScreenManager2.ShowWaitForm()

            PopulateGrid_All("Search")
            Me.Text = SearchLookUpEdit1.Text

            MainForm.SplashScreenManager2.CloseWaitForm()
        End If


    End Sub

    Private Sub Booking_DGV_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles Booking_DGV.PopupMenuShowing

        ' For menu type 1 the hit info's FooterCell is read; each opening of that menu adds a new
        ' item with its own handler.
        If e.MenuType = 1 Then

            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            DirectCast(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Add(item)
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub

    Private Sub item_Click(sender As Object, e As EventArgs)
        If sumItem IsNot Nothing Then
            ' Copies the raw summary value, not the formatted footer text, e.g. 1234567.5 rather
            ' than 1,234,568.
            Dim summaryValue As String = sumItem.SummaryValue.ToString
            Clipboard.SetText(summaryValue)
        End If

    End Sub

    Private Sub GridView1_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing

        If e.MenuType = 1 Then

            ' Same as Booking_DGV_PopupMenuShowing, but stored in sumItem2 for GridView1.
            sumItem2 = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item2 As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            DirectCast(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Add(item2)
            AddHandler item2.Click, AddressOf item_Click2
        End If
    End Sub

    Private Sub item_Click2(sender As Object, e As EventArgs)
        If sumItem2 IsNot Nothing Then
            Dim summaryValue As String = sumItem2.SummaryValue.ToString
            Clipboard.SetText(summaryValue)
        End If

    End Sub

    Private Sub XtraTabControl1_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabControl1.SelectedPageChanged
        MainForm.SplashScreenManager2.ShowWaitForm()
        Dim selectedTab As DevExpress.XtraTab.XtraTabPage = XtraTabControl1.SelectedTabPage
        ' Opening XtraTabPage2 hides the branch selector and reloads the all-branch totals at
        ' once. Returning to the other tab only shows the selector again, so GridControl1 keeps
        ' its last results until the next search.
        If selectedTab Is XtraTabPage2 Then
            Me.LabelControl2.Visible = False
            Me.SearchLookUpEdit1.Visible = False
            PopulateGrid_All("Search")
        Else
            Me.LabelControl2.Visible = True
            Me.SearchLookUpEdit1.Visible = True
        End If
        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub
End Class
