' Two methods on the SyncUp form push local SQL Server rows that are not yet marked as uploaded to
' a web server. One reads from h_refunds and the other reads active rows of h_apartment. Each
' method counts the pending rows to size the PB2 progress bar, then reads those rows in id order.
' For each row it builds a query string from the columns, sends it as an HTTP GET through
' WebClient to a PHP page under Address_Srvr, and parses the XML reply. When the reply says
' "success", the row's b_uploaded flag is set to 1 on the same connection, so later runs skip it.
' Rows that fail stay pending and are retried on the next run.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Xml
Imports System.Net

Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Pending refunds are those with b_uploaded 0 or NULL; a row is flagged only after the server
    ''' confirms it.
    ''' </summary>
    Private Sub Upload_Refundxxx()
        Dim eDate, lDate As String
        eDate = ""
        lDate = ""
        ' Conn is opened here only if it is not already open, and this method never closes it.
        If Conn.State <> ConnectionState.Open Then Conn.Open()
        Dim counter As UInt32 = 0
        Try
            ' If this count fails, the exception is swallowed and counter stays 0, so the method
            ' only reports that there is nothing to upload.
            Using sqlComm As New SqlCommand("Select count(*) from h_refunds where  b_uploaded=0 or b_uploaded is null", Conn)
                counter = CType(sqlComm.ExecuteScalar(), UInt32)

            End Using
        Catch ex As Exception
        End Try
        If counter > 0 Then
            Try
                ' Errors from the progress bar are ignored so a UI problem cannot stop the upload.
                PB2.Value = 0
                PB2.Maximum = counter
            Catch ex As Exception
            End Try
            ' Cntr counts only rows the server confirmed, while PB2 moves for every row, so the
            ' final total can be lower than counter.
            Dim Cntr As UInt32 = 0

            ' Uses the same filter as the count query, so both agree unless rows change between
            ' the two queries.
            Dim sqlstr As String = "Select * from h_refunds where  b_uploaded=0 or b_uploaded is null order by r_id "
            Dim sqlCmd As New SqlCommand(sqlstr, Conn)
            Dim reader As SqlDataReader = sqlCmd.ExecuteReader
            If reader.HasRows Then
                While reader.Read
                    Try
                        ' Each NULL column becomes an empty string and is sent as an empty
                        ' parameter, for example "b_no="; ch_rcpt defaults to "0" instead.
                        Dim r_Id As String = IIf(IsDBNull(reader("r_Id")) = True, "", reader("r_id"))
                        Dim r_b_Id As String = IIf(IsDBNull(reader("B_id")) = True, "", reader("b_id"))
                        Dim r_bNo As String = IIf(IsDBNull(reader("B_No")) = True, "", reader("b_no"))
                        Dim r_receiptNo As String = IIf(IsDBNull(reader("Receipt_No")) = True, "", reader("Receipt_No"))
                        Dim r_receiptNon As String = IIf(IsDBNull(reader("Receipt_Non")) = True, "", reader("Receipt_Non"))
                        Dim r_ch As String = IIf(IsDBNull(reader("ch_rcpt")) = True, "0", reader("ch_rcpt"))
                        ' Receipt_date is built as year-month-day with zero-padded parts, so month
                        ' 3 and day 5 become "03" and "05". There is no NULL check here, so a NULL
                        ' date throws, the Catch below logs it, and the row stays pending.
                        Dim r_receiptDate As String = CType(reader("Receipt_date"), Date).Year.ToString & "-" & Format(CType(reader("Receipt_date"), Date).Month, "00") & "-" & Format(CType(reader("Receipt_date"), Date).Day, "00")

                        Dim str As String = "r_id=" & r_Id & "&b_id=" & r_b_Id & "&b_no=" & r_bNo & "&receipt_no=" & r_receiptNo & "&receipt_non=" & r_receiptNon & "&receipt_date=" & r_receiptDate

                        Dim r_receiptTime As String = IIf(IsDBNull(reader("Receipt_time")) = True, "", reader("Receipt_time"))
                        Dim r_receiptMode As String = IIf(IsDBNull(reader("Receipt_Mode")) = True, "", reader("Receipt_Mode"))
                        ' vatenabled is compared to True without a NULL check and is sent as "1"
                        ' or "0".
                        Dim r_vatenabled As String = IIf(reader("vatenabled") = True, "1", "0")
                        Dim r_amount As String = IIf(IsDBNull(reader("amount_received")) = True, "", reader("amount_received"))
                        ' When rcpt_taxincluded is 1, the net amount is sent instead of the gross.
                        ' For example, 115 received with 10 VAT and 5 lodging tax gives 115 - 10 -
                        ' 5 = 100.
                        If reader("rcpt_taxincluded") = 1 Then r_amount = (reader("amount_received") - reader("Vat_Amount")) - reader("LodgingTaxAmount")

                        str += "&receipt_time=" & r_receiptTime & "&receipt_mode=" & r_receiptMode & "&vatenabled=" & r_vatenabled & "&amount_received=" & r_amount

                        Dim r_vatrate As String = IIf(IsDBNull(reader("Vat_Rate")) = True, "", reader("Vat_Rate"))
                        Dim r_vatamount As String = IIf(IsDBNull(reader("vat_amount")) = True, "", reader("Vat_Amount"))
                        Dim r_lodgingtaxrate As String = IIf(IsDBNull(reader("LodgingTaxRate")) = True, "", reader("LodgingTaxRate"))
                        Dim r_lodgingtaxamount As String = IIf(IsDBNull(reader("LodgingTaxAmount")) = True, "", reader("LodgingTaxAmount"))
                        Dim r_apartmentid As String = IIf(IsDBNull(reader("Apartment_Id")) = True, "", reader("Apartment_Id"))

                        str += "&vat_rate=" & r_vatrate & "&vat_amount=" & r_vatamount & "&lodgingtaxrate=" & r_lodgingtaxrate & "&lodgingtaxamount=" & r_lodgingtaxamount & "&apartment_id=" & r_apartmentid

                        Dim r_receivedfromid As String = IIf(IsDBNull(reader("ReceivedFrom_Id")) = True, "", reader("ReceivedFrom_Id"))
                        Dim r_receivedfrom As String = IIf(IsDBNull(reader("Received_From")) = True, "", reader("Received_From"))
                        Dim r_purpose As String = IIf(IsDBNull(reader("Purpose")) = True, "", reader("Purpose"))
                        Dim r_comments As String = IIf(IsDBNull(reader("Comments")) = True, "", reader("Comments"))
                        Dim r_chequeno As String = IIf(IsDBNull(reader("Cheque_No")) = True, "", reader("Cheque_No"))

                        str += "&receivedfrom_id=" & r_receivedfromid & "&received_from=" & Uri.EscapeDataString(r_receivedfrom) & "&purpose=" & Uri.EscapeDataString(r_purpose) & "&comments=" & Uri.EscapeDataString(r_comments) & "&cheque_no=" & Uri.EscapeDataString(r_chequeno)

                        Dim r_bankname As String = IIf(IsDBNull(reader("Bank_Name")) = True, "", reader("Bank_Name"))
                        Dim r_transactionno As String = IIf(IsDBNull(reader("Transaction_No")) = True, "", reader("Transaction_No"))
                        Dim r_transType As String = IIf(IsDBNull(reader("Trans_Type")) = True, "", reader("Trans_Type"))
                        Dim r_uid As String = IIf(IsDBNull(reader("U_ID")) = True, "", reader("U_ID"))
                        Dim r_uname As String = IIf(IsDBNull(reader("U_Name")) = True, "", reader("U_Name"))
                        Dim r_wh_id As String = IIf(IsDBNull(reader("wh_id")) = True, "", reader("wh_id"))

                        str += "&bank_name=" & Uri.EscapeDataString(r_bankname) & "&transaction_no=" & r_transactionno & "&trans_type=" & r_transType & "&u_id=" & r_uid & "&u_name=" & Uri.EscapeDataString(r_uname) & "&wh_id=" & r_wh_id

                        ' A missing receipt_type is sent as "R".
                        Dim r_type As String = IIf(IsDBNull(reader("receipt_type")) = True, "R", reader("receipt_type"))
                        ' A missing u_datetime is sent as the literal text "Null". Otherwise it is
                        ' formatted as year-month-day hour:minute:second, and the hour is 24-hour
                        ' because Date.Hour runs 0 to 23.
                        Dim r_udate As String = "Null"
                        If IsDBNull(reader("u_datetime")) = False Then r_udate = CType(reader("u_datetime"), Date).Year.ToString & "-" & Format(CType(reader("u_datetime"), Date).Month, "00") & "-" & Format(CType(reader("u_datetime"), Date).Day, "00") & " " & Format(CType(reader("u_datetime"), Date).Hour, "00") & ":" & Format(CType(reader("u_datetime"), Date).Minute, "00") & ":" & Format(CType(reader("u_datetime"), Date).Second, "00")
                        Dim r_UEid As String = IIf(IsDBNull(reader("Ue_ID")) = True, "0", reader("Ue_ID"))
                        ' A missing ue_datetime is sent as an all-zero timestamp and a missing
                        ' Ue_ID as "0", so the two audit fields use different empty markers from
                        ' u_datetime.
                        Dim r_uedate As String = "0000-00-00 00:00:00"
                        If IsDBNull(reader("ue_datetime")) = False Then r_uedate = CType(reader("ue_datetime"), Date).Year.ToString() & "-" & Format(CType(reader("ue_datetime"), Date).Month, "00") & "-" & Format(CType(reader("ue_datetime"), Date).Day, "00") & " " & Format(CType(reader("ue_datetime"), Date).Hour, "00") & ":" & Format(CType(reader("ue_datetime"), Date).Minute, "00") & ":" & Format(CType(reader("ue_datetime"), Date).Second, "00")

                        str += "&r_type=" & r_type & "&u_datetime=" & r_udate & "&ue_id=" & r_UEid & "&ue_datetime=" & r_uedate

                        Dim r_buploaded As String = IIf(IsDBNull(reader("b_uploaded")) = True, "0", reader("b_uploaded"))

                        ' gVersion is added to every request, so the server receives the client's
                        ' version with each refund.
                        str += "&rcpt_taxincluded=" & reader("rcpt_taxincluded").ToString() & "&gversion=" & gVersion.ToString & "&ch_rcpt=" & r_ch.ToString & "&b_uploaded=" & r_buploaded

                        Dim strcomm As String = str

                        ' Free-text values are escaped above; the rest are concatenated as they are. A raw '#'
                        ' would start a URL fragment and drop every parameter after it, so it is
                        ' escaped as %23.
                        strcomm = strcomm.Replace("#", "%23")
                        ' A new WebClient is created for each row. Network errors or a reply that
                        ' is not XML throw into the Catch, which leaves the row unflagged.
                        Dim wb As New WebClient
                        Dim doc As New XmlDocument
                        Dim url As String = Address_Srvr & "refund_xmladd.php?" & strcomm
                        doc.LoadXml(wb.DownloadString(url))
                        ' Each "refunds" element is expected to hold a descendant "refund" whose
                        ' text is the status. If that descendant is missing, SelectSingleNode
                        ' returns Nothing and InnerText throws, which is caught below.
                        Dim tmpNode As XmlNodeList = doc.GetElementsByTagName("refunds")
                        For Each node As XmlNode In tmpNode
                            Dim status As String = node.SelectSingleNode("descendant::refund").InnerText

                            If status = "success" Then

                                Dim StrBooked As String =
                        "update h_refunds set b_uploaded=1, b_uploadedat=@b_uploadedat  where r_id=@r_id"
                                Dim sqlComm1 As New SqlCommand(StrBooked, Conn)
                                ' The stored b_uploadedat value is the local time at which the
                                ' server's confirmation was processed.
                                sqlComm1.Parameters.AddWithValue("@b_uploadedat", SqlDbType.Int).Value = Now
                                sqlComm1.Parameters.AddWithValue("@r_id", r_Id.ToString)
                                Dim cntr1 As Integer = sqlComm1.ExecuteNonQuery
                                add_item("         Uploaded: " & r_receiptNo.ToString)
                                Cntr += 1
                            End If
                        Next
                    Catch ex As Exception

                        ' Per-row failures are only written to the log, with no message shown to
                        ' the user.
                        WriteLog(ex.Message)
                    End Try
                    ' Each row costs at least half a second whether or not it succeeded, so 40
                    ' rows take at least 20 seconds. DoEvents lets the form repaint and show
                    ' progress during the loop.
                    Thread.Sleep(500)
                    Application.DoEvents()
                    Try
                        ' The Try absorbs the error raised if more rows are read than the earlier
                        ' count set as Maximum.
                        PB2.Value += 1
                    Catch ex As Exception
                    End Try
                End While
            End If
            ' ExecuteReader and the loop itself sit outside any Try, so only failures inside a
            ' single row are contained.
            reader.Close()
            add_item(Cntr & " Refunds Uploaded......")
        Else
            add_item("No Refunds to be uploaded")
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as the refund upload, but only for rows with a_active=1. It sends
    ''' fewer fields and marks b_uploaded without a timestamp.
    ''' </summary>
    Private Sub Upload_Apartmentxxx()

        If Conn.State <> ConnectionState.Open Then Conn.Open()
        Dim counter As UInt32 = 0
        Try
            Using sqlComm As New SqlCommand("Select count(*) from h_apartment where  (b_uploaded=0 or b_uploaded is null) AND a_active=1", Conn)
                counter = CType(sqlComm.ExecuteScalar(), UInt32)

            End Using
        Catch ex As Exception
        End Try
        If counter > 0 Then
            Try
                PB2.Value = 0
                PB2.Maximum = counter
            Catch ex As Exception
            End Try
            Dim Cntr As UInt32 = 0

            Dim sqlstr As String = "Select * from h_apartment where  (b_uploaded=0 or b_uploaded is null) AND a_active=1 order by a_id "
            Dim sqlCmd As New SqlCommand(sqlstr, Conn)
            Dim reader As SqlDataReader = sqlCmd.ExecuteReader
            If reader.HasRows Then
                While reader.Read
                    Try
                        ' a_name is not sent to the server; it only appears in the progress list
                        ' after a success.
                        Dim a_name As String = IIf(IsDBNull(reader("a_name")) = True, "", reader("a_name"))
                        Dim a_Id As String = IIf(IsDBNull(reader("a_id")) = True, "", reader("a_id"))
                        Dim a_status As String = IIf(IsDBNull(reader("a_status")) = True, "", reader("a_status"))
                        Dim a_flat_apart As String = IIf(IsDBNull(reader("a_flat_apart")) = True, "", reader("a_flat_apart"))
                        Dim a_active As String = IIf(IsDBNull(reader("a_active")) = True, "", reader("a_active"))
                        Dim a_kind_of_room As String = IIf(IsDBNull(reader("kind_of_room")) = True, "", reader("kind_of_room"))
                        Dim a_price_d As String = IIf(IsDBNull(reader("a_price_d")) = True, "", reader("a_price_d"))
                        Dim a_price_dm As String = IIf(IsDBNull(reader("a_price_dm")) = True, "", reader("a_price_dm"))
                        Dim a_price_m As String = IIf(IsDBNull(reader("a_price_m")) = True, "", reader("a_price_m"))
                        Dim a_price_mm As String = IIf(IsDBNull(reader("a_price_mm")) = True, "", reader("a_price_mm"))
                        Dim a_aytpe_id As String = IIf(IsDBNull(reader("atype_id")) = True, "", reader("atype_id"))
                        ' A missing Booking_id is sent as "0", while the other NULL columns are
                        ' sent as empty strings.
                        Dim a_booking_id As String = IIf(IsDBNull(reader("Booking_id")) = True, "0", reader("Booking_id"))

                        ' None of these values pass through Uri.EscapeDataString; only '#' is
                        ' replaced on the next lines.
                        Dim str As String = "a_id=" & a_Id & "&a_status=" & a_status & "&a_flat_apart=" & a_flat_apart & "&a_active=" & a_active & "&kind_of_room=" & a_kind_of_room & "&a_price_d=" & a_price_d & "&a_price_dm=" & a_price_dm & "&a_price_m=" & a_price_m & "&a_price_mm=" & a_price_mm & "&atype_id=" & a_aytpe_id & "&Booking_id=" & a_booking_id
                        Dim strcomm As String = str
                        strcomm = strcomm.Replace("#", "%23")
                        Dim wb As New WebClient
                        Dim doc As New XmlDocument
                        Dim url As String = Address_Srvr & "apartment_xmladd.php?" & strcomm
                        doc.LoadXml(wb.DownloadString(url))
                        Dim tmpNode As XmlNodeList = doc.GetElementsByTagName("apartments")
                        For Each node As XmlNode In tmpNode
                            ' The reply is read the same way as for refunds, but with "apartments"
                            ' elements holding a descendant "apartment".
                            Dim status As String = node.SelectSingleNode("descendant::apartment").InnerText

                            If status = "success" Then

                                Dim StrBooked As String =
                        "update h_apartment set b_uploaded=1  where a_id=@a_id"
                                Dim sqlComm1 As New SqlCommand(StrBooked, Conn)
                                sqlComm1.Parameters.AddWithValue("@a_id", a_Id.ToString)
                                Dim cntr1 As Integer = sqlComm1.ExecuteNonQuery
                                add_item("         Uploaded: " & a_name.ToString)
                                Cntr += 1
                            Else
                                ' Unlike the refund upload, any non-success reply text is written
                                ' to the log.
                                WriteLog(status)
                            End If
                        Next
                    Catch ex As Exception
                        ' A per-row exception opens a modal box showing the full exception, and
                        ' the loop waits until it is dismissed before logging and going on.
                        MessageBox.Show(ex.ToString)
                        WriteLog(ex.Message)
                    End Try
                    Thread.Sleep(500)
                    Application.DoEvents()
                    Try
                        PB2.Value += 1
                    Catch ex As Exception
                    End Try
                End While

            End If
            reader.Close()
            ' The reported total counts only the rows confirmed by the server.
            add_item(Cntr & " Apartment Uploaded......")
        Else
            add_item("No apartment to be uploaded")
        End If
    End Sub

End Class
