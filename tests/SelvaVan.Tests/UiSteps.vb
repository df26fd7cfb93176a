Imports System.Data.SqlClient
Imports System.Reflection
Imports SelvaVan

''' <summary>The steps a user takes on SelvaVan's forms, shared by the test classes.</summary>
Friend Module UiSteps
    ''' <summary>Logs in as the seed user admin/admin through the login form; returns the main form it opens.</summary>
    Function SignInAsAdmin() As MainForm
        Dim login As New LoginForm()
        login.Show()
        login.LoginName_TXT.Text = "admin"
        login.Password_TXT.Text = "admin"
        login.LoginButton.PerformClick()
        Application.DoEvents()
        Return Global.SelvaVan.My.MyProject.Forms.MainForm
    End Function

    ''' <summary>Clicks a ribbon item of the main form as shown.</summary>
    Sub ClickItem(item As DevExpress.XtraBars.BarItem)
        Dim shown = CType(GetType(DevExpress.XtraBars.BarItem).GetField("Shown", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(item), IList)
        CType(shown(0), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>Clicks the tile of a room on the board (right: the room menu).</summary>
    Sub ClickTile(main As MainForm, roomName As String, button As MouseButtons)
        Application.DoEvents()
        Dim rows = CType(main.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList()
        Dim index = rows.FindIndex(Function(r) r("a_name").ToString() = roomName)
        Dim tile = Descendants(main.GridControl1).Where(Function(c) c.GetType().Name = "TilePanel").ElementAt(index)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(tile, {New MouseEventArgs(button, 1, 2, 2, 0)})
    End Sub

    ''' <summary>
    ''' Clicks the control a user hits at the middle of target: the topmost visible child there, so
    ''' a control that another one covers, or that its parent cuts off, is not reached.
    ''' </summary>
    Sub ClickAsUser(target As Control)
        Assert.Same(target, ControlAt(target.FindForm(), target.PointToScreen(New Drawing.Point(target.Width \ 2, target.Height \ 2))))
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks, as a user does, the button a grid column shows in a row (it must be in sight and not covered).</summary>
    Sub ClickGridButton(grid As DevExpress.XtraGrid.GridControl, column As DevExpress.XtraGrid.Columns.GridColumn, row As Integer)
        Dim table = Descendants(grid).OfType(Of DataGridView)().First()
        Dim index = table.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Tag Is column).Index
        Dim cell = table.GetCellDisplayRectangle(index, row, False)
        Assert.False(cell.IsEmpty)
        Assert.Same(table, ControlAt(grid.FindForm(), table.PointToScreen(New Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))))
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(table, {New DataGridViewCellEventArgs(index, row)})
    End Sub

    Private Function ControlAt(form As Form, screenPoint As Drawing.Point) As Control
        Dim hit As Control = form
        Do
            Dim child = hit.GetChildAtPoint(hit.PointToClient(screenPoint), GetChildAtPointSkip.Invisible)
            If child Is Nothing Then Return hit
            hit = child
        Loop
    End Function

    Function Descendants(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    ''' <summary>One value read through the program's shared connection.</summary>
    Function Scalar(query As String) As Object
        OpenConn()
        Using cmd As New SqlCommand(query, Conn)
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
