' Sends each customer row of h_customer that is not yet marked uploaded to a remote PHP endpoint,
' one HTTP GET per row, and flags the row as uploaded when the server's XML reply says success.
' Upload_Customer reads pending rows through a SqlDataReader on the shared Conn and turns each
' column into a query-string pair escaped by EncodeQueryValue. It sends the request with WebClient
' to Address_srvr and then runs an UPDATE on the same connection while the reader is still open.
' Rows whose reply is not success keep b_uploaded at 0 or null, so the next call selects them
' again.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Xml
Imports System.Xml.XPath
Imports DevExpress.Data.Paging
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Ribbon.ViewInfo
Imports DevExpress.XtraSplashScreen
Imports JawalyLib


Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Works row by row: build the query string, call the server, parse the reply, and mark the row
    ''' on success. Errors inside one row are logged and the loop goes on to the next row, while
    ''' errors outside the loop, such as failing to open Conn or run the select, end the call
    ''' silently.
    ''' </summary>
    Private Sub Upload_Customer()
        Try
            Dim t1 As String = ""
            Dim t2 As String = ""

            ' VB compares left to right, so this reads as (State = Open) = False and opens the
            ' shared connection only when it is not already open.
            If Conn.State = ConnectionState.Open = False Then Conn.Open()

            Dim pendingCount As UInt32 = 0
            ' Any error from the count query is swallowed and pendingCount stays 0.
            Try
                Using Cm As New SqlClient.SqlCommand("Select count(*) from h_customer WHERE b_uploaded = 0 or  b_uploaded is null", Conn)
                    pendingCount = Cm.ExecuteScalar
                End Using
            Catch ex As Exception
            End Try

            ' Pending means b_uploaded is 0 or NULL, the same test the count uses, so a row leaves
            ' this set only through the success update below.
            Dim selectSql As String = "Select * from h_customer where b_uploaded = 0 or b_uploaded is null order by ch_id "

            Using Cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(selectSql, Conn)
            Dim Rd As SqlClient.SqlDataReader

            Rd = Cmd.ExecuteReader
            Using Rd
            If Rd.HasRows Then
                While Rd.Read

                    Try

                        ' IIf evaluates both branches, which is harmless here because reading a
                        ' DBNull column does not throw, and the Object result is converted to
                        ' String implicitly, so an integer 42 becomes "42". NULL text columns
                        ' become "" and NULL id columns become "0".
                        Dim Ch_id As String = IIf(IsDBNull(Rd("ch_id")), "", Rd("ch_id"))

                        Dim Ch_no As String = IIf(IsDBNull(Rd("ch_no")), "", Rd("ch_no"))
                        Dim Ch_Non As String = IIf(IsDBNull(Rd("ch_Non")), "", Rd("ch_Non"))
                        ' NULL dates are sent as the literal placeholder "0000-00-00" rather than
                        ' an empty value.
                        Dim ch_enteredat As String = "0000-00-00"

                        If IsDBNull(Rd("ch_enteredat")) Then
                            ch_enteredat = "0000-00-00"
                        Else

                            ' Builds year-month-day by hand so the result does not depend on the
                            ' machine's culture, and Format with "00" pads month 3 to "03" and day
                            ' 7 to "07".
                            ch_enteredat = CDate(Rd("ch_enteredat")).Year.ToString & "-" & Format(CDate(Rd("ch_enteredat")).Month, "00") & "-" & Format(CDate(Rd("ch_enteredat")).Day, "00")
                        End If

                        ' The query keys do not all match the column names: ch_id goes out as
                        ' ch_id2 and ch_Non as ch_numn. Each value is escaped separately so that
                        ' "&" or "=" inside data cannot split a pair.
                        Dim Str As String = "ch_id2=" & EncodeQueryValue(Ch_id) & "&ch_no=" & EncodeQueryValue(Ch_no) & "&ch_numn=" & EncodeQueryValue(Ch_Non) & "&ch_enteredat=" & EncodeQueryValue(ch_enteredat)


                        ' Lookup and foreign-key ids default to "0" when NULL.
                        Dim gc_id As String = IIf(IsDBNull(Rd("guest_categoryid")), "0", Rd("guest_categoryid"))
                        Dim n_id As String = IIf(IsDBNull(Rd("n_id")), "0", Rd("n_id"))
                        Dim gtype_id As String = IIf(IsDBNull(Rd("gtype_id")), "0", Rd("gtype_id"))
                        Dim id_type As String = IIf(IsDBNull(Rd("id_type")), "0", Rd("id_type"))


                        Str &= "&gc_id=" & EncodeQueryValue(gc_id) & "&n_id=" & EncodeQueryValue(n_id) & "&gtype_id=" & EncodeQueryValue(gtype_id) & "&id_type=" & EncodeQueryValue(id_type)

                        ' ch_name starts its own fragment, and all fragments are joined in order
                        ' further down, so the order of the keys in the URL follows str, str2 …
                        ' str9.
                        Dim ch_name As String = IIf(IsDBNull(Rd("ch_name")), "", Rd("ch_name"))
                        Dim str2 As String = "&ch_name=" & EncodeQueryValue(ch_name)

                        Dim ch_idserial_id As String = IIf(IsDBNull(Rd("ch_idserial_id")), "0", Rd("ch_idserial_id"))
                        Dim ch_idserial_p As String = IIf(IsDBNull(Rd("ch_idserial_p")), "0", Rd("ch_idserial_p"))
                        Dim ch_idserial_f As String = IIf(IsDBNull(Rd("ch_idserial_f")), "0", Rd("ch_idserial_f"))
                        Dim ch_idserial_i As String = IIf(IsDBNull(Rd("ch_idserial_i")), "0", Rd("ch_idserial_i"))
                        Dim ch_idserial_g As String = IIf(IsDBNull(Rd("ch_idserial_g")), "0", Rd("ch_idserial_g"))

                        Dim str3 As String = "&ch_idserial_id=" & EncodeQueryValue(ch_idserial_id) & "&ch_idserial_p=" & EncodeQueryValue(ch_idserial_p) & "&ch_idserial_f=" & EncodeQueryValue(ch_idserial_f) & "&ch_idserial_i=" & EncodeQueryValue(ch_idserial_i) & "&ch_idserial_g=" & EncodeQueryValue(ch_idserial_g)

                        Dim ch_visano_p As String = IIf(IsDBNull(Rd("ch_visano_p")), "0", Rd("ch_visano_p"))
                        Dim ch_docnum_id As String = IIf(IsDBNull(Rd("ch_docnum_id")), "0", Rd("ch_docnum_id"))
                        Dim ch_docnum_p As String = IIf(IsDBNull(Rd("ch_docnum_p")), "0", Rd("ch_docnum_p"))
                        Dim ch_docnum_f As String = IIf(IsDBNull(Rd("ch_docnum_f")), "0", Rd("ch_docnum_f"))
                        Dim ch_docnum_i As String = IIf(IsDBNull(Rd("ch_docnum_i")), "0", Rd("ch_docnum_i"))
                        Dim ch_docnum_g As String = IIf(IsDBNull(Rd("ch_docnum_g")), "0", Rd("ch_docnum_g"))



                        Dim str4 As String = "&ch_visano_p=" & EncodeQueryValue(ch_visano_p) & "&ch_docnum_id=" & EncodeQueryValue(ch_docnum_id) & "&ch_docnum_p=" & EncodeQueryValue(ch_docnum_p) & "&ch_docnum_f=" & EncodeQueryValue(ch_docnum_f) & "&ch_docnum_i=" & EncodeQueryValue(ch_docnum_i) & "&ch_docnum_g=" & EncodeQueryValue(ch_docnum_g)

                        Dim ch_issueplace_id As String = IIf(IsDBNull(Rd("ch_issueplace_id")), "", Rd("ch_issueplace_id"))
                        Dim ch_issueplace_p As String = IIf(IsDBNull(Rd("ch_issueplace_p")), "", Rd("ch_issueplace_p"))
                        Dim ch_issueplace_f As String = IIf(IsDBNull(Rd("ch_issueplace_f")), "", Rd("ch_issueplace_f"))
                        Dim ch_issueplace_i As String = IIf(IsDBNull(Rd("ch_issueplace_i")), "", Rd("ch_issueplace_i"))
                        Dim ch_issueplace_g As String = IIf(IsDBNull(Rd("ch_issueplace_g")), "", Rd("ch_issueplace_g"))

                        Dim str5 As String = "&ch_issueplace_id=" & EncodeQueryValue(ch_issueplace_id) & "&ch_issueplace_p=" & EncodeQueryValue(ch_issueplace_p) & "&ch_issueplace_f=" & EncodeQueryValue(ch_issueplace_f) & "&ch_issueplace_i=" & EncodeQueryValue(ch_issueplace_i) & "&ch_issueplace_g=" & EncodeQueryValue(ch_issueplace_g)

                        Dim ch_expdate_id As String = ""
                        Dim ch_expdate_p As String = ""
                        Dim ch_expdate_f As String = ""
                        Dim ch_expdate_i As String = ""
                        Dim ch_expdate_g As String = ""

                        ' Each of the five expiry dates gets the same NULL placeholder and
                        ' zero-padded formatting as ch_enteredat.
                        If IsDBNull(Rd("ch_expdate_id")) Then
                            ch_expdate_id = "0000-00-00"

                        Else
                            ch_expdate_id = CDate(Rd("ch_expdate_id")).Year.ToString & "-" & Format(CDate(Rd("ch_expdate_id")).Month, "00") & "-" & Format(CDate(Rd("ch_expdate_id")).Day, "00")
                        End If
                        If IsDBNull(Rd("ch_expdate_p")) Then
                            ch_expdate_p = "0000-00-00"
                        Else
                            ch_expdate_p = CDate(Rd("ch_expdate_p")).Year.ToString & "-" & Format(CDate(Rd("ch_expdate_p")).Month, "00") & "-" & Format(CDate(Rd("ch_expdate_p")).Day, "00")
                        End If
                        If IsDBNull(Rd("ch_expdate_f")) Then
                            ch_expdate_f = "0000-00-00"

                        Else
                            ch_expdate_f = CDate(Rd("ch_expdate_f")).Year.ToString & "-" & Format(CDate(Rd("ch_expdate_f")).Month, "00") & "-" & Format(CDate(Rd("ch_expdate_f")).Day, "00")
                        End If
                        If IsDBNull(Rd("ch_expdate_i")) Then
                            ch_expdate_i = "0000-00-00"
                        Else
                            ch_expdate_i = CDate(Rd("ch_expdate_i")).Year.ToString & "-" & Format(CDate(Rd("ch_expdate_i")).Month, "00") & "-" & Format(CDate(Rd("ch_expdate_i")).Day, "00")
                        End If
                        If IsDBNull(Rd("ch_expdate_g")) Then
                            ch_expdate_g = "0000-00-00"
                        Else
                            ch_expdate_g = CDate(Rd("ch_expdate_g")).Year.ToString & "-" & Format(CDate(Rd("ch_expdate_g")).Month, "00") & "-" & Format(CDate(Rd("ch_expdate_g")).Day, "00")
                        End If


                        Dim str6 As String = "&ch_expdate_id=" & EncodeQueryValue(ch_expdate_id) & "&ch_expdate_p=" & EncodeQueryValue(ch_expdate_p) & "&ch_expdate_f=" & EncodeQueryValue(ch_expdate_f) & "&ch_expdate_i=" & EncodeQueryValue(ch_expdate_i) & "&ch_expdate_g=" & EncodeQueryValue(ch_expdate_g)

                        Dim ch_note_id As String = IIf(IsDBNull(Rd("ch_note_id")), "", Rd("ch_note_id"))
                        Dim ch_note_p As String = IIf(IsDBNull(Rd("ch_note_p")), "", Rd("ch_note_p"))
                        Dim ch_note_f As String = IIf(IsDBNull(Rd("ch_note_f")), "", Rd("ch_note_f"))
                        Dim ch_note_i As String = IIf(IsDBNull(Rd("ch_note_i")), "", Rd("ch_note_i"))
                        Dim ch_note_g As String = IIf(IsDBNull(Rd("ch_note_g")), "", Rd("ch_note_g"))

                        Dim str7 As String = "&ch_note_id=" & EncodeQueryValue(ch_note_id) & "&ch_note_p=" & EncodeQueryValue(ch_note_p) & "&ch_note_f=" & EncodeQueryValue(ch_note_f) & "&ch_note_i=" & EncodeQueryValue(ch_note_i) & "&ch_note_g=" & EncodeQueryValue(ch_note_g)

                        Dim ch_mobileno As String = IIf(IsDBNull(Rd("ch_mobileno")), "", Rd("ch_mobileno"))
                        Dim ch_workphone As String = IIf(IsDBNull(Rd("ch_workphone")), "", Rd("ch_workphone"))
                        Dim ch_workplace As String = IIf(IsDBNull(Rd("ch_workplace")), "", Rd("ch_workplace"))
                        Dim ch_email As String = IIf(IsDBNull(Rd("ch_email")), "", Rd("ch_email"))
                        Dim ch_address As String = IIf(IsDBNull(Rd("ch_address")), "", Rd("ch_address"))
                        Dim ch_commentsp As String = IIf(IsDBNull(Rd("ch_commentsp")), "", Rd("ch_commentsp"))
                        Dim ch_comments As String = IIf(IsDBNull(Rd("ch_comments")), "", Rd("ch_comments"))
                        ' Math.Abs makes the value non-negative before it is sent, so a stored -1
                        ' goes out as "1" and a NULL goes out as "0".
                        Dim ch_block As String = Math.Abs(IIf(IsDBNull(Rd("ch_block")), "0", Rd("ch_block"))).ToString
                        Dim wh_id As String = IIf(IsDBNull(Rd("wh_id")), "0", Rd("wh_id"))
                        Dim ch_enteredby As String = IIf(IsDBNull(Rd("ch_enteredby")), "", Rd("ch_enteredby"))

                        Dim str8 As String = "&ch_mobileno=" & EncodeQueryValue(ch_mobileno) & "&ch_workphone=" & EncodeQueryValue(ch_workphone) & "&ch_workplace=" & EncodeQueryValue(ch_workplace) & "&ch_email=" & EncodeQueryValue(ch_email) & "&ch_address=" & EncodeQueryValue(ch_address) & "&ch_commentsp=" & EncodeQueryValue(ch_commentsp) & "&ch_block=" & EncodeQueryValue(ch_block) & "&wh_id=" & EncodeQueryValue(wh_id) & "&ch_enteredby=" & EncodeQueryValue(ch_enteredby)

                        ' DBNull.ToString returns an empty string, so a NULL gender is sent as an
                        ' empty value without the IIf guard. The key is "gender", not ch_gender.
                        Dim ch_gender As String = Rd("ch_gender").ToString
                        ' Because of the select's WHERE clause, this value is always 0 for rows
                        ' read here, after the NULL mapping.
                        Dim b_uploaded As String = IIf(IsDBNull(Rd("b_uploaded")), "0", Rd("b_uploaded"))
                        Dim floor_id As String = IIf(IsDBNull(Rd("floor_id")), "0", Rd("floor_id"))

                        Dim str9 As String = "&gender=" & EncodeQueryValue(ch_gender) & "&b_uploaded=" & EncodeQueryValue(b_uploaded) & "&floor_id=" & EncodeQueryValue(floor_id)


                        Dim str_fin As String = Str & str2 & str3 & str4 & str5 & str6 & str7 & str8 & str9


                        str_fin = str_fin.Replace("#", "%23")

                        Dim post_data As New System.Xml.XmlDocument
                        ' The whole row travels in the URL of a GET request, so a long row gives a
                        ' long URL. DownloadString blocks until the server answers or the request
                        ' fails, and a failure lands in the per-row catch.
                        Using srvr As New System.Net.WebClient


                        Dim URL = Address_srvr & "customer_xmladd.php?" & str_fin
                        ' The reply must be well-formed XML, or LoadXml throws and the row is
                        ' logged and left pending.
                        post_data.LoadXml(srvr.DownloadString((URL)))
                        End Using

                        ' Every "customers" element in the reply is checked, and an empty list
                        ' means no update, so the row stays pending.
                        Dim customerNodes As Xml.XmlNodeList = post_data.GetElementsByTagName("customers")
                        For Each Node As XmlNode In customerNodes

                            ' Takes the first "customer" element under this node. If there is
                            ' none, SelectSingleNode returns Nothing, InnerText throws, and the
                            ' row is logged and left pending.
                            Dim status As String = Node.SelectSingleNode("descendant::customer").InnerText
                            ' The match is exact and case-sensitive. Only "success" changes the
                            ' database, and "fail" or any other text leaves the row to be sent
                            ' again on the next call.
                            If status = "success" Then
                                ' Runs on Conn while Rd is still open on the same connection, and
                                ' is parameterized by the row's ch_id, so only that customer is
                                ' flagged.
                                Dim updateCmd As SqlCommand = New SqlCommand("update h_customer set b_uploaded=1 where Ch_id=@Ch_id", Conn)
                                updateCmd.Parameters.AddWithValue("@Ch_id", Ch_id.ToString)
                                Dim ren As Integer = updateCmd.ExecuteNonQuery

                            ElseIf status = "fail" Then
                            End If
                        Next

                    Catch ex As Exception
                        ' The row's failure is recorded with the "UploadCustomer:1:" prefix and
                        ' the exception message, and the loop goes on with the next reader row.
                        WriteLog("UploadCustomer:1:" & ex.Message)
                    End Try
                    ' Each row waits half a second after its request, so 20 pending rows take at
                    ' least 10 seconds in all.
                    Thread.Sleep(500)
                    ' Lets the form handle pending window messages between rows, since the whole
                    ' loop runs inside this one call.
                    Application.DoEvents()
                End While
            End If
            End Using
            End Using

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Percent-encodes a value with Uri.EscapeDataString and turns Nothing into "". For example, "a
    ''' b&amp;c" becomes "a%20b%26c", so spaces, "&amp;", "=" and "#" cannot break the query string.
    ''' </summary>
    Private Shared Function EncodeQueryValue(value As String) As String
        Return Uri.EscapeDataString(If(value, ""))
    End Function


End Class
