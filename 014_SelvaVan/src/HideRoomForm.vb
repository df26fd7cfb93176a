Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Public Class HideRoomForm

    ''' <summary>
    ''' Holds each grid row whose IsActive cell changed. Contains keeps a row from being listed
    ''' twice, and the list is cleared only after a save runs to its end.
    ''' </summary>
    Private changedRows As New List(Of DataGridViewRow)()
    Private Sub HideRoomForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MainForm.SplashScreenManager2.ShowWaitForm()
        LoadRooms()
        CustomizeDataGridView()
        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub
    Private Sub CustomizeDataGridView()
        DataGridView1.RowHeadersVisible = False
        DataGridView1.RowsDefaultCellStyle.BackColor = Color.White
        DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.LightGray

        ' Set default font and color for rows
        DataGridView1.DefaultCellStyle.Font = New Font("Arial", 10)
        DataGridView1.DefaultCellStyle.ForeColor = Color.Black
        DataGridView1.DefaultCellStyle.BackColor = Color.White

        ' Set font and color for column headers
        DataGridView1.ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 10, FontStyle.Bold)
        DataGridView1.ColumnHeadersDefaultCellStyle.ForeColor = Color.Black
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Ensure text is centrally aligned
        DataGridView1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Set gridline color and style
        DataGridView1.GridColor = Color.Black
        DataGridView1.CellBorderStyle = DataGridViewCellBorderStyle.Single
    End Sub
    ''' <summary>
    ''' A row with a ParentId other than -1 is a sub-room, so its checkbox is made read-only and
    ''' staff can toggle only main rooms. The flag is set again each time the cell is formatted.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' Check if the cell is in the IsActive column
        If e.ColumnIndex = DataGridView1.Columns("IsActive").Index AndAlso e.RowIndex >= 0 Then
            ' Get the ParentId value of the current row
            Dim parentId As Integer = If(DataGridView1.Rows(e.RowIndex).Cells("ParentId").Value Is DBNull.Value, -1, CInt(DataGridView1.Rows(e.RowIndex).Cells("ParentId").Value))

            ' If parentId is not -1, the room is a child, so disable changes
            If parentId <> -1 Then
                DataGridView1.Rows(e.RowIndex).Cells("IsActive").ReadOnly = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Column order matters because Rows.Add fills cells by position: id, name, active, parent,
    ''' booking.
    ''' </summary>
    Private Sub LoadRooms()
        ' Clear existing columns if needed
        DataGridView1.Columns.Clear()

        ' Add columns
        Dim colId As New DataGridViewTextBoxColumn()
        With colId
            .HeaderText = "Room ID"
            .Name = "RoomId"
            .Visible = False ' Hide this column if it's just used for internal purposes
        End With
        DataGridView1.Columns.Add(colId)

        Dim colName As New DataGridViewTextBoxColumn()
        With colName
            .HeaderText = "رقم الغرفة"
            .Name = "RoomName"
        End With
        DataGridView1.Columns.Add(colName)

        Dim colStatus As New DataGridViewCheckBoxColumn()
        With colStatus
            .HeaderText = "إخفاء/إظهار"
            .Name = "IsActive"
            .DataPropertyName = "IsActive"
        End With
        DataGridView1.Columns.Add(colStatus)

        ' Add parentId column (hidden)
        Dim colParentId As New DataGridViewTextBoxColumn()
        With colParentId
            .HeaderText = "Parent ID"
            .Name = "ParentId"
            .Visible = False
        End With
        DataGridView1.Columns.Add(colParentId)

        Dim colHBooking As New DataGridViewTextBoxColumn()
        With colHBooking
            .HeaderText = "Booking Id"
            .Name = "Booking_id"
            .Visible = False
        End With
        DataGridView1.Columns.Add(colHBooking)

        ' Populate rows from the database
        LoadRoomsFromDatabase()
        
    End Sub

    ''' <summary>
    ''' Nulls are mapped as rows are loaded. A null parent_id becomes -1, meaning a main room, and a
    ''' null Booking_id becomes 0, meaning not occupied. Later checks compare against these values,
    ''' not DBNull.
    ''' </summary>
    Private Sub LoadRoomsFromDatabase()
        ' Clear existing rows
        DataGridView1.Rows.Clear()

        ' Query to fetch room data
        Dim query As String = "SELECT a_id, a_name, a_active2, parent_id, Booking_id FROM h_apartment"


        ' Execute the query and fill rows
        Dim dt As DataTable = ExecuteQuery(query)

        For Each row As DataRow In dt.Rows
            Dim roomId As Integer = CInt(row("a_id"))
            Dim roomName As String = row("a_name").ToString()
            Dim isActive As Boolean = CBool(row("a_active2"))
            Dim parentId As Integer = If(row("parent_id") Is DBNull.Value, -1, CInt(row("parent_id")))
            Dim bookingId As Integer = If(row("Booking_id") Is DBNull.Value, 0, CInt(row("Booking_id")))

            ' Add row to grid
            Dim rowIndex As Integer = DataGridView1.Rows.Add(roomId, roomName, isActive, parentId, bookingId)
            DataGridView1.Rows(rowIndex).Cells("IsActive").Value = isActive
        Next
    End Sub

    ''' <summary>
    ''' The update runs at once on the shared Conn. An error is shown and then swallowed, so the
    ''' caller goes on to the next room.
    ''' </summary>
    Private Sub UpdateRoomStatus(roomId As Integer, isActive As Boolean)
        ' SQL command to update the room status
        Dim query As String = "UPDATE h_apartment SET a_active2 = @Status WHERE a_id = @RoomId"

        Using cmd As New SqlCommand(query, Conn)
            ' Add parameters to avoid SQL injection
            cmd.Parameters.AddWithValue("@Status", If(isActive, 1, 0))
            cmd.Parameters.AddWithValue("@RoomId", roomId)

            Try
                ' Execute the update command
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ' Handle any errors
                XtraMessageBox.Show("An error occurred: " & ex.Message)
            End Try
        End Using
    End Sub
    Private Sub AddChildRoomsToDataGridView(parentRowIndex As Integer, parentId As Integer, dt As DataTable)
        For Each row As DataRow In dt.Rows
            If Not row.IsNull("parent_id") AndAlso CInt(row("parent_id")) = parentId Then
                ' Get child data
                Dim roomId As Integer = CInt(row("a_id"))
                Dim roomName As String = row("a_name").ToString()
                Dim isActive As Boolean = CBool(row("a_active2"))

                ' Add child row
                DataGridView1.Rows.Add(roomId, roomName, isActive, parentId)
            End If
        Next
    End Sub
    ''' <summary>
    ''' On failure the message is shown and the table is returned empty or partly filled, so the
    ''' grid loads fewer rows instead of throwing.
    ''' </summary>
    Private Function ExecuteQuery(query As String) As DataTable
        Dim dt As New DataTable()

        Try
            Using cmd As New SqlCommand(query, Conn)
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            XtraMessageBox.Show("An error occurred: " & ex.Message)
        End Try

        Return dt
    End Function


    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim columnName As String = DataGridView1.Columns(e.ColumnIndex).Name

            ' Handle checkbox toggle for IsActive in the DataGridView
            If columnName = "IsActive" Then
                Dim modifiedRow As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
                If Not changedRows.Contains(modifiedRow) Then
                    changedRows.Add(modifiedRow)
                End If
            End If
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' A copy is looped over because setting child cells below raises CellValueChanged, which
        ' adds to changedRows. Changing the live list inside For Each would throw.
        Dim rowsToProcess As New List(Of DataGridViewRow)(changedRows)

        For Each row As DataGridViewRow In rowsToProcess
            ' Retrieve roomId and new isActive state from the modified DataGridView row
            Dim roomId As Integer = CInt(row.Cells("RoomId").Value)
            Dim newIsActiveState As Boolean = CBool(row.Cells("IsActive").Value)
            Dim parentId As Integer = If(row.Cells("ParentId").Value Is DBNull.Value, -1, CInt(row.Cells("ParentId").Value))
            Dim bookingId As Integer = If(row.Cells("Booking_id").Value Is DBNull.Value, 0, CInt(row.Cells("Booking_id").Value))
            ' Check if the room being modified is a parent and has children
            Dim hasChildren As Boolean = False
            ' Sub-rooms carry their main room's RoomId in ParentId, so any match means this room
            ' has children.
            For Each childRow As DataGridViewRow In DataGridView1.Rows
                If CInt(childRow.Cells("ParentId").Value) = roomId Then
                    hasChildren = True
                    Exit For
                End If
            Next

            ' If it's a parent room with children, prevent the status change
            If parentId = -1 AndAlso hasChildren = True Then
                ' A Booking_id above 0 means the room is occupied.
                If bookingId > 0 Then
                    ' Show an error message
                    XtraMessageBox.Show("لا يمكن تحديث هذه الغرفة أثناء استخدامها.", "تحذير", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Continue For ' Skip this room if it is in use
                End If
            End If
            ' Check if the room being modified is a parent and has children
            If parentId = -1 AndAlso hasChildren = True Then
                ' One occupied sub-room skips only this main room. The remaining changed rows are
                ' still processed.
                Dim hasBookedChild As Boolean = False

                For Each row2 As DataGridViewRow In DataGridView1.Rows
                    If CInt(row2.Cells("ParentId").Value) = roomId AndAlso CInt(row2.Cells("Booking_id").Value) > 0 Then
                        hasBookedChild = True
                        Exit For
                    End If
                Next

                If hasBookedChild Then
                    ' Show an error message
                    XtraMessageBox.Show("لا يمكن تحديث هذه الغرفة أثناء تسكين أحد أطفالها.", "تحذير", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Continue For ' Skip updating this parent room
                End If
            End If
            ' Update the room status in the database
            UpdateRoomStatus(roomId, newIsActiveState)
            
            ' Sub-rooms always take the opposite of the main room's new state, in both the grid
            ' and the database. For example, if the main room is set to True, each of its
            ' sub-rooms is set to False. A main room with no sub-rooms matches no rows here.
            If parentId = -1 Then
                Dim oppositeStateForChildren As Boolean = Not newIsActiveState ' Opposite state

                ' Update children rows in the DataGridView
                For Each childRow As DataGridViewRow In DataGridView1.Rows
                    If CInt(childRow.Cells("ParentId").Value) = roomId Then
                        ' Update the IsActive state in the DataGridView
                        childRow.Cells("IsActive").Value = oppositeStateForChildren
                        ' Update the IsActive state in the database
                        UpdateRoomStatus(CInt(childRow.Cells("RoomId").Value), oppositeStateForChildren)
                    End If
                Next
            End If
            
        Next
        ' The main form's data is reloaded before this form closes, so it shows the saved states.
        MainForm.RefreshDataSet()
        changedRows.Clear()
        Me.Close()


    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


End Class
