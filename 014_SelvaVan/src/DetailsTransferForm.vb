' Loads the room-transfer history of one booking and shows it in a grid, filling in a blank
' new-room name with the name supplied by the caller.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Public Class DetailsTransferForm
    Public Sub ShowDetails(ByVal bookingId As Integer, a_name As String)
        ' The apartment table is joined twice, once for the old room and once for the new one.
        ' Left joins keep every history row even when new_Id matches no apartment, which leaves
        ' new_room null.
        Dim query As String = "SELECT abhistory.abh_ID, abhistory.b_id, abhistory.a_id AS old_room_id, old_room.a_name AS old_room, abhistory.fromdate, abhistory.toDate, abhistory.ChangeDateTime, abhistory.Reason, abhistory.new_Id AS new_room_id, new_room.a_name AS new_room, abhistory.new_Id, abhistory.UserName, bookings.B_No, customer.ch_name FROM h_abhistory AS abhistory LEFT JOIN h_apartment AS old_room ON abhistory.a_id = old_room.a_id LEFT JOIN h_apartment AS new_room ON abhistory.new_Id = new_room.a_id LEFT JOIN h_bookings AS bookings ON abhistory.b_id = bookings.B_Id LEFT JOIN h_customer AS customer ON bookings.Customer_id = customer.ch_id WHERE abhistory.b_id = @selected_b_id"
        Using command As SqlCommand = New SqlCommand(query, Conn)
            command.Parameters.AddWithValue("@selected_b_id", bookingId)
            Try
                Dim table As New DataTable()
                ' ExecuteReader needs Conn to be open already.
                table.Load(command.ExecuteReader())

                ' Iterate through rows and set the new_room value if it's null
                For Each row As DataRow In table.Rows
                    Dim newRoomColumnIndex As Integer = table.Columns.IndexOf("new_room")
                    ' Null new_room cells get the caller's a_name instead.
                    If newRoomColumnIndex <> -1 AndAlso row.IsNull(newRoomColumnIndex) Then
                        row(newRoomColumnIndex) = a_name
                    End If
                Next

                ' The grid is rebound only on success, so after an error it keeps its previous
                ' rows.
                GridControl1.DataSource = table
            Catch ex As Exception
                ' Handle the exception (e.g., show an error message)
                XtraMessageBox.Show("Error: " & ex.Message)
            End Try
        End Using
    End Sub

End Class
