' Sends every booking row not yet marked as uploaded to a remote PHP endpoint as a GET query
' string, and marks the row as uploaded when the server confirms it. Upload_Booking reads the
' pending rows from h_bookings through the form's shared Conn. For each row it runs extra lookups
' for the person count and the customer's gender, guest type and nationality, builds the query
' from several string pieces, and parses the XML reply. The reply alone sets the row's b_uploaded
' flag, so rows that fail or throw stay pending and are picked up again on a later call. Errors
' are handled per row: a bad row shows a message and the loop moves on to the next.
Imports System.Data.SqlClient

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "RegionData"

    ''' <summary>
    ''' Runs on the calling thread and blocks it for the whole upload, pumping messages only between
    ''' rows.
    ''' </summary>
    Public Sub Upload_Booking()
        ' Conn is the form's shared connection. It is opened only when it is not already open, and
        ' it is not closed here, so it is still open when the method returns.
        If Conn.State <> ConnectionState.Open Then
            Conn.Open()
        End If
        ' Holds the number of pending rows. If the count query fails, the error is swallowed, the
        ' value stays 0, and the upload below runs regardless.
        Dim rowscount As UInteger
        rowscount = 0
        Try
            ' The filter treats a NULL b_uploaded the same as 0, matching the select below, so
            ' rows inserted without the flag are included.
            Dim countqr As String = "Select count(*) from h_bookings where  b_uploaded=0 or b_uploaded is null"
            Using qc As New SqlCommand(countqr, Conn)
                rowscount = CType(qc.ExecuteScalar, UInteger)
            End Using
        Catch ex As Exception

        End Try
        ' Ordering by b_date sends older bookings first. The reader stays open for the whole loop
        ' while the lookups and updates run on the same Conn, which SqlClient permits only when
        ' the connection allows multiple active result sets.
        Dim qruploadbook As String = "Select * from h_bookings where  b_uploaded=0 or b_uploaded is null order by b_date"
        Using qbook As New SqlCommand(qruploadbook, Conn)
            Using rbu As SqlDataReader = qbook.ExecuteReader
                Dim Bid As String
                If rbu.HasRows Then
                    While rbu.Read
                        Try
                            ' B_Id is the key for every lookup below and for the final update. A
                            ' NULL id becomes an empty string.
                            Bid = IIf(IsDBNull(rbu("B_Id")), "", rbu("b_id"))
                            Dim Bpersons As Int16 = 0

                            Try

                                ' Counts the dependant rows for this booking, and the +1 adds the
                                ' booking's own guest, so two dependant rows give b_persons=3. Any
                                ' failure of this query falls back to 1 without a message.
                                Dim personsSql As String = "select count(*) as  B_Persons from h_bookingsdependant where b_id = @b_id"
                                Using qpo As New SqlCommand(personsSql, Conn)
                                    qpo.Parameters.AddWithValue("@b_id", Bid.ToString)
                                    Bpersons = CType(qpo.ExecuteScalar, Int16)
                                End Using
                                Bpersons = Bpersons + 1
                            Catch ex As Exception
                                Bpersons = 1
                            End Try
                            Dim GCode As String = "0"
                            Dim GType As String = "0"
                            Dim GN As String = "0"
                            Dim ShortName As String = ""
                            Try
                                ' If the join finds no row, ExecuteScalar returns Nothing and
                                ' .ToString throws, so the catch shows a message and GCode keeps
                                ' "0". A NULL ch_gender converts to an empty string, which becomes
                                ' "1".
                                Dim genderSql As String = "select ch_gender from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @b_id"
                                Using qgender As New SqlCommand(genderSql, Conn)
                                    qgender.Parameters.AddWithValue("@b_id", Bid.ToString)
                                    GCode = qgender.ExecuteScalar.ToString
                                    If Len(GCode) < 1 Then GCode = "1"
                                End Using
                            Catch ex As Exception
                                ' MsgBox is modal, so a failed lookup pauses the whole upload
                                ' until the message is dismissed, and the row is then still sent
                                ' with the fallback value.
                                MsgBox("uploadbooking:1:" & ex.Message)
                            End Try

                            Try
                                ' Uses the same join as the gender lookup. When no row is found,
                                ' GType stays "0" after a message, while a NULL gtype_id is sent
                                ' as an empty value.
                                Dim gtypeSql As String = "select gtype_id from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @b_id"
                                Using qgtype As New SqlCommand(gtypeSql, Conn)
                                    qgtype.Parameters.AddWithValue("@b_id", Bid.ToString)
                                    GType = qgtype.ExecuteScalar.ToString
                                End Using
                            Catch ex As Exception
                                MsgBox("uploadbooking:2:" & ex.Message)
                            End Try

                            Try
                                ' Nationality id from the same join, with the same fallback of "0"
                                ' when the lookup throws.
                                Dim nationalitySql As String = "select n_id from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @b_id"
                                Using qNat As New SqlCommand(nationalitySql, Conn)
                                    qNat.Parameters.AddWithValue("@b_id", Bid.ToString)
                                    GN = qNat.ExecuteScalar.ToString
                                End Using
                            Catch ex As Exception
                                MsgBox("uploadbooking:3:" & ex.Message)
                            End Try

                            Dim defaultVpId As Int16 = 2
                            Dim Bno As String = IIf(IsDBNull(rbu("B_No")), "", rbu("b_no"))
                            Dim Bnon As String = IIf(IsDBNull(rbu("B_Non")), "", rbu("B_Non"))
                            Dim Bkey As String = IIf(IsDBNull(rbu("B_key")), "", rbu("b_key"))
                            ' Built as year-month-day with a two-digit month and day, so month 3
                            ' and day 7 give "03" and "07". B_date, fromdate, todate, GFromDate
                            ' and GToDate have no NULL check: a NULL in any of them makes CDate
                            ' throw, the row's catch reports it, and the row stays pending.
                            Dim bookingDate As String = CDate(rbu("B_date")).Year.ToString() & "-" & Format(CDate(rbu("B_date")).Month, "00") & "-" & Format(CDate(rbu("B_date")).Day, "00")
                            ' Sent as is when checkoutdatetime is NULL. Otherwise the full 24-hour
                            ' date and time is used, with the year padded to four digits.
                            Dim couttime As String = "0000-00-00 00:00:00"
                            If Not IsDBNull(rbu("checkoutdatetime")) Then
                                couttime = Format(CDate(rbu("checkoutdatetime")).Year, "0000") & "-" & Format(CDate(rbu("checkoutdatetime")).Month, "00") & "-" & Format(CDate(rbu("checkoutdatetime")).Day, "00") & " " & Format(CDate(rbu("checkoutdatetime")).Hour, "00") & ":" & Format(CDate(rbu("checkoutdatetime")).Minute, "00") & ":" & Format(CDate(rbu("checkoutdatetime")).Second, "00")
                            End If

                            ' Date-only counterpart of couttime, with its own all-zero default
                            ' when the column is NULL.
                            Dim checkoutdate As String = "0000-00-00"
                            If Not IsDBNull(rbu("checkoutdate")) Then
                                checkoutdate = Format(CDate(rbu("checkoutdate")).Year.ToString() & "-" & Format(CDate(rbu("checkoutdate")).Month, "00") & "-" & Format(CDate(rbu("checkoutdate")).Day, "00"), "")
                            End If
                            ' Only the time of day is taken from B_DateTime. Its date part is not
                            ' sent.
                            Dim bookdatime As String = "00:00:00"
                            If Not IsDBNull(rbu("B_DateTime")) Then
                                bookdatime = Format(CDate(rbu("B_DateTime")).Hour, "00") & ":" & Format(CDate(rbu("B_DateTime")).Minute, "00") & ":" & Format(CDate(rbu("B_DateTime")).Second, "00")
                            End If

                            ' Each IIf swaps a NULL for a default text, so every parameter appears
                            ' in the URL even when its column is empty. Most numeric columns
                            ' default to "0", vp_id and Company_id to "1", and text columns to "".
                            Dim vpid As String = IIf(IsDBNull(rbu("vp_id")), "1", rbu("vp_id"))
                            Dim calcbalance As String = IIf(IsDBNull(rbu("b_calcbalance")), "0", rbu("b_calcbalance"))
                            ' The current flag is sent as well. Because of the select's filter it
                            ' is 0 or NULL here, and NULL is sent as "0".
                            Dim b_uploaded As String = IIf(IsDBNull(rbu("b_uploaded")), "0", rbu("b_uploaded"))
                            Dim floor_id As String = IIf(IsDBNull(rbu("floor_id")), "0", rbu("floor_id"))
                            Dim Bsid As String = IIf(IsDBNull(rbu("BS_Id")), "0", rbu("bs_id"))

                            Dim Cus As String = IIf(IsDBNull(rbu("Customer_id")), "0", rbu("customer_id"))
                            Dim room As String = IIf(IsDBNull(rbu("ch_no")), "", rbu("ch_no"))

                            Dim Rental As String = IIf(IsDBNull(rbu("Rental")), "", rbu("rental"))
                            Dim Calendar As String = IIf(IsDBNull(rbu("Calendar")), "", rbu("calendar"))
                            Dim fromyear As String = CDate(rbu("fromdate")).Year.ToString() & "-" & Format(CDate(rbu("fromdate")).Month, "00") & "-" & Format(CDate(rbu("fromdate")).Day, "00")
                            Dim toyear As String = CDate(rbu("todate")).Year.ToString() & "-" & Format(CDate(rbu("todate")).Month, "00") & "-" & Format(CDate(rbu("todate")).Day, "00")
                            Dim Gfromyear As String = CDate(rbu("GFromDate")).Year.ToString() & "-" & Format(CDate(rbu("GFromDate")).Month, "00") & "-" & Format(CDate(rbu("GFromDate")).Day, "00")
                            Dim Gtoyear As String = CDate(rbu("GToDate")).Year.ToString() & "-" & Format(CDate(rbu("GToDate")).Month, "00") & "-" & Format(CDate(rbu("GToDate")).Day, "00")


                            ' The stored text fields in this first part, and bdUserName below, are
                            ' escaped. Other values are joined into the URL as they are.
                            Dim Firstq As String = "b_id=" & Uri.EscapeDataString(Bid) & "&b_no=" & Uri.EscapeDataString(Bno) & "&B_Non=" & Uri.EscapeDataString(Bnon) & "&b_key=" & Uri.EscapeDataString(Bkey) & "&b_date=" & bookingDate & "&bs_id=" & Uri.EscapeDataString(Bsid) & "&customer_id=" & Uri.EscapeDataString(Cus) & "&ch_num=" & Uri.EscapeDataString(room) & "&rental=" & Uri.EscapeDataString(Rental) & "&calendar=" & Uri.EscapeDataString(Calendar) & "&hb_time_from=" & fromyear & "&hb_time_to=" & toyear & "&ucoutdt=" & couttime.ToString & "&checkoutdate=" & checkoutdate.ToString & "&B_DateTime=" & bookdatime.ToString & "&vp_id=" & vpid.ToString & "&hb_g_from=" & Gfromyear & "&hb_g_to=" & Gtoyear
                            ' HFromDate and HToDate are not reformatted like the other dates. They
                            ' go into the URL as the column value's default text conversion.
                            Dim Hfromyear As String = IIf(IsDBNull(rbu("HFromDate")), "", rbu("hfromdate"))
                            Dim Htoyear As String = IIf(IsDBNull(rbu("HToDate")), "", rbu("htodate"))
                            Dim days As String = IIf(IsDBNull(rbu("Days")), "0", rbu("days"))
                            Dim peakdays As String = IIf(IsDBNull(rbu("PeakDays")), "0", rbu("peakdays"))
                            Dim Fromtime As String = IIf(IsDBNull(rbu("FromTime")), "", rbu("fromtime"))
                            Dim totime As String = IIf(IsDBNull(rbu("ToTime")), "", rbu("totime"))
                            Dim hours As String = IIf(IsDBNull(rbu("Hours")), "0", rbu("hours"))
                            Dim months As String = IIf(IsDBNull(rbu("Months")), "0", rbu("months"))
                            Dim aprmentid As String = IIf(IsDBNull(rbu("ApartmentId")), "0", rbu("apartmentid"))
                            Dim normalprice As String = IIf(IsDBNull(rbu("NormalPrice")), "0", rbu("normalprice"))


                            Dim qrytwo As String = "&Hfromdate=" & Hfromyear & "&htodate=" & Htoyear & "&days=" & days & "&peakdays=" & peakdays & "&fromtime=" & Fromtime & "&totime=" & totime & "&hours=" & hours & "&months=" & months & "&apartmentid=" & aprmentid & "&normalprice=" & normalprice
                            Dim ispeakpric As String = IIf(IsDBNull(rbu("IsPeakPrice")), "0", rbu("ispeakprice"))
                            Dim companyid As String = IIf(IsDBNull(rbu("Company_id")), "1", rbu("company_id"))
                            Dim uid As String = IIf(IsDBNull(rbu("u_id")), "0", rbu("u_id"))
                            Dim peakprice As String = IIf(IsDBNull(rbu("PeakPrice")), "0", rbu("peakprice"))
                            Dim rentalamount As String = IIf(IsDBNull(rbu("RentalAmount")), "0", rbu("rentalamount"))
                            Dim total As String = IIf(IsDBNull(rbu("Total")), "0", rbu("total"))
                            Dim discount As String = IIf(IsDBNull(rbu("Discount")), "0", rbu("discount"))
                            Dim netamount As String = IIf(IsDBNull(rbu("NetAmount")), "0", rbu("netamount"))
                            Dim totalwithtax As String = IIf(IsDBNull(rbu("TotalWithTax")), "0", rbu("totalwithtax"))
                            Dim amountpaid As String = IIf(IsDBNull(rbu("AmountPaid")), "0", rbu("amountpaid"))

                            Dim qtqry As String = "&ispeakprice=" & ispeakpric & "&u_id=" & uid & "&peakprice=" & peakprice & "&rentalamount=" & rentalamount & "&total=" & total & "&discount=" & discount & "&netamount=" & netamount & "&totalwithtax=" & totalwithtax & "&amountpaid=" & amountpaid

                            Dim balanceamount As String = IIf(IsDBNull(rbu("BalanceAmount")), "0", rbu("balanceamount"))
                            Dim vatrate As String = IIf(IsDBNull(rbu("VatRate")), "0", rbu("vatrate"))
                            Dim vatamount As String = IIf(IsDBNull(rbu("VatAmount")), "0", rbu("vatamount"))
                            Dim lodgintaxrate As String = IIf(IsDBNull(rbu("LodgingTaxRate")), "0", rbu("lodgingtaxrate"))
                            Dim lodgingtaxamount As String = IIf(IsDBNull(rbu("LodgingTaxAmount")), "0", rbu("lodgingtaxamount"))
                            Dim dependants As String = IIf(IsDBNull(rbu("Dependants")), "0", rbu("dependants"))
                            Dim discout_r_amt As String = IIf(IsDBNull(rbu("Discount_R_amt")), "0", rbu("discount_r_amt"))
                            Dim comments As String = IIf(IsDBNull(rbu("Comments")), "", rbu("comments"))
                            Dim dtid As String = IIf(IsDBNull(rbu("dt_id")), "0", rbu("dt_id"))
                            Dim taxincluded As String = IIf(IsDBNull(rbu("taxincluded")), "0", rbu("taxincluded"))
                            Dim s1 As String = IIf(IsDBNull(rbu("s1")), "0", rbu("s1"))
                            Dim bdUserName As String = IIf(IsDBNull(rbu("bdUserName")), "", rbu("bdUserName"))
                            ' An & in comments would start a new parameter, and a # would turn
                            ' everything after it into a URL fragment that is never sent. The whole
                            ' comment is escaped so it arrives whole.
                            comments = Uri.EscapeDataString(comments)
                            Dim qryg As String = "&balanceamount=" & balanceamount & "&vatrate=" & vatrate & "&vatamount=" & vatamount & "&lodgingtaxrate=" & lodgintaxrate & "&lodgingtaxamount=" & lodgingtaxamount & "&dependants=" & dependants & "&discount_r_amt=" & discout_r_amt & "&comments=" & comments & "&dt_id=" & dtid
                            ' AndAlso stops before the comparison when the column is NULL, so
                            ' bookingclosed is 1 only for a non-NULL True and 0 otherwise. gWh_ID
                            ' comes from outside this method and is the same for every row.
                            Dim usdisc As String = "&wh_id=" & gWh_ID.ToString & "&bookingclosed=" & IIf(Not IsDBNull(rbu("bookingclosed")) AndAlso rbu("bookingclosed") = True, 1, 0).ToString

                            ' couttime, checkoutdate and vpid are sent a second time here, as
                            ' bcout, hb_checkoutdate and vpid, alongside ucoutdt, checkoutdate and
                            ' vp_id in Firstq.
                            Dim qq As String = "&b_persons=" & Bpersons.ToString & "&ch_gender=" & GCode.ToString & "&gtype_id=" & GType.ToString & "&n_id=" & GN.ToString & "&bcout=" & couttime.ToString & "&hb_checkoutdate=" & checkoutdate.ToString & "&vpid=" & vpid.ToString & "&b_calcbalance=" & calcbalance.ToString & "&b_uploaded=" & b_uploaded.ToString & "&floor_id=" & floor_id.ToString
                            Dim qqr As String = "&taxincluded=" & taxincluded.ToString & "&s1=" & s1.ToString & "&bdUserName=" & Uri.EscapeDataString(bdUserName)

                            ' Firstq is the only piece that does not start with &, so it must stay
                            ' first for the query to begin right after the question mark.
                            Dim firstpost As String = Firstq & qrytwo & qtqry & qryg & usdisc & qq & qqr
                            Dim doc As New Xml.XmlDocument
                            ' The whole booking travels in the query string of a single GET
                            ' request. Address_srvr supplies the server base, and the endpoint
                            ' replies with XML.
                            Dim url As String = Address_srvr & "booking_xmladd.php?" & firstpost
                            Using wcl As New Net.WebClient
                                ' DownloadString blocks until the reply arrives. A network error,
                                ' or a reply that is not well-formed XML, throws into the row's
                                ' catch and leaves the row pending.
                                doc.LoadXml(wcl.DownloadString(url))
                            End Using
                            ' Each row waits at least 1.1 seconds in total: 300 ms here, 300 ms
                            ' below and 500 ms after the row, all on the calling thread.
                            Threading.Thread.Sleep(300)
                            Dim xmldtl As Xml.XmlNodeList = doc.GetElementsByTagName("bookings")
                            Threading.Thread.Sleep(300)
                            For Each nd As Xml.XmlNode In xmldtl
                                ' Each bookings element is expected to hold a booking descendant.
                                ' If none is found, SelectSingleNode returns Nothing, InnerText
                                ' throws into the row's catch, and the flag is not changed.
                                Dim status As String = nd.SelectSingleNode("descendant::booking").InnerText
                                WriteLog("booking upload result = " & status)
                                Debug.Write(status)
                                ' Only the exact texts "success" and "fail" change the flag.
                                ' Success sets 1, so the row leaves the pending set, and fail sets
                                ' 0, so it is tried again on a later call. Any other text leaves
                                ' the row as it was, and a NULL flag still counts as pending.
                                If status = "success" Then
                                    Dim updateSql As String = "update h_bookings set b_uploaded=1 where b_id=@b_id"
                                    Dim updateCmd As New SqlCommand(updateSql, Conn)
                                    updateCmd.Parameters.AddWithValue("@b_id", Bid.ToString)
                                    Dim uprows As Integer = updateCmd.ExecuteNonQuery
                                ElseIf status = "fail" Then
                                    Dim updateSql As String = "update h_bookings set b_uploaded=0 where b_id=@b_id"
                                    Dim updateCmd As New SqlCommand(updateSql, Conn)
                                    updateCmd.Parameters.AddWithValue("@b_id", Bid.ToString)
                                    Dim uprows As Integer = updateCmd.ExecuteNonQuery
                                End If
                            Next
                        Catch ex As Exception
                            ' A failure anywhere in the row is shown in a modal box and logged,
                            ' and the loop then goes on to the next row, so one bad booking does
                            ' not stop the rest.
                            MessageBox.Show(ex.Message)
                            WriteLog("uploadbooking:x:" & ex.Message)
                        End Try
                        Threading.Thread.Sleep(500)
                        ' DoEvents lets the form handle queued messages between rows, so the
                        ' window keeps responding during a long upload. Any handler that runs here
                        ' shares Conn while the reader is still open on it.
                        System.Windows.Forms.Application.DoEvents()
                    End While
                End If
            End Using
        End Using

    End Sub

#End Region

End Class
