''' <summary>
''' Lists the active services of one category in a grid, where each row has a tick box, the name and
''' the price. A name search can narrow the list. The caller sets ScId before the form loads. After
''' the form closes, IsSelected tells the caller whether the user left through Select or Close.
''' </summary>
Public Class ServicesListForm

    ''' <summary>
    ''' Category filter used by every query, so it must be set before the form's Load runs.
    ''' </summary>
    Public Property ScId As Integer
    ''' <summary>
    ''' Set True only by the Select button and False by the Close button. Closing the window any
    ''' other way leaves it unchanged, which is False unless it was set earlier.
    ''' </summary>
    Public Property IsSelected As Boolean

    Private Sub ServicesListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = New Icon(GlobalModule.gIconFile)
        Catch ex As Exception

        End Try

        ' An empty argument loads every active service in the category without a name filter.
        Call PopulateGrid("")

        ' Column 0 holds s_id. It is hidden but stays in each row, so the row still carries its
        ' service identifier.
        DGV1.Columns(0).Visible = False

        Call SetLang(gLang)

    End Sub

    ''' <summary>
    ''' The header indexes assume the column order written by PopulateGrid: 0 id, 1 tick box, 2
    ''' name, 3 price. Any language other than en or ar keeps the designer texts.
    ''' </summary>
    Private Sub SetLang(pLang As String)
        Try

            If pLang = "en" Then
                Me.Text = "Services List"
                Label1.Text = "Service Name"
                Label2.Text = "Services List"
                SearchButton.Text = "Search"
                SelectButton.Text = "Select"
                CloseButton.Text = "Close"
                DGV1.Columns(1).HeaderText = "Select"
                DGV1.Columns(2).HeaderText = "Service"
                DGV1.Columns(3).HeaderText = "Price"
            ElseIf pLang = "ar" Then
                Me.Text = "قائمة الخدمات"
                Label1.Text = "اسم الخدمة"
                Label2.Text = "قائمة الخدمات"
                SearchButton.Text = "بحث"
                SelectButton.Text = "أختر"
                CloseButton.Text = "أغلق"
                DGV1.Columns(1).HeaderText = "أختر"
                DGV1.Columns(2).HeaderText = "الخدمات"
                DGV1.Columns(3).HeaderText = "السعر"
            ElseIf pLang = "ur" Then

            End If


        Catch ex As Exception
        End Try
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.IsSelected = False
        Me.Close()
    End Sub

    Private Sub SelectButton_Click(sender As Object, e As EventArgs) Handles SelectButton.Click
        Me.IsSelected = True
        Me.Close()
    End Sub

    Private Sub PopulateGrid(param1 As String)
        Using cmd As New SqlClient.SqlCommand
            Dim dr As SqlClient.SqlDataReader
            Dim sqlstr As String

            ' The shared connection is opened only when needed. It is reused and not closed here.
            If GlobalModule.Conn.State = ConnectionState.Open Then
            Else
                GlobalModule.OpenConn()
            End If

            sqlstr = "Select s_id,s_name,s_name_ar,sc_id,s_price,s_active,cmp_id"
            sqlstr &= " from h_service where sc_id = @sc_id and s_active = @s_active"

            ' The name filter is used only for a search with non-empty text. Typing "wash" gives
            ' the pattern %wash%, which matches any name containing it.
            If param1 = "Search" Then
                If Not String.IsNullOrEmpty(ServiceNameSearchTextBox.Text) Then
                    sqlstr &= " and s_name like @s_name"
                    cmd.Parameters.AddWithValue("@s_name", "%" & ServiceNameSearchTextBox.Text & "%")
                End If
            End If

            cmd.Parameters.AddWithValue("@sc_id", Me.ScId)
            cmd.Parameters.AddWithValue("@s_active", True)

            cmd.Connection = GlobalModule.Conn
            cmd.CommandText = sqlstr

            dr = cmd.ExecuteReader

            Using dr
                ' The grid is cleared before it is refilled, so each search replaces earlier rows
                ' and drops any ticks already made.
                Me.DGV1.Rows.Clear()

                While dr.Read()
                    ' The tick column always starts False. Only the English name column s_name is
                    ' shown, even though s_name_ar is also fetched.
                    Me.DGV1.Rows.Add(dr("s_id").ToString(), False, dr("s_name").ToString(), dr("s_price").ToString())
                End While
            End Using
        End Using
    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        Call PopulateGrid("Search")
    End Sub
End Class
