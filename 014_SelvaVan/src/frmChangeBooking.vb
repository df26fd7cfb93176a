' Moves an open booking's account from its room to another occupied room. On load, the target list
' is filled with other rooms whose status is 'O', and the day count is computed. Picking a room
' looks up that room's open booking. Confirming closes the source booking, frees its room, clears
' its colour row, records the transfer in tblMerge, recalculates both balances and writes a log
' entry. The updates run on the shared Conn as it stands; only the tblMerge insert opens it when
' it is closed.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
Imports Microsoft.SqlServer
Public Class frmChangeBooking
    Dim da As New SqlDataAdapter
    Dim dt As New DataTable
    Dim cmd As New SqlCommand
    Dim MyLog As New clsLogWatch
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmChangeBooking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillCombo()
        ' Passing Nothing fills Days_TXT from the pickers' initial values without waiting for a
        ' change.
        GToDate_DTP_ValueChanged(Nothing, Nothing)


    End Sub
    ''' <summary>
    ''' Leaves out the room named in txtOldApp, so that text must be set before load. Binding the
    ''' new table raises the selection handler below.
    ''' </summary>
    Public Sub FillCombo()
        dt = New DataTable
        da = New SqlDataAdapter("SELECT a_id, a_name FROM h_apartment WHERE a_name<>@a_name AND a_status='O'", Conn)
        da.SelectCommand.Parameters.AddWithValue("@a_name", txtOldApp.Text)
        da.Fill(dt)
        NewRoom_CMB.ValueMember = "a_id"
        NewRoom_CMB.DisplayMember = "a_name"
        NewRoom_CMB.DataSource = dt
    End Sub

    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        ' SelectedIndex is -1 when the list is empty or nothing is chosen, so the click then does
        ' nothing.
        If NewRoom_CMB.SelectedIndex > -1 Then
            If MsgBox("هل تريد تحويل حسابات غرفة " & txtOldApp.Text & " إلى غرفة " & NewRoom_CMB.Text, MsgBoxStyle.YesNo) = vbYes Then
                Dim SqlStr As String
                ' If closing the source booking fails, the message is shown and no room, colour or
                ' merge change follows.
                SqlStr = "Update h_Bookings Set b_uploaded = 0, bookingClosed = @bookingClosed, checkoutdate=CURRENT_TIMESTAMP, checkoutdatetime=GETDATE() Where B_Id = @B_Id  "
                Try
                    Using cmmdUPD As New SqlCommand(SqlStr, Conn)

                        cmmdUPD.CommandText = SqlStr
                        cmmdUPD.Parameters.AddWithValue("@bookingClosed", 1)
                        cmmdUPD.Parameters.AddWithValue("@B_Id", txtB_ID.Text)

                        cmmdUPD.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub

                End Try

                Using cmmd As New SqlCommand(SqlStr, Conn)
                    ' Frees the source room: status becomes 'C' and its Booking_id becomes NULL.
                    SqlStr = "Update h_apartment Set a_status = @a_status,Booking_id = @Booking_id Where a_id = @a_id"
                    cmmd.CommandText = SqlStr
                    cmmd.Parameters.AddWithValue("@a_status", "C")
                    cmmd.Parameters.AddWithValue("@Booking_id", DBNull.Value)
                    cmmd.Parameters.AddWithValue("@a_id", txtApartmentId.Text)
                    cmmd.ExecuteNonQuery()
                End Using

                Dim sqlStrColor As String = "DELETE FROM tblRoomColorByUser WHERE RoomID=@RoomID"

                Dim cmmdColor As New SqlCommand(sqlStrColor, Conn)
                cmmdColor.Parameters.AddWithValue("@RoomID", txtApartmentId.Text)
                ' Errors from deleting the colour row are swallowed, so they never stop the
                ' transfer.
                Try
                    cmmdColor.ExecuteNonQuery()
                Catch ex As Exception

                End Try
                Me.Close()
                ' TotBalance stores the txtNet text as the amount moved from booking txtB_ID to
                ' booking txtToB_ID.
                cmd = New SqlCommand("INSERT INTO tblMerge (MergeDate, MergedContract,ToContract, TotBalance) VALUES (@MergeDate, @MergedContract, @ToContract, @TotBalance)", Conn)
                With cmd.Parameters
                    .AddWithValue("@MergeDate", Now.Date)
                    .AddWithValue("@MergedContract", txtB_ID.Text)
                    .AddWithValue("@ToContract", txtToB_ID.Text)
                    .AddWithValue("@TotBalance", txtNet.Text)
                End With
                If Conn.State = ConnectionState.Closed Then Conn.Open()
                cmd.ExecuteNonQuery()
                ' The moved balance leaves this booking and counts on the target's (FCalcRoomBalance reads tblMerge).
                FCalcRoomBalance(txtB_ID.Text)
                FCalcRoomBalance(txtToB_ID.Text)
                Conn.Close()

                MyLog.AddLogWatch("  شاشة تحويل حساب غرفة", "تحويل حساب", "من غرفة : " & txtOldApp.Text & " / إلى غرفة : " & NewRoom_CMB.Text, "", My.Settings.ConfirmFName, gWh_ID.ToString)

                ' isdone is set to True only on this completed path.
                My.Settings.isdone = True
                Me.Close()

            End If

        End If
    End Sub

    Private Sub NewRoom_CMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NewRoom_CMB.SelectedIndexChanged
        ' FillCombo sets ValueMember before DataSource, so the room the binding selects first
        ' already gives its id here.
        If NewRoom_CMB.ValueMember <> "" Then
            ' SelectedValue is compared as a number, so only ids above -1 trigger the lookup.
            If NewRoom_CMB.SelectedValue > -1 Then
                da = New SqlDataAdapter("SELECT B_Id FROM h_bookings WHERE ApartmentId = @ApartmentId AND BookingClosed=0", Conn)
                da.SelectCommand.Parameters.AddWithValue("@ApartmentId", NewRoom_CMB.SelectedValue)
                dt = New DataTable
                da.Fill(dt)
                ' Only the first open booking of the chosen room is used. If the room has none,
                ' txtToB_ID keeps its earlier value.
                If dt.Rows.Count > 0 AndAlso dt(0)(0) IsNot Nothing Then
                    txtToB_ID.Text = dt(0)(0)

                End If
            End If
        End If

    End Sub

    Private Sub GToDate_DTP_ValueChanged(sender As Object, e As EventArgs) Handles GToDate_DTP.ValueChanged, GFromDate_DTP.ValueChanged
        If IsDate(GFromDate_DTP.Text) And IsDate(GToDate_DTP.Text) Then
            Days_TXT.Text = GetDays(CType(GFromDate_DTP.Text, Date), CType(GToDate_DTP.Text, Date))
        End If
    End Sub


    ''' <summary>
    ''' Returns whole days from start to end, with partial days dropped. For example, 2 days 20
    ''' hours gives 2, and an end before the start gives 0.
    ''' </summary>
    Private Function GetDays(ByVal startDate As Date, ByVal endDate As Date) As Integer
        Dim ts As TimeSpan = endDate.Subtract(startDate)
        Dim days As Integer = 0
        If ts.Days >= 0 Then
            days = ts.Days
        End If
        Return days
    End Function

End Class
