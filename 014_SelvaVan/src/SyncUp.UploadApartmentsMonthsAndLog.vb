' Sends three kinds of pending local rows to a remote server: active apartments, ledger entries
' and log-watch entries whose b_uploaded is 0 or null. Each row goes out as one HTTP GET, and the
' row is marked uploaded when the XML reply reports success. Each method follows the same sequence
' on the shared Conn: open it if needed, count pending rows, buffer them in a DataTable, then
' build a query string, call an endpoint under Address_Srvr, parse the reply and run an UPDATE
' setting b_uploaded=1. Rows that fail keep their flag, so a later run sends them again.
Imports System.Net
Imports System.Xml
Imports System.Data.SqlClient

Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Uploads active apartments one at a time. Unlike the other two methods, it does not drive
    ''' PB2, it shows a message box on row errors, and it stops outright when the count query fails.
    ''' </summary>
    Private Sub Upload_Apartment()


        ' Opens the connection only when it is not already open and leaves it open afterwards,
        ' because the three upload methods share it.
        If Conn.State = ConnectionState.Open Then Else Conn.Open()
        Dim Countering_ As UInteger = 0
        Try
            Using countCommand_ As SqlCommand = New SqlCommand("Select count(*) from h_apartment where  (b_uploaded=0 or b_uploaded is null) AND a_active=1", Conn)
                ' If the count query fails, the error is logged and nothing is uploaded.
                Countering_ = countCommand_.ExecuteScalar()


            End Using
        Catch ex As Exception
            WriteLog(ex.Message)
            Exit Sub

        End Try


        ' Counting first lets the method report that there is nothing to upload without loading
        ' any rows.
        If Countering_ > 0 Then


            Try

            Catch ex As Exception

            End Try
            Dim adding As UInteger = 0
            ' Ordering by a_id makes rows upload in a predictable sequence, so the log lines
            ' appear in id order.
            Dim CMDString As String = "Select * from h_apartment where  (b_uploaded=0 or b_uploaded is null) AND a_active=1 order by a_id "
            Dim command_1 As SqlCommand = New SqlCommand(CMDString, Conn)
            Dim table_1 As New DataTable
            Using dbReader_1 As SqlDataReader = command_1.ExecuteReader
                table_1.Load(dbReader_1)
            End Using
            Dim reader_1 As DataTableReader = table_1.CreateDataReader
            ' HasRows can still be false if rows were changed between the count and this select;
            ' the summary then reports 0.
            If reader_1.HasRows Then
                While reader_1.Read

                    Try
                        Dim a_id As String, a_name As String, a_status As String, a_flat_apart As String, a_active As String, kind_of_room As String, a_price_d As String, a_price_dm As String, a_price_m As String, a_price_mm As String, atype_id As String, Booking_id As String, b_uploaded As String, a_price_dpm As String, a_price_mp As String, a_price_mpm As String, a_price_mdp As String, a_price_mdpm As String, a_floorId As String
                        ' A null text column becomes "", while from Booking_id onward a null
                        ' becomes "0". Every key therefore reaches the server: a null a_price_d is
                        ' sent as "a_price_d=" and a null Booking_id as "Booking_id=0".
                        a_name = IIf(IsDBNull(reader_1("a_name")), "", reader_1("a_name"))
                        a_id = IIf(IsDBNull(reader_1("a_id")), "", reader_1("a_id"))
                        a_status = IIf(IsDBNull(reader_1("a_status")), "", reader_1("a_status"))
                        a_flat_apart = IIf(IsDBNull(reader_1("a_flat_apart")), "", reader_1("a_flat_apart"))
                        a_active = IIf(IsDBNull(reader_1("a_active")), "", reader_1("a_active"))
                        kind_of_room = IIf(IsDBNull(reader_1("kind_of_room")), "", reader_1("kind_of_room"))
                        a_price_d = IIf(IsDBNull(reader_1("a_price_d")), "", reader_1("a_price_d"))
                        a_price_dm = IIf(IsDBNull(reader_1("a_price_dm")), "", reader_1("a_price_dm"))
                        a_price_m = IIf(IsDBNull(reader_1("a_price_m")), "", reader_1("a_price_m"))
                        a_price_mm = IIf(IsDBNull(reader_1("a_price_mm")), "", reader_1("a_price_mm"))
                        atype_id = IIf(IsDBNull(reader_1("atype_id")), "", reader_1("atype_id"))
                        Booking_id = IIf(IsDBNull(reader_1("Booking_id")), "0", reader_1("Booking_id"))
                        b_uploaded = IIf(IsDBNull(reader_1("b_uploaded")), "0", reader_1("b_uploaded"))
                        a_price_dpm = IIf(IsDBNull(reader_1("a_price_dpm")), "0", reader_1("a_price_dpm"))
                        a_price_mp = IIf(IsDBNull(reader_1("a_price_mp")), "0", reader_1("a_price_mp"))
                        a_price_mpm = IIf(IsDBNull(reader_1("a_price_mpm")), "0", reader_1("a_price_mpm"))
                        a_price_mdp = IIf(IsDBNull(reader_1("a_price_mdp")), "0", reader_1("a_price_mdp"))
                        a_price_mdpm = IIf(IsDBNull(reader_1("a_price_mdpm")), "0", reader_1("a_price_mdpm"))
                        a_floorId = IIf(IsDBNull(reader_1("a_floorId")), "0", reader_1("a_floorId"))

                        ' Builds key=value pairs joined by "&" in a fixed order; a_name is read
                        ' but not sent. With a_id 7 and a_status "A", the string starts
                        ' "a_id=7&a_status=A&a_flat_apart=...".
                        Dim contents As String = "a_id=" + a_id + "&a_status=" + a_status + "&a_flat_apart=" + a_flat_apart + "&a_active=" + a_active + "&" +
                                                    "kind_of_room=" + kind_of_room + "&a_price_d=" + a_price_d + "&a_price_dm=" + a_price_dm + "&a_price_m=" + a_price_m +
                                                    "&a_price_mm=" + a_price_mm + "&atype_id=" + atype_id + "&Booking_id=" + Booking_id + "&b_uploaded=" + b_uploaded + "&a_price_dpm=" + a_price_dpm + "&a_price_mp=" + a_price_mp +
                                            "&a_price_mpm=" + a_price_mpm + "&a_price_mdp=" + a_price_mdp + "&a_price_mdpm=" + a_price_mdpm + "&a_floorId=" + a_floorId
                        Dim encodedString As String = contents
                        'apartments
                        encodedString = encodedString.Replace("#", "%23")
                        Dim webClient As New WebClient()
                        Dim doc As New Xml.XmlDocument()
                        ' No separator is added here, so Address_Srvr must already end with the
                        ' path separator that comes before the script name.
                        Dim srvr As String = Address_Srvr + "apartment_xmladd.php?" + encodedString
                        Dim response = webClient.DownloadString(srvr)
                        doc.LoadXml(response)
                        ' The reply must hold "apartments" elements, each with an "apartment"
                        ' descendant whose text is the status. If that descendant is missing,
                        ' SelectSingleNode returns Nothing and InnerText throws, which goes to the
                        ' Catch.
                        Dim nodes = doc.GetElementsByTagName("apartments")
                        For Each nod As XmlNode In nodes
                            Dim status As String = nod.SelectSingleNode("descendant::apartment").InnerText
                            If status = "success" Then
                                ' The update is keyed only on a_id and runs only after the server
                                ' reports "success", so a failed upload leaves the row eligible
                                ' for the next run.
                                Dim snd_id As String = "update h_apartment set b_uploaded=1  where a_id=@a_id"
                                Dim command_Upload As SqlCommand = New SqlCommand(snd_id, Conn)
                                command_Upload.Parameters.AddWithValue("@a_id", a_id.ToString)
                                Dim retval_Upd As Integer = command_Upload.ExecuteNonQuery()
                                add_item("         Uploaded: " + a_name.ToString)
                                ' adding counts success nodes, not rows. With one "apartments"
                                ' element per reply, both counts are the same.
                                adding += 1
                            Else
                                ' Any status other than "success" is written to the log and the
                                ' row is left unmarked.
                                WriteLog(status)
                            End If
                        Next
                    Catch ex As Exception
                        ' The message box blocks the loop until it is dismissed, so one bad row
                        ' pauses the whole batch.
                        MessageBox.Show(ex.ToString)
                        WriteLog(ex.Message)
                    End Try
                    ' The 500 ms pause applies to every row, whether it succeeded or not; 20 rows
                    ' take at least 10 seconds. DoEvents on the next line keeps the form
                    ' repainting during this synchronous loop.
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                    Try
#Disable Warning BC42016 ' Conversion from 'Integer' to 'String' is not allowed when Option Strict On.
                    Catch ex As Exception

                    End Try

                End While
            End If
            reader_1.Close()
            ' The summary uses the success count, so it can be lower than Countering_ when some
            ' rows failed.
            add_item(adding.ToString + " Apartment Uploaded......")
        Else

            add_item("No apartment to be uploaded")

        End If
    End Sub

    ''' <summary>
    ''' Uploads ledger rows from LedgerView without filtering on active status, and shows progress
    ''' on PB2.
    ''' </summary>
    Private Sub Upload_Month()


        If Conn.State = ConnectionState.Open Then Else Conn.Open()
        Dim Countering_ As UInteger = 0
        Try
            Using countCommand_ As SqlCommand = New SqlCommand("Select count(*) from LedgerView where  b_uploaded=0 or b_uploaded is null", Conn)
                ' If the count fails, the error is swallowed and Countering_ stays 0, so the
                ' method reports that there is nothing to upload.
                Countering_ = countCommand_.ExecuteScalar()


            End Using
        Catch ex As Exception


        End Try


        If Countering_ > 0 Then


            Try
                PB2.Value = 0 : PB2.Maximum = Countering_
            Catch ex As Exception

            End Try
            Dim adding As UInteger = 0
            ' The select uses the same filter as the count, which keeps PB2.Maximum in line with
            ' the number of rows processed.
            Dim CMDString As String = "Select * from LedgerView where  b_uploaded=0 or b_uploaded is null"
            Dim command_1 As SqlCommand = New SqlCommand(CMDString, Conn)
            Dim table_1 As New DataTable
            Using dbReader_1 As SqlDataReader = command_1.ExecuteReader
                table_1.Load(dbReader_1)
            End Using
            Dim reader_1 As DataTableReader = table_1.CreateDataReader
            If reader_1.HasRows Then
                While reader_1.Read

                    Try
                        Dim wh_id As String, VDate As String, VNo As String, Description As String, BranchName As String, Dr As String, Cr As String, receipt_mode As String
                        wh_id = IIf(IsDBNull(reader_1("wh_id")), "", reader_1("wh_id"))
                        ' VDate is sent as the default string conversion of the column value.
                        ' Unlike LogDate in Upload_logwatch, it is not assembled into a fixed
                        ' format.
                        VDate = IIf(IsDBNull(reader_1("VDate")), "", reader_1("VDate"))
                        VNo = IIf(IsDBNull(reader_1("VNo")), "", reader_1("VNo")).ToString
                        Description = IIf(IsDBNull(reader_1("Description")), "", reader_1("Description")).ToString
                        BranchName = IIf(IsDBNull(reader_1("BranchName")), "", reader_1("BranchName"))
                        ' A null Dr or Cr becomes 0, which converts to "0" when assigned to the
                        ' String variable.
                        Dr = IIf(IsDBNull(reader_1("Dr")), 0, reader_1("Dr"))
                        Cr = IIf(IsDBNull(reader_1("Cr")), 0, reader_1("Cr"))
                        receipt_mode = IIf(IsDBNull(reader_1("receipt_mode")), "", reader_1("receipt_mode"))

                        ' Every value goes through Uri.EscapeDataString, so characters such as "&"
                        ' and spaces cannot break the query. A Description of "Rent & fees" is
                        ' sent as "Rent%20%26%20fees".
                        Dim contents As String = "wh_id=" + Uri.EscapeDataString(wh_id) + "&VDate=" + Uri.EscapeDataString(VDate) + "&VNo=" + Uri.EscapeDataString(VNo.ToString) + "&Description=" + Uri.EscapeDataString(Description) + "&BranchName=" + Uri.EscapeDataString(BranchName) +
                                                    "&Dr=" + Uri.EscapeDataString(Dr) + "&Cr=" + Uri.EscapeDataString(Cr) + "&receipt_mode=" + Uri.EscapeDataString(receipt_mode)

                        Dim encodedString As String = contents
                        'months
                        encodedString = encodedString.Replace("#", "%23")
                        Dim webClient As New WebClient()
                        Dim doc As New Xml.XmlDocument()
                        Dim srvr As String = Address_Srvr + "month_xmladd.php?" + encodedString
                        Dim response = webClient.DownloadString(srvr)
                        doc.LoadXml(response)
                        ' Same reply rules as the apartment upload, using "months" elements and a
                        ' "month" descendant.
                        Dim nodes = doc.GetElementsByTagName("months")
                        For Each nod As XmlNode In nodes
                            Dim status As String = nod.SelectSingleNode("descendant::month").InnerText
                            If status = "success" Then
                                ' The update is keyed on VNo, so one success marks every
                                ' LedgerView row that shares that VNo, and none of them is sent
                                ' again.
                                Dim snd_id As String = "update LedgerView set b_uploaded=1  where VNo=@VNo"
                                Dim command_Upload As SqlCommand = New SqlCommand(snd_id, Conn)
                                command_Upload.Parameters.AddWithValue("@VNo", VNo.ToString)
                                Dim retval_Upd As Integer = command_Upload.ExecuteNonQuery()
                                add_item("         Uploaded: " + VNo.ToString)
                                adding += 1
                            Else

                            End If
                        Next
                    Catch ex As Exception

                        ' Errors are only logged here, with no message box, so the batch continues
                        ' without waiting for the user.
                        WriteLog(ex.Message)
                    End Try
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                    Try
#Disable Warning BC42016 ' Conversion from 'Integer' to 'String' is not allowed when Option Strict On.
                        ' PB2 advances once per row whether or not the upload worked, so it
                        ' reaches its maximum when the loop ends.
                        PB2.Value += 1
                    Catch ex As Exception

                    End Try

                End While
            End If
            reader_1.Close()
            ' adding counts only confirmed uploads; rows that failed are not included.
            add_item(adding.ToString + " Monthly Uploaded......")
        Else

            add_item("No Monthly to be uploaded")

        End If
    End Sub

    ''' <summary>
    ''' Uploads log-watch rows and formats their date and time fields explicitly before sending
    ''' them.
    ''' </summary>
    Private Sub Upload_logwatch()


        If Conn.State = ConnectionState.Open Then Else Conn.Open()
        Dim Countering_ As UInteger = 0
        Try
            Using countCommand_ As SqlCommand = New SqlCommand("Select count(*) from tblLogWatch where  b_uploaded=0 or b_uploaded is null", Conn)
                ' As in Upload_Month, a failed count leaves Countering_ at 0 and the method
                ' reports that there are no logs.
                Countering_ = countCommand_.ExecuteScalar()


            End Using
        Catch ex As Exception


        End Try


        If Countering_ > 0 Then


            Try
                PB2.Value = 0 : PB2.Maximum = Countering_
            Catch ex As Exception

            End Try
            Dim adding As UInteger = 0
            Dim CMDString As String = "Select * from tblLogWatch where  b_uploaded=0 or b_uploaded is null"
            Dim command_1 As SqlCommand = New SqlCommand(CMDString, Conn)
            Dim table_1 As New DataTable
            Using dbReader_1 As SqlDataReader = command_1.ExecuteReader
                table_1.Load(dbReader_1)
            End Using
            Dim reader_1 As DataTableReader = table_1.CreateDataReader
            If reader_1.HasRows Then
                While reader_1.Read

                    Try
                        Dim LogID As String, LogDate As String, LogDateVal As String, LogTime As String, UserName As String, LogForm As String, LogState As String, LogNotes As String, LogDetails As String, wh_id As String
                        LogID = IIf(IsDBNull(reader_1("LogID")), "0", reader_1("LogID"))
                        ' Builds a year-month-day string from separate parts, and Format with "00"
                        ' pads single digits, so month 3 becomes "03". CDate throws on a null
                        ' LogDate; the Catch then logs it and skips the row.
                        LogDate = CDate(reader_1("LogDate")).Year.ToString + "-" + Format(CDate(reader_1("LogDate")).Month, "00") + "-" + Format(CDate(reader_1("LogDate")).Day, "00")
                        LogDateVal = IIf(IsDBNull(reader_1("LogDateVal")), "", reader_1("LogDateVal"))
                        ' This fixed value is what gets sent when LogTime is null, because the
                        ' Then branch below leaves it unchanged.
                        LogTime = "0000-00-00 00:00:00"

                        If IsDBNull(reader_1("LogTime")) Then

                        Else
                            ' Builds year-month-day hours:minutes:seconds from the parts of the
                            ' value, each padded to two digits. Hour is on the 24-hour clock, so
                            ' the result does not depend on culture settings.
                            LogTime = CDate(reader_1("LogTime")).Year.ToString + "-" + Format(CDate(reader_1("LogTime")).Month, "00") + "-" + Format(CDate(reader_1("LogTime")).Day, "00") + " " + Format(CDate(reader_1("LogTime")).Hour, "00") + ":" + Format(CDate(reader_1("LogTime")).Minute, "00") + ":" + Format(CDate(reader_1("LogTime")).Second, "00")
                        End If
                        UserName = IIf(IsDBNull(reader_1("UserName")), "", reader_1("UserName")).ToString
                        LogForm = IIf(IsDBNull(reader_1("LogForm")), "", reader_1("LogForm"))
                        LogState = IIf(IsDBNull(reader_1("LogState")), "", reader_1("LogState"))
                        LogNotes = IIf(IsDBNull(reader_1("LogNotes")), "", reader_1("LogNotes"))
                        LogDetails = IIf(IsDBNull(reader_1("LogDetails")), "", reader_1("LogDetails"))
                        wh_id = IIf(IsDBNull(reader_1("wh_id")), "0", reader_1("wh_id"))

                        ' Every field is escaped with Uri.EscapeDataString, so free text in
                        ' LogNotes or LogDetails cannot add extra parameters.
                        Dim contents As String = "LogID=" + Uri.EscapeDataString(LogID) + "&LogDate=" + Uri.EscapeDataString(LogDate) + "&LogDateVal=" + Uri.EscapeDataString(LogDateVal) + "&LogTime=" + Uri.EscapeDataString(LogTime) +
                                                    "&UserName=" + Uri.EscapeDataString(UserName) + "&LogForm=" + Uri.EscapeDataString(LogForm) + "&LogState=" + Uri.EscapeDataString(LogState) + "&LogNotes=" + Uri.EscapeDataString(LogNotes) +
                                                    "&LogDetails=" + Uri.EscapeDataString(LogDetails) + "&wh_id=" + Uri.EscapeDataString(wh_id)

                        Dim encodedString As String = contents
                        'logwatchs
                        encodedString = encodedString.Replace("#", "%23")
                        Dim webClient As New WebClient()
                        Dim doc As New Xml.XmlDocument()
                        Dim srvr As String = Address_Srvr + "logwatch_xmladd.php?" + encodedString
                        Dim response = webClient.DownloadString(srvr)
                        doc.LoadXml(response)
                        ' The reply must hold "logwatchs" elements, each with a "logwatch"
                        ' descendant that carries the status.
                        Dim nodes = doc.GetElementsByTagName("logwatchs")
                        For Each nod As XmlNode In nodes
                            Dim status As String = nod.SelectSingleNode("descendant::logwatch").InnerText
                            If status = "success" Then
                                ' The update is keyed on LogID and runs only after a "success"
                                ' reply.
                                Dim snd_id As String = "update tblLogWatch set b_uploaded=1  where LogID=@LogID"
                                Dim command_Upload As SqlCommand = New SqlCommand(snd_id, Conn)
                                command_Upload.Parameters.AddWithValue("@LogID", LogID.ToString)
                                Dim retval_Upd As Integer = command_Upload.ExecuteNonQuery()
                                add_item("         Uploaded: " + LogID.ToString)
                                adding += 1
                            Else
                                Dim GoodCMD As String = "update tblLogWatch set b_uploaded=1 WHERE 1=1"
                            End If
                        Next
                    Catch ex As Exception

                        ' On an exception, the row keeps b_uploaded unset and is picked up again
                        ' on the next run.
                        WriteLog(ex.Message)
                    End Try
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                    Try
#Disable Warning BC42016 ' Conversion from 'Integer' to 'String' is not allowed when Option Strict On.
                        PB2.Value += 1
                    Catch ex As Exception

                    End Try

                End While
            End If
            reader_1.Close()
            ' The summary reports the confirmed uploads under the label "Transactions".
            add_item(adding.ToString + " Transactions Uploaded......")
        Else

            ' This message also appears when the count query failed, because Countering_ then
            ' stays 0.
            add_item("No Logs to be uploaded")

        End If
    End Sub



End Class
