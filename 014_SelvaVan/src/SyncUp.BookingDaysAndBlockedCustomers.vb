' Synchronises hotel data between the local SQL Server database and a remote web server, using
' HTTP GET requests with XML replies. Upload_BookingDays reads every h_bookingdays row whose
' b_uploaded flag is 0 and sends each one as a query string to bookingdays_xmladd.php. It sets the
' flag to 1 only when the reply reports success. Download_BlockedCustomer fetches customer records
' from customer_xmlreturn.php and inserts or updates h_customer, matching on ch_no. Both methods
' share the connection Conn, the base address Address_Srvr, add_item for on-screen progress and
' WriteLog for per-record failures, so one bad record is logged and skipped instead of stopping
' the run.
Imports System.Data.SqlClient
Imports System.Xml

Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Pushes pending booking-day rows to the server one at a time. A row that fails keeps
    ''' b_uploaded = 0, so it is sent again the next time this runs. Each confirmed row adds an
    ''' 'Uploaded' line, and a total is reported at the end.
    ''' </summary>
    Private Sub Upload_BookingDays()
        Try
            Dim Satread As String = ""
            Dim rowsCount As String = ""

            ' The connection is opened only when it is not already open, so a connection left open
            ' by an earlier step is reused rather than opened a second time, which would throw.
            If Not Conn.State = ConnectionState.Open Then
                Conn.Open()
            End If

            Dim rows2read As UInteger = 0

            ' The pending count is read inside its own Try, so a failure here does not stop the
            ' upload itself.
            Try
                Using cmd = New SqlCommand("Select count(*) from h_bookingdays WHERE b_uploaded = 0 ", Conn)
                    rows2read = CType(cmd.ExecuteScalar, UInteger)
                End Using
            Catch ex As Exception
            End Try


            Dim rowsread As UInteger = 0


            ' Ordering by dv_id sends rows in ascending id order, so the progress list and the log
            ' follow the same sequence.
            Dim sql2 As String = "SELECT  * FROM h_bookingdays where b_uploaded=0  order by dv_id "
            Dim com2 As New SqlCommand(sql2, Conn)
            Using myreader2 As SqlDataReader = com2.ExecuteReader()

                ' With no pending rows the loop is skipped and the summary below reports 0.
                If myreader2.HasRows Then

                    While myreader2.Read()
                        ' Everything for one row sits inside this Try, including the web call and
                        ' the flag update, so an exception loses only that row.
                        Try
                            ' Null key columns become empty strings, so the request still goes out
                            ' with an empty value instead of failing on DBNull.
                            Dim dv_id As String = CType(IIf(IsDBNull(myreader2("dv_id")), "", myreader2("dv_id")), String)
                            Dim b_id As String = CType(IIf(IsDBNull(myreader2("b_id")), "", myreader2("b_id")), String)
                            Dim a_id As String = CType(IIf(IsDBNull(myreader2("a_id")), "", myreader2("a_id")), String)


                            ' Dates are built by hand as year-month-day, and a null column is sent
                            ' as the literal 0000-00-00. Format with '00' pads single digits, so
                            ' month 3 and day 9 become '03' and '09'.
                            Dim dv_datetime As String = "0000-00-00"
                            If IsDBNull(myreader2("dv_datetime")) Then
                                dv_datetime = "0000-00-00"
                            Else
                                dv_datetime = CType(myreader2("dv_datetime"), Date).Year.ToString() + "-" + Format(CType(myreader2("dv_datetime"), Date).Month, "00") + "-" + Format(CType(myreader2("dv_datetime"), Date).Day, "00")
                            End If

                            Dim dv_date As String = ""
                            If IsDBNull(myreader2("dv_date")) Then
                                dv_date = "0000-00-00"
                            Else
                                dv_date = CType(myreader2("dv_date"), Date).Year.ToString() + "-" + Format(CType(myreader2("dv_date"), Date).Month, "00") + "-" + Format(CType(myreader2("dv_date"), Date).Day, "00")
                            End If


                            ' The query string is assembled in four pieces. Only the remarks and
                            ' the user name go through Uri.EscapeDataString; ids, dates and
                            ' amounts are inserted as their plain string forms.
                            Dim ReqString = "dv_id=" & dv_id & "&b_id=" & b_id & "&a_id=" & a_id & "&dv_datetime=" & dv_datetime &
                                "&dv_date=" & dv_date
                            ' Numeric columns default to '0' when null and text columns to an
                            ' empty string, so every parameter is present in the request.
                            Dim dv_price As String = CType(IIf(IsDBNull(myreader2("dv_price")), "0", myreader2("dv_price")), String)
                            Dim dv_discount As String = CType(IIf(IsDBNull(myreader2("dv_discount")), "0", myreader2("dv_discount")), String)
                            Dim dv_lodgingtax As String = CType(IIf(IsDBNull(myreader2("dv_lodgingtax")), "0", myreader2("dv_lodgingtax")), String)
                            Dim dv_vat As String = CType(IIf(IsDBNull(myreader2("dv_vat")), "0", myreader2("dv_vat")), String)

                            Dim dv_total As String = CType(IIf(IsDBNull(myreader2("dv_total")), "0", myreader2("dv_total")), String)
                            Dim dv_remarks As String = CType(IIf(IsDBNull(myreader2("dv_remarks")), "", myreader2("dv_remarks")), String)
                            Dim dv_received As String = CType(IIf(IsDBNull(myreader2("dv_received")), "0", myreader2("dv_received")), String)
                            Dim dv_pending As String = CType(IIf(IsDBNull(myreader2("dv_pending")), "0", myreader2("dv_pending")), String)

                            Dim dv_approved As String = CType(IIf(IsDBNull(myreader2("dv_approved")), "0", myreader2("dv_approved")), String)
                            Dim bdUserName As String = CType(IIf(IsDBNull(myreader2("bdUserName")), "", myreader2("bdUserName")), String)
                            Dim wh_id As String = CType(IIf(IsDBNull(myreader2("wh_id")), "0", myreader2("wh_id")), String)
                            Dim b_uploaded As String = CType(IIf(IsDBNull(myreader2("b_uploaded")), "0", myreader2("b_uploaded")), String)

                            Dim ReqString2 = "&dv_price=" & dv_price & "&dv_discount=" & dv_discount & "&dv_lodgingtax=" & dv_lodgingtax & "&dv_vat=" & dv_vat
                            Dim ReqString3 = "&dv_total=" & dv_total & "&dv_remarks=" & Uri.EscapeDataString(dv_remarks) & "&dv_received=" & dv_received & "&dv_pending=" & dv_pending
                            Dim ReqString4 = "&dv_approved=" & dv_approved & "&bdUserName=" & Uri.EscapeDataString(bdUserName) & "&wh_id=" & wh_id & "&b_uploaded=" & b_uploaded

                            Dim ReqString_F = ReqString & ReqString2 & ReqString3 & ReqString4

                            ' Escaping '#' over the whole string stops a '#' in an unescaped value
                            ' from being read as the start of a URL fragment, which would cut off
                            ' every parameter after it. The two escaped fields already hold %23,
                            ' so they are unaffected.
                            ReqString_F = ReqString_F.Replace("#", "%23")


                            ' A new WebClient and XmlDocument are created for each row.
                            ' DownloadString blocks until the server answers, and a reply that is
                            ' not XML makes LoadXml throw into this row's Catch.
                            Dim webClient As New Net.WebClient()
                            Dim xmlDoc As New XmlDocument()
                            Dim resp As String = Address_Srvr & "bookingdays_xmladd.php?" & ReqString_F
                            xmlDoc.LoadXml(webClient.DownloadString(resp))

                            ' The reply is read as days elements, each holding a day child. The
                            ' row counts as uploaded only if that text is exactly 'success'; any
                            ' other text leaves the flag at 0, and a missing day element throws
                            ' and is logged.
                            Dim cusNodes As Xml.XmlNodeList = xmlDoc.GetElementsByTagName("days")

                            For Each cusNode As Xml.XmlNode In cusNodes
                                Dim state As String = cusNode.SelectSingleNode("descendant::day").InnerText
                                If state = "success" Then
                                    ' The flag update binds the dv_id read from this row.
                                    ' CommandTimeout 0 lets the update wait without a time limit.
                                    Dim updstr = "update h_bookingdays set b_uploaded=1 where dv_id=@dv_id"
                                    Dim comInsP = New SqlCommand(updstr, Conn)
                                    comInsP.Parameters.AddWithValue("@dv_id", dv_id)
                                    comInsP.CommandTimeout = 0
                                    Dim resultsP As Integer = comInsP.ExecuteNonQuery

                                    add_item("         Uploaded: " & dv_id.ToString())

                                    ' rowsread counts only confirmed uploads, not every row that
                                    ' was attempted.
                                    rowsread += 1
                                ElseIf state = "fail" Then
                                End If
                            Next
                        Catch ex As Exception
                            ' The failure is logged with its exception message, and the loop
                            ' carries on with the next row.
                            WriteLog("Upload Booking days:" & "1" & ":" & ex.Message)
                        End Try
                        ' The half-second pause spaces out requests to the server. DoEvents lets
                        ' the form repaint and handle input while this loop runs on the UI thread.
                        Threading.Thread.Sleep(500)
                        Application.DoEvents()

                        Try
                            ' The progress bar moves once per row read, whether or not that row
                            ' uploaded. Setting Value past Maximum throws, so that exception is
                            ' caught and ignored.
                            PB2.Value += 1
                        Catch ex As Exception

                        End Try
                    End While
                End If
            End Using

            ' The summary reports confirmed uploads, so it can be lower than the number of pending
            ' rows.
            add_item(rowsread.ToString() + " Booking Days Uploaded......")

        Catch ex As Exception
            ' Only errors outside the per-row Try end up here, such as opening the connection or
            ' running the select. They are shown on screen but not written to the log.
            add_item("!! error uploading Booking Days")
        End Try

    End Sub
    ''' <summary>
    ''' Pulls customer records from the server and writes each one into h_customer, inserting when
    ''' its ch_no is new and updating it otherwise.
    ''' </summary>
    Private Sub Download_BlockedCustomer()
        Try
            If Not Conn.State = ConnectionState.Open Then
                Conn.Open()
            End If

            Dim ct As Integer = 0

            Dim webClient As New System.Net.WebClient()
            ' Decoding the reply as UTF-8 keeps non-ASCII names and addresses intact when it is
            ' read as a string.
            webClient.Encoding = System.Text.Encoding.UTF8
            Dim xmlDoc As New XmlDocument()
            ' xmlUserPass is appended directly after the script name; no separator is added here.
            Dim resp As String = Address_Srvr & "customer_xmlreturn.php" & xmlUserPass
            xmlDoc.LoadXml(webClient.DownloadString(resp))

            ' The reply is read as AllData elements, each carrying an i_value count and the
            ' customer records as child elements.
            Dim cusNodes As Xml.XmlNodeList = xmlDoc.GetElementsByTagName("AllData")

            For Each cusNode As Xml.XmlNode In cusNodes
                ' i_value is converted to Integer implicitly. A non-numeric value throws into the
                ' outer Catch and ends the whole download, while a value of 0 or less skips this
                ' AllData block.
                ct = cusNode.SelectSingleNode("descendant::i_value").InnerText

                If ct > 0 Then
                    ' Each child element of AllData is handled as one customer record. If a child
                    ' lacks any expected element, SelectSingleNode returns Nothing and InnerText
                    ' throws; the inner Catch logs this and moves to the next child.
                    For Each Node As System.Xml.XmlElement In cusNode
                        Try
                            ' descendant:: returns the first element with that name anywhere below
                            ' the record, in document order.
                            Dim ch_num As String = Node.SelectSingleNode("descendant::ch_num").InnerText
                            Dim ch_name As String = Node.SelectSingleNode("descendant::ch_name").InnerText
                            Dim gtype_id As String = Node.SelectSingleNode("descendant::gtype_id").InnerText
                            Dim n_id As String = Node.SelectSingleNode("descendant::n_id").InnerText
                            Dim id_type As String = Node.SelectSingleNode("descendant::id_type").InnerText
                            Dim ch_idserial_id As String = Node.SelectSingleNode("descendant::ch_idserial_id").InnerText
                            Dim ch_idserial_f As String = Node.SelectSingleNode("descendant::ch_idserial_f").InnerText
                            Dim ch_idserial_i As String = Node.SelectSingleNode("descendant::ch_idserial_i").InnerText
                            Dim ch_idserial_g As String = Node.SelectSingleNode("descendant::ch_idserial_g").InnerText
                            Dim ch_visano_p As String = Node.SelectSingleNode("descendant::ch_visano_p").InnerText
                            Dim ch_docnum_id As String = Node.SelectSingleNode("descendant::ch_docnum_id").InnerText
                            Dim ch_docnum_p As String = Node.SelectSingleNode("descendant::ch_docnum_p").InnerText
                            Dim ch_docnum_f As String = Node.SelectSingleNode("descendant::ch_docnum_f").InnerText
                            Dim ch_docnum_i As String = Node.SelectSingleNode("descendant::ch_docnum_i").InnerText
                            Dim ch_docnum_g As String = Node.SelectSingleNode("descendant::ch_docnum_g").InnerText
                            Dim ch_issueplace_id As String = Node.SelectSingleNode("descendant::ch_issueplace_id").InnerText
                            Dim ch_issueplace_p As String = Node.SelectSingleNode("descendant::ch_issueplace_p").InnerText
                            Dim ch_issueplace_f As String = Node.SelectSingleNode("descendant::ch_issueplace_f").InnerText
                            Dim ch_issueplace_i As String = Node.SelectSingleNode("descendant::ch_issueplace_i").InnerText
                            Dim ch_issueplace_g As String = Node.SelectSingleNode("descendant::ch_issueplace_g").InnerText
                            Dim ch_expdate_id As String = Node.SelectSingleNode("descendant::ch_expdate_id").InnerText
                            Dim ch_expdate_p As String = Node.SelectSingleNode("descendant::ch_expdate_p").InnerText
                            Dim ch_expdate_f As String = Node.SelectSingleNode("descendant::ch_expdate_f").InnerText
                            Dim ch_expdate_i As String = Node.SelectSingleNode("descendant::ch_expdate_i").InnerText
                            Dim ch_expdate_g As String = Node.SelectSingleNode("descendant::ch_expdate_g").InnerText
                            Dim ch_note_id As String = Node.SelectSingleNode("descendant::ch_note_id").InnerText
                            Dim ch_note_p As String = Node.SelectSingleNode("descendant::ch_note_p").InnerText
                            Dim ch_note_f As String = Node.SelectSingleNode("descendant::ch_note_f").InnerText
                            Dim ch_note_i As String = Node.SelectSingleNode("descendant::ch_note_i").InnerText
                            Dim ch_note_g As String = Node.SelectSingleNode("descendant::ch_note_g").InnerText
                            Dim ch_mobileno As String = Node.SelectSingleNode("descendant::ch_mobileno").InnerText
                            Dim ch_workphone As String = Node.SelectSingleNode("descendant::ch_workphone").InnerText
                            Dim ch_workplace As String = Node.SelectSingleNode("descendant::ch_workplace").InnerText
                            Dim ch_email As String = Node.SelectSingleNode("descendant::ch_email").InnerText
                            Dim ch_address As String = Node.SelectSingleNode("descendant::ch_address").InnerText
                            Dim ch_commentsp As String = Node.SelectSingleNode("descendant::ch_commentsp").InnerText
                            Dim ch_comments As String = Node.SelectSingleNode("descendant::ch_comments").InnerText
                            Dim ch_block As String = Node.SelectSingleNode("descendant::ch_block").InnerText
                            Dim cmp_id As Integer = 1
                            Dim wh_id As String = Node.SelectSingleNode("descendant::wh_id").InnerText
                            ' The server's enteredby, enteredat and gc_id elements are read into
                            ' ch_enteredby, ch_enteredat and guest_categoryid.
                            Dim ch_enteredby As String = Node.SelectSingleNode("descendant::enteredby").InnerText
                            Dim ch_enteredat As String = Node.SelectSingleNode("descendant::enteredat").InnerText
                            Dim guest_categoryid As String = Node.SelectSingleNode("descendant::gc_id").InnerText

                            Dim ch_id As String = Node.SelectSingleNode("descendant::ch_id").InnerText

                            ' Whether the customer exists is decided by ch_no alone, and ch_no is
                            ' also the key that the insert and the update use.
                            Dim cust_exist As Boolean = False

                            Using cmd2 = New SqlCommand("select ch_no from h_customer where ch_no = @ch_no", Conn)
                                cmd2.Parameters.AddWithValue("@ch_no", ch_num)
                                ' Only the presence of a matching row matters here. The reader is
                                ' closed before the write below runs on the same connection.
                                Using myreader2 As SqlDataReader = cmd2.ExecuteReader()
                                    If myreader2.HasRows Then
                                        cust_exist = True
                                    Else
                                        cust_exist = False
                                    End If
                                End Using
                            End Using
                            Dim sqlstr = ""
                            ' One command object serves both the insert and the update; only its
                            ' CommandText differs, and it is set just before execution.
                            Dim commdP As New SqlCommand

                            commdP.Connection = Conn

                            If cust_exist = False Then
                                sqlstr = "insert into h_customer (ch_no,ch_name,gtype_id ,n_id ,id_type ," &
                                                     "ch_idserial_id ,ch_idserial_f,ch_idserial_i ,ch_idserial_g ,ch_visano_p," &
                                                     "ch_docnum_id ,ch_docnum_p ,ch_docnum_f ,ch_docnum_i ,ch_docnum_g," &
                                                     "ch_issueplace_id ,ch_issueplace_p ,ch_issueplace_f ,ch_issueplace_i ,ch_issueplace_g," &
                                                     "ch_expdate_id ,ch_expdate_p ,ch_expdate_f ,ch_expdate_i ,ch_expdate_g," &
                                                     "ch_note_id  ,ch_note_p ,ch_note_f ,ch_note_i ,ch_note_g," &
                                                     "ch_mobileno ,ch_workphone ,ch_workplace ,ch_email ,ch_address," &
                                                     "ch_commentsp ,ch_comments ,ch_block ,cmp_id,wh_id ,ch_enteredby ,ch_enteredat," &
                                                     "ch_image  ,ch_attachment_id ,ch_attachment_p ,ch_attachment_f ,ch_attachment_i ,ch_attachment_g,guest_categoryId) " &
                                                     "values (@ch_no, @ch_name,@gtype_id ,@n_id,@id_type,@ch_idserial_id, @ch_idserial_f,@ch_idserial_i ," &
                                                     "@ch_idserial_g,@ch_visano_p ,@ch_docnum_id ,@ch_docnum_p ,@ch_docnum_f ,@ch_docnum_i ,@ch_docnum_g," &
                                                     "@ch_issueplace_id ,@ch_issueplace_p ,@ch_issueplace_f ,@ch_issueplace_i ,@ch_issueplace_g," &
                                                     "@ch_expdate_id ,@ch_expdate_p ,@ch_expdate_f ,@ch_expdate_i ,@ch_expdate_g," &
                                                     "@ch_note_id ,@ch_note_p ,@ch_note_f ,@ch_note_i ,@ch_note_g," &
                                                     "@ch_mobileno ,@ch_workphone ,@ch_workplace ,@ch_email ,@ch_address," &
                                                     "@ch_commentsp ,@ch_comments ,@ch_block ,@cmp_id,@wh_id ,@enteredby ,@enteredat," &
                                                     "@ch_image ,@ch_attachment_id ,@ch_attachment_p ,@ch_attachment_f ,@ch_attachment_i ,@ch_attachment_g,@guest_categoryId)"

                                sqlstr = "insert into h_customer (ch_no,ch_name,gtype_id ,n_id ,id_type " &
                                             ",ch_idserial_id ,ch_idserial_f,ch_idserial_i ,ch_idserial_g ,ch_visano_p" &
                                             ",ch_docnum_id ,ch_docnum_p ,ch_docnum_f ,ch_docnum_i ,ch_docnum_g" &
                                             ",ch_issueplace_id ,ch_issueplace_p ,ch_issueplace_f ,ch_issueplace_i ,ch_issueplace_g" &
                                             ",ch_expdate_id ,ch_expdate_p ,ch_expdate_f ,ch_expdate_i ,ch_expdate_g" &
                                             ",ch_note_id ,ch_note_p ,ch_note_f ,ch_note_i ,ch_note_g" &
                                             ", ch_mobileno, ch_workphone, ch_workplace, ch_email, ch_address" &
                                             ", ch_commentsp, ch_comments, ch_block, cmp_id, wh_id, ch_enteredby, ch_enteredat  " &
                                             " ,guest_categoryid ) " &
                                             "values (@ch_no, @ch_name,@gtype_id ,@n_id,@id_type,@ch_idserial_id, @ch_idserial_f,@ch_idserial_i " &
                                             ",@ch_idserial_g,@ch_visano_p ,@ch_docnum_id ,@ch_docnum_p ,@ch_docnum_f ,@ch_docnum_i ,@ch_docnum_g" &
                                             ",@ch_issueplace_id ,@ch_issueplace_p ,@ch_issueplace_f ,@ch_issueplace_i ,@ch_issueplace_g" &
                                             ",@ch_expdate_id ,@ch_expdate_p ,@ch_expdate_f ,@ch_expdate_i ,@ch_expdate_g" &
                                             ",@ch_note_id ,@ch_note_p ,@ch_note_f ,@ch_note_i ,@ch_note_g" &
                                             ",@ch_mobileno ,@ch_workphone ,@ch_workplace ,@ch_email ,@ch_address" &
                                             ",@ch_commentsp ,@ch_comments ,@ch_block ,@cmp_id,@wh_id, @enteredby, @enteredat   " &
                                             " ,@guest_categoryid )"
                            Else
                                ' For a known ch_no, every listed field is overwritten from the
                                ' server copy and b_uploaded is set to 1. guest_categoryid is not
                                ' in this list, so an existing row keeps its local category.
                                sqlstr = "update h_customer Set ch_name = @ch_name,gtype_id = @gtype_id,n_id = @n_id,id_type = @id_type,ch_idserial_id = @ch_idserial_id,ch_idserial_f = @ch_idserial_f,ch_idserial_i = @ch_idserial_i,ch_idserial_g = @ch_idserial_g,ch_visano_p = @ch_visano_p,ch_docnum_id = @ch_docnum_id,ch_docnum_p = @ch_docnum_p,ch_docnum_f = @ch_docnum_f,ch_docnum_i = @ch_docnum_i,ch_docnum_g = @ch_docnum_g,ch_issueplace_id = @ch_issueplace_id,ch_issueplace_p = @ch_issueplace_p,ch_issueplace_f = @ch_issueplace_f,ch_issueplace_i = @ch_issueplace_i,ch_issueplace_g = @ch_issueplace_g,ch_expdate_id = @ch_expdate_id,ch_expdate_p = @ch_expdate_p,ch_expdate_f = @ch_expdate_f,ch_expdate_i = @ch_expdate_i,ch_expdate_g = @ch_expdate_g,ch_note_id = @ch_note_id,ch_note_p = @ch_note_p,ch_note_f = @ch_note_f,ch_note_i = @ch_note_i,ch_note_g = @ch_note_g,ch_mobileno = @ch_mobileno,ch_workphone = @ch_workphone,ch_workplace = @ch_workplace,ch_email = @ch_email,ch_address = @ch_address,ch_commentsp = @ch_commentsp,ch_comments = @ch_comments,ch_block = @ch_block,cmp_id = @cmp_id,wh_id = @wh_id,ch_enteredby = @enteredby,ch_enteredat = @enteredat,b_uploaded = 1  where ch_no = @ch_no"
                            End If

                            ' Parameters are matched to the SQL by name, so the order in which
                            ' they are added does not need to follow the column order.
                            commdP.Parameters.AddWithValue("@ch_no", ch_num)

                            commdP.Parameters.AddWithValue("@ch_name", ch_name)
                            commdP.Parameters.AddWithValue("@gtype_id", gtype_id)
                            commdP.Parameters.AddWithValue("@n_id", n_id)
                            commdP.Parameters.AddWithValue("@id_type", id_type)
                            commdP.Parameters.AddWithValue("@ch_idserial_id", ch_idserial_id)
                            commdP.Parameters.AddWithValue("@ch_idserial_f", ch_idserial_f)
                            commdP.Parameters.AddWithValue("@ch_idserial_i", ch_idserial_i)
                            commdP.Parameters.AddWithValue("@ch_idserial_g", ch_idserial_g)
                            commdP.Parameters.AddWithValue("@ch_visano_p", ch_visano_p)
                            commdP.Parameters.AddWithValue("@ch_docnum_id", ch_docnum_id)
                            commdP.Parameters.AddWithValue("@ch_docnum_p", ch_docnum_p)
                            commdP.Parameters.AddWithValue("@ch_docnum_f", ch_docnum_f)
                            commdP.Parameters.AddWithValue("@ch_docnum_i", ch_docnum_i)
                            commdP.Parameters.AddWithValue("@ch_docnum_g", ch_docnum_g)
                            commdP.Parameters.AddWithValue("@ch_issueplace_id", ch_issueplace_id)
                            commdP.Parameters.AddWithValue("@ch_issueplace_p", ch_issueplace_p)
                            commdP.Parameters.AddWithValue("@ch_issueplace_f", ch_issueplace_f)
                            commdP.Parameters.AddWithValue("@ch_issueplace_i", ch_issueplace_i)
                            commdP.Parameters.AddWithValue("@ch_issueplace_g", ch_issueplace_g)

                            ' An expiry date of 0000-00-00 is stored as NULL. Any other string is
                            ' passed as text, and SQL Server converts it.
                            commdP.Parameters.AddWithValue("@ch_expdate_id", IIf(ch_expdate_id = "0000-00-00", System.DBNull.Value, ch_expdate_id))
                            commdP.Parameters.AddWithValue("@ch_expdate_p", IIf(ch_expdate_p = "0000-00-00", System.DBNull.Value, ch_expdate_p))
                            commdP.Parameters.AddWithValue("@ch_expdate_f", IIf(ch_expdate_f = "0000-00-00", System.DBNull.Value, ch_expdate_f))
                            commdP.Parameters.AddWithValue("@ch_expdate_i", IIf(ch_expdate_i = "0000-00-00", System.DBNull.Value, ch_expdate_i))
                            commdP.Parameters.AddWithValue("@ch_expdate_g", IIf(ch_expdate_g = "0000-00-00", System.DBNull.Value, ch_expdate_g))

                            commdP.Parameters.AddWithValue("@ch_note_id", ch_note_id.ToString)
                            commdP.Parameters.AddWithValue("@ch_note_p", ch_note_p.ToString)
                            commdP.Parameters.AddWithValue("@ch_note_f", ch_note_f.ToString)
                            commdP.Parameters.AddWithValue("@ch_note_i", ch_note_i.ToString)
                            commdP.Parameters.AddWithValue("@ch_note_g", ch_note_g.ToString)

                            commdP.Parameters.AddWithValue("@ch_mobileno", ch_mobileno.ToString)
                            commdP.Parameters.AddWithValue("@ch_workphone", ch_workphone.ToString)
                            commdP.Parameters.AddWithValue("@ch_workplace", ch_workplace.ToString)
                            commdP.Parameters.AddWithValue("@ch_email", ch_email.ToString)
                            commdP.Parameters.AddWithValue("@ch_address", ch_address.ToString)

                            commdP.Parameters.AddWithValue("@ch_commentsp", ch_commentsp.ToString)
                            commdP.Parameters.AddWithValue("@ch_comments", ch_comments.ToString)

                            ' ch_block is compared with 1 numerically through VB's implicit
                            ' conversion. '1' is stored as -1, which is True's value in VB, and
                            ' any other number as 0. A non-numeric string throws, and the record
                            ' is skipped.
                            commdP.Parameters.AddWithValue("@ch_block", IIf(ch_block = 1, -1, 0))

                            ' cmp_id is always written as 1, whatever the server sends.
                            commdP.Parameters.AddWithValue("@cmp_id", 1)
                            commdP.Parameters.AddWithValue("@wh_id", wh_id)
                            ' Val reads the leading number in the text and returns 0 when there is
                            ' none. A blank enteredby or gc_id therefore becomes 0 instead of
                            ' raising an error.
                            commdP.Parameters.AddWithValue("@enteredby", Val(ch_enteredby.ToString))
                            ' enteredat is always written as NULL.
                            commdP.Parameters.AddWithValue("@enteredat", System.DBNull.Value)

                            commdP.Parameters.AddWithValue("@guest_categoryId", Val(guest_categoryid.ToString))

                            commdP.Parameters.AddWithValue("@ch_id", Val(ch_id.ToString))

                            ' DoEvents keeps the form responsive between records. Because it can
                            ' run other queued events first, the connection state is checked again
                            ' just before the write.
                            Application.DoEvents()

                            If Not Conn.State = ConnectionState.Open Then
                                Conn.Open()
                            End If

                            commdP.CommandText = sqlstr
                            Dim resultsP As Integer = commdP.ExecuteNonQuery

                            ' ExecuteNonQuery returns the number of affected rows here, so the
                            ' message appears for both the insert path and the update path,
                            ' including an update that matched no row.
                            If resultsP <> -1 Then
                                add_item("Customer Downloaded: " & ch_name)
                            End If


                        Catch ex As Exception
                            ' A record that fails is logged with its exception message, and the
                            ' loop continues with the next record.
                            WriteLog("DownloadBlocked:" & "1" & ":" & ex.Message)
                        End Try

                        Application.DoEvents()

                    Next
                End If
            Next

        Catch ex As Exception
            ' Failures outside a single record, such as the HTTP call, invalid XML or a bad
            ' i_value, are both logged and shown, and they end the download.
            WriteLog(ex.Message)
            add_item("!! Error Downloading Blocked")
        End Try

    End Sub

End Class
