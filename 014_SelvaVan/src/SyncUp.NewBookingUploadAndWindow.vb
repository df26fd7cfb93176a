' Sends each local booking not yet uploaded to a remote PHP endpoint as one GET query string,
' reads the XML reply and sets the row's b_uploaded flag from it, while PB2 and ListBox1 show
' progress. Upload_Booking_new uses the shared Conn for the pending count, for the main reader and
' for the per-row lookups and flag updates run while that reader is still open. CheckNetConnection
' asks the same server, via Address_Srvr, whether it is reachable and records the answer in
' internet_conn and Label1. add_item is the one place that writes progress lines, and the
' remaining handlers only minimize the window.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Net
Partial Public Class SyncUp
  Inherits DevExpress.XtraEditors.XtraForm

  ''' <summary>
  ''' Works one row at a time, oldest b_date first: it gathers extra values with separate queries,
  ''' builds the query string, calls booking_xmladd_new.php, and marks the row uploaded only when
  ''' the reply says "success". An error on one row is shown and logged, and the loop moves on to
  ''' the next row.
  ''' </summary>
  Private Sub Upload_Booking_new()
    ' The connection is opened only when it is not already open, and it is left open when the
    ' method ends.
    If Conn.State = ConnectionState.Open Then
    Else
      Conn.Open()
    End If

    ' The pending count only sets the progress bar's maximum. If the count query throws, ss stays
    ' 0.
    Dim ss As UInteger = 0
    Try
      Using CommandC As SqlCommand = New SqlCommand("Select count(*) from h_bookings where  b_uploaded=0", Conn)
        ss = CommandC.ExecuteScalar
      End Using
    Catch ex As Exception
    End Try

      PB2.Value = 0
      PB2.Maximum = ss
    Dim bookingid As String 
    ' Holds the person count. A count too large for Int16 throws in the conversion, and the catch
    ' then sets it to 1.
    Dim bookingnumber As Int16 
    Dim bookingno As String
    Dim bookingkey As String 
    Dim bookingdate As String 
    Dim bookingstatus As String 
    Dim customerid As String
    Dim chnumber As String
    Dim rental As  String 
    Dim calendar As String
    Dim fromdate As String 
    Dim todate As String
    Dim checkoutdatetime As String
    Dim checkoutdate As String
    Dim bookingtime As String
    Dim bookingvpid As String
    Dim RentalDays As String
    Dim RentalHours As String
    Dim RentalMonths As String
    Dim HFromDate As String
    Dim HToDate As String
    Dim Days As String
    Dim PeakDays As String
    Dim FromTime As String
    Dim ToTime As String
    Dim Hours As String
    Dim Months As String
    Dim ApartmentId As String
    Dim NormalPrice As String
    Dim IsPeakPrice As String
    Dim CustomerGender As String
    Dim CustomerType As String
    Dim Nationality As String
    Dim Company_id As String
    Dim u_id As String
    Dim Peakprice As String
    Dim Rentalamount As String
    Dim Total As String
    Dim Discount As String
    Dim netamount As String
    Dim Totalwithtax As String
    Dim AmountPaid As String
    Dim BalanceAmount As String
    Dim VatRate As String
    Dim Vatamount As String
    Dim LodgingTaxRate As String
    Dim LodgingTaxAmount As String
    Dim Dependants As String
    Dim Discount_R_Amt As String
    Dim comments As String
    Dim dt_id As String
    Dim whID As String

    Dim BookingClosed As String

    ' The reader stays open on Conn while the loop runs further commands and updates on the same
    ' connection.
    Using command As SqlCommand = New SqlCommand("Select * from h_bookings where  b_uploaded=0 order by b_date ", Conn)
      Using reader As SqlDataReader = command.ExecuteReader()
        If reader.HasRows Then
          While reader.Read
            Try
              ' IIf evaluates both arms, so the column is always read, and a NULL becomes the
              ' default given. The same pattern below uses "" for text and "0" or "1" for numbers.
              bookingid = IIf(IsDBNull(reader("B_Id")) = True, "", reader("b_id"))
              bookingnumber = 0
              Try
                ' The persons count is the dependant rows plus one for the booking's own customer.
                ' For example, 2 dependant rows give b_persons=3. If the query throws, the value
                ' is 1.
                Using CommandC As SqlCommand = New SqlCommand("select count(*) as  B_Persons from h_bookingsdependant where b_id = @b_id", Conn)
                  CommandC.Parameters.AddWithValue("@b_id", bookingid)
                  bookingnumber = CommandC.ExecuteScalar()
                End Using
                bookingnumber = bookingnumber + 1
              Catch ex As Exception
                bookingnumber = 1
              End Try
              ' These defaults are sent when a lookup below throws. If the join finds no customer,
              ' ExecuteScalar returns Nothing and ToString throws, so a message box appears and
              ' the default stays.
              CustomerGender = "0"
              CustomerType = "0"
              Nationality = "0"
              whID = ""
              Try
                Using CommandC As SqlCommand = New SqlCommand("select ch_gender from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @b_id", Conn)
                  CommandC.Parameters.AddWithValue("@b_id", bookingid)
                  CustomerGender = CommandC.ExecuteScalar.ToString
                  ' A NULL ch_gender converts to an empty string, which is sent as "1". The "0"
                  ' default survives only when the query throws.
                  If Len(CustomerGender) < 1 Then
                    CustomerGender = "1"
                  End If
                End Using
              Catch ex As Exception
                MsgBox("uploadbooking:1:" & ex.Message)
              End Try
              Try
                Using CommandC As SqlCommand = New SqlCommand("select gtype_id from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @b_id", Conn)
                  CommandC.Parameters.AddWithValue("@b_id", bookingid)
                  CustomerType = CommandC.ExecuteScalar.ToString
                End Using
              Catch ex As Exception
                MsgBox("uploadbooking:2:" & ex.Message)
              End Try
              Try
                Using CommandC As SqlCommand = New SqlCommand("select n_id from h_bookings as b inner join h_customer as c on b.customer_id = c.ch_id where b_id = @b_id", Conn)
                  CommandC.Parameters.AddWithValue("@b_id", bookingid)
                  Nationality = CommandC.ExecuteScalar.ToString
                End Using
              Catch ex As Exception
                MsgBox("uploadbooking:3:" & ex.Message)
              End Try
              bookingstatus = 2
              bookingno = IIf(IsDBNull(reader("B_No")) = True, "", reader("b_no"))
              bookingkey = IIf(IsDBNull(reader("B_key")) = True, "", reader("b_key"))
              ' Built as year-MM-dd with zero-padded month and day. For example, day 5 of month 3
              ' gives "...-03-05".
              bookingdate = CType(reader("B_date"), Date).Year.ToString & "-" & Format(CType(reader("B_date"), Date).Month, "00") & "-" & Format(CType(reader("B_date"), Date).Day, "00")
              ' "0000-00-00" is sent when the booking has no checkout date and time.
              checkoutdatetime = "0000-00-00"
              If Not IsDBNull(reader("checkoutdatetime")) Then
                ' Uses the layout yyyy-MM-dd HH:mm:ss. Hour comes from Date.Hour, so it is on the
                ' 24-hour clock (0–23).
                checkoutdatetime = Format(CType(reader("checkoutdatetime"), Date).Year, "0000") & "-" & Format(CType(reader("checkoutdatetime"), Date).Month, "00") & "-" & Format(CType(reader("checkoutdatetime"), Date).Day, "00") & " " & Format(CType(reader("checkoutdatetime"), Date).Hour, "00") & ":" & Format(CType(reader("checkoutdatetime"), Date).Minute, "00") & ":" & Format(CType(reader("checkoutdatetime"), Date).Second, "00")
              End If
              checkoutdate = "0000-00-00"
              If Not IsDBNull(reader("checkoutdate")) Then
                checkoutdate = Format(CType(reader("checkoutdate"), Date).Year.ToString & "-" & Format(CType(reader("checkoutdate"), Date).Month, "00") & "-" & Format(CType(reader("checkoutdate"), Date).Day, "00"), "")
              End If
              ' Only the time of day from b_datetime is sent, as HH:mm:ss.
              bookingtime = Format(CType(reader("b_datetime"), Date).Hour, "00") & ":" & Format(CType(reader("b_datetime"), Date).Minute, "00") & ":" & Format(CType(reader("b_datetime"), Date).Second, "00")
              ' A NULL vp_id is sent as "1", unlike the other numeric columns, which fall back to
              ' "0".
              bookingvpid = IIf(IsDBNull(reader("vp_id")) = True, "1", reader("vp_id"))
              bookingstatus = IIf(IsDBNull(reader("BS_Id")) = True, "0", reader("bs_id"))
              customerid = IIf(IsDBNull(reader("Customer_id")) = True, "0", reader("customer_id"))
              chnumber = IIf(IsDBNull(reader("ch_no")) = True, "", reader("ch_no"))
              rental = IIf(IsDBNull(reader("Rental")) = True, "", reader("rental"))
              calendar = IIf(IsDBNull(reader("Calendar")) = True, "", reader("calendar"))
              fromdate = CType(reader("gfromdate"), Date).Year.ToString & "-" & Format(CType(reader("gfromdate"), Date).Month, "00") & "-" & Format(CType(reader("gfromdate"), Date).Day, "00")
              todate = CType(reader("gtodate"), Date).Year.ToString & "-" & Format(CType(reader("gtodate"), Date).Month, "00") & "-" & Format(CType(reader("gtodate"), Date).Day, "00")
              ' Text values are escaped as they are joined into the query string. Each checkout
              ' value, the booking time and vp_id are sent again later under a second parameter name.
              Dim S_str As String = "b_id=" & bookingid & "&b_no=" & Uri.EscapeDataString(bookingno) & "&b_key=" & Uri.EscapeDataString(bookingkey) & "&b_date=" & bookingdate & "&bs_id=" & bookingstatus & "&customer_id=" & customerid & "&ch_num=" & Uri.EscapeDataString(chnumber) & "&rental=" & Uri.EscapeDataString(rental) & "&calendar=" & Uri.EscapeDataString(calendar) & "&gfromdate=" & fromdate & "&gtodate=" & todate & "&ucoutdt=" & checkoutdatetime.ToString & "&checkoutdate=" & checkoutdate.ToString & "&ucintime=" & bookingtime.ToString & "&vp_id=" & bookingvpid.ToString
              ' Free-text values are escaped when they are appended. Numeric values such as days,
              ' hours and prices are appended as they are.
              HFromDate = IIf(IsDBNull(reader("HFromDate")) = True, "", reader("hfromdate"))
              HToDate = IIf(IsDBNull(reader("HToDate")) = True, "", reader("htodate"))
              Days = IIf(IsDBNull(reader("Days")) = True, "0", reader("days"))
              PeakDays = IIf(IsDBNull(reader("PeakDays")) = True, "0", reader("peakdays"))
              FromTime = IIf(IsDBNull(reader("FromTime")) = True, "", reader("fromtime"))
              ToTime = IIf(IsDBNull(reader("ToTime")) = True, "", reader("totime"))
              Hours = IIf(IsDBNull(reader("Hours")) = True, "", reader("hours"))
              Months = IIf(IsDBNull(reader("Months")) = True, "", reader("months"))
              ApartmentId = IIf(IsDBNull(reader("ApartmentId")) = True, "0", reader("apartmentid"))
              NormalPrice = IIf(IsDBNull(reader("NormalPrice")) = True, "0", reader("normalprice"))
              S_str = S_str & "&Hfromdate=" & Uri.EscapeDataString(HFromDate) & "&htodate=" & Uri.EscapeDataString(HToDate) & "&days=" & Days & "&peakdays=" & PeakDays & "&fromtime=" & Uri.EscapeDataString(FromTime) & "&totime=" & Uri.EscapeDataString(ToTime) & "&hours=" & Hours & "&months=" & Months & "&apartmentid=" & ApartmentId & "&normalprice=" & NormalPrice
              IsPeakPrice = IIf(IsDBNull(reader("IsPeakPrice")) = True, "0", reader("ispeakprice"))
              Company_id = IIf(IsDBNull(reader("Company_id")) = True, "0", reader("company_id"))
              u_id = IIf(IsDBNull(reader("u_id")) = True, "0", reader("u_id"))
              Peakprice = IIf(IsDBNull(reader("PeakPrice")) = True, "0", reader("peakprice"))
              Rentalamount = IIf(IsDBNull(reader("RentalAmount")) = True, "0", reader("rentalamount"))
              Total = IIf(IsDBNull(reader("Total")) = True, "0", reader("total"))
              Discount = IIf(IsDBNull(reader("Discount")) = True, "0", reader("discount"))
              netamount = IIf(IsDBNull(reader("NetAmount")) = True, "0", reader("netamount"))
              Totalwithtax = IIf(IsDBNull(reader("TotalWithTax")) = True, "0", reader("totalwithtax"))
              AmountPaid = IIf(IsDBNull(reader("AmountPaid")) = True, "0", reader("amountpaid"))
              S_str = S_str & "&ispeakprice=" & IsPeakPrice & "&u_id=" & u_id & "&peakprice=" & Peakprice & "&rentalamount=" & Rentalamount & "&total=" & Total & "&discount=" & Discount & "&netamount=" & netamount & "&totalwithtax=" & Totalwithtax & "&amountpaid=" & AmountPaid
              BalanceAmount = IIf(IsDBNull(reader("BalanceAmount")) = True, "0", reader("balanceamount"))
              VatRate = IIf(IsDBNull(reader("VatRate")) = True, "0", reader("vatrate"))
              Vatamount = IIf(IsDBNull(reader("VatAmount")) = True, "0", reader("vatamount"))
              LodgingTaxRate = IIf(IsDBNull(reader("LodgingTaxRate")) = True, "0", reader("lodgingtaxrate"))
              LodgingTaxAmount = IIf(IsDBNull(reader("LodgingTaxAmount")) = True, "0", reader("lodgingtaxamount"))
              Dependants = IIf(IsDBNull(reader("Dependants")) = True, "0", reader("dependants"))
              Discount_R_Amt = IIf(IsDBNull(reader("Discount_R_amt")) = True, "0", reader("discount_r_amt"))
              comments = IIf(IsDBNull(reader("Comments")) = True, "", reader("comments"))
              dt_id = IIf(IsDBNull(reader("dt_id")) = True, "0", reader("dt_id"))
              whID = IIf(IsDBNull(reader("wh_id")) = True, "", reader("wh_id"))
              ' A literal '#' in the URL would start a fragment and cut off the rest of the query.
              ' Any '#' left after escaping is therefore encoded as %23.
              comments = Uri.EscapeDataString(comments)
              comments = comments.Replace("#", "%23")
              S_str = S_str & "&balanceamount=" & BalanceAmount & "&vatrate=" & VatRate & "&vatamount=" & Vatamount & "&lodgingtaxrate=" & LodgingTaxRate & "&lodgingtaxamount=" & LodgingTaxAmount & "&dependants=" & Dependants & "&discount_r_amt=" & Discount_R_Amt & "&comments=" & comments & "&dt_id=" & dt_id & "&wh_id=" & Uri.EscapeDataString(whID)
              ' Sent as 1 or 0, a NULL as 0.
              BookingClosed = "&bookingclosed=" & IIf(Not IsDBNull(reader("bookingclosed")) AndAlso reader("bookingclosed") = True, 1, 0).ToString
              ' Appends the person count and the three customer lookups gathered before the string
              ' was started.
              S_str = S_str & BookingClosed & "&b_persons=" & bookingnumber.ToString & "&ch_gender=" & CustomerGender.ToString & "&gtype_id=" & CustomerType.ToString & "&n_id=" & Nationality.ToString & "&bcout=" & checkoutdatetime.ToString & "&hb_checkoutdate=" & checkoutdate.ToString & "&bcin=" & bookingtime.ToString & "&vpid=" & bookingvpid.ToString
              Dim client As New WebClient()
              Dim doc As New XmlDocument()
              ' DownloadString sends the whole booking as a single GET. A reply that is not
              ' well-formed XML makes LoadXml throw, and the row then falls to the per-row catch.
              Dim xminsertpath As String = Address_Srvr & "booking_xmladd_new.php?" & S_str
              doc.LoadXml(client.DownloadString(xminsertpath))
              System.Threading.Thread.Sleep(300)
              Dim nodes As XmlNodeList = doc.GetElementsByTagName("bookings")
              System.Threading.Thread.Sleep(300)
              For Each node As XmlNode In nodes
                ' Each bookings element must contain a booking descendant whose text is the
                ' status. If it is missing, SelectSingleNode returns Nothing and InnerText throws
                ' into the per-row catch.
                Dim blobIDs As String = node.SelectSingleNode("descendant::booking").InnerText
                WriteLog("booking upload result = " & blobIDs)
                Debug.Write(blobIDs)
                ' Only the exact text "success" sets b_uploaded=1. "fail" writes 0 again, so the
                ' row is picked up on the next run. Any other text changes nothing and adds no
                ' list line.
                If blobIDs = "success" Then
                  Dim strQuery As String = "update h_bookings set b_uploaded=1 where b_id=@b_id"
                  Dim command1 As SqlCommand = New SqlCommand(strQuery, Conn)
                  command1.Parameters.AddWithValue("@b_id", bookingid)
                  Dim rowsAffected As Integer = command1.ExecuteNonQuery()
                  add_item("Uploaded: " & bookingid.ToString)
                ElseIf blobIDs = "fail" Then
                  Dim strQuery As String = "update h_bookings set b_uploaded=0 where b_id=@b_id"
                  Dim command1 As SqlCommand = New SqlCommand(strQuery, Conn)
                  command1.Parameters.AddWithValue("@b_id", bookingid)
                  Dim rowsAffected As Integer = command1.ExecuteNonQuery()
                  add_item("Failed: ")
                End If
              Next node
            Catch ex As Exception
              ' The row is not marked, and the error is both shown and written to the log.
              MessageBox.Show(ex.Message)
              WriteLog("uploadbooking:x:" & ex.Message)
            End Try
            System.Threading.Thread.Sleep(500)
            ' Lets the form repaint and handle input between rows, since this loop updates PB2 and
            ' ListBox1 directly.
            Application.DoEvents()
            Try
              ' If more rows arrive than were counted, raising Value above Maximum throws. The
              ' error is ignored, so the bar stays at Maximum.
              PB2.Value = PB2.Value + 1
            Catch ex As Exception
            End Try
          End While
        End If
      End Using
    End Using
    ' PB2.Value counts rows attempted, capped at the maximum, not rows the server accepted.
    add_item(PB2.Value.ToString & " bookings_new Uploaded......")
  End Sub
  ''' <summary>
  ''' Treats the cloud as connected only when the server's XML reply says so, and updates
  ''' internet_conn and the status label to match.
  ''' </summary>
  Private Sub CheckNetConnection()
    ' The flag is reset first, so any failure below leaves it at 0.
    internet_conn = 0
    Try
      Dim client As New WebClient()
      Dim doc As New XmlDocument()
      Dim xminsertpath As String = Address_Srvr & "internet-check.php"
      doc.LoadXml(client.DownloadString(xminsertpath))
      Dim nodes As XmlNodeList = doc.GetElementsByTagName("Data")
      For Each node As XmlNode In nodes
        ' If several Data nodes arrive, the last one wins. Val turns non-numeric text into 0.
        internet_conn = Val(node.SelectSingleNode("descendant::Internet").InnerText)
      Next node
      ' Only the exact value 1 counts as connected.
      If internet_conn = 1 Then
        Label1.Text = "Cloud Connected"
        Label1.ForeColor = Color.Green
      Else
        Label1.Text = "Cloud Disconnected"
        Label1.ForeColor = Color.Red
      End If
    Catch ex As Exception
      ' A network error or malformed reply shows the same disconnected state as an answer of 0.
      internet_conn = 0
      Label1.Text = "Cloud Disconnected"
      Label1.ForeColor = Color.Red
    End Try
  End Sub
  Private Sub add_item(ByVal str As String)
    ListBox1.Items.Add(str)
    ' Selecting the newest item scrolls the list so the latest progress line stays visible.
    ListBox1.SelectedIndex = ListBox1.Items.Count - 1
  End Sub
  Private Sub SyncUp_Resize(sender As Object, e As EventArgs)
  End Sub
  ''' <summary>
  ''' Both this button and PictureBox1 only minimize the form. Neither closes it or stops a running
  ''' upload.
  ''' </summary>
  Private Sub Minimize_BTN_Click(sender As Object, e As EventArgs)
    Me.WindowState = FormWindowState.Minimized
  End Sub
  Private Sub PictureBox1_Click(sender As Object, e As EventArgs)
    Me.WindowState = FormWindowState.Minimized
  End Sub
End Class
