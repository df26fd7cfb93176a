Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports DevExpress.XtraPrinting

Public Class GuardForm
    Private dtBranch As New DataTable()

    Private selectedWorkerId As Integer
    ''' <summary>
    ''' A single editor instance is shared by every row of its column, so changes to its DataSource
    ''' affect all rows.
    ''' </summary>
    Dim cityLookupEdit As New RepositoryItemSearchLookUpEdit()
    Dim branchLookupEdit As New RepositoryItemSearchLookUpEdit()
    Private Sub GuardForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' SetGridControlDataSource fills the editable left grid and wires its editors.
        ' SetGridControlDataSource_koko fills the read-only right grid from the same query.
        SetGridControlDataSource()
        SetGridControlDataSource_koko()
    End Sub
    ''' <summary>
    ''' This fills GridControl2 only and attaches no handlers, so it can be rerun after each update.
    ''' </summary>
    Private Sub SetGridControlDataSource_koko()
        Try
            ' Define the enhanced query to join with the h_branch table
            Dim query As String = "
            SELECT 
                emp.[id],
                emp.[no],
                emp.[name],
                emp.[res_no],
                emp.[wh_id],
                emp.[city_id],
                emp.[active],
                emp.[disabled],
                CASE 
                    WHEN emp.[wh_id] = 0 THEN N'أجازة'
                    ELSE b.wh_name
                END AS wh_name,
                CASE 
                    WHEN emp.[wh_id] = 0 THEN N'أجازة'
                    ELSE c.city_name
                END AS city_name
            FROM 
                [Veldevan].[dbo].[h_employee] AS emp
            LEFT JOIN 
                [Veldevan].[dbo].[h_branch] AS b ON b.wh_id = emp.wh_id
            LEFT JOIN 
                [Veldevan].[dbo].[h_city] AS c ON c.city_id = emp.city_id
        "
            ' Create a DataTable to hold the data
            Dim dt As New DataTable

            ' Use SqlDataAdapter to fill the DataTable
            Using adapter As New SqlDataAdapter(query, Conn)
                ' The LEFT JOINs keep workers whose wh_id or city_id has no match; their names
                ' come back null. A wh_id of 0 gets the same fixed label in both name columns.
                adapter.Fill(dt)
            End Using

            ' Create a new column for the checkbox with a unique name
            Dim newDisabledColumn As New DataColumn("disabled_new", GetType(Boolean))
            ' The grid columns bind by the field name "disabled". The boolean copy is added, the
            ' original column dropped, and the copy renamed, so the check editors end up bound to
            ' a true Boolean column.
            dt.Columns.Add(newDisabledColumn)

            ' Map the values from the existing 'disabled' column to the new boolean column
            For Each row As DataRow In dt.Rows
                ' Only a stored value whose text is exactly "1" becomes True. Null and every other
                ' value become False, so the check column never holds DBNull.
                If Not row.IsNull("disabled") AndAlso row("disabled").ToString() = "1" Then
                    row("disabled_new") = True
                Else
                    row("disabled_new") = False
                End If
            Next

            ' Remove the old 'disabled' column
            dt.Columns.Remove("disabled")

            ' Rename the new boolean column to 'disabled'
            dt.Columns("disabled_new").ColumnName = "disabled"

            ' Set the DataTable as the DataSource for your grid control
            Me.GridControl2.DataSource = dt

            ' Get the GridView instance from the GridControl
            Dim mainView As GridView = TryCast(GridControl2.MainView, GridView)

            ' Set ShowColumnHeaders to True
            mainView.OptionsView.ShowColumnHeaders = True


        Catch ex As Exception
            ' Handle exceptions (e.g., log the error, show a message to the user)
            XtraMessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
    Private Sub SetGridControlDataSource()
        Try
            ' Define the enhanced query to join with the h_branch table
            Dim query As String = "
            SELECT 
                emp.[id],
                emp.[no],
                emp.[name],
                emp.[res_no],
                emp.[wh_id],
                emp.[city_id],
                emp.[active],
                emp.[disabled],
                CASE 
                    WHEN emp.[wh_id] = 0 THEN N'أجازة'
                    ELSE b.wh_name
                END AS wh_name,
                CASE 
                    WHEN emp.[wh_id] = 0 THEN N'أجازة'
                    ELSE c.city_name
                END AS city_name
            FROM 
                [Veldevan].[dbo].[h_employee] AS emp
            LEFT JOIN 
                [Veldevan].[dbo].[h_branch] AS b ON b.wh_id = emp.wh_id
            LEFT JOIN 
                [Veldevan].[dbo].[h_city] AS c ON c.city_id = emp.city_id
        "
            ' Create a DataTable to hold the data
            Dim dt As New DataTable

            ' Use SqlDataAdapter to fill the DataTable
            Using adapter As New SqlDataAdapter(query, Conn)
                adapter.Fill(dt)
            End Using

            ' Create a new column for the checkbox with a unique name
            Dim newDisabledColumn As New DataColumn("disabled_new", GetType(Boolean))
            dt.Columns.Add(newDisabledColumn)

            ' Map the values from the existing 'disabled' column to the new boolean column
            For Each row As DataRow In dt.Rows
                If Not row.IsNull("disabled") AndAlso row("disabled").ToString() = "1" Then
                    row("disabled_new") = True
                Else
                    row("disabled_new") = False
                End If
            Next

            ' Remove the old 'disabled' column
            dt.Columns.Remove("disabled")

            ' Rename the new boolean column to 'disabled'
            dt.Columns("disabled_new").ColumnName = "disabled"

            ' Set the DataTable as the DataSource for your grid control
            Me.GridControl1.DataSource = dt

            ' Get the GridView instance from the GridControl
            Dim mainView As GridView = TryCast(GridControl1.MainView, GridView)

            ' Initialize LookupEdit controls
            InitializeLookupEdits()
            ' These handlers are attached each time this method runs. A second call would attach
            ' them again, and each edit would then run its update twice.
            AddHandler cityLookupEdit.EditValueChanged, AddressOf cityLookupEdit_EditValueChanged
            AddHandler branchLookupEdit.EditValueChanged, AddressOf branchLookupEdit_EditValueChanged
            AddHandler RepositoryItemCheckEdit1.CheckedChanged, AddressOf CheckedChanged

            ' Set ShowColumnHeaders to True
            mainView.OptionsView.ShowColumnHeaders = True


        Catch ex As Exception
            ' Handle exceptions (e.g., log the error, show a message to the user)
            XtraMessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
    Private Sub InitializeLookupEdits()
        ' Initialize CityLookupEdit
        cityLookupEdit.DataSource = PopulateB_City_()
        cityLookupEdit.DisplayMember = "city_name"
        cityLookupEdit.ValueMember = "city_id"
        cityLookupEdit.View.PopulateColumns()
        cityLookupEdit.View.Columns.AddField("city_id").Visible = False
        cityLookupEdit.View.Columns.AddField("city_name").Visible = True
        cityLookupEdit.View.OptionsView.ShowColumnHeaders = False

        ' Initialize BranchesLookupEdit
        branchLookupEdit.DataSource = PopulateB_Branch_()
        branchLookupEdit.DisplayMember = "wh_name"
        branchLookupEdit.ValueMember = "wh_id"
        branchLookupEdit.View.PopulateColumns()
        branchLookupEdit.View.Columns.AddField("wh_id").Visible = False
        branchLookupEdit.View.Columns.AddField("wh_name").Visible = True
        branchLookupEdit.View.OptionsView.ShowColumnHeaders = False ' Hide the column headers of the branches list

        ' Assign repository items for grid control
        Dim view As GridView = TryCast(GridControl1.MainView, GridView)
        ' The lookups sit on the name columns. The change handlers take the chosen city_id or
        ' wh_id from EditValue, not from the displayed name.
        view.Columns("city_name").ColumnEdit = cityLookupEdit
        view.Columns("wh_name").ColumnEdit = branchLookupEdit
    End Sub
    Private Sub cityLookupEdit_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim view As GridView = GridView3
        Dim selectedRowHandle As Integer = view.FocusedRowHandle
        ' With no focused data row, the cell value is Nothing, which converts to 0. UpdateEmployee
        ' then returns without touching the database.
        Dim selid As Integer = Convert.ToInt32(view.GetRowCellValue(selectedRowHandle, "id"))

        Dim cityLookupEdit As SearchLookUpEdit = TryCast(sender, SearchLookUpEdit)
        If cityLookupEdit IsNot Nothing Then
            Dim selectedCityId As Integer = Convert.ToInt32(cityLookupEdit.EditValue)
            ' The one branch editor serves the whole column. After this, every row's branch list
            ' shows only this city's branches, not the full list loaded at startup.
            Dim filteredBranches As DataTable = FilterBranchesByCity(selectedCityId)

            ' Update branchLookupEdit data source with filtered branches
            branchLookupEdit.DataSource = filteredBranches
            branchLookupEdit.View.PopulateColumns(branchLookupEdit.DataSource)
            branchLookupEdit.View.Columns("wh_id").Visible = False
            branchLookupEdit.View.Columns("wh_name").Visible = True
            branchLookupEdit.View.OptionsView.ShowColumnHeaders = False

            ' Update the employee data in the database
            UpdateEmployee(selid, selectedCityId)


        End If
    End Sub

    Private Sub branchLookupEdit_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim branchEdit As SearchLookUpEdit = TryCast(sender, SearchLookUpEdit)

        If branchEdit IsNot Nothing Then
            ' A cleared selection converts to 0, which UpdateEmployee treats as no branch change.
            Dim selectedBranchId As Integer = Convert.ToInt32(branchEdit.EditValue)

            Dim mainView As GridView = GridView3
            Dim selectedRowHandle As Integer = mainView.FocusedRowHandle
            Dim selid As Integer = Convert.ToInt32(mainView.GetRowCellValue(selectedRowHandle, "id"))

            branchLookupEdit.View.PopulateColumns(branchLookupEdit.DataSource)
            ' Hide or show the columns PopulateColumns made
            branchLookupEdit.View.Columns("wh_id").Visible = False
            branchLookupEdit.View.Columns("wh_name").Visible = True

            ' Hide column headers
            branchLookupEdit.View.OptionsView.ShowColumnHeaders = False

            ' Update the employee data in the database
            UpdateEmployee(selid, 0, selectedBranchId)
        End If
    End Sub

    Private Sub CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim condition As Boolean = True
        Dim checkEdit As CheckEdit = DirectCast(sender, CheckEdit)

        Dim mainView As GridView = GridView3
        Dim selectedRowHandle As Integer = mainView.FocusedRowHandle

        Dim selid As Integer = Convert.ToInt32(mainView.GetRowCellValue(selectedRowHandle, "id"))

        ' The Checked state after the click decides the stored value, True or False.
        Select Case checkEdit.Checked
            Case condition
                UpdateEmployeeCheckedOnly(selid, True)
                Exit Select
            Case Else
                UpdateEmployeeCheckedOnly(selid, False)
        End Select


    End Sub


    Private Function GetCheckEdit(editName As String) As DevExpress.XtraEditors.CheckEdit
        For Each ctrl As Control In Me.Controls
            ' Only the form's top-level controls are searched. A CheckEdit inside a panel is not
            ' found, and the result is Nothing.
            If TypeOf ctrl Is DevExpress.XtraEditors.CheckEdit AndAlso ctrl.Name = editName Then
                Return CType(ctrl, DevExpress.XtraEditors.CheckEdit)
            End If
        Next
        Return Nothing
    End Function

    Private Function FilterBranchesByCity(ByVal cityId As Integer) As DataTable
        Dim dtFilteredBranches As New DataTable()
        Dim query As String = "SELECT wh_id, wh_name FROM [Veldevan].[dbo].[h_branch] WHERE city_id = @cityId"
        Using da As New SqlDataAdapter(query, Conn)
            da.SelectCommand.Parameters.AddWithValue("@cityId", cityId)
            da.Fill(dtFilteredBranches)
        End Using
        Return dtFilteredBranches
    End Function
    Private Function PopulateB_City_() As DataTable
        Dim dtCity As New DataTable()
        Dim query As String = "SELECT city_id, city_name FROM [Veldevan].[dbo].[h_city] WHERE city_active = 1"
        Using da As New SqlDataAdapter(query, Conn)
            da.Fill(dtCity)
        End Using
        Return dtCity
    End Function
    Private Function PopulateB_Branch_() As DataTable
        Dim dtBranch As New DataTable()
        Dim query As String = "SELECT wh_id, wh_name FROM [Veldevan].[dbo].[h_branch]"
        Using da As New SqlDataAdapter(query, Conn)
            da.Fill(dtBranch)
        End Using
        Return dtBranch
    End Function
    ''' <summary>
    ''' A zero argument means that column is left unchanged. With both cityId and whId zero,
    ''' nothing is updated.
    ''' </summary>
    Private Sub UpdateEmployee(Optional id As Integer = 0, Optional cityId As Integer = 0, Optional whId As Integer = 0)
        If id = 0 OrElse (cityId = 0 AndAlso whId = 0) Then Return ' Ensure there's a valid id and a change

        Try
            Dim query As String = "UPDATE [Veldevan].[dbo].[h_employee] SET "
            Dim parameters As New List(Of String)()

            If cityId <> 0 Then
                query += "city_id = @cityId, "
                parameters.Add("city_id")
            End If

            If whId <> 0 Then
                query += "wh_id = @whId, "
                parameters.Add("wh_id")
            End If

            ' Remove the trailing comma and space
            If query.EndsWith(", ") Then
                query = query.Remove(query.Length - 2)
            End If

            query += " WHERE id = @id"

            Using command As New SqlCommand(query, Conn)
                command.Parameters.AddWithValue("@id", id)
                ' A parameter is added only when its placeholder was written into the SQL above,
                ' so the two always match.
                If cityId <> 0 Then command.Parameters.AddWithValue("@cityId", cityId)
                If whId <> 0 Then command.Parameters.AddWithValue("@whId", whId)
                ' ExecuteNonQuery needs Conn to be open already. Unlike the adapter fills, it does
                ' not open the connection itself.
                command.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            MessageBox.Show("Error updating employee: " & ex.Message)
        End Try
        ' This reload runs even after a failed update. Only GridControl2 is refilled, and
        ' GridControl1 keeps its current rows.
        SetGridControlDataSource_koko()
    End Sub

    ''' <summary>
    ''' The Boolean goes to the disabled column as a bit, in a single-column update keyed by id.
    ''' </summary>
    Private Sub UpdateEmployeeCheckedOnly(id As Integer, disabled As Boolean)
        If id = 0 Then Return ' Ensure there's a valid id

        Try

            Dim query As String = "UPDATE [Veldevan].[dbo].[h_employee] SET disabled = @disabled WHERE id = @id"

            Using command As New SqlCommand(query, Conn)
                command.Parameters.AddWithValue("@id", id)
                command.Parameters.AddWithValue("@disabled", disabled)
                command.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            MessageBox.Show("Error updating employee_CheckedOnly: " & ex.Message)
        End Try
        SetGridControlDataSource_koko()
    End Sub
    Private Function GetCheckEditValue(ByVal checkEdit As RepositoryItemCheckEdit) As Boolean?
        If checkEdit IsNot Nothing Then
            Dim valueChecked As Boolean = CBool(checkEdit.ValueChecked)
            Dim valueUnchecked As Boolean = CBool(checkEdit.ValueUnchecked)

            ' Example logic to determine the value
            If valueChecked Then
                Return True
            ElseIf valueUnchecked Then
                Return False
            End If
        End If

        Return Nothing ' or another default value if needed
    End Function
    Private Sub ExportToExcel()
        ' Create a SaveFileDialog to choose the file path
        Dim sfd As New SaveFileDialog()
        sfd.Filter = "Excel files (*.xlsx)|*.xlsx|All files (*.*)|*.*"
        ' FilterIndex counts from 1, so the .xlsx entry is preselected.
        sfd.FilterIndex = 1
        sfd.RestoreDirectory = True

        ' Show the SaveFileDialog and check if the user clicked "Save"
        If sfd.ShowDialog() = DialogResult.OK Then
            ' Export the GridControl data to the selected file
            GridView1.ExportToXlsx(sfd.FileName)
        End If
    End Sub
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click

        ExportToExcel()
    End Sub

    Private modifiedRows As New List(Of Integer)()

    ' Handle the Save button click event to update modified rows
    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        Dim mainView As GridView = TryCast(GridControl1.MainView, GridView)

        For Each rowHandle As Integer In modifiedRows
            Dim visibleRowHandle As Integer = mainView.GetVisibleRowHandle(rowHandle)
            Dim rowData As DataRow = mainView.GetDataRow(visibleRowHandle)

            Dim id As Integer = Convert.ToInt32(rowData("id"))
            Dim disabled As Boolean = Convert.ToBoolean(rowData("disabled"))
            Dim cityId As Integer = Convert.ToInt32(rowData("city_id"))
            Dim whId As Integer = Convert.ToInt32(rowData("wh_id"))
        Next

        modifiedRows.Clear()
    End Sub

End Class
