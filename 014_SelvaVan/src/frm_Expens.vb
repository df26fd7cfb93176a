' Lists expense records for a chosen date range, joined with warehouse and city names and an
' optional category name, and lets the user narrow them by checked warehouses, copy the amount
' total, export to Excel or open an attached image. Load fills the warehouse picker and adds the
' amount sum. The search button fills the shared DataSet `ds`, and the warehouse filter reads the
' table that search left there. Database work runs under MainForm's wait form, which is closed on
' both the success and the error paths.
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.Data
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGrid.Views.Grid

Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Public Class frm_Expens
    ''' <summary>
    ''' Adapter and ds are reused by every search, and ds holds the "Bookings" table that
    ''' OkButton_Click filters; GSQLCmd only carries the query text.
    ''' </summary>
    Private Adapter As New SqlDataAdapter
    Private ds As New DataSet
    Private GSQLCmd As New SqlCommand
    Private selectCMD2 As New SqlCommand


    Private Sub frm_Expens_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        fillcomboxEdit()
        ' The "{0}" format here is replaced at draw time by grdBookings_CustomDrawFooterCell.
        grdBookings.Columns("exp_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "exp_amt", "{0}")

    End Sub
    ''' <summary>
    ''' Loads the warehouse list into the checked picker; ValueMember wh_id makes the checked values
    ''' the ids that OkButton_Click puts into its IN filter.
    ''' </summary>
    Sub fillcomboxEdit()
        Dim branchAdapter As SqlDataAdapter
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            branchAdapter = New SqlDataAdapter("SELECT  wh_name , wh_id  FROM [Oblalin1].dbo.[vCombinedConfig] ORDER BY wh_delivery ", Conn)
            Dim branchTable = New DataTable
            branchAdapter.Fill(branchTable)
            CheckedComboBoxEdit1.Properties.DataSource = branchTable
            CheckedComboBoxEdit1.Properties.ValueMember = "wh_id"
            CheckedComboBoxEdit1.Properties.DisplayMember = "wh_name"
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible = True Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The catch may already have closed the wait form, so it is closed here only if it is
        ' still visible.
        If MainForm.SplashScreenManager2.IsSplashFormVisible = True Then
            MainForm.SplashScreenManager2.CloseWaitForm()
        End If
    End Sub
    Private Sub Get_Weltenix()
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            Dim strcomd As String
            Dim selectCMD As SqlCommand
            ' Keeps only rows inside both the user's range and the global gFromDate..gTodate
            ' range, leaves out four category ids, and uses a left join so expenses with no
            ' category still appear with a null name; rows are ordered by warehouse, then date.
            GSQLCmd.CommandText = "SELECT  [Oblalin1].[dbo].[vCombinedConfig].wh_id, [Oblalin1].[dbo].[vCombinedExpense].exp_no, [Oblalin1].[dbo].[vCombinedExpense].exp_date, [Oblalin1].[dbo].[vCombinedExpense].exp_desc, h_expcat.expcat_name, [Oblalin1].[dbo].[vCombinedExpense].exp_amt, [Oblalin1].[dbo].[vCombinedConfig].wh_name, [Oblalin1].dbo.vCombinedCity.city_name, [Oblalin1].[dbo].[vCombinedExpense].exp_image FROM [Oblalin1].[dbo].[vCombinedConfig]
                    inner join  [Oblalin1].[dbo].[vCombinedExpense]  on [Oblalin1].[dbo].[vCombinedExpense].wh_id=[Oblalin1].[dbo].[vCombinedConfig].wh_id
                    INNER JOIN [Oblalin1].dbo.vCombinedCity ON [Oblalin1].dbo.vCombinedExpense.city_id = [Oblalin1].dbo.vCombinedCity.city_id
                    left outer join  h_expcat  on h_expcat.expcat_id=[Oblalin1].[dbo].[vCombinedExpense].expcat_id
                    WHERE [Oblalin1].[dbo].[vCombinedExpense].expcat_id NOT IN (712, 713, 714, 715) and exp_date between @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gTodate
                    order by [Oblalin1].[dbo].[vCombinedConfig].wh_id, [Oblalin1].[dbo].[vCombinedExpense].exp_date"
            strcomd = GSQLCmd.CommandText
            selectCMD = New SqlClient.SqlCommand(strcomd, Conn)
            selectCMD.CommandType = CommandType.Text
            ' The dates are sent with no time of day, so each bound compares against the start of
            ' its day.
            selectCMD.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            selectCMD.Parameters.AddWithValue("@gTodate", gTodate.Date)
            Adapter.SelectCommand = selectCMD
            ' Rows are cleared and then the tables dropped, so Fill rebuilds "Bookings" from
            ' scratch; rebinding the grid to the fresh table drops any warehouse filter view.
            ds.Clear()
            ds.Tables.Clear()
            Adapter.Fill(ds, "Bookings")
            GridControl1.DataSource = ds.Tables("Bookings")
            ' On success the wait form is closed here; the catch closes it only if it is still
            ' shown.
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible = True Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Weltenix()
    End Sub


    ''' <summary>
    ''' Footer totals show thousands separators and no decimals, so a sum of 1234567.4 displays as
    ''' "1,234,567".
    ''' </summary>
    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)

    End Sub

    Dim sumItem As GridColumnSummaryItem
    ''' <summary>
    ''' Acts only on the footer summary menu; the clicked summary item is kept in sumItem because
    ''' item_Click receives no other context.
    ''' </summary>
    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing

        If e.MenuType <> DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            Return
        End If
        ' TryCast leaves sumItem as Nothing for a footer cell without a column summary, and
        ' item_Click then does nothing.
        sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)
        ' A new menu item is built each time the menu opens, so each item gets its Click handler
        ' exactly once.
        Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
        e.Menu.Items.Add(item)
        AddHandler item.Click, AddressOf item_Click

    End Sub

    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem Is Nothing Then
            Return
        End If
        ' Copies the raw value, not the footer text: 1234567.4 rather than "1,234,567".
        Dim value As String = sumItem.SummaryValue.ToString()
        Clipboard.SetText(value)
    End Sub


    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click

        Try
            ' Step 1: Export the GridControl to the selected Excel file
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            ' The export runs only when the dialog returns OK and a file name is set.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                ' A name not ending in .xlsx skips the export and the confirmation message.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim export As String = SaveFileDialog1.FileName.ToString
                    Me.GridControl1.ExportToXlsx(export)

                    ' Step 2: Open the exported Excel file
                    Dim excelApp As New Microsoft.Office.Interop.Excel.Application()
                    Try
                        Dim workbook As Microsoft.Office.Interop.Excel.Workbook = excelApp.Workbooks.Open(export)
                        ' Looks up the worksheet named "Sheet"; if it is absent, the error reaches
                        ' the outer catch after Finally has quit Excel.
                        Dim worksheet As Microsoft.Office.Interop.Excel.Worksheet = CType(workbook.Sheets("Sheet"), Microsoft.Office.Interop.Excel.Worksheet)

                        ' Step 3: Auto-fit all columns
                        worksheet.Range("A1:XFD1").EntireColumn.AutoFit()

                        ' Step 4: Save changes
                        workbook.Save()

                        ' Step 5: Close the workbook and Excel application
                        workbook.Close()
                    Finally
                        ' Finally quits Excel even if opening or auto-fitting throws; turning
                        ' alerts off keeps Quit from prompting.
                        excelApp.DisplayAlerts = False
                        excelApp.Quit()
                    End Try
                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbNewLine & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                ' Clears the name so the next save dialog opens blank.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim popupEdit As DevExpress.XtraEditors.CheckedComboBoxEdit = TryCast(sender, DevExpress.XtraEditors.CheckedComboBoxEdit)
        Dim popupContainerForm As DevExpress.XtraEditors.Popup.CheckedPopupContainerForm = TryCast(popupEdit.GetPopupEditForm(), DevExpress.XtraEditors.Popup.CheckedPopupContainerForm)

        ' Removing before adding keeps repeated popups from stacking OK handlers.
        RemoveHandler popupContainerForm.OkButton.Click, AddressOf OkButton_Click
        AddHandler popupContainerForm.OkButton.Click, AddressOf OkButton_Click

    End Sub

    ''' <summary>
    ''' Filters the table from the last search. EditValue holds the checked wh_id values joined by
    ''' the editor's separator, so checking 3 and 7 gives "wh_id IN (3, 7)". When nothing is
    ''' checked, the grid keeps whatever source it already had.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs)



        Dim dataView As DataView = New DataView(ds.Tables("Bookings"))

        Dim selectedValues As Integer() = (From item In CheckedComboBoxEdit1.Properties.Items Where item.CheckState = CheckState.Checked Select CInt(item.Value)).ToArray()

        If selectedValues.Length > 0 Then
            dataView.RowFilter = "wh_id IN (" & CheckedComboBoxEdit1.EditValue & ")"
            GridControl1.DataSource = dataView
        End If

    End Sub
