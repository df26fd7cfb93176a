' Loads booking rows from the book table into a grid, lets the user narrow the grid to checked
' building names, and replaces the whole table with rows read from an Excel workbook. On load, the
' building list is filled before Get_Booking fills ds_Details under the name Bookings_Details. The
' filter and the refresh button both work on that same DataSet, so a filter only sees rows from
' the latest fetch. After an import, Get_Booking runs again so the grid shows the new rows.
Imports System.Data.SqlClient
Imports System.IO

Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Popup

Public Class frm_Booking_Online

    ''' <summary>
    ''' Adapter and ds_Details live as long as the form and are reused by every Get_Booking call.
    ''' </summary>
    Private Adapter As SqlDataAdapter = New SqlDataAdapter()
    Private ds_Details As DataSet = New DataSet()
    Private dtWarHouse As New DataTable
    ''' <summary>
    ''' Only this command's CommandText is used; Get_Booking copies it into a new command bound to
    ''' Conn.
    ''' </summary>
    Dim GSQLCmd As SqlCommand = New SqlCommand()

    Private Sub frm_Booking_Online_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fillcomboxEdit()
        Get_Booking()
    End Sub
    ''' <summary>
    ''' Fill adds rows to the existing class-level table, so this is meant to run once, from Load,
    ''' or each name would be listed again.
    ''' </summary>
    Private Sub fillcomboxEdit()
        Try
            Dim qur As String = "SELECT DISTINCT buld_name FROM [Oblalin1].dbo.book"
            Dim cmd As New SqlDataAdapter(qur, Conn)
            cmd.Fill(dtWarHouse)
            CheckedComboBoxEdit1.Properties.DataSource = dtWarHouse

            CheckedComboBoxEdit1.Properties.DisplayMember = "buld_name"
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Popup fires on every opening, so removing the handler before adding it keeps OkButton_Click
    ''' attached exactly once.
    ''' </summary>
    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim editor As CheckedComboBoxEdit = TryCast(sender, CheckedComboBoxEdit)
        Dim form As CheckedPopupContainerForm = editor.GetPopupEditForm()

        RemoveHandler form.OkButton.Click, AddressOf OkButton_Click
        AddHandler form.OkButton.Click, AddressOf OkButton_Click

    End Sub

    ''' <summary>
    ''' The DataView wraps the table loaded by Get_Booking, so filtering never queries the database.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs)
        ' Filter the grid based on the selected building names

        Dim bindingSource As New DataView(ds_Details.Tables("Bookings_Details"))
        ' selectedItems only decides whether to filter at all; the filter text below is taken from
        ' the editor's displayed Text instead.
        Dim selectedItems = CheckedComboBoxEdit1.Properties.Items.
    Where(Function(item) item.CheckState = CheckState.Checked).
    Select(Function(item) item.Value.ToString()).
    ToArray()

        ' With nothing checked, the grid keeps whatever source it already had.
        If selectedItems.Length > 0 Then
            bindingSource.RowFilter = "buld_name IN ('" & CheckedComboBoxEdit1.Text.Trim & "')"
            GridControl1.DataSource = bindingSource
        End If

    End Sub

    ''' <summary>
    ''' Empties the book table, then inserts every data row of the chosen workbook's first sheet and
    ''' reloads the grid.
    ''' </summary>
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Try
            Dim file As New OpenFileDialog
            If (file.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Dim excelFileLocation As String = file.FileName
                Dim constr As New SqlConnection("Data Source= " & My.Settings.XServer & ";Initial Catalog= Oblalin1 ;User ID=app_user;Password=<password>;MultipleActiveResultSets=true")
                Dim cmd As New SqlCommand("INSERT INTO book (buld_name, location, customer_name, Genius, arrival_date, departure_date, book_date, status, total, comm, coin, book_no) VALUES (@buld_name, @location, @customer_name, @Genius, @arrival_date, @departure_date, @book_date, @status, @total, @comm, @coin, @book_no)", constr)
                constr.Open()

                Try
                    ' The DELETE runs before the workbook is opened, and its errors are only
                    ' logged, so the import carries on either way.
                    Using com As New SqlCommand("DELETE FROM book;", constr)
                        com.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    WriteLog("DELETE: FROM: book:" & ex.Message)
                End Try

                Dim progressBar As New ProgressBarControl()
                progressBar.Properties.Minimum = 0
                progressBar.Properties.Step = 1
                ' PerformStep stops at Maximum, so on sheets over 500 rows the bar stays full for
                ' the remaining rows.
                progressBar.Properties.Maximum = 500
                progressBar.Properties.PercentView = True
                progressBar.Dock = DockStyle.Top
                Me.Controls.Add(progressBar)

                ' HDR=YES makes the first sheet row the column headers, so it is not inserted.
                Dim sql As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & excelFileLocation & ";Extended Properties=""Excel 12.0 Xml;HDR=YES"";"

                Dim exlconn As New OleDb.OleDbConnection(sql)
                exlconn.Open()

                Dim sheets As DataTable
                Dim sheetName As String
                Dim exlcmd As OleDb.OleDbCommand

                sheets = exlconn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing)
                ' The sheet is the first row of the schema table, in whatever order the provider
                ' lists them.
                sheetName = sheets.Rows(0).Item("TABLE_NAME").ToString()
                exlcmd = New OleDb.OleDbCommand("SELECT * FROM [" & sheetName & "]", exlconn)
                Dim excelReader As OleDb.OleDbDataReader = exlcmd.ExecuteReader()

                Dim rowCount As Integer = 0
                While excelReader.Read()
                    ' Columns are mapped by position 0 to 11, so the sheet's columns must follow
                    ' the INSERT's order.
                    cmd.Parameters.AddWithValue("@buld_name", excelReader(0))
                    cmd.Parameters.AddWithValue("@location", excelReader(1))
                    cmd.Parameters.AddWithValue("@customer_name", excelReader(2))
                    cmd.Parameters.AddWithValue("@Genius", excelReader(3))
                    cmd.Parameters.AddWithValue("@arrival_date", excelReader(4))
                    cmd.Parameters.AddWithValue("@departure_date", excelReader(5))
                    cmd.Parameters.AddWithValue("@book_date", excelReader(6))
                    cmd.Parameters.AddWithValue("@status", excelReader(7))
                    cmd.Parameters.AddWithValue("@total", excelReader(8))
                    cmd.Parameters.AddWithValue("@comm", excelReader(9))
                    cmd.Parameters.AddWithValue("@coin", excelReader(10))
                    cmd.Parameters.AddWithValue("@book_no", excelReader(11))
                    cmd.ExecuteNonQuery()

                    ' GetString needs the first column to hold text; any other type throws and
                    ' ends in the outer Catch.
                    Me.LabelControl1.Text = excelReader.GetString(0)
                    rowCount += 1
                    progressBar.PerformStep()
                    progressBar.Update()
                    ' Clearing lets the next row add the same parameter names again.
                    cmd.Parameters.Clear()
                End While
                progressBar.Visible = False
                excelReader.Close()
                exlconn.Close()
                constr.Close()
                XtraMessageBox.Show("جميل جداً", "حلو", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Get_Booking()
            End If

        Catch ex As Exception
            XtraMessageBox.Show("يجب حل المشكلة قبل عملية التصدير", "مشكلة", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub Get_Booking()
        Try
            ' Errors from opening are ignored here; the Fill below then reports them.
            If Conn.State = ConnectionState.Open Then Else OpenConn()
        Catch ex As Exception

        End Try

        MainForm.SplashScreenManager2.ShowWaitForm()
        Try

            GSQLCmd.CommandText = "SELECT * FROM [Oblalin1].[dbo].[book] WHERE status='صحيح'"

            Dim cmd As New SqlCommand(GSQLCmd.CommandText, Conn)
            cmd.CommandType = CommandType.Text
            Adapter.SelectCommand = cmd
            ds_Details.Clear()
            ' Dropping the tables makes Fill rebuild Bookings_Details with the current columns.
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")

            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")
            MainForm.SplashScreenManager2.CloseWaitForm()

        Catch ex As Exception
            ' Closing the wait form has its own Try so that a failure there cannot hide the
            ' original error.
            Try
                MainForm.SplashScreenManager2.CloseWaitForm()
            Catch
            End Try
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinding to the full table also discards any building filter.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Booking()
    End Sub
End Class
