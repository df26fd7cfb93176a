' Copies rows table by table from a password-protected Access database into a SQL Server database
' that has tables with the same column names. Load opens one OleDb connection and one
' SqlConnection, and these stay open as form fields. Each Transfer_x method reads one Access table
' with an ordered select and inserts every row through a parameterized insert on the shared SQL
' connection. It then compares the number of rows read with the number inserted. Every button goes
' through RunTransfer, whose busy flag lets only one copy run at a time, and one button runs
' several copies in sequence.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class FormConvert
    Dim oDBpassword As String = "<ACCESS_DB_PASSWORD>"

    ''' <summary>
    ''' The Access file is looked for in the folder the executable starts from, so it must sit next
    ''' to the program.
    ''' </summary>
    Dim oDBPath As String = Application.StartupPath & "\" & "RHotel_db.accdb"
    ''' <summary>
    ''' The ACE 12.0 OLE DB provider must be installed on the machine, or the Open in oConnOpen
    ''' fails and the form closes.
    ''' </summary>
    Dim oConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & oDBPath & ";" & "Jet OLEDB:Database Password=" & oDBpassword & ";"

    '============= SQL-Server ================================
    Dim sConnString As String = "Data Source=.;Initial Catalog=RHotel_db;Integrated Security=True;MultipleActiveResultSets=true"

    ''' <summary>
    ''' Shared by every transfer as the read side. Each transfer keeps a reader open on it while the
    ''' inserts go over sConn.
    ''' </summary>
    Dim oConn = New OleDbConnection
    ''' <summary>
    ''' Shared by every transfer as the write side. One command is created on it per inserted row.
    ''' </summary>
    Dim sConn = New SqlConnection

    ''' <summary>
    ''' True while a transfer is running. Clicks on other transfer buttons are ignored until it ends.
    ''' </summary>
    Dim busy As Boolean = False

    ''' <summary>
    ''' Both connections are opened once here and left open for the life of the form. If either
    ''' fails to open, the error is logged, a message is shown and the form closes.
    ''' </summary>
    Private Sub FormConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cSQL As String = ""
        Dim SerialX As String = ""

        ' Or, unlike OrElse, evaluates both sides, so both open attempts always run and a failure
        ' on each database is logged separately.
        If oConnOpen() = 0 Or sConnOpen() = 0 Then
            MsgBox("ERROR:  Could not open the Access or SQL Server database. See the log for details.")
            ' Closing from Load means no transfer button can be used with a half-open pair of
            ' connections.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Copies the config rows. Unlike the other copies, it does not update Label1 or call DoEvents,
    ''' so the window does not repaint until it finishes.
    ''' </summary>
    Private Sub Transfer_x1()
        '================================= config =================================
        Dim i = 0
        ' i counts rows read and j counts rows inserted, so i minus j is the number of failed
        ' rows. For example, 10 read and 8 inserted shows both numbers, and the log holds the two
        ' failed rows by position.
        Dim j = 0
        Dim insertSql As String = ""

        ' Ordering by the first column gives a stable order, so the row number written to the log
        ' points to the same Access row on a rerun.
        Using command As New OleDbCommand("select * FROM config order by 1", oConn)

            ' The reader stays open for the whole loop. This works because the inserts go over the
            ' separate SQL Server connection, not over oConn.
            Using reader = command.ExecuteReader()
                While reader.Read()
                    i += 1
                    Try
                        ' The text is the same for every row. It is assigned inside the Try only
                        ' so that each SqlCommand gets it.
                        insertSql = "insert into config ( firstdownload, wh_id, checkedoutdate, wh_checkouttime, wh_name, wh_docprefix, SetDefault, cfg_vatrate, cfg_lodgingtaxrate, startnum_booking, startnum_receipt, startnum_refund, startnum_service, wh_screen, wh_defaultexpensehead) values (" &
                                    "@firstdownload, @wh_id, @checkedoutdate, @wh_checkouttime, @wh_name, @wh_docprefix, @SetDefault, @cfg_vatrate, @cfg_lodgingtaxrate, @startnum_booking, @startnum_receipt, @startnum_refund, @startnum_service, @wh_screen, @wh_defaultexpensehead)"

                        ' A new command is created per row, so parameters never carry over between
                        ' rows. AddWithValue takes the SQL type from the .NET type of each Access
                        ' value, and DBNull becomes NULL.
                        Using scommand As New SqlCommand(insertSql, sConn)
                            ' reader!name is VB's dictionary access, the same as reader("name"). A
                            ' column missing from Access throws inside the Try, so every row would
                            ' be logged as failed.
                            scommand.Parameters.AddWithValue("@firstdownload", reader!firstdownload)
                            scommand.Parameters.AddWithValue("@wh_id", reader!wh_id)
                            scommand.Parameters.AddWithValue("@checkedoutdate", reader!checkedoutdate)
                            scommand.Parameters.AddWithValue("@wh_checkouttime", reader!wh_checkouttime)
                            scommand.Parameters.AddWithValue("@wh_name", reader!wh_name)
                            scommand.Parameters.AddWithValue("@wh_docprefix", reader!wh_docprefix)
                            scommand.Parameters.AddWithValue("@SetDefault", reader!SetDefault)
                            scommand.Parameters.AddWithValue("@cfg_vatrate", reader!cfg_vatrate)
                            scommand.Parameters.AddWithValue("@cfg_lodgingtaxrate", reader!cfg_lodgingtaxrate)
                            scommand.Parameters.AddWithValue("@startnum_booking", reader!startnum_booking)
                            scommand.Parameters.AddWithValue("@startnum_receipt", reader!startnum_receipt)
                            scommand.Parameters.AddWithValue("@startnum_refund", reader!startnum_refund)
                            scommand.Parameters.AddWithValue("@startnum_service", reader!startnum_service)
                            scommand.Parameters.AddWithValue("@wh_screen", reader!wh_screen)
                            scommand.Parameters.AddWithValue("@wh_defaultexpensehead", reader!wh_defaultexpensehead)
                            scommand.ExecuteNonQuery()
                        End Using
                        j += 1
                        ' The button turns green after the first row that inserts and stays green
                        ' even if later rows fail, so the count message is the real check.
                        config.BackColor = System.Drawing.Color.Green
                    Catch ex As Exception
                        ' The error is logged with the row's 1-based position in the read order,
                        ' not a key, and the loop goes on with the next row.
                        WriteLog("Could not insert config row " & i.ToString & ". " & ex.Message)
                    End Try
                End While
                ' The message appears only when at least one row failed. A table with zero rows
                ' shows nothing and leaves the button colour unchanged.
                If (i <> j) Then
                    MsgBox("ERROR:  " & vbCrLf & i.ToString & " records were picked from Access DB" & vbCrLf & j.ToString & " records were are inserted into SQL Server DB")
                End If
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Copies the room-change history, sending its dates as date values.
    ''' </summary>
    Private Sub Transfer_x2()
        '================================= history =================================
        Dim i = 0
        Dim j = 0
        Dim insertSql As String = ""

        Using command As New OleDbCommand("select * from h_abhistory order by 1", oConn)

            Using reader = command.ExecuteReader()
                While reader.Read()
                    i += 1
                    ' The label is updated before the insert, so it counts rows read, including
                    ' ones that then fail.
                    Label1.Text = "Transfering & " & i.ToString & " Records"
                    Try
                        insertSql = "insert into h_abhistory ( b_id, a_id, fromdate, toDate, Days, cmp_id, Reason, changedatetime, o_Price, " &
                                                                                "o_period, o_discount, o_lodgingtax, o_vat, o_total, UserName) VALUES (@b_id, @a_id, @fromdate, @toDate, @Days, @cmp_id, @Reason, @changedatetime, @o_Price, @o_period, @o_discount, @o_lodgingtax, @o_vat, @o_total, @UserName) "

                        Using scommand As New SqlCommand(insertSql, sConn)
                            scommand.Parameters.AddWithValue("@b_id", reader!b_id)
                            scommand.Parameters.AddWithValue("@a_id", reader!a_id)
                            ' The date is sent as a date value with the time of day removed, so
                            ' it does not depend on the culture. An empty date is sent as NULL.
                            scommand.Parameters.AddWithValue("@fromdate", DateOnly(reader!fromdate))
                            scommand.Parameters.AddWithValue("@toDate", DateOnly(reader!toDate))
                            scommand.Parameters.AddWithValue("@Days", reader!Days)
                            scommand.Parameters.AddWithValue("@cmp_id", reader!cmp_id)
                            scommand.Parameters.AddWithValue("@Reason", reader!Reason)
                            ' The date and time are sent as a date value, as read from Access.
                            scommand.Parameters.AddWithValue("@changedatetime", reader!changedatetime)
                            scommand.Parameters.AddWithValue("@o_Price", reader!o_Price)
                            scommand.Parameters.AddWithValue("@o_period", reader!o_period)
                            scommand.Parameters.AddWithValue("@o_discount", reader!o_discount)
                            scommand.Parameters.AddWithValue("@o_lodgingtax", reader!o_lodgingtax)
                            scommand.Parameters.AddWithValue("@o_vat", reader!o_vat)
                            scommand.Parameters.AddWithValue("@o_total", reader!o_total)
                            scommand.Parameters.AddWithValue("@UserName", reader!UserName)
                            scommand.ExecuteNonQuery()
                        End Using
                        j += 1
                        history.BackColor = System.Drawing.Color.Green
                    Catch ex As Exception
                        WriteLog("Could not insert h_abhistory row " & i.ToString & ". " & ex.Message)
                    End Try
                    ' DoEvents repaints the label and also handles clicks. Clicks on another
                    ' transfer button are ignored while this transfer runs.
                    Application.DoEvents()
                End While
                If (i <> j) Then
                    MsgBox("ERROR:  " & vbCrLf & i.ToString & " records were picked from Access DB" & vbCrLf & j.ToString & " records were are inserted into SQL Server DB")
                End If
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Copies the apartment rows with all their price columns. a_id is sent as read from Access
    ''' rather than being left for SQL Server to generate.
    ''' </summary>
    Private Sub Transfer_x3()
        '================================= h_apartment =================================
        Dim i = 0
        Dim j = 0
        Dim insertSql As String = ""

        Using command As New OleDbCommand("select * from h_apartment order by 1", oConn)

            Using reader = command.ExecuteReader()
                While reader.Read()
                    i += 1
                    ' Updated on every row. DoEvents at the end of the loop is what lets the new
                    ' text paint.
                    Label1.Text = "Transfering & " & i.ToString & " Records"
                    Try
                        insertSql = "insert into h_apartment ( a_id, a_name, a_name_ar, a_floorId, atype_id, a_noofrooms, a_price_dp, " &
                                    "a_price_d, a_price_dm, a_price_m, a_price_mm, a_price_h, a_price_hm, a_status, a_active, a_remarks, " &
                                    "cmp_id, Booking_id, a_price_dpm, a_price_mp, a_price_mpm, a_price_mdp, a_price_mdpm) VALUES (@a_id, @a_name, @a_name_ar, @a_floorId, @atype_id, @a_noofrooms, @a_price_dp, " &
                                    "@a_price_d, @a_price_dm, @a_price_m, @a_price_mm, @a_price_h, @a_price_hm, @a_status, @a_active, @a_remarks, @cmp_id, @Booking_id, @a_price_dpm, @a_price_mp, @a_price_mpm, @a_price_mdp, @a_price_mdpm)"

                        Using scommand As New SqlCommand(insertSql, sConn)
                            scommand.Parameters.AddWithValue("@a_id", reader!a_id)
                            scommand.Parameters.AddWithValue("@a_name", reader!a_name)
                            scommand.Parameters.AddWithValue("@a_name_ar", reader!a_name_ar)
                            scommand.Parameters.AddWithValue("@a_floorId", reader!a_floorId)
                            scommand.Parameters.AddWithValue("@atype_id", reader!atype_id)
                            scommand.Parameters.AddWithValue("@a_noofrooms", reader!a_noofrooms)
                            scommand.Parameters.AddWithValue("@a_price_dp", reader!a_price_dp)
                            scommand.Parameters.AddWithValue("@a_price_d", reader!a_price_d)
                            scommand.Parameters.AddWithValue("@a_price_dm", reader!a_price_dm)
                            scommand.Parameters.AddWithValue("@a_price_m", reader!a_price_m)
                            scommand.Parameters.AddWithValue("@a_price_mm", reader!a_price_mm)
                            scommand.Parameters.AddWithValue("@a_price_h", reader!a_price_h)
                            scommand.Parameters.AddWithValue("@a_price_hm", reader!a_price_hm)
                            scommand.Parameters.AddWithValue("@a_status", reader!a_status)
                            scommand.Parameters.AddWithValue("@a_active", reader!a_active)
                            scommand.Parameters.AddWithValue("@a_remarks", reader!a_remarks)
                            scommand.Parameters.AddWithValue("@cmp_id", reader!cmp_id)
                            scommand.Parameters.AddWithValue("@Booking_id", reader!Booking_id)
                            scommand.Parameters.AddWithValue("@a_price_dpm", reader!a_price_dpm)
                            scommand.Parameters.AddWithValue("@a_price_mp", reader!a_price_mp)
                            scommand.Parameters.AddWithValue("@a_price_mpm", reader!a_price_mpm)
                            scommand.Parameters.AddWithValue("@a_price_mdp", reader!a_price_mdp)
                            scommand.Parameters.AddWithValue("@a_price_mdpm", reader!a_price_mdpm)
                            scommand.ExecuteNonQuery()
                        End Using
                        j += 1
                        apartment.BackColor = System.Drawing.Color.Green
                    Catch ex As Exception
                        WriteLog("Could not insert h_apartment row " & i.ToString & ". " & ex.Message)
                    End Try
                    ' Without this, the label and button colour would not repaint until the whole
                    ' table was done, and the window would stop responding for a large table.
                    Application.DoEvents()
                End While
                If (i <> j) Then
                    MsgBox("ERROR:  " & vbCrLf & i.ToString & " records were picked from Access DB" & vbCrLf & j.ToString & " records were are inserted into SQL Server DB")
                End If
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Copies the apartment–feature link rows. af_id, a_id and f_id are copied as they are, so ids
    ''' from the apartment copy line up only if both copies keep their Access values.
    ''' </summary>
    Private Sub Transfer_x4()
        '================================= apartmentFeature =================================
        Dim i = 0
        Dim j = 0
        Dim insertSql As String = ""

        Using command As New OleDbCommand("select * from h_apartmentfeature order by 1", oConn)

            Using reader = command.ExecuteReader()
                While reader.Read()
                    i += 1
                    Label1.Text = "Transfering & " & i.ToString & " Records"
                    Try
                        ' Four columns only. The same parameter names appear in the SQL text and
                        ' the AddWithValue calls, and they must match exactly or the insert fails
                        ' for every row.
                        insertSql = "insert into h_apartmentfeature (af_id, a_id, f_id, af_qty) VALUES (@af_id, @a_id, @f_id, @af_qty)"

                        Using scommand As New SqlCommand(insertSql, sConn)
                            scommand.Parameters.AddWithValue("@af_id", reader!af_id)
                            scommand.Parameters.AddWithValue("@a_id", reader!a_id)
                            scommand.Parameters.AddWithValue("@f_id", reader!f_id)
                            scommand.Parameters.AddWithValue("@af_qty", reader!af_qty)
                            scommand.ExecuteNonQuery()
                        End Using
                        j += 1
                        apartfeature.BackColor = System.Drawing.Color.Green
                    Catch ex As Exception
                        WriteLog("Could not insert h_apartmentfeature row " & i.ToString & ". " & ex.Message)
                    End Try
                    Application.DoEvents()
                End While
                If (i <> j) Then
                    MsgBox("ERROR:  " & vbCrLf & i.ToString & " records were picked from Access DB" & vbCrLf & j.ToString & " records were are inserted into SQL Server DB")
                End If
            End Using
        End Using
    End Sub
    Private Sub Transfer_x5()
        '================================= apartmentType =================================

    End Sub
    ''' <summary>
    ''' Copies the daily booking charges. dv_date and dv_datetime are sent as date values, the
    ''' same way as in the history copy.
    ''' </summary>
    Private Sub Transfer_x6()
        '================================= bookingdays =================================
        Dim i = 0
        Dim j = 0
        Dim insertSql As String = ""

        ' Ordered by the first column like the other copies, so logged row numbers are repeatable.
        Using command As New OleDbCommand("select * from h_bookingdays order by 1", oConn)

            Using reader = command.ExecuteReader()
                While reader.Read()
                    i += 1
                    Label1.Text = "Transfering & " & i.ToString & " Records"
                    Try
                        insertSql = "insert into h_bookingdays ( b_id, a_id, dv_date, dv_price, dv_discount, dv_lodgingtax, dv_vat, " &
                                        "dv_total, dv_remarks, dv_received, dv_pending, dv_approved, dv_datetime, bdUserName) VALUES (@b_id, @a_id, @dv_date, @dv_price, @dv_discount, @dv_lodgingtax, @dv_vat, " &
                                        "@dv_total, @dv_remarks, @dv_received, @dv_pending, @dv_approved, @dv_datetime, @bdUserName)"

                        Using scommand As New SqlCommand(insertSql, sConn)
                            scommand.Parameters.AddWithValue("@b_id", reader!b_id)
                            scommand.Parameters.AddWithValue("@a_id", reader!a_id)
                            ' A value at 14:30 on some day is sent as midnight of that day. A NULL
                            ' dv_date stays NULL instead of failing in CDate.
                            scommand.Parameters.AddWithValue("@dv_date", DateOnly(reader!dv_date))
                            scommand.Parameters.AddWithValue("@dv_price", reader!dv_price)
                            scommand.Parameters.AddWithValue("@dv_discount", reader!dv_discount)
                            scommand.Parameters.AddWithValue("@dv_lodgingtax", reader!dv_lodgingtax)
                            scommand.Parameters.AddWithValue("@dv_vat", reader!dv_vat)
                            scommand.Parameters.AddWithValue("@dv_total", reader!dv_total)
                            scommand.Parameters.AddWithValue("@dv_remarks", reader!dv_remarks)
                            scommand.Parameters.AddWithValue("@dv_received", reader!dv_received)
                            scommand.Parameters.AddWithValue("@dv_pending", reader!dv_pending)
                            scommand.Parameters.AddWithValue("@dv_approved", reader!dv_approved)
                            scommand.Parameters.AddWithValue("@dv_datetime", reader!dv_datetime)
                            scommand.Parameters.AddWithValue("@bdUserName", reader!bdUserName)
                            scommand.ExecuteNonQuery()
                        End Using
                        j += 1
                        ' Same green marker as the other buttons. It turns green on the first
                        ' successful insert, not at the end.
                        h_bookingdays.BackColor = System.Drawing.Color.Green
                    Catch ex As Exception
                        WriteLog("Could not insert h_bookingdays row " & i.ToString & ". " & ex.Message)
                    End Try
                    Application.DoEvents()
                End While
                If (i <> j) Then
                    MsgBox("ERROR:  " & vbCrLf & i.ToString & " records were picked from Access DB" & vbCrLf & j.ToString & " records were are inserted into SQL Server DB")
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns 1 on success and 0 on failure, and Load tests for those values. It first closes the
    ''' connection so it can also reopen a connection that is already open.
    ''' </summary>
    Public Function oConnOpen()
        Try
            ' Close is needed because the connection string can only be changed while closed. An
            ' error here is ignored, since the Open below reports any real problem.
            oConn.Close()
        Catch ex As Exception
        End Try
        Try
            oConn.ConnectionString = oConnString
            ' On failure the exception text goes to the log, and the caller shows the message box.
            oConn.Open()
            Return 1
        Catch ex As Exception
            WriteLog("Ex1.  Could not open database. " & ex.Message)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Mirrors oConnOpen for SQL Server, with the same 1/0 result and the same close-then-open
    ''' order. The log text is the same as for Access, and the exception message tells the two
    ''' apart.
    ''' </summary>
    Public Function sConnOpen()
        Try
            sConn.Close()
        Catch ex As Exception
        End Try
        Try
            ' Data Source "." is the local default instance. Integrated Security signs in as the
            ' Windows account running the program, so that account needs insert rights on every
            ' target table.
            sConn.ConnectionString = sConnString
            sConn.Open()
            Return 1
        Catch ex As Exception
            WriteLog("Ex1.  Could not open database. " & ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the date part of an Access date value, or DBNull when the value is empty.
    ''' </summary>
    Private Function DateOnly(v As Object) As Object
        ' CDate on DBNull throws, so the DBNull check must come first. Returning DBNull.Value lets
        ' AddWithValue send NULL.
        If IsDBNull(v) Then Return DBNull.Value
        ' .Date keeps the day and sets the time to midnight, so dates stored with a stray time of
        ' day still fall on the same calendar day.
        Return CDate(v).Date
    End Function

    ''' <summary>
    ''' Runs a transfer unless one is already running.
    ''' </summary>
    Private Sub RunTransfer(work As Action)
        ' While a transfer runs, DoEvents can deliver another button click into this method.
        ' Returning here drops that click instead of starting a second reader on oConn.
        If busy Then Return
        busy = True
        ' Finally resets busy even when a transfer throws outside its per-row Try, for example
        ' when ExecuteReader fails on a missing table. The exception still reaches the click
        ' handler.
        Try
            work()
        Finally
            busy = False
        End Try
    End Sub

    ''' <summary>
    ''' Handles the config button despite its name, and runs only the config copy.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles config.Click
        RunTransfer(AddressOf Transfer_x1)
    End Sub

    ''' <summary>
    ''' Runs the room-change history copy alone.
    ''' </summary>
    Private Sub history_Click(sender As Object, e As EventArgs) Handles history.Click
        RunTransfer(AddressOf Transfer_x2)
    End Sub

    ''' <summary>
    ''' Runs the apartment copy alone.
    ''' </summary>
    Private Sub apartment_Click(sender As Object, e As EventArgs) Handles apartment.Click
        RunTransfer(AddressOf Transfer_x3)

    End Sub

    ''' <summary>
    ''' Runs the apartment–feature copy alone.
    ''' </summary>
    Private Sub apartfeature_Click(sender As Object, e As EventArgs) Handles apartfeature.Click
        RunTransfer(AddressOf Transfer_x4)

    End Sub

    Private Sub aparttype_Click(sender As Object, e As EventArgs) Handles aparttype.Click

    End Sub

    ''' <summary>
    ''' Runs the copies one after another inside a single RunTransfer, so busy stays set between
    ''' steps. Each step shows its own mismatch box, which waits to be dismissed, and an exception
    ''' in one step stops the rest.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        RunTransfer(Sub()
                        Transfer_x1()
                        Transfer_x2()
                        Transfer_x3()
                        Transfer_x4()
                        Transfer_x6()
                    End Sub)

    End Sub

    ''' <summary>
    ''' Runs the daily booking charges copy alone.
    ''' </summary>
    Private Sub h_bookingdays_Click(sender As Object, e As EventArgs) Handles h_bookingdays.Click
        RunTransfer(AddressOf Transfer_x6)

    End Sub
End Class
