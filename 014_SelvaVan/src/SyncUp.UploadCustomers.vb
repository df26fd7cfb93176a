' Sends each customer row in h_customer that is not yet marked uploaded to a remote server, one
' row at a time. Each row is flattened into a query string, sent as an HTTP GET to
' customer_xmladd.php under Address_Srvr, and the XML reply is read back. A "success" reply sets
' the row's b_uploaded to 1, which drops it from the next run's selection. The method uses the
' shared Conn, Address_Srvr, add_item and WriteLog from the rest of the class. A failure on one
' row is logged and the loop moves on, while a failure outside the per-row block reports one
' message and ends the upload.
Imports System.Xml
Imports System.Net
Imports System.Threading
Imports SDKNETFrameWorkLib
Imports System.Data.SqlClient
Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub Upload_Customer()

        Try
            Dim Account_Id As String = ""
            Dim User_Account As String = ""
            Dim Current As Boolean
            Dim Status As String


            ' The shared connection is opened only when it is not already open, and this method
            ' never closes it, so it stays open for later callers.
            If Not Conn.State = ConnectionState.Open Then Conn.Open()
            Dim Cnt As UInteger = 0
            Try

                Using Command1 = New SqlCommand("Select count(*) " & _
                 "from h_customer WHERE b_uploaded = 0 or  b_uploaded is null", Conn)
                    Cnt = Command1.ExecuteScalar
                End Using
            Catch ex As Exception

            End Try
            Dim Checked_In As UInteger = 0
            ' The filter matches rows whose flag is 0 or NULL, which is exactly the set the
            ' success branch removes by writing 1. Ordering by ch_id makes rows go out in id
            ' order.
            Dim SQL As String = "Select * from h_customer where b_uploaded = 0 or b_uploaded is null order by ch_id "

            Using Command0 = New SqlCommand(SQL, Conn)
                Using Reader0 As SqlDataReader = Command0.ExecuteReader
                    Dim v_Datum As String
                    Dim v_comments As String
                    Dim div As Double
                    Dim nts As String
                    ' With no pending rows, nothing is sent and nothing is reported.
                    If Reader0.HasRows Then
                        While Reader0.Read
                            ' Anything that throws while building, sending or parsing one row is
                            ' written to the log with the prefix "UploadCustomer:1:". That row
                            ' keeps its 0 or NULL flag, so a later run picks it up again.
                            Try

                                ' The IsDBNull test is needed because converting DBNull to String
                                ' throws. In this method text columns fall back to "" and id-like
                                ' columns (58-61, 66-77) fall back to "0".
                                Dim ch_id As String = IIf(IsDBNull(Reader0.Item("ch_id")), "", Reader0.Item("ch_id"))
                                Dim p_no As String = IIf(IsDBNull(Reader0.Item("ch_no")), "", Reader0.Item("ch_no"))
                                Dim ch_non As String = IIf(IsDBNull(Reader0.Item("ch_Non")), "", Reader0.Item("ch_Non"))
                                Dim enter_date As String
                                Dim User_Name As String = ""

                                ' Dates go out as year-month-day with a two-digit month and day.
                                ' Month 3 and day 5 become "03" and "05". A NULL becomes the
                                ' literal "0000-00-00".
                                enter_date = "0000-00-00"
                                If IsDBNull(Reader0("ch_enteredat")) Then
                                    enter_date = "0000-00-00"
                                Else
                                    enter_date = CDate(Reader0("ch_enteredat")).Year.ToString & "-" & Format(CDate(Reader0("ch_enteredat")).Month, "00") & "-" & Format(CDate(Reader0("ch_enteredat")).Day, "00")
                                End If

                                Dim nam As String = "ch_id2=" & EncodeValue(ch_id) & "&ch_no=" & EncodeValue(p_no) & "&ch_numn=" & EncodeValue(ch_non) & "&ch_enteredat=" & enter_date

                                Dim g_catid As String = IIf(IsDBNull(Reader0.Item("guest_categoryid")), "0", Reader0.Item("guest_categoryid"))
                                Dim n_id As String = IIf(IsDBNull(Reader0.Item("n_id")), "0", Reader0.Item("n_id"))
                                Dim gtype_id As String = IIf(IsDBNull(Reader0.Item("gtype_id")), "0", Reader0.Item("gtype_id"))
                                Dim id_type As String = IIf(IsDBNull(Reader0.Item("id_type")), "0", Reader0.Item("id_type"))
                                nam = nam & "&gc_id=" & g_catid & "&n_id=" & n_id & "&gtype_id=" & gtype_id & "&id_type=" & id_type
                                Dim ch_name As String = IIf(IsDBNull(Reader0.Item("ch_name")), "", Reader0.Item("ch_name"))
                                Dim ch_full_name As String = "&ch_name=" & EncodeValue(ch_name)

                                Dim ch_idserial_id As String = IIf(IsDBNull(Reader0.Item("ch_idserial_id")), "0", Reader0.Item("ch_idserial_id"))
                                Dim ch_idserial_p As String = IIf(IsDBNull(Reader0.Item("ch_idserial_p")), "0", Reader0.Item("ch_idserial_p"))
                                Dim ch_idserial_f As String = IIf(IsDBNull(Reader0.Item("ch_idserial_f")), "0", Reader0.Item("ch_idserial_f"))
                                Dim ch_idserial_i As String = IIf(IsDBNull(Reader0.Item("ch_idserial_i")), "0", Reader0.Item("ch_idserial_i"))
                                Dim ch_idserial_g As String = IIf(IsDBNull(Reader0.Item("ch_idserial_g")), "0", Reader0.Item("ch_idserial_g"))
                                ' Each of the five suffixed serial columns goes out under its own
                                ' column name. The serial and document-number groups fall back to
                                ' "0", while the issue-place and note groups fall back to "".
                                Dim ch_idserial As String = "&ch_idserial_id=" & EncodeValue(ch_idserial_id) & "&ch_idserial_p=" & EncodeValue(ch_idserial_p) & "&ch_idserial_f=" & EncodeValue(ch_idserial_f) & "&ch_idserial_i=" & EncodeValue(ch_idserial_i) & "&ch_idserial_g=" & EncodeValue(ch_idserial_g)
                                Dim ch_visano_p As String = IIf(IsDBNull(Reader0.Item("ch_visano_p")), "0", Reader0.Item("ch_visano_p"))
                                Dim ch_docnum_id As String = IIf(IsDBNull(Reader0.Item("ch_docnum_id")), "0", Reader0.Item("ch_docnum_id"))
                                Dim ch_docnum_p As String = IIf(IsDBNull(Reader0.Item("ch_docnum_p")), "0", Reader0.Item("ch_docnum_p"))
                                Dim ch_docnum_f As String = IIf(IsDBNull(Reader0.Item("ch_docnum_f")), "0", Reader0.Item("ch_docnum_f"))
                                Dim ch_docnum_i As String = IIf(IsDBNull(Reader0.Item("ch_docnum_i")), "0", Reader0.Item("ch_docnum_i"))
                                Dim ch_docnum_g As String = IIf(IsDBNull(Reader0.Item("ch_docnum_g")), "0", Reader0.Item("ch_docnum_g"))
                                Dim ch_docnum As String = "&ch_visano_p=" & EncodeValue(ch_visano_p) & "&ch_docnum_id=" & EncodeValue(ch_docnum_id) & "&ch_docnum_p=" & EncodeValue(ch_docnum_p) & "&ch_docnum_f=" & EncodeValue(ch_docnum_f) & "&ch_docnum_i=" & EncodeValue(ch_docnum_i) & "&ch_docnum_g=" & EncodeValue(ch_docnum_g)
                                Dim ch_issueplace_id As String = IIf(IsDBNull(Reader0.Item("ch_issueplace_id")), "", Reader0.Item("ch_issueplace_id"))
                                Dim ch_issueplace_p As String = IIf(IsDBNull(Reader0.Item("ch_issueplace_p")), "", Reader0.Item("ch_issueplace_p"))
                                Dim ch_issueplace_f As String = IIf(IsDBNull(Reader0.Item("ch_issueplace_f")), "", Reader0.Item("ch_issueplace_f"))
                                Dim ch_issueplace_i As String = IIf(IsDBNull(Reader0.Item("ch_issueplace_i")), "", Reader0.Item("ch_issueplace_i"))
                                Dim ch_issueplace_g As String = IIf(IsDBNull(Reader0.Item("ch_issueplace_g")), "", Reader0.Item("ch_issueplace_g"))
                                Dim ch_issueplace As String = "&ch_issueplace_id=" & EncodeValue(ch_issueplace_id) & "&ch_issueplace_p=" & EncodeValue(ch_issueplace_p) & "&ch_issueplace_f=" & EncodeValue(ch_issueplace_f) & "&ch_issueplace_i=" & EncodeValue(ch_issueplace_i) & "&ch_issueplace_g=" & EncodeValue(ch_issueplace_g)

                                Dim expidate_id As String = ""
                                Dim expidate_p As String = ""
                                Dim expidate_f As String = ""
                                Dim expidate_i As String = ""
                                Dim expidate_g As String = ""
                                ' The five expiry columns are formatted the same way as
                                ' ch_enteredat. Digits and hyphens need no escaping, so the
                                ' results are appended without EncodeValue.
                                If IsDBNull(Reader0.Item("ch_expdate_id")) Then
                                    expidate_id = "0000-00-00"
                                Else
                                    expidate_id = CDate(Reader0.Item("ch_expdate_id")).Year.ToString & "-" & Format(CDate(Reader0.Item("ch_expdate_id")).Month, "00") & "-" & Format(CDate(Reader0.Item("ch_expdate_id")).Day, "00")
                                End If
                                If IsDBNull(Reader0.Item("ch_expdate_p")) Then
                                    expidate_p = "0000-00-00"
                                Else
                                    expidate_p = CDate(Reader0.Item("ch_expdate_p")).Year.ToString & "-" & Format(CDate(Reader0.Item("ch_expdate_p")).Month, "00") & "-" & Format(CDate(Reader0.Item("ch_expdate_p")).Day, "00")
                                End If
                                If IsDBNull(Reader0.Item("ch_expdate_f")) Then
                                    expidate_f = "0000-00-00"
                                Else
                                    expidate_f = CDate(Reader0.Item("ch_expdate_f")).Year.ToString & "-" & Format(CDate(Reader0.Item("ch_expdate_f")).Month, "00") & "-" & Format(CDate(Reader0.Item("ch_expdate_f")).Day, "00")
                                End If
                                If IsDBNull(Reader0.Item("ch_expdate_i")) Then
                                    expidate_i = "0000-00-00"
                                Else
                                    expidate_i = CDate(Reader0.Item("ch_expdate_i")).Year.ToString & "-" & Format(CDate(Reader0.Item("ch_expdate_i")).Month, "00") & "-" & Format(CDate(Reader0.Item("ch_expdate_i")).Day, "00")
                                End If
                                If IsDBNull(Reader0.Item("ch_expdate_g")) Then
                                    expidate_g = "0000-00-00"
                                Else
                                    expidate_g = CDate(Reader0.Item("ch_expdate_g")).Year.ToString & "-" & Format(CDate(Reader0.Item("ch_expdate_g")).Month, "00") & "-" & Format(CDate(Reader0.Item("ch_expdate_g")).Day, "00")
                                End If
                                Dim ch_expdate As String = "&ch_expdate_id=" & expidate_id & "&ch_expdate_p=" & expidate_p & "&ch_expdate_f=" & expidate_f & "&ch_expdate_i=" & expidate_i & "&ch_expdate_g=" & expidate_g
                                Dim ch_note_id As String = IIf(IsDBNull(Reader0.Item("ch_note_id")), "", Reader0.Item("ch_note_id"))
                                Dim ch_note_p As String = IIf(IsDBNull(Reader0.Item("ch_note_p")), "", Reader0.Item("ch_note_p"))
                                Dim ch_note_f As String = IIf(IsDBNull(Reader0.Item("ch_note_f")), "", Reader0.Item("ch_note_f"))
                                Dim ch_note_i As String = IIf(IsDBNull(Reader0.Item("ch_note_i")), "", Reader0.Item("ch_note_i"))
                                Dim ch_note_g As String = IIf(IsDBNull(Reader0.Item("ch_note_g")), "", Reader0.Item("ch_note_g"))
                                Dim ch_note As String = "&ch_note_id=" & EncodeValue(ch_note_id) & "&ch_note_p=" & EncodeValue(ch_note_p) & "&ch_note_f=" & EncodeValue(ch_note_f) & "&ch_note_i=" & EncodeValue(ch_note_i) & "&ch_note_g=" & EncodeValue(ch_note_g)


                                Dim ch_mobileno As String = IIf(IsDBNull(Reader0.Item("ch_mobileno")), "", Reader0.Item("ch_mobileno"))
                                Dim ch_workphone As String = IIf(IsDBNull(Reader0.Item("ch_workphone")), "", Reader0.Item("ch_workphone"))
                                Dim ch_workplace As String = IIf(IsDBNull(Reader0.Item("ch_workplace")), "", Reader0.Item("ch_workplace"))
                                Dim ch_email As String = IIf(IsDBNull(Reader0.Item("ch_email")), "", Reader0.Item("ch_email"))
                                Dim ch_address As String = IIf(IsDBNull(Reader0.Item("ch_address")), "", Reader0.Item("ch_address"))
                                Dim ch_commentsp As String = IIf(IsDBNull(Reader0.Item("ch_commentsp")), "", Reader0.Item("ch_commentsp"))
                                Dim ch_comments As String = IIf(IsDBNull(Reader0.Item("ch_comments")), "", Reader0.Item("ch_comments"))
                                ' IIf returns Object, so Math.Abs is resolved at run time. A NULL
                                ' flag becomes "0" and is sent as 0, and a stored -1 is sent as 1.
                                Dim ch_lock As String = Math.Abs(IIf(IsDBNull(Reader0.Item("ch_block")), "0", Reader0.Item("ch_block"))).ToString
                                Dim wh_id As String = IIf(IsDBNull(Reader0.Item("wh_id")), "0", Reader0.Item("wh_id"))
                                Dim ch_enteredby As String = IIf(IsDBNull(Reader0.Item("ch_enteredby")), "", Reader0.Item("ch_enteredby"))
                                Dim opt As String = "&ch_mobileno=" & EncodeValue(ch_mobileno) & "&ch_workphone=" & EncodeValue(ch_workphone) & "&ch_workplace=" & EncodeValue(ch_workplace) & "&ch_email=" & EncodeValue(ch_email) & "&ch_address=" & EncodeValue(ch_address) & _
                                "&ch_commentsp=" & EncodeValue(ch_commentsp) & "&ch_block=" & ch_lock & "&wh_id=" & EncodeValue(wh_id) & "&ch_enteredby=" & EncodeValue(ch_enteredby)
                                ' ch_gender is read without an IIf guard, because DBNull.ToString
                                ' returns an empty string, so a NULL gender goes out as "".
                                Dim gender As String = Reader0("ch_gender").ToString
                                ' The row's current flag is sent as well. Because of the query
                                ' filter, it is either 0 or NULL, and NULL is sent as "0".
                                Dim b_uploaded As String = IIf(IsDBNull(Reader0.Item("b_uploaded")), "0", Reader0.Item("b_uploaded"))
                                Dim floor_id As String = IIf(IsDBNull(Reader0.Item("floor_id")), "0", Reader0.Item("floor_id"))

                                Dim obj As String = "&gender=" & EncodeValue(gender) & "&b_uploaded=" & EncodeValue(b_uploaded) & "&floor_id=" & EncodeValue(floor_id)
                                Dim param As String = nam & ch_full_name & ch_idserial & ch_docnum & ch_issueplace & ch_expdate & ch_note & opt & obj
                                ' Text values are percent-encoded as each group is built. An unescaped
                                ' "#" would start a URL fragment and drop every field after it. An
                                ' unescaped "+" would be read as a space by the server.
                                param = param.Replace("#", "%23")
                                ' EscapeDataString output contains neither "#" nor "+", so these
                                ' replacements change only the values appended raw: the ids, dates
                                ' and block flag.
                                param = param.Replace("+", "%2B")


                                Dim webClient As New System.Net.WebClient
                                Dim xmlDoc As New XmlDocument()
                                Dim url As String

                                ' The whole record travels in the query string of a GET request.
                                ' No separator is inserted, so Address_Srvr has to end where the
                                ' script name can follow directly.
                                url = Address_Srvr & "customer_xmladd.php?" & param


                                ' DownloadString blocks until the server answers. A reply that is
                                ' not well-formed XML makes LoadXml throw, and the per-row handler
                                ' then logs it and leaves the row pending.
                                xmlDoc.LoadXml(webClient.DownloadString(url))
                                Dim Nodes As XmlNodeList = xmlDoc.GetElementsByTagName("customers")

                                For Each xn As XmlNode In Nodes
                                    ' Only the first customer element under each customers element
                                    ' is read. If that element is absent, reading InnerText
                                    ' throws, and the per-row handler logs it.
                                    Dim element As XmlNode = xn.SelectSingleNode("descendant::customer")
                                    Status = element.InnerText
                                    ' Only the exact text "success" marks the row, with case and
                                    ' surrounding whitespace significant. A "fail" reply or any
                                    ' other text leaves the row pending without a message.
                                    If Status = "success" Then
                                        Dim ComNew = New SqlCommand("update h_customer set b_uploaded=1 where Ch_id=@ch_id", Conn)
                                        Using ComNew
                                            ComNew.Parameters.AddWithValue("@ch_id", ch_id)
                                            Dim rdNew As Integer = ComNew.ExecuteNonQuery()
                                        End Using
                                        ' Progress is reported by the row's ch_no value, not by
                                        ' ch_id.
                                        add_item("         Uploaded: " & p_no.ToString)
                                        ' This counts success replies, so a reply with several
                                        ' successful customers elements adds more than one.
                                        Checked_In = Checked_In + 1
                                    ElseIf Status = "fail" Then


                                    End If
                                Next
                            Catch ex As Exception
                                WriteLog("UploadCustomer:1:" & ex.Message)
                            End Try
                            ' The 500 ms pause runs after every row, whether it succeeded or not,
                            ' so 20 pending rows take at least 10 seconds. DoEvents then lets the
                            ' form repaint and handle input, because the loop runs on the form's
                            ' thread.
                            Thread.Sleep(500)
                            Application.DoEvents()
                        End While
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' This branch is reached when opening the connection, running the select or reading
            ' rows fails. It shows one message and writes no log entry. Rows not yet reached keep
            ' their 0 or NULL flag.
            add_item("!! error uploading customers")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Uri.EscapeDataString percent-encodes every character outside the unreserved set, so
    ''' "A&amp;B" becomes "A%26B" and a space becomes "%20". An "&amp;" inside a value therefore
    ''' cannot split it into a new parameter. A Nothing argument throws, and the callers here always
    ''' pass strings produced by IIf or ToString.
    ''' </summary>
    Private Shared Function EncodeValue(ByVal value As String) As String
        Return Uri.EscapeDataString(value)
    End Function
End Class
