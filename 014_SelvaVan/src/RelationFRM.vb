''' <summary>
''' Loads the h_custRelation rows into a grid and lets the user pick one. On load the grid is filled
''' through the shared connection Conn, then captions are set for gLang. The Select button or a
''' click in grid column 3 copies the current row's rel_id and rel_name cells into RelationId and
''' RelationName, sets Selected, and closes and disposes the form. The caller reads these properties
''' after the form has closed.
''' </summary>
Public Class RelationFRM
    Public Property Selected As Boolean
    Public Property RelationId As Integer
    Public Property RelationName As String
    Public Property RelationNameAr As String

    Private Sub RelationFRM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateGrid("")
        ' Runs after PopulateGrid, and any language other than en, ar or ur keeps the designer
        ' captions.
        SetLang(gLang)
        Try
            ' A missing or unreadable icon file is ignored, so the default icon stays.
            Me.Icon = New Icon(gIconFile)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetLang(ByVal pLang As String)
        Try
            If pLang = "en" Then
                Me.Text = "Relation"
                Me.Close_BTN.Text = "Close"
                Me.Select_BTN.Text = "Select"
                Me.DGV1.Columns.Item(1).ToolTipText = "Relation"
                Me.DGV1.Columns.Item(3).HeaderText = "Select"
            ElseIf pLang = "ar" Then
                Me.Text = "صلة"
                Me.Close_BTN.Text = "أغلق"
                Me.Select_BTN.Text = "أختر"
                Me.DGV1.Columns.Item(1).ToolTipText = "صلة"
                Me.DGV1.Columns.Item(3).HeaderText = "أختر"
            ElseIf pLang = "ur" Then
                Me.Text = "Relation"
                Me.Close_BTN.Text = "Close"
                Me.Select_BTN.Text = "Select"
                Me.DGV1.Columns.Item(1).ToolTipText = "Relation"
                Me.DGV1.Columns.Item(3).HeaderText = "Select"
            End If

        Catch ex As Exception

        End Try

    End Sub
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles Close_BTN.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub SelectButton_Click(sender As Object, e As EventArgs) Handles Select_BTN.Click
        ' With no selected row the form still closes, leaving Selected False so the caller can
        ' tell nothing was chosen.
        If DGV1.SelectedRows.Count = 0 Then
            Me.Selected = False
        Else
            Me.Selected = True
            Me.RelationId = DGV1.CurrentRow.Cells("rel_id").Value.ToString
            Me.RelationName = DGV1.CurrentRow.Cells("rel_name").Value
        End If

        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub PopulateGrid(param1 As String)
        Using cmd = New SqlClient.SqlCommand
            Dim rdr As SqlClient.SqlDataReader
            ' Reuses the shared connection and opens it only when it is not already open; it stays
            ' open afterwards.
            If Conn.State = ConnectionState.Open Then
            Else
                OpenConn()
            End If
            cmd.Connection = Conn
            Dim sSql As String = "Select CR_id,CR_name,CR_name_ar from h_custRelation"
            cmd.CommandText = sSql
            rdr = cmd.ExecuteReader
            ' Clearing first stops repeated calls from duplicating rows, and each reader row fills
            ' grid columns 0 to 2 by position.
            DGV1.Rows.Clear()
            While rdr.Read
                DGV1.Rows.Add(New Object() {rdr.Item("CR_id").ToString,
                                            rdr.Item("CR_name").ToString,
                                            rdr.Item("CR_name_ar").ToString
                                            })
            End While
            rdr.Close()
        End Using
    End Sub

    ''' <summary>
    ''' This fires for a click on the content of any cell; only the Select button column (3) selects.
    ''' </summary>
    Private Sub DGV1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellContentClick
        ' Header clicks arrive with RowIndex -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 3 Then Exit Sub
        If DGV1.SelectedRows.Count = 0 Then
            Me.Selected = False
        Else
            Me.Selected = True
            Me.RelationId = DGV1.CurrentRow.Cells("rel_id").Value.ToString
            Me.RelationName = DGV1.CurrentRow.Cells("rel_name").Value
        End If

        Me.Close()
        Me.Dispose()
    End Sub
End Class
