' Shows a dialog that lists customer companies from h_customerCompany in a grid, lets the user
' narrow the list with optional text filters, and hands the chosen company back through the
' CompanyId, CompanyName and Selected properties. On load the grid is filled unfiltered and the
' labels are set for the current language. Search rebuilds the query from whichever filter boxes
' are non-empty. The Select button or a double-click reads the current row into the properties,
' then closes and disposes the form, so the caller reads the properties once the dialog has
' closed.
Imports System.Data.SqlClient

Public Class CompanySearchForm
    ''' <summary>
    ''' Output values for the caller; they stay 0, Nothing and False when no row is selected.
    ''' </summary>
    Public Property CompanyId As Integer
    Public Property CompanyName As String
    Public Property Selected As Boolean

    Private Sub CompanySearchForm_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        ' Passing anything other than "Search" skips every filter, so the grid opens with all
        ' companies.
        PopulateGrid(Nothing)
        SetLang(gLang)
        ' Icon load errors are swallowed, leaving the form's default icon.
        Try
            Me.Icon = New System.Drawing.Icon(gIconFile)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Any language code other than en, ar or ur keeps the designer text, and ur currently gets the
    ''' English labels. Column indexes 0–5 must match the grid's column order; an exception (for
    ''' example a missing column) is swallowed, so labels after the failing line stay unchanged.
    ''' </summary>
    Private Sub SetLang(pLang As String)
        Try
            If pLang = "en" Then
                Me.Text = "Company Search"
                SearchButton.Text = "Search"
                Label1.Text = "Company Search"
                Me.DataGridView1.Columns(0).HeaderText = ""
                Me.DataGridView1.Columns(1).HeaderText = "Name"
                Me.DataGridView1.Columns(2).HeaderText = "Contact Person"
                Me.DataGridView1.Columns(3).HeaderText = "Phone"
                Me.DataGridView1.Columns(4).HeaderText = "Email"
                Me.DataGridView1.Columns(5).HeaderText = "Address"
                CloseButton.Text = "Close"
                SelectButton.Text = "Select"
            ElseIf pLang = "ar" Then
                Me.Text = " شركة البحث"
                SearchButton.Text = "البحث"
                Label1.Text = "شركة البحث"
                Me.DataGridView1.Columns(0).HeaderText = ""
                Me.DataGridView1.Columns(1).HeaderText = "الاسم"
                Me.DataGridView1.Columns(2).HeaderText = "الشخص المسؤول"
                Me.DataGridView1.Columns(3).HeaderText = "جوال"
                Me.DataGridView1.Columns(4).HeaderText = "البريد الالكتروني"
                Me.DataGridView1.Columns(5).HeaderText = "العنوان"
                CloseButton.Text = "أغلق"
                SelectButton.Text = "أختر"

            ElseIf pLang = "ur" Then
                Me.Text = "Company Search"
                SearchButton.Text = "Search"
                Label1.Text = "Company Search"
                Me.DataGridView1.Columns(0).HeaderText = ""
                Me.DataGridView1.Columns(1).HeaderText = "Name"
                Me.DataGridView1.Columns(2).HeaderText = "Contact Person"
                Me.DataGridView1.Columns(3).HeaderText = "Phone"
                Me.DataGridView1.Columns(4).HeaderText = "Email"
                Me.DataGridView1.Columns(5).HeaderText = "Address"
                CloseButton.Text = "Close"
                SelectButton.Text = "Select"
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub PopulateGrid(param1 As String)
        Using cmd = New SqlCommand
            ' Opens the shared connection only when needed; the Using block disposes the command,
            ' not the connection.
            If Not Conn.State = ConnectionState.Open Then
                OpenConn()
            End If
            cmd.Connection = Conn

            Dim _sql = "Select cc_ID,cc_name,ContactPerson,Phone,Email,Address"
            ' _tailText starts as Nothing, which IsNullOrEmpty treats as empty, so the first
            ' non-empty filter adds " Where" and each later one adds " and". For example, name
            ' "abc" and phone "05" give " Where cc_name like @cc_name and Phone like @Phone" with
            ' parameters "%abc%" and "%05%".
            Dim _tailText As String
            If param1 = "Search" Then
                If Not String.IsNullOrEmpty(Me.CompayNameSearchTextBox.Text) Then
                    _tailText = " Where cc_name like @cc_name"
                    cmd.Parameters.AddWithValue("@cc_name", "%" & Me.CompayNameSearchTextBox.Text & "%")
                End If
                If Not String.IsNullOrEmpty(Me.ContactPersonSearchTextBox.Text) Then
                    If String.IsNullOrEmpty(_tailText) Then
                        _tailText = " Where ContactPerson like @ContactPerson"
                    Else
                        _tailText = _tailText + " and ContactPerson like @ContactPerson"
                    End If
                    cmd.Parameters.AddWithValue("@ContactPerson", "%" & Me.ContactPersonSearchTextBox.Text & "%")
                End If

                If Not String.IsNullOrEmpty(Me.PhoneSearchTextBox.Text) Then
                    If String.IsNullOrEmpty(_tailText) Then
                        _tailText = " Where Phone like @Phone"
                    Else
                        _tailText = _tailText + " and Phone like @Phone"
                    End If
                    cmd.Parameters.AddWithValue("@Phone", "%" & Me.PhoneSearchTextBox.Text & "%")
                End If

                If Not String.IsNullOrEmpty(Me.EmailSearchTextBox.Text) Then
                    If String.IsNullOrEmpty(_tailText) Then
                        _tailText = " Where Email like @Email"
                    Else
                        _tailText = _tailText + " and Email like @Email"
                    End If
                    cmd.Parameters.AddWithValue("@Email", "%" & Me.EmailSearchTextBox.Text & "%")
                End If

                If Not String.IsNullOrEmpty(Me.AddressTextBox.Text) Then
                    If String.IsNullOrEmpty(_tailText) Then
                        _tailText = " Where Address like @Address"
                    Else
                        _tailText = _tailText + " and Address like @Address"
                    End If
                    cmd.Parameters.AddWithValue("@Address", "%" & Me.AddressTextBox.Text & "%")
                End If

                ' With every box empty the search behaves like the unfiltered load.
                If String.IsNullOrEmpty(_tailText) Then
                    _sql = _sql + " from h_customerCompany"
                Else
                    _sql = _sql + " from h_customerCompany" + _tailText
                End If
            Else
                _sql = _sql + " from h_customerCompany"
            End If


            cmd.CommandText = _sql

            ' The grid is cleared only after the query runs, so a failing query leaves the
            ' previous rows visible.
            Dim sdr As SqlDataReader = cmd.ExecuteReader()
            DataGridView1.Rows.Clear()
            While sdr.Read()
                ' Every value is stored as a string, so database NULLs show as empty cells.
                DataGridView1.Rows.Add(sdr.Item("cc_ID").ToString(), sdr.Item("cc_name").ToString(), sdr.Item("ContactPerson").ToString(),
                                        sdr.Item("Phone").ToString(), sdr.Item("Email").ToString(), sdr.Item("Address").ToString())
            End While
            ' Closing the reader frees the shared connection for the next command.
            sdr.Close()
        End Using
    End Sub

    Private Sub SearchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchButton.Click
        PopulateGrid("Search")
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' SelectCompany must run before Close and Dispose so the properties are filled while the grid
    ''' still exists.
    ''' </summary>
    Private Sub SelectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectButton.Click
        SelectCompany()

        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' A double-click on cell content behaves exactly like the Select button.
    ''' </summary>
    Private Sub DataGridView1_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
        SelectCompany()

        Me.Close()
        Me.Dispose()
    End Sub
    Private Sub SelectCompany()

        ' With no selected row, the outputs are reset so a reused instance cannot report an
        ' earlier choice.
        If DataGridView1.SelectedRows.Count = 0 Then
            CompanyId = 0
            CompanyName = Nothing
            Selected = False
        Else
            Selected = True
            ' The row is read through CurrentRow by column name. Val parses the leading number of
            ' the id text, so "42" gives 42 and an empty cell gives 0.
            CompanyId = CInt(Val(DataGridView1.CurrentRow.Cells("CompanyIdColumn").Value.ToString))
            CompanyName = CStr(DataGridView1.CurrentRow.Cells("CompanyNameColumn").Value)
        End If
    End Sub

    ''' <summary>
    ''' A single click does nothing; a company is chosen only by Select or a double-click.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
