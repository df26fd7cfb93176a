' A booking form that loads unchecked receipts into a DevExpress grid, narrows them by warehouse,
' totals the received amounts and exports them to Excel. Load sets both date pickers to today and
' fills the warehouse checklist. SimpleButton1 runs Get_Booking, which refills ds_Details and
' binds its table to the grid. Confirming the checklist filters that same table through a
' DataView, so a filter only has rows after a load. sumItem is set by the footer menu and read by
' its copy command.
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Popup

Public Class frm_booking
    Dim Adapter As New SqlClient.SqlDataAdapter
    Dim ds_Details As New DataSet
    ''' <summary>
    ''' Only holds the query text; Get_Booking builds a fresh command on the shared connection Conn
    ''' for each load.
    ''' </summary>
    Dim GSQLCmd As New SqlClient.SqlCommand
    ''' <summary>
    ''' Set when the footer's summary menu opens and read by item_Click; it stays Nothing until that
    ''' menu has been shown.
    ''' </summary>
    Dim sumItem As GridColumnSummaryItem


    Private Sub frm_booking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        fillcomboxEdit()
        ' Adds a Sum summary on total_received to the footer; Booking_DGV_CustomDrawFooterCell
        ' later replaces its "{0}" text with a grouped number.
        Booking_DGV.Columns("total_received").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "total_received", "{0}")
    End Sub
    Public Sub fillcomboxEdit()
        Try
            Dim associatedAdapter = New SqlDataAdapter("SELECT  wh_name , wh_id  FROM [Baha1].dbo.[vCombinedConfig] ORDER BY wh_delivery ", Conn)
            Dim branchTable As New DataTable()
            associatedAdapter.Fill(branchTable)

            CheckedComboBoxEdit1.Properties.DataSource = branchTable
            ' With wh_id as the value member, the edit value is the list of checked ids, which
            ' OkButton_Click puts straight into a row filter.
            CheckedComboBoxEdit1.Properties.ValueMember = "wh_id"
            CheckedComboBoxEdit1.Properties.DisplayMember = "wh_name"

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub Get_Booking()
        ' The wait form opens before the Try, so both paths close it: on success after binding, or
        ' in Catch only if it is still visible.
        MainForm.SplashScreenManager2.ShowWaitForm()

        Try
            ' A row must be unchecked, have receipt_Hdate within the picker range and receipt_date
            ' within the global range gFromDate..gTodate, and not come from booking source 1; both
            ' ranges apply together.
            GSQLCmd.CommandText = "SELECT w.wh_name, w.wh_id, a.Received_From , a.receipt_fromdate, a.receipt_todate, a.total_received, a.ue_name,  bs.bs_name_ar  FROM 
[Baha1].[dbo].[vCombinedBookingSource] as bs INNER JOIN [Baha1].dbo.[vCombinedReceipts] AS a ON bs.BS_ID = a.BS_Id
INNER JOIN [Baha1].dbo.[vCombinedConfig] as w ON w.wh_id = a.wh_id
 WHERE a.checked1=0 and receipt_Hdate between @FromDate and @ToDate 
and receipt_date>=@gFromDate and receipt_date<=@gToDate and a.BS_id NOT IN (1)
ORDER BY w.wh_delivery"

            Dim GSQLCmd1 As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            GSQLCmd1.CommandType = CommandType.Text
            ' Dates are sent with the time part of the picker value dropped.
            GSQLCmd1.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            GSQLCmd1.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            GSQLCmd1.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            GSQLCmd1.Parameters.AddWithValue("@gToDate", gTodate.Date)
            Adapter.SelectCommand = GSQLCmd1
            ds_Details.Clear()
            ' Clearing the rows and then the table lets Fill build Bookings_Details fresh each
            ' time, with the query's columns.
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            ' Binding the table again replaces any filtered DataView, so a reload always shows
            ' every warehouse.
            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim editor As CheckedComboBoxEdit = TryCast(sender, CheckedComboBoxEdit)
        Dim popupForm As CheckedPopupContainerForm = editor.GetPopupEditForm()
        ' Popup fires on every opening; removing before adding leaves exactly one OkButton_Click
        ' handler, so one OK press filters once.
        RemoveHandler popupForm.OkButton.Click, AddressOf OkButton_Click
        AddHandler popupForm.OkButton.Click, AddressOf OkButton_Click
    End Sub
    Private Sub OkButton_Click(sender As Object, e As EventArgs)

        Dim dve As New DataView(ds_Details.Tables("Bookings_Details"))
        Dim ids = CheckedComboBoxEdit1.Properties.Items.Where(Function(item) item.CheckState = CheckState.Checked).[Select](Function(item) CInt(item.Value)).ToArray()
        ' With nothing checked the grid source is left alone, so any earlier filter stays in
        ' place.
        If ids.Length > 0 Then
            ' For checked ids 3 and 7 the edit value is "3, 7", giving the filter "wh_id IN (3,
            ' 7)".
            dve.RowFilter = "wh_id IN (" & CheckedComboBoxEdit1.EditValue & ")"
            GridControl1.DataSource = dve

        End If



    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click

        Get_Booking()


    End Sub

    Private Sub Booking_DGV_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles Booking_DGV.CustomDrawFooterCell

        e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Rounds to whole units with thousands separators, e.g. a sum of 1234567.5 shows as
        ' "1,234,568".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub


    Private Sub Booking_DGV_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles Booking_DGV.PopupMenuShowing
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            ' TryCast yields Nothing for a summary that is not a column summary, and item_Click
            ' checks for that before copying.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)

            Dim menuItem = New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            Dim subMenu = CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem)
            subMenu.Items.Add(menuItem)

            AddHandler menuItem.Click, AddressOf item_Click

        End If
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem IsNot Nothing Then
            ' Copies the raw summary value, e.g. "1234567.5", not the rounded footer text.
            Dim s As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(s)
        End If
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim fileSavePath = SaveFileDialog1.FileName.ToString()

                    ' The grid is exported first, then reopened in Excel only to autofit the
                    ' columns and save again.
                    GridControl1.ExportToXlsx(fileSavePath)
                    ' Creating a Excel object.
                    Dim oExcel As New Microsoft.Office.Interop.Excel.Application()
                    Dim oBooks As Microsoft.Office.Interop.Excel.Workbooks
                    Dim oBook As Microsoft.Office.Interop.Excel.Workbook
                    Dim oSheets As Microsoft.Office.Interop.Excel.Sheets
                    Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet

                    Try
                        oBooks = oExcel.Workbooks
                        oBook = oBooks.Open(fileSavePath)

                        oSheets = oBook.Worksheets
                        oSheet = oSheets(1)

                        ' A1:XFD1 runs to the last column Excel allows, so every used column is
                        ' autofitted.
                        oSheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        oBook.Save()
                        oBook.Close(False)
                    Finally
                        ' Finally quits Excel even when opening or saving fails, so no Excel
                        ' process is left running.
                        oExcel.DisplayAlerts = False
                        oExcel.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :
" & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                End If

                ' Resetting the name makes the next save dialog open empty.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Try
            ' Connection errors are swallowed here, so the report dialog opens even if the
            ' connection could not be opened.
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try
        Using frm_rpt = New frm_Occupancy
            frm_rpt.ShowDialog()
        End Using
    End Sub

    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try
        Using frm_rpt = New frm_Total
            frm_rpt.ShowDialog()
        End Using
    End Sub

    Private Sub SimpleButton4_Click(sender As Object, e As EventArgs) Handles SimpleButton4.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try
        Using frm_rpt = New TotalByKind
            frm_rpt.ShowDialog()
        End Using
    End Sub

    Private Sub frm_booking_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Role 2 closes without a prompt. Any other role gets a Yes/No question: Yes ends the
        ' whole process and No cancels the close.
        If grole_id <> 2 Then
            Dim result As DialogResult = XtraMessageBox.Show("الخروج من البرنامج ؟",
                                        "خروج",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, DefaultBoolean.[True])

            If result = DialogResult.Yes Then
                Dim proc As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
                proc.Kill()
                End

            Else
                e.Cancel = True
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Booking_DGV_RowStyle(sender As Object, e As RowStyleEventArgs) Handles Booking_DGV.RowStyle

        ' Negative handles, such as group rows, keep their default look; even data rows are tinted
        ' and odd ones are white.
        If e.RowHandle >= 0 Then
            If e.RowHandle Mod 2 = 0 Then
                e.Appearance.BackColor = System.Drawing.Color.FromArgb(255, 218, 179)
            Else
                e.Appearance.BackColor = Color.White
            End If
        End If
    End Sub

    Private Sub Booking_DGV_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Booking_DGV.MouseUp
        Dim view As GridView = TryCast(sender, GridView)
        ' A click inside a cell focuses that cell and opens its editor at once.
        Dim hi As GridHitInfo = view.CalcHitInfo(e.Location)
        If hi.InRowCell Then
            view.FocusedColumn = hi.Column
            view.FocusedRowHandle = hi.RowHandle
            view.ShowEditor()
            Dim textEdit As TextEdit = TryCast(view.ActiveEditor, TextEdit)
            If textEdit IsNot Nothing Then
                textEdit.SelectAll()
                ' Selecting all and then an empty range at 0 leaves the caret at the start with no
                ' text highlighted.
                textEdit.Select(0, 0)
            End If
        End If
    End Sub

    Private Sub Booking_DGV_MouseEnter(sender As Object, e As EventArgs) Handles Booking_DGV.MouseEnter
        ' Merely moving the pointer into the grid copies the focused cell's text to the clipboard,
        ' so it replaces whatever the clipboard held.
        Dim s As String = Booking_DGV.GetFocusedDisplayText()
        ' The check skips empty text, which Clipboard.SetText would reject with an exception.
        If Not String.IsNullOrEmpty(s) Then
            Clipboard.SetText(s)
        End If
    End Sub

    Private Sub SimpleButton6_Click(sender As Object, e As EventArgs) Handles SimpleButton6.Click
        ' Unlike the other report buttons, this one opens its form without first making sure the
        ' connection is open.
        Using frm_rpt = New frm_Booking_Online
            frm_rpt.ShowDialog()
        End Using
    End Sub
End Class
