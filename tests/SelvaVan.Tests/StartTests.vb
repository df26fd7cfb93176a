Imports SelvaVan

''' <summary>
''' The program's start as a user makes it: the login form lists the users, a login with a user
''' and password runs the login form's own checks and opens the main form (role 1, with its room
''' board filled from the database) or the department chooser Main_Login (other roles).
''' </summary>
<Collection("SelvaVan")>
Public Class StartTests
    Implements IClassFixture(Of SqlStandIn), IDisposable

    Private ReadOnly sql As SqlStandIn
    Private ReadOnly messages As New List(Of String)
    Private WithEvents dialogCloser As New Timer With {.Interval = 50}

    Public Sub New(server As SqlStandIn)
        sql = server
    End Sub

    ''' <summary>Answers the program's message dialog (frmInterface) and keeps its text.</summary>
    Private Sub dialogCloser_Tick(sender As Object, e As EventArgs) Handles dialogCloser.Tick
        For Each dialog In Application.OpenForms.OfType(Of frmInterface)().ToList()
            messages.Add(dialog.Label1.Text.Trim())
            dialog.Close()
        Next
    End Sub

    ''' <summary>Types the user and password into a new login form and presses its login button.</summary>
    Private Function SignIn(loginName As String, password As String) As LoginForm
        Dim login As New LoginForm()
        login.Show()
        login.LoginName_TXT.Text = loginName
        login.Password_TXT.Text = password
        dialogCloser.Start()
        login.LoginButton.PerformClick()
        Application.DoEvents()
        Return login
    End Function

    Private Sub AddUser(id As Integer, loginName As String, sha1Password As String, roleId As Integer, disabled As Integer, cityId As Integer)
        sql.Execute($"INSERT INTO h_users (u_id, wh_id, loginname, fname, lname, u_disabled, u_password, role_id, city_id) VALUES ({id}, 1, '{loginName}', '{loginName}', '', {disabled}, '{sha1Password}', {roleId}, {cityId})")
    End Sub

    <Fact>
    Public Sub AdminLoginOpensMainFormWithRoomsFromDatabase()
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (1, '101', '101', 1, 'V', 1, 0, 1), (2, '102', '102', 1, 'C', 1, 0, 2), (3, '103', '103', 1, 'M', 1, 0, 3)")
        Dim login = SignIn("admin", "admin")

        Dim main = Global.SelvaVan.My.MyProject.Forms.MainForm
        Assert.False(login.Visible)
        Assert.True(main.Visible)
        Dim rooms = CType(main.GridControl1.DataSource, DataTable)
        Assert.Equal(New String() {"101", "102", "103"}, rooms.Rows.Cast(Of DataRow).Select(Function(r) r("a_name").ToString()).ToArray())
        Assert.Equal("C", main.TileView1.GetRowCellValue(1, "a_status").ToString())
    End Sub

    <Fact>
    Public Sub OtherRoleOpensDepartmentChooser()
        AddUser(2, "clerk", "f38de2358e07b0c3d99164b3494ce57bff75ee70", 2, 0, 0)
        Dim login = SignIn("clerk", "clerk")

        Assert.True(Global.SelvaVan.My.MyProject.Forms.Main_Login.Visible)
        Assert.False(Global.SelvaVan.My.MyProject.Forms.MainForm.Visible)
    End Sub

    <Fact>
    Public Sub DisabledUserIsRefused()
        AddUser(3, "gone", "d033e22ae348aeb5660fc2140aec35850c4da997", 1, 1, 0)
        Dim login = SignIn("gone", "admin")

        Assert.Contains("هذا المستخدم تم تعطيله", messages)
        Assert.True(login.Visible)
        Assert.False(Global.SelvaVan.My.MyProject.Forms.MainForm.Visible)
    End Sub

    <Fact>
    Public Sub UserOfAnotherCityIsRefused()
        AddUser(4, "away", "d033e22ae348aeb5660fc2140aec35850c4da997", 1, 0, 2)
        Dim login = SignIn("away", "admin")

        Assert.Contains("غير مسموح بالعمل في هذه المدينة", messages)
        Assert.False(Global.SelvaVan.My.MyProject.Forms.MainForm.Visible)
    End Sub

    ''' <summary>Disposes the forms this login opened, without closing them (their close handlers end the program).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        dialogCloser.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        Global.SelvaVan.My.MyProject.Forms.MainForm = Nothing
        Global.SelvaVan.My.MyProject.Forms.Main_Login = Nothing
    End Sub
End Class
