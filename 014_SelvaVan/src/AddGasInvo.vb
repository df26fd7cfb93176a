Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

''' <summary>
''' Form for adding or editing gas invoices
''' </summary>
Public Class AddGasInvo
    ''' <summary>
    ''' SQL query string
    ''' </summary>
    Dim mQ As String = ""
    
    ''' <summary>
    ''' SQL command object
    ''' </summary>
    Dim cmd As New SqlCommand
    
    ''' <summary>
    ''' Gets or sets the receipt ID
    ''' </summary>
    Public Property ReceiptId As Integer
    
    ''' <summary>
    ''' Handles form load event
    ''' Sets default values and populates grid
    ''' </summary>
    Private Sub AddGasInvo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ''' Set default date to today
        DateTimePicker1.EditValue = DateTime.Now
        
        ''' Populate data grid
        PopulateGrid()
    End Sub
    
    ''' <summary>
    ''' Handles save button click
    ''' Validates input and saves gas invoice
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ''' Validate amount field
        If txtAmount.Text.ToString.Length < 1 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب ألا يُترك حقل المبلغ فارغاً", "There must be some Amounts"))
            txtAmount.Focus()
            Exit Sub
        End If
        
        ''' Validate comments field
        If txtComments.Text.ToString.Length < 1 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب ألا يُترك حقل البيان فارغاً", "There must be some Comments"))
            txtComments.Focus()
            Exit Sub
        End If
        
        ''' Save the gas invoice
        SaveIt()
    End Sub
    
    ''' <summary>
    ''' Saves the gas invoice data to the database
    ''' </summary>
    Private Sub SaveIt()
        Try
            Dim iRetVal As Integer = 0
            
            ''' Ensure database connection is open
            If Conn.State <> ConnectionState.Open Then
                ' Conn is shared by the whole form, so it is opened only when it is not already
                ' open.
                Conn.Open()
            End If
            
            ''' Set connection for command
            cmd.Connection = Conn
            
            ''' Check if updating existing record or inserting new one
            If txtID.Text.Length > 0 Then
                ''' Update existing gas record
                mQ = "Update tblGas Set price=@price, invo_date=@invo_date,  comments=@comments, quanty=@quanty where ID=@ID"
                Using qCmd As New SqlCommand(mQ, Conn)
                    qCmd.Parameters.AddWithValue("@price", SqlDbType.Text).Value = txtAmount.Text
                    qCmd.Parameters.AddWithValue("@invo_date", SqlDbType.Date).Value = DateTimePicker1.EditValue
                    qCmd.Parameters.AddWithValue("@comments", SqlDbType.Text).Value = txtComments.Text
                    qCmd.Parameters.AddWithValue("@quanty", SqlDbType.Text).Value = txtquantity.Text
                    qCmd.Parameters.AddWithValue("@ID", txtID.Text)
                    iRetVal = qCmd.ExecuteNonQuery
                End Using
            Else
                ''' Insert new gas record
                Dim gUser As String = gU_Name, gNo As UInteger = gU_ID, gonNo As String = ""
                Dim mInvoID As UInteger = 1
                
                ''' Get next invoice number
                mQ = "Select max(invo_non) as x from tblGas"
                cmd.CommandText = mQ
                cmd.Parameters.Clear()
                ' cmd is a form field reused across saves, so it still carries the connection set
                ' above and has no parameters yet at this point.
                Using sdr As SqlDataReader = cmd.ExecuteReader()
                    If sdr.HasRows Then
                        sdr.Read()
                        ' On an empty table MAX returns one row holding NULL, so Val("") gives 0
                        ' and numbering starts at 1. Otherwise the next number is the highest plus
                        ' one, e.g. 41 becomes 42.
                        mInvoID = CUInt(Val(sdr("x").ToString) + 1)
                    End If
                End Using
                
                ''' Set receipt number with prefix
                txtReceipt.Text = gDocPrefix & mInvoID.ToString
                
                ''' Insert new gas record
                mQ = "insert into tblGas (invo_non, invo_no, price,invo_date, comments, quanty) values (@invo_non, @invo_no,@price, @invo_date, @comments, @quanty)"
                cmd.CommandText = mQ
                cmd.Parameters.AddWithValue("@invo_non", mInvoID.ToString)
                ' invo_no stores the prefixed text shown to staff, while invo_non keeps the bare
                ' number that the MAX query reads back. With a max of 41, invo_non is "42" and
                ' invo_no is gDocPrefix followed by "42".
                cmd.Parameters.AddWithValue("@invo_no", txtReceipt.Text)
                cmd.Parameters.AddWithValue("@price", txtAmount.Text)
                cmd.Parameters.AddWithValue("@invo_date", SqlDbType.Date).Value = DateTimePicker1.EditValue
                cmd.Parameters.AddWithValue("@comments", txtComments.Text)
                cmd.Parameters.AddWithValue("@quanty", txtquantity.Text)
                iRetVal = cmd.ExecuteNonQuery()
            End If
            
            ''' Get the ID of the inserted/updated record
            Try
                If txtID.Text.Length > 0 Then
                    ReceiptId = CInt(txtID.Text)
                Else
                    cmd.CommandText = "Select @@Identity"
                    ' If the scalar cannot be cast to Integer, the catch below swallows the error and
                    ' ReceiptId keeps its previous value.
                    ReceiptId = CInt(cmd.ExecuteScalar)
                End If
            Catch ex As Exception
                ''' Handle exception silently
            End Try
            
            ''' Clear parameters and command text
            cmd.Parameters.Clear()
            ' The parameter names are the same on every insert, so they are cleared here before
            ' the shared cmd is used again.
            cmd.CommandText = ""
            
            ''' Check if save was successful
            Try
                ' Success means exactly one row was affected. Zero rows, for example an ID that is
                ' no longer in the table, reports a failure.
                If iRetVal = 1 Then
                    ''' Clear form and refresh grid
                    ClearForm()
                    PopulateGrid()
                    XtraMessageBox.Show(IIf(gLang = "ar", "تم الحفظ", "Saved"))
                Else
                    XtraMessageBox.Show(IIf(gLang = "ar", "  فشل في عملية الحفظ", "Could not be Saved"))
                End If
            Catch ex As Exception
                ''' Handle exception silently
            End Try
        Catch ex As Exception
            ''' Log error
            WriteLog("rcpt:save:" & ex.Message)
            XtraMessageBox.Show(IIf(gLang = "ar", "  فشل في عملية الحفظ", "Could not be Saved"))
        End Try
    End Sub
    
    ''' <summary>
    ''' Clears form fields after saving
    ''' </summary>
    Private Sub ClearForm()
        txtAmount.Text = ""
        txtComments.Text = ""
        txtReceipt.Text = ""
        ' Emptying txtID returns the form to insert mode, because SaveIt picks update or insert by
        ' its length. Quantity and date are left as they were.
        txtID.Text = ""
    End Sub
    
    ''' <summary>
    ''' Populates the data grid with gas invoice records
    ''' </summary>
    Private Sub PopulateGrid()
        Try
            ''' Build SQL query based on whether showing all records or filtering by date
            Dim showAll As Boolean = chbAll.Checked
            If showAll Then
                mQ = "select * from tblGas order by ID  "
            Else
                mQ = "select * from tblGas WHERE  invo_date BETWEEN @fromDate and @toDate  order by id "
            End If
            
            ''' Execute query and populate grid
            Using Command As New SqlCommand(mQ, Conn)
                If Not showAll Then
                    ' Both bounds are the chosen day with the time stripped, so the filter covers
                    ' that single calendar day.
                    Command.Parameters.Add("@fromDate", SqlDbType.Date).Value = CDate(DateTimePicker1.EditValue).Date
                    Command.Parameters.Add("@toDate", SqlDbType.Date).Value = CDate(DateTimePicker1.EditValue).Date
                End If
                Using da As New SqlDataAdapter(Command)
                    Using ds As New DataSet
                        ' Fill opens the shared connection itself when it is closed, so
                        ' PopulateGrid works even after a delete has closed it.
                        da.Fill(ds)
                        GridControl1.DataSource = ds.Tables(0)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ''' Show error message
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    
    ''' <summary>
    ''' Handles edit button click in grid
    ''' Loads selected record data into form fields for editing
    ''' </summary>
    Private Sub RepositoryItemButtonEd_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEd.Click
        Try
            ''' Get selected rows
            Dim selectedRows() As Integer = GridView1.GetSelectedRows
            
            ''' Process selected rows
            For Each rowHandle In selectedRows
                ' Negative handles belong to group rows and are not bound to a record, so they are
                ' skipped.
                If rowHandle >= 0 Then
                    ''' Load record data into form fields
                    txtID.Text = GridView1.GetRowCellValue(rowHandle, "ID").ToString
                    DateTimePicker1.EditValue = CDate(GridView1.GetRowCellValue(rowHandle, "invo_date"))
                    ' invo_no is only shown here, because the UPDATE never changes the invoice
                    ' number.
                    txtReceipt.Text = CType(GridView1.GetRowCellValue(rowHandle, "invo_no"), String)
                    txtquantity.Text = GridView1.GetRowCellValue(rowHandle, "quanty").ToString
                    txtAmount.Text = GridView1.GetRowCellValue(rowHandle, "price").ToString
                    txtComments.Text = GridView1.GetRowCellValue(rowHandle, "comments").ToString
                End If
            Next
        Catch ex As Exception
            ''' Handle exception silently
        End Try
    End Sub
    
    ''' <summary>
    ''' Handles delete button click in grid
    ''' Deletes selected record from database
    ''' </summary>
    Private Sub RepositoryItemButtonDel_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonDel.Click
        ''' Confirm deletion with user
        If XtraMessageBox.Show("هل أنت متأكد من حذف السجل؟ ", "تنبيه", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, DevExpress.Utils.DefaultBoolean.True) = DialogResult.Yes Then
            Try
                ''' Create delete command
                Dim cmd As New SqlCommand("DELETE  FROM tblGas WHERE ID=@ID", Conn)
                ' The ID is read from the focused row before anything else, and DeleteRow below
                ' removes that same row from the grid without reloading it.
                cmd.Parameters.AddWithValue("@ID", GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "ID").ToString)
                
                ''' Ensure database connection is open
                If Conn.State = ConnectionState.Closed Then
                    Conn.Open()
                End If
                
                ''' Execute delete command
                cmd.ExecuteNonQuery()
                ' The connection is closed after the delete. SaveIt reopens it only when it finds
                ' it closed.
                Conn.Close()
                
                ''' Remove row from grid
                GridView1.DeleteRow(GridView1.FocusedRowHandle)
                
                ''' Show success message
                XtraMessageBox.Show("تم الحذف بنجاح")
            Catch ex As Exception
                ''' Show error message
                XtraMessageBox.Show("خطأ في الحذف")
            End Try
        Else
        End If
    End Sub
    
    ''' <summary>
    ''' Handles close button click
    ''' Closes the form
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    
    ''' <summary>
    ''' Handles checkbox changed event
    ''' Refreshes grid when showing all records option is toggled
    ''' </summary>
    Private Sub chbAll_CheckedChanged(sender As Object, e As EventArgs) Handles chbAll.CheckedChanged
        ''' Refresh grid when showing all records option is toggled
        PopulateGrid()
    End Sub
End Class
