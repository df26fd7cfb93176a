' Loads a per-warehouse cash balance (debits minus credits where receipt_mode is 'C') from SQL
' Server into a DevExpress grid, totals the amount column in the footer, and lets the user copy
' that total or export the grid to Excel. On load, Get_Ledger fills the shared DataSet and binds
' its "Ledger" table, then a Sum summary is added to the amount column. The footer draw handler
' reformats that sum, and the popup handler stores the right-clicked summary in sumItem for
' item_Click to read. The export button writes an xlsx file from the grid, then reopens it in
' Excel to autofit the columns.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports DevExpress.Utils
Imports Microsoft.Office.Interop
Imports DevExpress.XtraGrid

Public Class frm_Ledger
    Private Adapter As SqlDataAdapter = New SqlDataAdapter()
    Private ds As DataSet = New DataSet()
    Private ds_Details As DataSet = New DataSet()
    Private GSQLCmd As New SqlCommand
    Dim selectCMD2 As SqlCommand = New SqlCommand()

    ''' <summary>
    ''' Set when the footer summary menu opens and read when its copy item is clicked; it is Nothing
    ''' if the footer cell's summary is not a GridColumnSummaryItem.
    ''' </summary>
    Private sumItem As GridColumnSummaryItem

    Private Sub frm_Ledger_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Get_Ledger()
        ' The plain "{0}" format is overridden when drawn, since the footer draw handler below
        ' replaces the display text.
        grdBookings.Columns("amount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "amount", "{0}")
    End Sub

    Private Sub Get_Ledger()
        Try
            ' A failure to open is swallowed here; the connection error then surfaces from
            ' Adapter.Fill and is shown by the catch below.
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try
        '=================================================
        MainForm.SplashScreenManager2.ShowWaitForm()
        '=======================================================================
        Try
            ' Each warehouse row's amount is sum(Dr) - sum(Cr); for example, debits of 5,000 and
            ' credits of 1,200 give 3,800. The LEFT join keeps ledger rows with no config match,
            ' leaving city_id and wh_name null.
            GSQLCmd.CommandText = "Select w.city_id, l.wh_id, w.wh_name , sum(Dr) - sum(Cr) as amount from [Baha1].[dbo].[vCombinedLedgers] AS l " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "LEFT OUTER JOIN [Baha1].[dbo].[vCombinedConfig] AS w ON w.wh_id=l.wh_id" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "where receipt_mode = 'C' " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GROUP BY l.wh_id, wh_name, wh_delivery, w.city_id" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ORDER BY wh_delivery"

            Dim selectCMD As SqlCommand = New SqlCommand(GSQLCmd.CommandText, Conn)
            selectCMD.CommandType = CommandType.Text
            Adapter.SelectCommand = selectCMD
            ' Clearing rows and tables first makes a reload replace the "Ledger" table instead of
            ' appending to it.
            ds.Clear()
            ds.Tables.Clear()
            Adapter.Fill(ds, "Ledger")
            GridControl1.DataSource = ds.Tables("Ledger")
            MainForm.SplashScreenManager2.CloseWaitForm()

        Catch ex As Exception
            ' The error may come before the wait form was closed, so it is closed only if it is
            ' still visible.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub grdBookings_CustomDrawFooterCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Rounds to whole numbers with thousands separators, so 1234567.5 displays as "1,234,568".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub


    Private Sub grdBookings_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        ' Only the footer summary menu gets the copy item; other grid menus are left unchanged.
        If Not e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then Return
        Me.sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
        Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
        TryCast(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Add(item)
        ' A new item and handler are created each time the menu is shown.
        AddHandler item.Click, AddressOf item_Click
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem Is Nothing Then Return
        ' Copies the raw summary value, without the footer's thousands formatting.
        Dim summaryText As String = sumItem.SummaryValue.ToString()
        Clipboard.SetText(summaryText)
    End Sub

    Private Sub SimpleButton5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton5.Click
        Try

            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK And Not (SaveFileDialog1.FileName = Nothing)) Then
                ' A name without the .xlsx ending skips the export with no message, but FileName
                ' is still reset below.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim Path As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(Path)
                    'Create Excel application and open generated Xlsx file into it
                    Dim MyApp As Microsoft.Office.Interop.Excel.Application
                    Dim MyWb As Microsoft.Office.Interop.Excel.Workbook
                    Dim MyWs As Microsoft.Office.Interop.Excel.Worksheet
                    'create new excel Application
                    MyApp = New Microsoft.Office.Interop.Excel.Application()
                    Try
                        'Open excel file by specified path
                        MyWb = MyApp.Workbooks.Open(Path)
                        ' Expects the exported workbook to hold a sheet named "Sheet"; any other name
                        ' throws, and the catch below shows the error instead of the message.
                        MyWs = CType(MyWb.Sheets("Sheet"), Microsoft.Office.Interop.Excel.Worksheet)
                        ' Taking the entire columns of the whole first row, A through XFD,
                        ' autofits every column in the sheet.
                        MyWs.Range("A1:XFD1").EntireColumn.AutoFit()
                        MyWb.Save()
                        MyWb.Close()
                    Finally
                        ' Runs even when opening or saving fails, so Excel is quit; turning alerts
                        ' off keeps a save prompt from blocking Quit.
                        MyApp.DisplayAlerts = False
                        MyApp.Quit()
                    End Try


                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & ControlChars.CrLf + SaveFileDialog1.FileName, "RENREVAN", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, Windows.Forms.MessageBoxDefaultButton.Button1)
                End If
                ' Clearing FileName makes the dialog open with an empty name next time.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

End Class
