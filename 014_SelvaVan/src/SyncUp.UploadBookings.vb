' Uploads every booking not yet marked as uploaded to a remote server and records each server
' reply back in the local SQL Server database. Upload_Booking first counts the pending rows to
' size the progress bar. It then walks them in booking-date order, gathering extra customer and
' dependant values with small scalar queries. Each row is flattened into one long query string and
' sent as a GET request to booking_xmladd.php, and the XML reply decides whether b_uploaded is set
' to 1 or 0. The shared Conn must stay open for the whole run, because the row reader and every
' per-row command use it at the same time.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Image
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraReports.UI
Imports System.Net
Imports System.Xml
Imports System.Web
Imports System.Xml.XPath
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Partial Public Class SyncUp
    Inherits XtraForm

    Sub Upload_Booking()
        ' Opens the shared connection only when it is not already open, so a caller's open
        ' connection is reused rather than opened twice.
        If Conn.State = ConnectionState.Open Then
        Else
            Conn.Open()
        End If
        ' Pending row count, used only as the progress bar maximum. If the count query throws, the
        ' error is swallowed and the maximum stays 0.
        Dim xrcount As UInt32 = 0
        Try
            Using cmdr As New SqlCommand("Select count(*) from h_bookings where  b_uploaded=0 or b_uploaded is null", Conn)
                xrcount = cmdr.ExecuteScalar
            End Using
        Catch ex As Exception
        End Try
        PB2.Value = 0
        PB2.Maximum = xrcount
        ' A NULL b_uploaded counts as pending, the same as 0. Ordering by b_date sends older
        ' bookings first.
        Dim sitems As String = "Select * from h_bookings where  b_uploaded=0 or b_uploaded is null order by b_date"
        Using cmds As New SqlCommand(sitems, Conn)
            ' This reader stays open on Conn while the loop runs further commands on the same
            ' connection, so the connection must allow multiple active result sets.
            Using dtrs As SqlDataReader = cmds.ExecuteReader
                If dtrs.HasRows Then
                    Do While dtrs.Read

                        ' Any exception in this block skips only the current booking. Its
                        ' b_uploaded value is left as it was, so the row is picked up again on the
                        ' next run.
                        Try
                            ' A NULL id becomes an empty string, which then matches no dependant
                            ' or customer rows below.
                            Dim bid As String = IIf(IsDBNull(dtrs.Item("B_Id")), "", dtrs.Item("b_id"))
                            Dim bperson As Int16 = 0
                            Try
                                ' Persons is the dependant row count plus one for the main guest.
                                ' For example, two rows in h_bookingsdependant give b_persons=3.
                                Using cmdperson As New SqlCommand("select count(*) as  B_Persons from h_bookingsdependant where b_id = @bid", Conn)
                                    cmdperson.Parameters.AddWithValue("@bid", bid)
                                    bperson = cmdperson.ExecuteScalar
                                End Using
                                bperson += 1
                            Catch ex As Exception
                                ' If the count query fails, the booking is sent as a single
                                ' person.
                                bperson = 1
                            End Try
                            Dim GCode As String = "0"
                            Dim GType As String = "0"
                            Dim n_id As String = "0"
                            Dim ShortName As String = ""
                            Try
                                ' The same booking-to-customer join is run three times, once each
                                ' for gender, gtype_id and n_id. Each query has its own Try, so
                                ' one failure leaves only that value at its default of "0".
                                Using cmdper As New SqlCommand("select ch_gender from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @bid", Conn)
                                    cmdper.Parameters.AddWithValue("@bid", bid)
                                    ' ExecuteScalar returns Nothing when the join finds no
                                    ' customer, so ToString throws and GCode stays "0". A NULL
                                    ' gender becomes an empty string and is replaced by "1" on the
                                    ' next line.
                                    GCode = cmdper.ExecuteScalar.ToString
                                    If Len(GCode) < 1 Then GCode = "1"

                                End Using
                            Catch ex As Exception
                                MsgBox("uploadbooking:1:" & ex.Message)
                            End Try
                            Try
                                Using cmdgt As New SqlCommand("select gtype_id from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @bid", Conn)
                                    cmdgt.Parameters.AddWithValue("@bid", bid)
                                    ' Unlike gender, an empty or NULL gtype_id is sent as an empty
                                    ' value and not as a default.
                                    GType = cmdgt.ExecuteScalar.ToString

                                End Using
                            Catch ex As Exception
                                MsgBox("uploadbooking:2:" & ex.Message)
                            End Try
                            Try
                                Using cmdnn As New SqlCommand("select n_id from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @bid", Conn)
                                    cmdnn.Parameters.AddWithValue("@bid", bid)
                                    n_id = cmdnn.ExecuteScalar.ToString
                                End Using
                            Catch ex As Exception
                                MsgBox("uploadbooking:3:" & ex.Message)
                            End Try

                            Dim defaultVpId As Int16 = 2
                            Dim bno As String = IIf(IsDBNull(dtrs.Item("B_No")), "", dtrs.Item("b_no"))
                            Dim bnon As String = IIf(IsDBNull(dtrs.Item("B_Non")), "", dtrs.Item("B_Non"))
                            Dim bkey As String = IIf(IsDBNull(dtrs.Item("B_key")), "", dtrs.Item("b_key"))
                            ' Builds a yyyy-MM-dd date by hand. The month and day are zero-padded,
                            ' so month 3 and day 5 give "03" and "05". The year is not padded. A
                            ' NULL B_date makes CDate throw, and the booking is skipped.
                            Dim bdate As String = CDate(dtrs.Item("B_date")).Year.ToString & "-" & Format(CDate(dtrs.Item("B_date")).Month, "00") & "-" & Format(CDate(dtrs.Item("B_date")).Day, "00")
                            ' When checkoutdatetime is NULL, this all-zero placeholder is sent.
                            ' Otherwise the value is formatted as yyyy-MM-dd HH:mm:ss using the
                            ' 24-hour Hour property.
                            Dim bctime As String = "0000-00-00 00:00:00"
                            If Not IsDBNull(dtrs.Item("checkoutdatetime")) Then
                                bctime = Format(CDate(dtrs.Item("checkoutdatetime")).Year, "0000") & "-" & Format(CDate(dtrs.Item("checkoutdatetime")).Month, "00") & "-" & Format(CDate(dtrs.Item("checkoutdatetime")).Day, "00") & " " & Format(CDate(dtrs.Item("checkoutdatetime")).Hour, "00") & ":" & Format(CDate(dtrs.Item("checkoutdatetime")).Minute, "00") & ":" & Format(CDate(dtrs.Item("checkoutdatetime")).Second, "00")
                            End If
                            Dim bctdate As String = "0000-00-00"
                            If Not IsDBNull(dtrs.Item("checkoutdate")) Then
                                ' The outer Format with an empty pattern returns the built string
                                ' unchanged. The result is yyyy-MM-dd, or the all-zero placeholder
                                ' when the column is NULL.
                                bctdate = Format(CDate(dtrs.Item("checkoutdate")).Year.ToString & "-" & Format(CDate(dtrs.Item("checkoutdate")).Month, "00") & "-" & Format(CDate(dtrs.Item("checkoutdate")).Day, "00"), "")
                            End If
                            Dim bctimes As String = "00:00:00"
                            If Not IsDBNull(dtrs.Item("B_DateTime")) Then
                                ' Only the time of day is taken from B_DateTime. Its date part is
                                ' dropped.
                                bctimes = Format(CDate(dtrs.Item("B_DateTime")).Hour, "00") & ":" & Format(CDate(dtrs.Item("B_DateTime")).Minute, "00") & ":" & Format(CDate(dtrs.Item("B_DateTime")).Second, "00")
                            End If

                            ' A missing vp_id defaults to "1". The same value is sent twice, as
                            ' vp_id and as vpid.
                            Dim vpid As String = IIf(IsDBNull(dtrs.Item("vp_id")), "1", dtrs.Item("vp_id"))
                            Dim bcalc As String = IIf(IsDBNull(dtrs.Item("b_calcbalance")), "0", dtrs.Item("b_calcbalance"))
                            Dim buploaded As String = IIf(IsDBNull(dtrs.Item("b_uploaded")), "0", dtrs.Item("b_uploaded"))
                            Dim bfloor As String = IIf(IsDBNull(dtrs.Item("floor_id")), "0", dtrs.Item("floor_id"))
                            Dim bsid As String = IIf(IsDBNull(dtrs.Item("BS_Id")), "0", dtrs.Item("bs_id"))
                            Dim bcid As String = IIf(IsDBNull(dtrs.Item("Customer_id")), "0", dtrs.Item("customer_id"))
                            Dim bchno As String = IIf(IsDBNull(dtrs.Item("ch_no")), "", dtrs.Item("ch_no"))
                            Dim brental As String = IIf(IsDBNull(dtrs.Item("Rental")), "", dtrs.Item("rental"))
                            Dim bcalendar As String = IIf(IsDBNull(dtrs.Item("Calendar")), "", dtrs.Item("calendar"))
                            ' The four date ranges below have no NULL check. A NULL in any of them
                            ' throws in CDate, and the whole booking is skipped.
                            Dim bfromd As String = CDate(dtrs.Item("fromdate")).Year.ToString() & "-" & Format(CDate(dtrs.Item("fromdate")).Month, "00") & "-" & Format(CDate(dtrs.Item("fromdate")).Day, "00")
                            Dim btod As String = CDate(dtrs.Item("todate")).Year.ToString() & "-" & Format(CDate(dtrs.Item("todate")).Month, "00") & "-" & Format(CDate(dtrs.Item("todate")).Day, "00")
                            Dim bgfrom As String = CDate(dtrs.Item("GFromDate")).Year.ToString() & "-" & Format(CDate(dtrs.Item("GFromDate")).Month, "00") & "-" & Format(CDate(dtrs.Item("GFromDate")).Day, "00")
                            Dim bgto As String = CDate(dtrs.Item("GToDate")).Year.ToString() & "-" & Format(CDate(dtrs.Item("GToDate")).Month, "00") & "-" & Format(CDate(dtrs.Item("GToDate")).Day, "00")
                            ' Free-text columns are passed through Uri.EscapeDataString. Numbers
                            ' and the hand-built dates are appended as they are, because they hold
                            ' no characters that need escaping. The checkout values also appear
                            ' again in ostr5 under the names bcout and hb_checkoutdate.
                            Dim ostr As String = "b_id=" & Uri.EscapeDataString(bid) &
                                   "&b_no=" & Uri.EscapeDataString(bno) &
                                   "&B_Non=" & Uri.EscapeDataString(bnon) &
                                   "&b_key=" & Uri.EscapeDataString(bkey) &
                                   "&b_date=" & bdate &
                                   "&bs_id=" & bsid &
                                   "&customer_id=" & bcid &
                                   "&ch_num=" & Uri.EscapeDataString(bchno) &
                                   "&rental=" & Uri.EscapeDataString(brental) &
                                   "&calendar=" & Uri.EscapeDataString(bcalendar) &
                                   "&hb_time_from=" & bfromd &
                                   "&hb_time_to=" & btod &
                                   "&ucoutdt=" & bctime.ToString &
                                   "&checkoutdate=" & bctdate.ToString &
                                   "&B_DateTime=" & bctimes.ToString &
                                   "&vp_id=" & vpid.ToString &
                                   "&hb_g_from=" & bgfrom &
                                   "&hb_g_to=" & bgto
                            ' HFromDate and HToDate are taken as raw column values converted to
                            ' text, not reformatted like the other dates. Because of that they are
                            ' escaped when they are added to the query string.
                            Dim bhfromd As String = IIf(IsDBNull(dtrs.Item("HFromDate")), "", dtrs.Item("hfromdate"))
                            Dim bhtod As String = IIf(IsDBNull(dtrs.Item("HToDate")), "", dtrs.Item("htodate"))
                            Dim bdays As String = IIf(IsDBNull(dtrs.Item("Days")), "0", dtrs.Item("days"))
                            Dim bpeakdays As String = IIf(IsDBNull(dtrs.Item("PeakDays")), "0", dtrs.Item("peakdays"))
                            Dim bftime As String = IIf(IsDBNull(dtrs.Item("FromTime")), "", dtrs.Item("fromtime"))
                            Dim bttime As String = IIf(IsDBNull(dtrs.Item("ToTime")), "", dtrs.Item("totime"))
                            Dim bhours As String = IIf(IsDBNull(dtrs.Item("Hours")), "0", dtrs.Item("hours"))
                            Dim bmonths As String = IIf(IsDBNull(dtrs.Item("Months")), "0", dtrs.Item("months"))
                            Dim bapartid As String = IIf(IsDBNull(dtrs.Item("ApartmentId")), "0", dtrs.Item("apartmentid"))
                            Dim bnormp As String = IIf(IsDBNull(dtrs.Item("NormalPrice")), "0", dtrs.Item("normalprice"))
                            ' ostr1 carries the stay length and time fields. Counts such as days,
                            ' hours and months default to "0" when NULL.
                            Dim ostr1 As String = "&Hfromdate=" & Uri.EscapeDataString(bhfromd) &
                                "&htodate=" & Uri.EscapeDataString(bhtod) &
                                "&days=" & bdays &
                                "&peakdays=" & bpeakdays &
                                "&fromtime=" & Uri.EscapeDataString(bftime) &
                                "&totime=" & Uri.EscapeDataString(bttime) &
                                "&hours=" & bhours &
                                "&months=" & bmonths &
                                "&apartmentid=" & bapartid &
                                "&normalprice=" & bnormp
                            Dim bispeak As String = IIf(IsDBNull(dtrs.Item("IsPeakPrice")), "0", dtrs.Item("ispeakprice"))
                            ' Company_id defaults to "1" when NULL, but it is never appended to
                            ' any query-string part, so the server does not receive it.
                            Dim bcmp_id As String = IIf(IsDBNull(dtrs.Item("Company_id")), "1", dtrs.Item("company_id"))
                            Dim buid As String = IIf(IsDBNull(dtrs.Item("u_id")), "0", dtrs.Item("u_id"))
                            Dim bpeakp As String = IIf(IsDBNull(dtrs.Item("PeakPrice")), "0", dtrs.Item("peakprice"))
                            Dim brentalamt As String = IIf(IsDBNull(dtrs.Item("RentalAmount")), "0", dtrs.Item("rentalamount"))
                            Dim btotal As String = IIf(IsDBNull(dtrs.Item("Total")), "0", dtrs.Item("total"))
                            Dim bdiscount As String = IIf(IsDBNull(dtrs.Item("Discount")), "0", dtrs.Item("discount"))
                            Dim bnetamt As String = IIf(IsDBNull(dtrs.Item("NetAmount")), "0", dtrs.Item("netamount"))
                            Dim btotaltax As String = IIf(IsDBNull(dtrs.Item("TotalWithTax")), "0", dtrs.Item("totalwithtax"))
                            Dim bamountpaid As String = IIf(IsDBNull(dtrs.Item("AmountPaid")), "0", dtrs.Item("amountpaid"))
                            ' ostr2 carries the price and payment amounts. Each NULL amount is
                            ' sent as "0".
                            Dim ostr2 As String = "&ispeakprice=" & bispeak &
                                "&u_id=" & buid &
                                "&peakprice=" & bpeakp &
                                "&rentalamount=" & brentalamt &
                                "&total=" & btotal &
                                "&discount=" & bdiscount &
                                "&netamount=" & bnetamt &
                                "&totalwithtax=" & btotaltax &
                                "&amountpaid=" & bamountpaid

                            Dim bbalance As String = IIf(IsDBNull(dtrs.Item("BalanceAmount")), "0", dtrs.Item("balanceamount"))
                            Dim bvatrate As String = IIf(IsDBNull(dtrs.Item("VatRate")), "0", dtrs.Item("vatrate"))
                            Dim bvatamount As String = IIf(IsDBNull(dtrs.Item("VatAmount")), "0", dtrs.Item("vatamount"))
                            Dim blodtaxrate As String = IIf(IsDBNull(dtrs.Item("LodgingTaxRate")), "0", dtrs.Item("lodgingtaxrate"))
                            Dim blodtaxamount As String = IIf(IsDBNull(dtrs.Item("LodgingTaxAmount")), "0", dtrs.Item("lodgingtaxamount"))
                            Dim bdependants As String = IIf(IsDBNull(dtrs.Item("Dependants")), "0", dtrs.Item("dependants"))
                            Dim bdiscount_r_amt As String = IIf(IsDBNull(dtrs.Item("Discount_R_amt")), "0", dtrs.Item("discount_r_amt"))
                            Dim bcomments As String = IIf(IsDBNull(dtrs.Item("Comments")), "", dtrs.Item("comments"))
                            Dim bdt_id As String = IIf(IsDBNull(dtrs.Item("dt_id")), "0", dtrs.Item("dt_id"))
                            Dim btaxincluded As String = IIf(IsDBNull(dtrs.Item("taxincluded")), "0", dtrs.Item("taxincluded"))
                            Dim bs1 As String = IIf(IsDBNull(dtrs.Item("s1")), "0", dtrs.Item("s1"))
                            Dim bdbuser As String = IIf(IsDBNull(dtrs.Item("bdUserName")), "", dtrs.Item("bdUserName"))
                            ' Text values are escaped before they go into the query
                            ' string. An unescaped & would start a new parameter, and an unescaped
                            ' # would cut the URL off at a fragment. Numeric and date values are
                            ' appended as they are.
                            bcomments = Uri.EscapeDataString(bcomments)
                            Dim ostr3 As String = "&balanceamount=" & bbalance &
                                "&vatrate=" & bvatrate &
                                "&vatamount=" & bvatamount &
                                "&lodgingtaxrate=" & blodtaxrate &
                                "&lodgingtaxamount=" & blodtaxamount &
                                "&dependants=" & bdependants &
                                "&discount_r_amt=" & bdiscount_r_amt &
                                "&comments=" & bcomments &
                                "&dt_id=" & bdt_id
                            ' The bookingclosed value is sent as 1 when the column equals True and
                            ' 0 otherwise, a NULL included.
                            Dim bbookinclosed As String = IIf(Not IsDBNull(dtrs.Item("bookingclosed")) AndAlso dtrs.Item("bookingclosed") = True, 1, 0)
                            ' gWh_ID comes from outside this method and is sent with every booking
                            ' in the run.
                            Dim ostr4 As String = "&wh_id=" & gWh_ID.ToString() &
                             "&bookingclosed=" & bbookinclosed.ToString()
                            ' ostr5 adds the values gathered by the scalar queries above, plus the
                            ' local b_uploaded value as it was read, which is 0 for every row
                            ' selected.
                            Dim ostr5 As String = "&b_persons=" & bperson.ToString() &
                                        "&ch_gender=" & GCode.ToString() &
                                        "&gtype_id=" & GType.ToString() &
                                        "&n_id=" & n_id.ToString() &
                                    "&bcout=" & bctime.ToString &
                                    "&hb_checkoutdate=" & bctdate.ToString &
                                    "&vpid=" & vpid.ToString() &
                                    "&b_calcbalance=" & bcalc.ToString() &
                                    "&b_uploaded=" & buploaded.ToString() &
                                    "&floor_id=" & bfloor.ToString()
                            Dim ostr6 As String = "&taxincluded=" & btaxincluded.ToString() &
                                    "&s1=" & bs1.ToString() &
                                    "&bdUserName=" & Uri.EscapeDataString(bdbuser.ToString())
                            ' The seven parts are joined in a fixed order. Each part after the
                            ' first starts with "&", so the joined string is a single well-formed
                            ' query string.
                            Dim str As String = ostr + ostr1 +
                               ostr2 + ostr3 + ostr4 + ostr5 + ostr6

                            Using oWebClient As New WebClient
                                Dim xml As New XmlDocument
                                ' The whole booking travels in the URL of a GET request.
                                ' DownloadString throws on HTTP errors, and LoadXml throws if the
                                ' reply is not XML. Either way the outer Catch skips the row.
                                Dim URL As String = Address_Srvr & "booking_xmladd.php?" & str
                                xml.LoadXml(oWebClient.DownloadString(URL))
                                Threading.Thread.Sleep(300)
                                ' Each bookings element is expected to hold a booking descendant.
                                ' If it is missing, SelectSingleNode returns Nothing, InnerText
                                ' throws, and the outer Catch handles it.
                                Dim nodes As XmlNodeList = xml.GetElementsByTagName("bookings")
                                Threading.Thread.Sleep(300)
                                ' With several bookings elements in a reply, each one applies its
                                ' own status, so the last element's update is the one that
                                ' remains.
                                For Each node As XmlNode In nodes
                                    Dim status As String = node.SelectSingleNode("descendant::booking").InnerText
                                    WriteLog("booking upload result = " & status)
                                    Debug.Write(status)
                                    ' The match is exact and case-sensitive. Only "success" marks
                                    ' the row as uploaded.
                                    If status = "success" Then
                                        Dim sup As String = "update h_bookings set b_uploaded=1 where b_id=@bid"
                                        Using cmdup As New SqlCommand(sup, Conn)
                                            cmdup.Parameters.AddWithValue("@bid", bid)
                                            Dim mi As Integer = cmdup.ExecuteNonQuery
                                        End Using
                                        add_item("Uploaded: " & bid.ToString)
                                    ElseIf status = "fail" Then
                                        Dim sup As String = "update h_bookings set b_uploaded=0 where b_id=@bid"
                                        Using cmdup As New SqlCommand(sup, Conn)
                                            cmdup.Parameters.AddWithValue("@bid", bid)
                                            Dim mi As Integer = cmdup.ExecuteNonQuery
                                        End Using
                                        add_item("Failed: ")
                                    End If
                                Next
                            End Using
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                            WriteLog("uploadbooking:x:" & ex.Message)
                        End Try
                        ' The 500 ms pause spaces out requests to the server. DoEvents lets the
                        ' form repaint the progress bar, because the whole loop runs on the UI
                        ' thread.
                        Threading.Thread.Sleep(500)
                        Application.DoEvents()

                        ' The progress bar advances for every row processed, whether it succeeded
                        ' or not. If more rows appear than were counted, or the count failed and
                        ' left Maximum at 0, setting Value past Maximum throws and the error is
                        ' swallowed.
                        Try
                            PB2.Value += 1
                        Catch ex As Exception
                        End Try
                    Loop
                End If
            End Using
        End Using
        ' The number reported is the progress bar value, so it counts rows processed up to the
        ' bar's maximum, not only the rows the server accepted.
        add_item(PB2.Value.ToString & " bookings Uploaded......")
    End Sub
End Class
