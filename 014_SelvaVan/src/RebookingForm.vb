' Reopens a closed booking by putting it back into a room. Rooms and closed bookings are read from
' h_apartment and h_bookings over the shared GlobalModule.Conn connection, and the Rebook button
' writes two updates through that same connection. The booking list depends on the selected room,
' so each room change reloads it, and the Rebook button is enabled only after a load that finds at
' least one booking. If the chosen room is already occupied, the user must pick a free room on a
' second click before anything is written. After the updates, the main form's apartment data is
' refreshed and the action is logged.
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports DevExpress.XtraEditors

Public Class RebookingForm
    ''' <summary>
    ''' Records each rebook with the user name and gWh_ID.
    ''' </summary>
    Private MyLog As clsLogWatch = New clsLogWatch
    Private Sub RebookingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The room picker and booking lookup can be changed only when gFlag2 equals 1, but the
        ' booking list is still loaded for whichever room is preselected.
        Me.CMB_Rooms.Enabled = gFlag2 = 1
        Me.B_CMB.Enabled = gFlag2 = 1
        PopulateBooking_No()
    End Sub

    Private Sub PopulateBooking_No()
        Try
            ' The button stays disabled unless every step below succeeds.
            btnRebook.Enabled = False
            ' Only closed bookings (BookingClosed=1) are listed, newest Id first, so a booking
            ' drops out of this list once it has been rebooked.
            Dim sqlAdapt As New SqlDataAdapter("SELECT B_No as 'رقم الحجز' , B_Id as Id from h_bookings WHERE BookingClosed=1 and ApartmentId=@ApartmentId ORDER BY Id Desc", GlobalModule.Conn)
            sqlAdapt.SelectCommand.Parameters.AddWithValue("@ApartmentId", Me.CMB_Rooms.SelectedValue)
            Dim dTable As New DataTable
            sqlAdapt.Fill(dTable)
            Me.B_CMB.Properties.DataSource = dTable
            Me.B_CMB.Properties.ValueMember = "Id"
            Me.B_CMB.Properties.DisplayMember = "رقم الحجز"
            ' The first row is preselected. When the room has no closed bookings, Rows(0) throws,
            ' the empty Catch swallows it, and btnRebook stays disabled from the line above.
            Me.B_CMB.EditValue = dTable.Rows(0)(Me.B_CMB.Properties.ValueMember)
            Me.B_CMB.Properties.PopulateColumns()
            ' PopulateColumns builds one column per table column, so index 1 is Id; hiding it
            ' leaves only the booking number visible.
            Me.B_CMB.Properties.Columns(1).Visible = False
            btnRebook.Enabled = True
           Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills CMB_Rooms with every active apartment, keyed by a_id.
    ''' </summary>
    Sub PopulateALLRooms()
        Try
            Dim sqlAdapt As New SqlDataAdapter("SELECT a_id, a_name, a_name_ar from " & "h_apartment WHERE a_active=1", GlobalModule.Conn)
            Dim dTable As New DataTable
            sqlAdapt.Fill(dTable)
            Me.CMB_Rooms.DataSource = dTable
            Me.CMB_Rooms.ValueMember = "a_id"
            Me.CMB_Rooms.DisplayMember = "a_name"
        Catch ex As Exception
        End Try
    End Sub
    Private Sub PopulateAvailableRooms()
        Try
            ' Excludes rooms whose status is 'O', so the fallback list offers only rooms not
            ' marked occupied.
            Dim sqlAdapt As New SqlDataAdapter("SELECT a_id, a_name, a_name_ar from " & "h_apartment WHERE a_active=1 AND a_status not in ('O')", GlobalModule.Conn)
            Dim dTable As New DataTable
            sqlAdapt.Fill(dTable)
            Me.CMB_RoomsAval.DataSource = dTable
            Me.CMB_RoomsAval.ValueMember = "a_id"
            Me.CMB_RoomsAval.DisplayMember = "a_name"
            ' No room is preselected, so the next Rebook click stops again at the SelectedIndex
            ' check until the user picks one.
            Me.CMB_RoomsAval.SelectedIndex = -1
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CMB_Rooms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_Rooms.SelectedIndexChanged
        ' Reloading bookings for the newly selected room runs behind the main form's wait form.
        MainForm.SplashScreenManager2.ShowWaitForm()
        PopulateBooking_No()
        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub
    Private Sub btnRebook_Click(sender As Object, e As EventArgs) Handles btnRebook.Click
        Try
            Dim dt_C_HistA As New DataTable()
            ' A row comes back only when the selected room's status is 'O'; an empty result sends
            ' the rebook to the Else path below, which reuses that same room.
            Dim SqlCHA As New SqlDataAdapter("SELECT a_status FROM h_apartment WHERE a_id = @a_id AND a_status = 'O'", GlobalModule.Conn)
            SqlCHA.SelectCommand.Parameters.AddWithValue("@a_id", Me.CMB_Rooms.SelectedValue)
            SqlCHA.Fill(dt_C_HistA)
            If dt_C_HistA.Rows.Count > 0 Then
                'the apartment is already occupied 
                If XtraMessageBox.Show("الغرفة  المراد إعادة تسكينها على الأرجح مشغولة حاليا. هل تريد تسكينها على أحد الوحدات الأخرى المتاحة؟ ", "Confirmation", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No Then Return
                Me.lblAvailabe.Visible = True
                Me.CMB_RoomsAval.Visible = True
                ' On the first click nothing is chosen yet, so the available list is filled and
                ' highlighted and the method returns; the user must click Rebook again after
                ' choosing a room.
                If Me.CMB_RoomsAval.SelectedIndex < 0 Then
                    Me.lblAvailabe.ForeColor = System.Drawing.Color.DarkOrange
                    'Fill the List Available Apartments
                    PopulateAvailableRooms()
                    Return
                End If


                MainForm.SplashScreenManager2.ShowWaitForm()

                '1- update the room Opened , with the Booking ID
                Try
                    ' The comparison evaluates as (State = Open) = False, so the connection is
                    ' opened only when it is not already open.
                    If Conn.State = ConnectionState.Open = False Then Conn.Open()
                    ' The room is marked occupied and linked to the booking before the booking
                    ' itself is reopened; a failed update ends the rebook in the outer Catch,
                    ' which shows the error.
                    Dim apartUpQ = "Update h_apartment Set a_status = 'O', Booking_id=@Booking_id Where a_id =@a_id"
                    Using apartUpCmd = New SqlCommand(apartUpQ, Conn)
                        apartUpCmd.Parameters.AddWithValue("@Booking_id", B_CMB.EditValue.ToString)
                        ' The occupied branch writes the room picked from the available list, not
                        ' the originally selected room.
                        apartUpCmd.Parameters.AddWithValue("@a_id", CMB_RoomsAval.SelectedValue.ToString)
                        apartUpCmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Throw
                End Try
                Try
                    'update the Bookings Table
                    If Conn.State = ConnectionState.Open = False Then Conn.Open()
                    ' Setting BookingClosed to 0 reopens the booking; isClosedBooking is set to
                    ' -1, and date_Rebook takes the database server's current time.
                    Dim apartBookQ = "Update h_bookings Set isClosedBooking = -1, BookingClosed= 0 ,date_Rebook = CURRENT_TIMESTAMP Where B_Id =@B_Id"
                    Using apartUpCmd = New SqlCommand(apartBookQ, Conn)
                        apartUpCmd.Parameters.AddWithValue("@B_Id", B_CMB.EditValue.ToString)
                        apartUpCmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Throw
                End Try
                MyLog.AddLogWatch(" شاشة إعادة التسكين", " إعادة تسكين   ", ("عقد رقم : " & Me.B_CMB.Text) + (" / غرفة رقم : " & Me.CMB_RoomsAval.Text), My.Settings.UserName & "", gWh_ID.ToString)
            Else
                ' The room is not occupied, so the same two updates run against the originally
                ' selected room.
                MainForm.SplashScreenManager2.ShowWaitForm()
                '1- update the room Opened , with the Booking ID
                Try
                    If Conn.State = ConnectionState.Open = False Then Conn.Open()
                    Dim apartUpQ = "Update h_apartment Set a_status = 'O', Booking_id=@Booking_id Where a_id =@a_id"
                    Using apartUpCmd = New SqlCommand(apartUpQ, Conn)
                        apartUpCmd.Parameters.AddWithValue("@Booking_id", B_CMB.EditValue.ToString)
                        apartUpCmd.Parameters.AddWithValue("@a_id", CMB_Rooms.SelectedValue.ToString)
                        apartUpCmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Throw
                End Try
                Try
                    'update the Bookings Table
                    If Conn.State = ConnectionState.Open = False Then Conn.Open()
                    Dim apartBookQ = "Update h_bookings Set isClosedBooking = -1, BookingClosed= 0 ,date_Rebook = CURRENT_TIMESTAMP Where B_Id =@B_Id"
                    Using apartUpCmd = New SqlCommand(apartBookQ, Conn)
                        apartUpCmd.Parameters.AddWithValue("@B_Id", B_CMB.EditValue.ToString)
                        apartUpCmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Throw
                End Try
            End If
            ' Both branches reach here only after both updates succeed.
            MainForm.SplashScreenManager2.CloseWaitForm()
            Sleep(5)
            XtraMessageBox.Show("تمت عملية إعادة تسكين الغرفة بنجاح")

            'refresh apartments Screen
            MainForm.SplashScreenManager2.ShowWaitForm()
            ' The form is disabled while the main form reloads its data and reapplies the language
            ' to the apartments view.
            Me.Enabled = False
            MainForm.RefreshDataSet()
            MainForm.SetLang_Apartments(GlobalModule.gLang)
            MainForm.SplashScreenManager2.CloseWaitForm()
            Me.Enabled = True
            MyLog.AddLogWatch(" شاشة إعادة التسكين", " إعادة تسكين   ", ("عقد رقم : " & Me.B_CMB.Text) + (" / غرفة رقم : " & Me.CMB_Rooms.Text), My.Settings.UserName & "", gWh_ID.ToString)
            Me.Close()

        Catch ex As Exception
            ' The wait form is closed only if it is showing, because a failure in the first SELECT
            ' happens before it is opened.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            Me.Enabled = True
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub


End Class
