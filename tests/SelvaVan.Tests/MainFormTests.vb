Imports SelvaVan

''' <summary>
''' The main form's items that no code joined at the first commit, used as a user does after the
''' admin login: the exit prompt, the board's buttons and room menu, and the download of master
''' data, which a computer not registered in sys_mb is refused. (The room tile that opens the
''' booking dialog is in BookingTests.)
''' </summary>
<Collection("SelvaVan")>
Public Class MainFormTests
    Implements IClassFixture(Of SqlStandIn), IDisposable

    Private ReadOnly sql As SqlStandIn
    Private ReadOnly seen As New HashSet(Of Form)
    Private answer As DialogResult = DialogResult.No
    Private WithEvents closer As New Timer With {.Interval = 50}

    Public Sub New(server As SqlStandIn)
        sql = server
    End Sub

    ''' <summary>Keeps every dialog a step opens, answers message boxes with answer and closes the others.</summary>
    Private Sub closer_Tick(sender As Object, e As EventArgs) Handles closer.Tick
        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            seen.Add(dialog)
            dialog.DialogResult = If(dialog.GetType().Name = "MessageBoxForm", answer, DialogResult.Cancel)
        Next
    End Sub

    Private Function SignIn() As MainForm
        Dim main = SignInAsAdmin()
        closer.Start()
        Return main
    End Function

    <Fact>
    Public Sub ClosingTheMainFormAsksAndNoKeepsItOpen()
        Dim main = SignIn()

        main.Close()

        Assert.Contains(seen, Function(f) f.Text = "خروج")
        Assert.True(main.Visible)
    End Sub

    ''' <summary>J100: the accounts report button opens the accounts reports (their report is in ReportTests).</summary>
    <Fact>
    Public Sub AccountsButtonOpensTheAccountsReports()
        Dim main = SignIn()

        ClickItem(main.btn7esabat)

        Assert.Contains(seen, Function(f) TypeOf f Is Reports_7esabat)
    End Sub

    ''' <summary>FormConvert reads Access through OLE DB, which Mono lacks: its item fails and the board stays usable.</summary>
    <Fact>
    Public Sub FormConvertFailureLeavesTheBoardWorking()
        Dim main = SignIn()

        ClickItem(main.BarButtonItem31)

        Assert.True(main.Enabled)
    End Sub

    <Fact>
    Public Sub DownloadIsRefusedOnAComputerTheSyncServerHasNotEnabled()
        Dim login As New LoginForm()
        login.Show()
        answer = DialogResult.Yes
        closer.Start()

        login.Button1.PerformClick()

        Assert.Contains(seen, Function(f) TypeOf f Is SyncForm AndAlso f.Text = "Sync can not be done")
    End Sub

    ''' <summary>The room board filled for a login other than id 1 lists the rooms too.</summary>
    <Fact>
    Public Sub BoardOfAnotherLoginListsTheRooms()
        Dim main = SignIn()
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (66, '660', '660', 1, 'V', 1, 0, 66)")

        gLogin_id = 2
        Try
            main.PopulateApartments(0, "")
        Finally
            gLogin_id = 1
            sql.Execute("DELETE FROM h_apartment WHERE a_id = 66")
        End Try

        Assert.Contains(CType(main.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)(), Function(r) r("a_name").ToString() = "660")
    End Sub

    ''' <summary>Disposes the forms the test opened, without closing them (their close handlers end the program).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        Global.SelvaVan.My.MyProject.Forms.MainForm = Nothing
    End Sub
End Class