#Region "View Attachment"
    ''' <summary>
    ''' Shows each selected row's attachment in turn, each in its own modal viewer at screen point
    ''' 100,100; negative handles such as group rows are skipped.
    ''' </summary>
    Public Sub EditRecord()
        Try

            Dim Point As Point = New Point(100, 100)
            PictureLocated_Form.StartPosition = FormStartPosition.Manual
            PictureLocated_Form.Location = Point

            Dim selectedRows As Integer() = grdBookings.GetSelectedRows()

            For Each rowHandle As Integer In selectedRows
                If rowHandle >= 0 Then
                    Try
                        ' Retrieve data from the selected row
                        Dim filePath As String = grdBookings.GetRowCellValue(rowHandle, "exp_image").ToString()
                        ' exp_image is resolved against the ServerPath setting; Path.Combine
                        ' returns exp_image unchanged if it is already an absolute path.
                        Dim FilePath1 As String = Path.Combine(My.Settings.ServerPath, filePath)

                        ' A missing file or a null exp_image throws, which shows the not-found
                        ' message for that row and moves on to the next one.
                        PictureLocated_Form.Attach_PIC.Image = System.Drawing.Image.FromFile(FilePath1)
                        PictureLocated_Form.Attach_PIC.Tag = FilePath1


                        PictureLocated_Form.ShowDialog()
                    Catch ex As Exception
                        DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على الصورة في المكان المحدد")
                    End Try
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The wait form stays up until EditRecord returns, which happens only after every viewer has
    ''' been closed.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Try
            MainForm.SplashScreenManager2.ShowWaitForm()
            EditRecord()
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible = True Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
        End Try

    End Sub
#End Region

End Class
