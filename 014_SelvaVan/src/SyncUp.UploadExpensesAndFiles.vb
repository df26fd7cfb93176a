' Sends unsent local expense rows, their receipt images and the latest database backup to a remote
' server. Upload_Expense reads pending rows from h_expense, flattens each row into a query string
' for a PHP endpoint, reads the XML reply and uploads the receipt through UploadPic. It marks a
' row as sent only when both the reply and the image upload succeed. Upload_backup takes the
' pending backup path from config, shortens its name and streams it over FTP through
' UploadFileFTP, clearing the config entry on success. The methods share Conn, Address_Srvr, the
' PB1/PB2 bars and the add_item list, and call DoEvents between steps so the form keeps
' repainting.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports System.IO
Imports System.Xml
Imports System.Net
Imports System.Windows.Forms.ProgressBar
Imports System.Threading
Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Counts the pending rows first so PB2 can show one step per row, then walks them in exp_id
    ''' order. A failing row is shown in a message box and the loop goes on with the next row; an
    ''' error outside the per-row block only adds a line to the list.
    ''' </summary>
    Private Sub Upload_Expense()
        Try
            Dim _Query As String = ""
            Dim _Response As String = ""
            ' Conn is shared by the count, the reader and the per-row update commands, so it must
            ' be open before any of them run.
            If Conn.State <> ConnectionState.Open Then
                Conn.Open()
            End If

            Dim _Result As UInteger = 0
            Try
                ' If this count fails, the error is logged and nothing is uploaded.
                Using cmd As New SqlCommand("Select count(*) from h_expense where  b_uploaded=0 or b_uploaded is null", Conn)
                    _Result = cmd.ExecuteScalar
                End Using
            Catch ex As Exception
                WriteLog(ex.Message)
                Exit Sub
            End Try
            ' A count of zero skips the reader entirely and only reports that nothing is pending.
            If _Result > 0 Then
                PB2.Value = 0
                PB2.Maximum = _Result


                Dim AllJournals As String = "Select * from h_expense where  b_uploaded=0 or b_uploaded is null" + " order by exp_id "
                Dim cmdselectJournals As New SqlCommand(AllJournals, Conn)
                Dim cs As String = Conn.ConnectionString
                Dim Readerjornals As SqlClient.SqlDataReader
                Readerjornals = cmdselectJournals.ExecuteReader()
                If Readerjornals.HasRows = True Then
                    While Readerjornals.Read
                        Try

                            ' DBNull columns become empty text, so the server receives the key
                            ' with no value, e.g. "exp_no=" for a null number.
                            Dim _exp_id As String = IIf(IsDBNull(Readerjornals.Item("exp_id")), "", Readerjornals.Item("exp_id"))
                            Dim exp_vatpercent As String = IIf(IsDBNull(Readerjornals.Item("exp_vatpercent")), "", Readerjornals.Item("exp_vatpercent"))
                            Dim exp_no As String = IIf(IsDBNull(Readerjornals.Item("exp_no")), "", Readerjornals.Item("exp_no"))
                            Dim Exp_Non As String = IIf(IsDBNull(Readerjornals.Item("exp_Non")), "", Readerjornals.Item("exp_Non"))


                            ' exp_date is not null-checked; a null date fails the CDate conversion
                            ' and the whole row drops to the catch below, staying unsent. Month
                            ' and day are zero-padded, so month 3 becomes "03" and the result
                            ' reads year-month-day.
                            Dim exp_date As String = CDate(Readerjornals.Item("exp_date")).Year.ToString & "-" & Format(CDate(Readerjornals.Item("exp_date")).Month, "00") & "-" & Format(CDate(Readerjornals.Item("exp_date")).Day, "00")
                            ' The local exp_id is sent under the key exp_id2. These values are
                            ' appended without URL escaping.
                            Dim _Qurey0 As String = "exp_id2=" & _exp_id & "&exp_vatpercent=" & exp_vatpercent & "&exp_no=" & exp_no & "&exp_non=" & Exp_Non & "&exp_date=" & exp_date


                            Dim exp_desc As String = IIf(IsDBNull(Readerjornals.Item("exp_desc")), "", Readerjornals.Item("exp_desc"))
                            Dim expcat_id As String = IIf(IsDBNull(Readerjornals.Item("expcat_id")), "", Readerjornals.Item("expcat_id"))
                            Dim expcat_id2 As String = IIf(IsDBNull(Readerjornals.Item("expcat_id2")), "", Readerjornals.Item("expcat_id2"))
                            Dim Exp_amt As String = IIf(IsDBNull(Readerjornals.Item("exp_amt")), "", Readerjornals.Item("exp_amt"))
                            Dim exp_vatamt As String = IIf(IsDBNull(Readerjornals.Item("exp_vatamt")), "", Readerjornals.Item("exp_vatamt"))
                            Dim _wh_id As String = IIf(IsDBNull(Readerjornals.Item("wh_id")), "", Readerjornals.Item("wh_id"))

                            ' Only the free-text description is escaped, so spaces or "&" in it
                            ' cannot split the query into extra keys.
                            Dim _Qurey1 As String = "&exp_desc=" & Uri.EscapeDataString(exp_desc) & "&expcat_id=" & expcat_id & "&exp_amt=" & Exp_amt & "&exp_vatamt=" & exp_vatamt & "&wh_id=" & _wh_id


                            Dim _u_ID As String = IIf(IsDBNull(Readerjornals.Item("u_ID")), "", Readerjornals.Item("u_ID"))
                            Dim _u_Name As String = IIf(IsDBNull(Readerjornals.Item("u_Name")), "", Readerjornals.Item("u_Name"))
                            Dim _exp_receipt As String = IIf(IsDBNull(Readerjornals.Item("exp_receipt")), "", Readerjornals.Item("exp_receipt"))
                            ' The select only returns rows where this column is 0 or null, and
                            ' null is sent as "0".
                            Dim _b_uploaded As String = IIf(IsDBNull(Readerjornals.Item("b_uploaded")), "0", Readerjornals.Item("b_uploaded"))
                            ' A null u_datetime is sent as the literal text "Null", while a null
                            ' ue_datetime below is sent as an all-zero timestamp. Hours use the
                            ' 24-hour value, so 3 pm becomes "15".
                            Dim u_datetime_uploaded As String = "Null"
                            If Not IsDBNull(Readerjornals.Item("u_datetime")) Then u_datetime_uploaded = CDate(Readerjornals.Item("u_datetime")).Year.ToString & "-" & Format(CDate(Readerjornals.Item("u_datetime")).Month, "00") & "-" & Format(CDate(Readerjornals.Item("u_datetime")).Day, "00") & " " & _
                                                                 Format(CDate(Readerjornals.Item("u_datetime")).Hour, "00") & ":" & Format(CDate(Readerjornals.Item("u_datetime")).Minute, "00") & ":" & Format(CDate(Readerjornals.Item("u_datetime")).Second, "00")
                            Dim _uE_ID As String = IIf(IsDBNull(Readerjornals.Item("uE_ID")), "0", Readerjornals.Item("uE_ID"))

                            Dim _Qurey2 As String = "&u_id=" & _u_ID & "&u_name=" & Uri.EscapeDataString(_u_Name) & "&u_datetime=" & u_datetime_uploaded & "&ue_id=" & _uE_ID
                            Dim _ue_Name As String = IIf(IsDBNull(Readerjornals.Item("ue_Name")), "", Readerjornals.Item("ue_Name"))
                            Dim ue_datetime_uploaded As String = "0000-00-00 00:00:00"
                            If Not IsDBNull(Readerjornals.Item("ue_datetime")) Then ue_datetime_uploaded = CDate(Readerjornals.Item("ue_datetime")).Year.ToString & "-" & Format(CDate(Readerjornals.Item("ue_datetime")).Month, "00") & "-" & Format(CDate(Readerjornals.Item("ue_datetime")).Day, "00") & " " & _
                                                                 Format(CDate(Readerjornals.Item("ue_datetime")).Hour, "00") & ":" & Format(CDate(Readerjornals.Item("ue_datetime")).Minute, "00") & ":" & Format(CDate(Readerjornals.Item("ue_datetime")).Second, "00")

                            ' exp_image, wh_id_external and expcat_id2 are appended raw, with no
                            ' escaping and no DBNull check.
                            Dim _Qurey3 As String = "&ue_name=" + Uri.EscapeDataString(_ue_Name.Trim) + "&ue_datetime=" + ue_datetime_uploaded + "&exp_image=" + Readerjornals.Item("exp_image") + "&wh_id_external=" + Readerjornals.Item("wh_id_external").ToString + "&expcat_id2=" + Readerjornals.Item("expcat_id2").ToString

                            Dim exp_withvat As String = IIf(IsDBNull(Readerjornals.Item("exp_withvat")), "", Readerjornals.Item("exp_withvat"))
                            Dim Exp_sup_name As String = IIf(IsDBNull(Readerjornals.Item("Exp_sup_name")), "", Readerjornals.Item("Exp_sup_name"))
                            Dim exp_invno As String = IIf(IsDBNull(Readerjornals.Item("exp_invno")), "", Readerjornals.Item("exp_invno"))
                            Dim exp_vatnum As String = IIf(IsDBNull(Readerjornals.Item("exp_vatnum")), "", Readerjornals.Item("exp_vatnum"))

                            Dim _Qurey4 As String = "&exp_withvat=" & exp_withvat.ToString & "&exp_sup_name=" & Uri.EscapeDataString(Exp_sup_name) & "&exp_invno=" & exp_invno.ToString & "&exp_vatnum=" & exp_vatnum.ToString


                            ' gVersion tells the server which client build sent the row.
                            Dim _Qurey5 As String = "&exp_receipt=" & _exp_receipt & "&gversion=" & gVersion.ToString & "&b_uploaded=" & _b_uploaded


                            Dim _Qurey As String = _Qurey0 & _Qurey1 & _Qurey2 & _Qurey3 & _Qurey4 & _Qurey5


                            ' Other values are not URL-encoded; "#" must be escaped, since it would
                            ' otherwise start a URL fragment and everything after it would never
                            ' reach the server.
                            _Qurey = _Qurey.Replace("#", "%23")
                            ' A plain GET is used, so every field travels in the URL.
                            Dim wc As New WebClient()
                            Dim xdoc As New XmlDocument
                            Dim URL As String = Address_Srvr + "expense_xmladd.php?" & _Qurey

                            ' The reply must be well-formed XML; anything else makes LoadXml
                            ' throw, and the row stays unsent.
                            xdoc.LoadXml(wc.DownloadString(URL))
                            ' Each "expenses" element is expected to hold a descendant "expense"
                            ' whose text is the status.
                            Dim nodes As XmlNodeList = xdoc.GetElementsByTagName("expenses")


                            ' The receipt image is uploaded whatever the server answered; a row
                            ' whose image upload fails stays unsent.
                            Dim picUploaded As Boolean = True
                            ' Images are read from the "image" folder under the application's
                            ' start-up directory; an empty exp_image leaves picUploaded True, so
                            ' rows without a receipt depend only on the server status.
                            If Readerjornals.Item("exp_image").ToString.Length > 0 Then picUploaded = UploadPic(Application.StartupPath + "\image\" & Readerjornals.Item("exp_image"))
                            For Each node As XmlNode In nodes
                                ' Only the exact text "success" with the image, if any, sent marks
                                ' the row; "fail" or any other answer leaves it to be retried.
                                Dim status As String = node.SelectSingleNode("descendant::expense").InnerText
                                If status = "success" AndAlso picUploaded Then
                                    Dim Updatejournal As String = "update h_expense set b_uploaded=1, exp_uploadedat=@exp_uploadedat  where exp_id=@exp_id"
                                    Dim cmdUpdatejournals As New SqlCommand(Updatejournal, Conn)
                                    ' The value given to AddWithValue is replaced at once by the
                                    ' local current time, which is what the update stores.
                                    cmdUpdatejournals.Parameters.AddWithValue("@exp_uploadedat", SqlDbType.Int).Value = DateTime.Now
                                    cmdUpdatejournals.Parameters.AddWithValue("@exp_id", _exp_id.ToString)

                                    Dim Updatejournalresult As Integer
                                    Updatejournalresult = cmdUpdatejournals.ExecuteNonQuery()
                                    add_item("         Uploaded: " & exp_no.ToString)
                                ElseIf status = "fail" Then
                                End If
                            Next

                        Catch ex As Exception
                            MessageBox.Show(ex.ToString)
                        End Try
                        ' Each row costs at least half a second, so 100 pending rows take no less
                        ' than 50 seconds; DoEvents lets the form process its messages meanwhile.
                        Thread.Sleep(500)
                        System.Windows.Forms.Application.DoEvents()
                        ' Setting Value above Maximum throws; the empty catch stops that from
                        ' ending the loop when more rows are read than were counted.
                        Try

                            PB2.Value = PB2.Value + 1
                        Catch ex As Exception
                        End Try

                    End While


                    ' PB2.Value counts processed rows, not successful ones: 10 rows with 3
                    ' failures still reports "10 Expenses Uploaded".
                    add_item(PB2.Value.ToString & " Expenses Uploaded......")
                End If
                Readerjornals.Close()
            Else
                add_item("No Expenses to be uploaded")
            End If
        Catch ex As Exception
            ' Failures opening the connection or reading rows end up here and are only reported in
            ' the list.
            add_item("!! error uploading expenses")
        End Try


    End Sub
    ''' <summary>
    ''' Posts the file to uploadimage.php. Any failure, including a missing file, is logged and
    ''' gives False, which keeps the expense row unsent; success pauses, lists the path and gives
    ''' True.
    ''' </summary>
    Private Function UploadPic(ByVal p_SourceFile As String) As Boolean
        Try
            My.Computer.Network.UploadFile(p_SourceFile, Address_Srvr + "uploadimage.php")
        Catch ex As Exception
            WriteLog(ex.Message)
            Return False
        End Try
        Thread.Sleep(500)
        System.Windows.Forms.Application.DoEvents()
        add_item(p_SourceFile & " Uploaded......")
        Return True
    End Function
    ''' <summary>
    ''' Returns True both after a successful upload and when config holds no pending backup path;
    ''' False when name parsing, the FTP transfer or any step in between fails.
    ''' </summary>
    Private Function Upload_backup() As Boolean
        Dim Phpfile As String = Address_Srvr + "uploadbackup.php "

        Dim _Qurey As String = "wh=" & gWh_ID.ToString
        Dim bakfile As String = ""
        ' If more than one row were read, the last one would win; with "top 1" at most one row is
        ' read.
        Using cmd As New SqlCommand("select top 1  cfg_lastbackupfile from config", Conn)
            Using Reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                While Reader.Read()
                    bakfile = Reader.Item("cfg_lastbackupfile").ToString.Trim
                End While
            End Using
        End Using
        Try
            If Len(bakfile) > 0 Then
                Dim ext As String
                ' The extension is everything from the last dot; a path with no dot gives -1,
                ' Substring throws, and the outer catch returns False.
                ext = bakfile.Substring(bakfile.LastIndexOf("."))
                Dim slashpos As Int16 = bakfile.LastIndexOf("\backup-")

                Dim filenamex As String = bakfile.Substring(slashpos + 1)
                ' The short name ends at the first dash at or after position 20 of the file name.
                ' For "backup-store01-abcdefgh-extra.bak" the dash at 23 is found, giving
                ' "backup-store01-abcdefgh" and, with the extension,
                ' "backup-store01-abcdefgh.bak". A name shorter than 20 characters, or with no
                ' such dash, throws and returns False.
                Dim Firstdash As Int16 = filenamex.IndexOf("-", 20)
                Dim FileName As String = filenamex.Substring(0, Firstdash)

                WriteLog("====================")
                WriteLog(filenamex)
                WriteLog(Firstdash.ToString)

                FileName = FileName & ext


                add_item(Now.TimeOfDay.ToString & " Uploading..." + bakfile)


                Try
                    ' Clearing cfg_lastbackupfile only after a successful transfer keeps a failed
                    ' backup pending for the next run.
                    If UploadFileFTP(bakfile, FileName) Then
                        ' ExecuteScalar is used on an update; the statement still runs and its
                        ' return value is ignored.
                        Using cmd As New SqlCommand("update config set cfg_lastbackupfile=''", Conn)
                            cmd.ExecuteScalar()
                        End Using
                        WriteLog("Upload_backup finished successfully. ")
                        add_item(Now.TimeOfDay.ToString & " Upload_backup finished successfully")

                    Else
                        WriteLog("Upload_backup finished with some problem. ")
                        add_item(Now.TimeOfDay.ToString & " Upload_backup finished with some problem")
                        Return False

                    End If

                Catch ex As Exception
                    WriteLog("Upload_backup could not be done. " & ex.Message)
                    Return False
                End Try
            End If

        Catch ex As Exception
            WriteLog("Upload_backup could not be done. " & ex.Message)
            Return False
        End Try
        ' The pause and DoEvents run on every path that returns True.
        Thread.Sleep(500)
        System.Windows.Forms.Application.DoEvents()

        Return True
    End Function
    ''' <summary>
    ''' Streams _FileName to the FTP folder in _FTPUploadPath under the last path segment of
    ''' _FileName2, advancing PB1 once per 512 KiB chunk. Any exception while connecting or writing
    ''' gives False.
    ''' </summary>
    Private Function UploadFileFTP(_FileName As String, _FileName2 As String) As Boolean
        Dim _UploadPath As String = ""
        ' InStrRev is 1-based, so its result used as a 0-based Substring start begins just after
        ' the last backslash: "a\b.bak" gives 2 and "b.bak". With no backslash it gives 0 and the
        ' whole name is kept.
        _UploadPath = (_FTPUploadPath & _FileName2.Substring(InStrRev(_FileName2, "\")))

        Dim _FileInfo As New System.IO.FileInfo(_FileName)
        Dim _FtpWebRequest As System.Net.FtpWebRequest


        Try
            '  Create FtpWebRequest object from the Uri provided
            _FtpWebRequest = CType(System.Net.FtpWebRequest.Create(New Uri(_UploadPath)), System.Net.FtpWebRequest)
            _FtpWebRequest.Credentials = New System.Net.NetworkCredential(_FTPUser, _FTPPass)
            _FtpWebRequest.KeepAlive = False
            ' The timeout is in milliseconds: 7,200,000 is two hours.
            _FtpWebRequest.Timeout = (7200000)
            ' Specify the command to be executed.
            _FtpWebRequest.Method = System.Net.WebRequestMethods.Ftp.UploadFile
            ' Specify the data transfer type.
            _FtpWebRequest.UseBinary = True
            ' Notify the server of the size of the file to be transfered
            _FtpWebRequest.ContentLength = _FileInfo.Length

            ' One step per 512 KiB chunk plus one, so the bar never overflows: a 1,500,000-byte
            ' file gives about 3.86, stored as 4, while the loop writes 3 chunks.
            PB1.Maximum = _FileInfo.Length / 524288 + 1
            PB1.Value = 0
            Dim buffLength As Integer = 524288
            Dim buff(buffLength - 1) As Byte

            Dim _Stream_FileToUpload As System.IO.FileStream = _FileInfo.OpenRead()
            Try
                ' Get stream from file to be uploaded (will be uploaded into stream by following code).
                Using _Stream_UploadTo As IO.Stream = _FtpWebRequest.GetRequestStream
                    ' The first chunk is read before the loop so the loop can write and then read
                    ' the next; a Read returning 0 at end of file ends it, and an empty file
                    ' writes nothing.
                    Dim contentLen As Integer = _Stream_FileToUpload.Read(buff, 0, buffLength)
                    Dim totatBytesRead As Long = 0
                    While contentLen <> 0
                        _Stream_UploadTo.Write(buff, 0, contentLen)
                        contentLen = _Stream_FileToUpload.Read(buff, 0, buffLength)
                        totatBytesRead = totatBytesRead + contentLen
                        System.Windows.Forms.Application.DoEvents()
                        PB1.Value = PB1.Value + 1
                    End While


                    _Stream_UploadTo.Close()
                    _Stream_UploadTo.Dispose()
                End Using

                _Stream_FileToUpload.Close()
                _Stream_FileToUpload.Dispose()

            Catch ex As Exception
                ' The Finally block still closes the local file when the transfer fails.
                Return False
            Finally
                _Stream_FileToUpload.Close()
            End Try
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sends a file by HTTP PUT with Basic credentials to strSourceURI plus the file path after its
    ''' first double backslash. A UNC path "\\srv\f.bak" gives "\srv\f.bak"; a path without one is
    ''' used whole. The result is True on a successful response, otherwise False.
    ''' </summary>
    Private Function UploadFile2(strFileName As String, strSourceURI As String, userName As String, password As String)
        Dim cache As New System.Net.CredentialCache
        cache.Add(New System.Uri(strSourceURI & strFileName.Substring(strFileName.IndexOf("\\") + 1)), "Basic", New System.Net.NetworkCredential(userName, password))

        Try
            Dim request As System.Net.HttpWebRequest = DirectCast(System.Net.HttpWebRequest.Create(strSourceURI & strFileName.Substring(strFileName.IndexOf("\\") + 1)), System.Net.HttpWebRequest)
            request.Timeout = -1
            request.Method = "PUT"
            ' With write buffering on, the whole body is held in memory and sent when GetResponse
            ' is called, which is why setting Credentials after writing still takes effect.
            request.AllowWriteStreamBuffering = True
            request.Timeout = 7200000

            request.ContentType = "application/x-www-form-urlencoded"

            Dim locStream As System.IO.Stream = request.GetRequestStream()

            Dim fStream As New System.IO.FileStream(strFileName, IO.FileMode.Open, IO.FileAccess.Read)
            ' A VB array bound is inclusive, so this buffer holds 4,097 bytes, which still fits
            ' the Int16 read count.
            Dim byteWrite(4096) As Byte
            Dim wrByte As Int16 = fStream.Read(byteWrite, 0, byteWrite.Length)
            While wrByte > 0
                locStream.Write(byteWrite, 0, wrByte)
                wrByte = fStream.Read(byteWrite, 0, byteWrite.Length)
            End While
            locStream.Close()
            fStream.Close()


            request.Credentials = cache
            ' GetResponse throws on an error status, so a rejected PUT lands in the catch and
            ' gives False.
            Dim response As System.Net.HttpWebResponse = DirectCast(request.GetResponse(), System.Net.HttpWebResponse)
            response.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
