' Pushes customer rows not yet marked as uploaded from the local SQL Server table h_customer to a
' remote PHP endpoint, one HTTP GET per row. Upload_Customerxxx first counts pending rows to size
' the PB2 progress bar, then reads them in ch_id order. For each row it builds a query string from
' the columns, encoding every value through QueryValue, and parses the XML reply. A row whose
' reply says success gets b_uploaded=1 on the same shared Conn, so later runs skip it, while
' failed or erroring rows stay pending and are picked up again next run. Progress and the final
' tally go to add_item, and errors go to WriteLog.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Xml

Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Treats Nothing as an empty string, then percent-encodes reserved characters so a value
    ''' cannot break the query string; for example "a&amp;b c" becomes "a%26b%20c".
    ''' </summary>
    Private Shared Function QueryValue(value As String) As String
        Return Uri.EscapeDataString(If(value, String.Empty))
    End Function

    Private Sub Upload_Customerxxx()
        Try
            Dim line As String
            Dim ii As String
            line = ""
            ii = ""
            ' Opens the shared connection only when needed and leaves it open afterwards, so other
            ' code using Conn finds it in the same state.
            If Not Conn.State = ConnectionState.Open Then
                Conn.Open()
            End If
            Dim cc1 As UInteger = 0
            ' A failed count is ignored and leaves cc1 at 0; the upload still runs, but the
            ' progress bar then has no room to advance.
            Try
                Using cmd1 As New SqlCommand("Select count(*) from h_customer WHERE b_uploaded = 0 or  b_uploaded is null", Conn)
                    cc1 = cmd1.ExecuteScalar
                End Using
            Catch ex As Exception

            End Try
            Dim cc As UInteger = 0
            PB2.Value = 0
            ' The bar's range equals the pending count read just before, so each processed row
            ' moves it one step.
            PB2.Maximum = cc1
            Dim sSQ As String = "Select * from h_customer where b_uploaded = 0 or b_uploaded is null order by ch_id "
            Using cmd As New SqlCommand(sSQ, Conn)
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    ' With no pending rows the loop is skipped and only the summary "0 Customer
                    ' Uploaded......" is shown.
                    If rdr.HasRows Then
                        While rdr.Read
                            ' Any error inside this block, whether a bad column, a failed request
                            ' or an unexpected reply, is logged for this row only, and the loop
                            ' moves on to the next customer.
                            Try
                                Dim id As String
                                ' IIf evaluates both branches, so every column is read even when
                                ' it is null; text fields default to "" and id-like numeric fields
                                ' default to "0".
                                Dim ch_id As String = IIf(IsDBNull(rdr.Item("ch_id")), "", rdr.Item("ch_id"))
                                Dim ch_no As String = IIf(IsDBNull(rdr.Item("ch_no")), "", rdr.Item("ch_no"))
                                Dim ch_Non As String = IIf(IsDBNull(rdr.Item("ch_Non")), "", rdr.Item("ch_Non"))
                                ' Dates are sent as year-month-day with the month and day zero
                                ' padded, so month 3 and day 7 become "03" and "07"; a null date
                                ' is sent as "0000-00-00".
                                Dim ch_enteredat As String = "0000-00-00"

                                If IsDBNull(rdr.Item("ch_enteredat")) Then
                                    ch_enteredat = "0000-00-00"
                                Else
                                    ch_enteredat = CDate(rdr.Item("ch_enteredat")).Year.ToString & "-" & Format(CDate(rdr.Item("ch_enteredat")).Month, "00") & "-" & Format(CDate(rdr.Item("ch_enteredat")).Day, "00")
                                End If
                                ' Starts the query string without a leading "&"; every later
                                ' segment begins with "&" so the parts can be joined in any order.
                                id = "ch_no=" & QueryValue(ch_no) & "&ch_non=" & QueryValue(ch_Non) & "&ch_enteredat=" & QueryValue(ch_enteredat)

                                Dim gc_id As String = IIf(IsDBNull(rdr.Item("guest_categoryid")), "0", rdr.Item("guest_categoryid"))
                                Dim n_id As String = IIf(IsDBNull(rdr.Item("n_id")), "0", rdr.Item("n_id"))
                                Dim gtype_id As String = IIf(IsDBNull(rdr.Item("gtype_id")), "0", rdr.Item("gtype_id"))
                                Dim id_type As String = IIf(IsDBNull(rdr.Item("id_type")), "0", rdr.Item("id_type"))

                                id = id & "&gc_id=" & QueryValue(gc_id) & "&n_id=" & QueryValue(n_id) & "&gtype_id=" & QueryValue(gtype_id) & "&id_type=" & QueryValue(id_type)

                                Dim ch_name As String = IIf(IsDBNull(rdr.Item("ch_name")), "", rdr.Item("ch_name"))
                                Dim ch_name_f As String = "&ch_name=" & QueryValue(ch_name)

                                Dim ch_idserial_id As String = IIf(IsDBNull(rdr.Item("ch_idserial_id")), "0", rdr.Item("ch_idserial_id"))
                                Dim ch_idserial_p As String = IIf(IsDBNull(rdr.Item("ch_idserial_p")), "0", rdr.Item("ch_idserial_p"))
                                Dim ch_idserial_f As String = IIf(IsDBNull(rdr.Item("ch_idserial_f")), "0", rdr.Item("ch_idserial_f"))
                                Dim ch_idserial_i As String = IIf(IsDBNull(rdr.Item("ch_idserial_i")), "0", rdr.Item("ch_idserial_i"))
                                Dim ch_idserial_g As String = IIf(IsDBNull(rdr.Item("ch_idserial_g")), "0", rdr.Item("ch_idserial_g"))

                                Dim ch_idserial As String = "&ch_idserial_id=" & QueryValue(ch_idserial_id) & "&ch_idserial_p=" & QueryValue(ch_idserial_p) & "&ch_idserial_f=" & QueryValue(ch_idserial_f) & "&ch_idserial_i=" & QueryValue(ch_idserial_i) & "&ch_idserial_g=" & QueryValue(ch_idserial_g)

                                Dim ch_issueplace_id As String = IIf(IsDBNull(rdr.Item("ch_issueplace_id")), "", rdr.Item("ch_issueplace_id"))
                                Dim ch_issueplace_p As String = IIf(IsDBNull(rdr.Item("ch_issueplace_p")), "", rdr.Item("ch_issueplace_p"))
                                Dim ch_issueplace_f As String = IIf(IsDBNull(rdr.Item("ch_issueplace_f")), "", rdr.Item("ch_issueplace_f"))
                                Dim ch_issueplace_i As String = IIf(IsDBNull(rdr.Item("ch_issueplace_i")), "", rdr.Item("ch_issueplace_i"))
                                Dim ch_issueplace_g As String = IIf(IsDBNull(rdr.Item("ch_issueplace_g")), "", rdr.Item("ch_issueplace_g"))

                                Dim ch_issueplace As String = "&ch_issueplace_id=" & QueryValue(ch_issueplace_id) & "&ch_issueplace_p=" & QueryValue(ch_issueplace_p) & "&ch_issueplace_f=" & QueryValue(ch_issueplace_f) & "&ch_issueplace_i=" & QueryValue(ch_issueplace_i) & "&ch_issueplace_g=" & QueryValue(ch_issueplace_g)

                                ' Each of the five expiry dates gets the same null handling and
                                ' formatting as ch_enteredat.
                                Dim ch_expdate_id As String = ""
                                Dim ch_expdate_p As String = ""
                                Dim ch_expdate_f As String = ""
                                Dim ch_expdate_i As String = ""
                                Dim ch_expdate_g As String = ""

                                If IsDBNull(rdr.Item("ch_expdate_id")) Then
                                    ch_expdate_id = "0000-00-00"
                                Else
                                    ch_expdate_id = CDate(rdr.Item("ch_expdate_id")).Year.ToString & "-" & Format(CDate(rdr.Item("ch_expdate_id")).Month, "00") & "-" & Format(CDate(rdr.Item("ch_expdate_id")).Day, "00")
                                End If

                                If IsDBNull(rdr.Item("ch_expdate_p")) Then
                                    ch_expdate_p = "0000-00-00"
                                Else
                                    ch_expdate_p = CDate(rdr.Item("ch_expdate_p")).Year.ToString & "-" & Format(CDate(rdr.Item("ch_expdate_p")).Month, "00") & "-" & Format(CDate(rdr.Item("ch_expdate_p")).Day, "00")
                                End If
                                If IsDBNull(rdr.Item("ch_expdate_f")) Then
                                    ch_expdate_f = "0000-00-00"
                                Else
                                    ch_expdate_f = CDate(rdr.Item("ch_expdate_f")).Year.ToString & "-" & Format(CDate(rdr.Item("ch_expdate_f")).Month, "00") & "-" & Format(CDate(rdr.Item("ch_expdate_f")).Day, "00")
                                End If
                                If IsDBNull(rdr.Item("ch_expdate_i")) Then
                                    ch_expdate_i = "0000-00-00"
                                Else
                                    ch_expdate_i = CDate(rdr.Item("ch_expdate_i")).Year.ToString & "-" & Format(CDate(rdr.Item("ch_expdate_i")).Month, "00") & "-" & Format(CDate(rdr.Item("ch_expdate_i")).Day, "00")
                                End If
                                If IsDBNull(rdr.Item("ch_expdate_g")) Then
                                    ch_expdate_g = "0000-00-00"
                                Else
                                    ch_expdate_g = CDate(rdr.Item("ch_expdate_g")).Year.ToString & "-" & Format(CDate(rdr.Item("ch_expdate_g")).Month, "00") & "-" & Format(CDate(rdr.Item("ch_expdate_g")).Day, "00")
                                End If
                                Dim ch_expdate As String = "&ch_expdate_id=" & QueryValue(ch_expdate_id) & "&ch_expdate_p=" & QueryValue(ch_expdate_p) & "&ch_expdate_f=" & QueryValue(ch_expdate_f) & "&ch_expdate_i=" & QueryValue(ch_expdate_i) & "&ch_expdate_g=" & QueryValue(ch_expdate_g)

                                Dim ch_note_id As String = IIf(IsDBNull(rdr.Item("ch_note_id")), "", rdr.Item("ch_note_id"))
                                Dim ch_note_p As String = IIf(IsDBNull(rdr.Item("ch_note_p")), "", rdr.Item("ch_note_p"))
                                Dim ch_note_f As String = IIf(IsDBNull(rdr.Item("ch_note_f")), "", rdr.Item("ch_note_f"))
                                Dim ch_note_i As String = IIf(IsDBNull(rdr.Item("ch_note_i")), "", rdr.Item("ch_note_i"))
                                Dim ch_note_g As String = IIf(IsDBNull(rdr.Item("ch_note_g")), "", rdr.Item("ch_note_g"))

                                Dim ch_note As String = "&ch_note_id=" & QueryValue(ch_note_id) & "&ch_note_p=" & QueryValue(ch_note_p) & "&ch_note_f=" & QueryValue(ch_note_f) & "&ch_note_i=" & QueryValue(ch_note_i) & "&ch_note_g=" & QueryValue(ch_note_g)

                                Dim ch_mobileno As String = IIf(IsDBNull(rdr.Item("ch_mobileno")), "", rdr.Item("ch_mobileno"))
                                Dim ch_workphone As String = IIf(IsDBNull(rdr.Item("ch_workphone")), "", rdr.Item("ch_workphone"))
                                Dim ch_workplace As String = IIf(IsDBNull(rdr.Item("ch_workplace")), "", rdr.Item("ch_workplace"))
                                Dim ch_email As String = IIf(IsDBNull(rdr.Item("ch_email")), "", rdr.Item("ch_email"))
                                Dim ch_address As String = IIf(IsDBNull(rdr.Item("ch_address")), "", rdr.Item("ch_address"))
                                Dim ch_commentsp As String = IIf(IsDBNull(rdr.Item("ch_commentsp")), "", rdr.Item("ch_commentsp"))
                                Dim ch_comments As String = IIf(IsDBNull(rdr.Item("ch_comments")), "", rdr.Item("ch_comments"))
                                ' Math.Abs turns a negative stored flag into a positive one, so -1
                                ' is sent as "1"; a null becomes "0".
                                Dim ch_block As String = Math.Abs(IIf(IsDBNull(rdr.Item("ch_block")), "0", rdr.Item("ch_block"))).ToString
                                Dim wh_id As String = IIf(IsDBNull(rdr.Item("wh_id")), "0", rdr.Item("wh_id"))
                                Dim ch_enteredby As String = IIf(IsDBNull(rdr.Item("ch_enteredby")), "", rdr.Item("ch_enteredby"))

                                Dim ch_others As String = "&ch_mobileno=" & QueryValue(ch_mobileno) & "&ch_workphone=" & QueryValue(ch_workphone) & "&ch_workplace=" & QueryValue(ch_workplace) & "&ch_email=" & QueryValue(ch_email) & "&ch_address=" & QueryValue(ch_address) & "&ch_commentsp=" & QueryValue(ch_commentsp) & "&ch_block=" & QueryValue(ch_block) & "&wh_id=" & QueryValue(wh_id) & "&ch_enteredby=" & QueryValue(ch_enteredby)

                                ' ToString on a null column yields an empty string, so no IsDBNull
                                ' check is needed here.
                                Dim ch_gender As String = rdr.Item("ch_gender").ToString

                                Dim b_uploaded As String = IIf(IsDBNull(rdr.Item("b_uploaded")), "0", rdr.Item("b_uploaded"))
                                '&gender=&b_uploaded
                                Dim other_attributes As String = "&gender=" & QueryValue(ch_gender) & "&b_uploaded=" & QueryValue(b_uploaded)
                                ' The segments are joined in this fixed order; the server reads
                                ' parameters by name, so the order only affects how the URL looks.
                                Dim url_sub1 As String = id & ch_name_f & ch_idserial & ch_issueplace & ch_expdate & ch_note & ch_others & other_attributes

                                ' Values were already encoded by QueryValue, so this replacement
                                ' only touches a literal "#" that reaches this point, which would
                                ' otherwise start a URL fragment.
                                url_sub1 = url_sub1.Replace("#", "%23")

                                Dim webClient As New Net.WebClient()
                                Dim dc As New XmlDocument

                                ' Address_Srvr is joined to the script name as it is, with no
                                ' separator added, so it must already end with one.
                                Dim url As String = Address_Srvr & "customer_xmladd.php?" & url_sub1
                                ' DownloadString blocks until the server answers; a network or
                                ' HTTP error, or a reply that is not valid XML, throws and is
                                ' caught by the row-level handler, leaving the row pending.
                                dc.LoadXml(webClient.DownloadString(url))
                                Dim root As XmlNodeList = dc.GetElementsByTagName("customers")
                                For Each node As XmlNode In root
                                    Dim Err_Code_1 As String
                                    ' If a customers element has no customer descendant,
                                    ' SelectSingleNode returns Nothing and InnerText throws, which
                                    ' the row-level handler also catches and logs.
                                    Err_Code_1 = node.SelectSingleNode("descendant::customer").InnerText
                                    ' Only the exact text "success" marks the row; "fail" and any
                                    ' other value leave b_uploaded unchanged, so the row is sent
                                    ' again on the next run.
                                    If Err_Code_1 = "success" Then
                                        ' Runs on Conn while the reader on the same connection is
                                        ' still open; the row is chosen by its ch_id, passed as a
                                        ' parameter.
                                        Dim cmdx As New SqlCommand("update h_customer set b_uploaded=1 where Ch_id=@ch_id", Conn)
                                        cmdx.Parameters.AddWithValue("@ch_id", ch_id.ToString)
                                        Dim n As Integer = cmdx.ExecuteNonQuery
                                        add_item("         Uploaded: " & ch_no.ToString)
                                        ' cc counts only confirmed uploads, so the summary can be
                                        ' lower than the number of rows read.
                                        cc = cc + 1

                                    ElseIf Err_Code_1 = "fail" Then
                                    End If

                                Next

                            Catch ex As Exception
                                WriteLog("UploadCustomer:1:" & ex.Message)
                            End Try

                            ' The half-second pause runs on the calling thread for every row, so
                            ' 100 pending customers take at least 50 seconds; DoEvents then lets
                            ' the form repaint and handle input between rows.
                            Threading.Thread.Sleep(500)
                            Application.DoEvents()
                            Try
                                ' Advancing past Maximum can throw, for example when more rows are
                                ' read than were counted, so the error is swallowed and the upload
                                ' goes on.
                                Me.PB2.Value = Me.PB2.Value + 1
                            Catch ex As Exception

                            End Try
                        End While
                    End If
                End Using
            End Using
            ' Reports only the customers the server accepted, not the rows attempted.
            add_item(cc.ToString & " Customer Uploaded......")

        Catch ex As Exception
            ' Reached when opening the connection or running the main reader fails; the log entry
            ' keeps the cause while the list shows a short notice.
            WriteLog("UploadCustomer:0:" & ex.Message)
            add_item("!! error uploading customers")
        End Try
    End Sub
End Class
