Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid

Public Class frm_GuardHR
    Dim Adapter As New SqlDataAdapter
    Dim ds_Details As New DataSet
    Dim GSQLCmd as New SqlCommand
    Private Sub frm_GuardHR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = DateTime.Now
        ToDate_dtp.EditValue = DateTime.Now
        ' Added once at load, so repeated searches reuse one footer sum instead of stacking new
        ' ones.
        grdBookings.Columns("amount").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "amount", "{0}")
    End Sub
    Private Sub Get_Booking()
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            GSQLCmd.CommandText = "select w.wh_name,  name,  no, sum(rcpt.total_received) as amount, w.wh_delivery from [Oblalin1].[dbo].[vCombinedEmployee] as emp
		left outer join [Oblalin1].[dbo].[vCombinedConfig] as w ON w.wh_id=emp.wh_id
		left outer join [Oblalin1].[dbo].[vCombinedReceipts] as rcpt ON rcpt.wh_id=emp.wh_id
		where rcpt.postal_code=1 and receipt_date between @FromDate and @ToDate AND (disabled = 1)
		GROUP BY wh_name, emp.no, wh_delivery, name
		ORDER BY wh_delivery"
            Dim Cmd As New SqlCommand(GSQLCmd.CommandText, Conn)
            Cmd.CommandType = CommandType.Text
            ' Only the date part is sent. BETWEEN includes both the from and the to value.
            Cmd.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue()).Date)
            Cmd.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue()).Date)
            Adapter.SelectCommand = Cmd
            ' Dropping the tables as well as the rows lets Fill build Bookings_Details fresh from
            ' this query's columns, instead of merging into the last result.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Dim sumItem As GridColumnSummaryItem
    Private Sub grdBookings_CustomDrawFooterCell(ByVal sender As Object, ByVal e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' The footer shows the sum rounded with thousands separators. For example, 1234567.5
        ' displays as 1,234,568.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            ' Keeps the footer summary the menu opened on. item_Click copies its raw value without
            ' the footer's formatting.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            TryCast(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Add(item)
            ' A new item is built each time the menu opens, and the handler belongs to that item
            ' only.
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem IsNot Nothing Then
            Dim values As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(values)
        End If
    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Booking()
    End Sub
    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim SaveFilePath As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(SaveFilePath)
                    Dim app As Excel.Application = New Excel.Application()
                    Try
                        Dim workBook As Excel.Workbook = app.Workbooks.Open(SaveFilePath)
                        ' The exported workbook must have a sheet named "Sheet". Otherwise this call
                        ' throws, Excel is closed, and the catch shows the error.
                        Dim workSheet As Excel.Worksheet = workBook.Sheets("Sheet")
                        ' Reopening in Excel is only to autofit every column of the exported file.
                        ' Excel is closed again before the message.
                        workSheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        workBook.Save()
                        workBook.Close()
                    Finally
                        app.Quit()
                    End Try
                    XtraMessageBox.Show("Data Exported to :" & vbCrLf & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub grdBookings_RowStyle(sender As Object, e As RowStyleEventArgs) Handles grdBookings.RowStyle
        ' Negative handles are not data rows, such as group rows, so they keep the default look.
        If e.RowHandle < 0 Then
            Return
        End If
        ' Handle 0 is even, so the first data row gets the coloured band.
        If e.RowHandle Mod 2 = 0 Then
            e.Appearance.BackColor = Color.FromArgb(255, 218, 179) ' لون للسطور الزوجية
        Else
            e.Appearance.BackColor = Color.White ' لون للسطور الفردية
        End If
    End Sub
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Open OpenFileDialog to select the Excel file
        Dim openFileDialog As OpenFileDialog = New OpenFileDialog()
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            Dim filePath As String = openFileDialog.FileName

            ' Create SQL connection and command for the inserts
            Dim sqlConnection As New SqlConnection("Data Source= " & My.Settings.XServer & ";Initial Catalog= Oblalin1 ;User ID=app_user;Password=<password>;MultipleActiveResultSets=true")
            Dim sqlCommand As New SqlCommand("INSERT INTO h_employee (no, name, res_no, wh_id) VALUES (@no, @name, @res_no, @wh_id)", sqlConnection)

            ' Open the SQL connection
            sqlConnection.Open()
            ' The delete and the inserts are one transaction, committed once every row is in, so a
            ' file that cannot be read or a row that fails leaves h_employee as it was.
            Dim tran As SqlTransaction = sqlConnection.BeginTransaction()
            sqlCommand.Transaction = tran
            Dim excelConnection As OleDbConnection = Nothing
            Try
                Try
                    ' The reseed makes the reimported rows number from the start again.
                    Using Cmd As New SqlCommand("DELETE FROM h_employee; DBCC CHECKIDENT (h_employee, RESEED, 0);", sqlConnection, tran)
                        Cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    WriteLog("DELETE: FROM: h_employee:" & ex.Message)
                End Try
                ' Create a Excel connection string
                Dim excelConnectionString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & filePath & ";Extended Properties=""Excel 12.0 Xml;HDR=YES"";"

                ' Create a OleDbConnection object
                excelConnection = New OleDbConnection(excelConnectionString)

                ' Open the OleDbConnection
                excelConnection.Open()

                ' Get the name of the sheet in the Excel file
                Dim sheetName As String = excelConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing).Rows(0)("TABLE_NAME").ToString()

                ' Create a OleDbCommand object to query the Excel sheet
                Dim command As OleDbCommand = New OleDbCommand("SELECT * FROM [" & sheetName & "]", excelConnection)

                ' Create an OleDbDataReader to read data from the Excel sheet
                Dim reader As OleDbDataReader = command.ExecuteReader()

                ' Iterate over the rows to insert data into SQL Server
                While reader.Read()
                    ' Assuming the Excel columns match SQL columns
                    sqlCommand.Parameters.AddWithValue("@no", reader(0))
                    ' Columns are read by position, so the sheet found first must hold no, name,
                    ' res_no and wh_id in that order. HDR=YES treats its first row as headers, and
                    ' that row is not inserted.
                    sqlCommand.Parameters.AddWithValue("@name", reader(1))
                    sqlCommand.Parameters.AddWithValue("@res_no", reader(2))
                    sqlCommand.Parameters.AddWithValue("@wh_id", reader(3))

                    sqlCommand.ExecuteNonQuery()
                    ' AddWithValue appends on every row, so without this clear the next row would add
                    ' a second @no and the insert would fail.
                    sqlCommand.Parameters.Clear()
                End While

                ' Close the Excel reader
                reader.Close()
                tran.Commit()
            Catch
                ' A transaction that the server already ended has no connection left to roll back.
                If tran.Connection IsNot Nothing Then tran.Rollback()
                Throw
            Finally
                ' Close the connections (closing the Excel connection also closes its reader)
                If excelConnection IsNot Nothing Then excelConnection.Close()
                sqlConnection.Close()
            End Try
            XtraMessageBox.Show("الله ينور عليك يا فلان يا جامد", "حلو", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
