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

    ''' <summary>J28: the room menu's booking list opens the bookings of the right-clicked room.</summary>
    <Fact>
    Public Sub RoomMenuListsTheBookingsOfThatRoom()
        sql.Execute("DELETE FROM h_apartment WHERE a_id = 12; DELETE FROM h_bookings WHERE b_id = 31; DELETE FROM h_customer WHERE ch_id = 21")
        sql.Execute("INSERT INTO h_customer (ch_id, ch_name) VALUES (21, N'guest')")
        sql.Execute("INSERT INTO h_bookings (b_id, b_no, apartmentid, customer_id, fromdate, gfromdate, gtodate, bookingclosed) VALUES (31, '31', 12, 21, '2026-01-01', '2026-01-01', '2026-01-05', 0)")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order, booking_id) VALUES (12, '212', '212', 1, 'O', 1, 0, 2, 31)")
        Dim main = SignIn()
        ClickTile(main, "212", MouseButtons.Right)

        main.btnRoomBookingList.PerformClick()

        Assert.Equal(12, seen.OfType(Of frmSingleBookings)().Single().ApartmentId)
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

    ''' <summary>Disposes the forms the test opened, without closing them (their close handlers end the program).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        Global.SelvaVan.My.MyProject.Forms.MainForm = Nothing
    End Sub
End Class
