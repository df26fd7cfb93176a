' Lists NTMP-posted bookings in a date range and sends a chosen booking to the gateway's
' createOrUpdateBooking endpoint, then records the outcome. Populate_NTMP_Transactions fills
' bookingsTable with one aggregated row per booking group; its column names match the JSON fields.
' ProcessClickedRow copies one of those rows into jdc, serializes it into jsonData and loads the
' row's gateway credentials into form fields. SendDataToNTMP then posts jsonData, logs the reply
' through InsertLogStatus and writes the result back through UpdateBookingStatus, in that order.
' The log buttons read nmtp_log for the focused grid row and show the rows in modal forms.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json.Linq
Imports System.Runtime.Remoting.Metadata.W3cXsd2001

Public Class NTMP_Form
    ''' <summary>
    ''' One instance is reused for every send; ProcessClickedRow overwrites each property it sets
    ''' before serializing, so values never carry over between bookings.
    ''' </summary>
    Dim jdc As JsonDataClass = New JsonDataClass()
    ''' <summary>
    ''' Holds the request body built by ProcessClickedRow; SendDataToNTMP sends it and also stores
    ''' it as the log's post data.
    ''' </summary>
    Dim jsonData As String
    ''' <summary>
    ''' Booking key used by SendDataToNTMP as the nmtp_log table_id and as the B_Id of the
    ''' h_bookings row it updates.
    ''' </summary>
    Private bookingId As Integer = 0
    Private errorCode As String = ""
    ''' <summary>
    ''' Shared by the grid and ProcessClickedRow; it is cleared and refilled in place, so the grid
    ''' stays bound to the same object.
    ''' </summary>
    Dim bookingsTable As New DataTable
    ''' <summary>
    ''' apiKey, UserName and Password are set from the selected row by ProcessClickedRow and read by
    ''' SendDataToNTMP, so they must be set before each send.
    ''' </summary>
    Dim apiKey As String
    Dim UserName As String
    Dim Password As String
    ''' <summary>
    ''' Only holds command text; the log queries build a new SqlCommand from it each time.
    ''' </summary>
    Private GSQLCmd As New SqlCommand
    ''' <summary>
    ''' Reused by both log viewers, which clear its rows and its tables before each fill.
    ''' </summary>
    Private ds_Log As New DataSet
    ''' <summary>
    ''' Builds the branch list with row 0 "[كل الفروع]" first. If the query fails, the combo is left
    ''' without a data source and the error is shown.
    ''' </summary>
    Private Sub PopulateMainBranch()
        Dim SQLString As String = ""
        Try
            ' Create a DataTable with an additional row
            Dim dt As New DataTable()
            dt.Columns.Add("wh_id", GetType(Integer))
            dt.Columns.Add("wh_name", GetType(String))
            dt.Rows.Add(0, "[كل الفروع]") ' Additional row to be inserted at the top


            SQLString = "select wh_id, wh_name from [Oblalin1].[dbo].[vCombinedConfig] WHERE wh_staging_ntmp=1"

            Dim da As New SqlDataAdapter
            Dim ds As New DataSet

            Using cmd = New SqlCommand(SQLString, Conn)
                da.SelectCommand = cmd
                da.Fill(ds)
            End Using
            ' Merge appends the queried rows after the placeholder because the column names match,
            ' so the placeholder stays first with wh_id 0.
            dt.Merge(ds.Tables(0))

            MainBranchCMB.Properties.DataSource = dt
            MainBranchCMB.Properties.ValueMember = "wh_id"
            MainBranchCMB.Properties.DisplayMember = "wh_name"


            ' Selects the placeholder row, since its wh_id is 0.
            MainBranchCMB.EditValue = 0

            'Configure GridView
            MainBranchCMB.Properties.View.PopulateColumns(dt)
            ' Hides the id so the drop-down shows only branch names.
            MainBranchCMB.Properties.View.Columns("wh_id").Visible = False
            MainBranchCMB.Properties.View.Columns("wh_name").Visible = True
            MainBranchCMB.Properties.View.OptionsView.ShowColumnHeaders = False

        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub NTMP_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both pickers start at today, so the first load lists only bookings dated today. They
        ' must be set before Populate_NTMP_Transactions reads them.
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        Call PopulateMainBranch()
        Populate_NTMP_Transactions()
    End Sub
    Sub Populate_NTMP_Transactions()
        ' Clear removes rows but keeps the columns, and Fill below adds fresh rows to that schema.
        bookingsTable.Clear()
        ' The inner query filters on ntmp_posted = 1 and on B_date lying within both date ranges.
        ' Each of its rows is one booking joined with its receipts, and the outer query groups
        ' these rows into per-booking JSON fields. For example, an open booking with no ntmp_trnid
        ' gets transactionTypeId 2 and cuFlag 1. Once a transaction id is stored, an open booking
        ' gets cuFlag 2. A closed booking with no id gets transactionTypeId 3 and cuFlag 1.
        Dim QueryString As String = "SELECT 
    REPLACE(B_No, '-', '') AS bookingNo, 
    nmtp_code AS nationalityCode,  
    REPLACE(MIN(replace(receipt_fromdate, '-', '')), '-', '') AS checkInDate,
    CONVERT(VARCHAR, MAX(receipt_todate), 112) AS checkOutDate,
    DATEDIFF(day, MIN(replace(receipt_fromdate, '-', '')), MAX(receipt_todate)) AS totalDurationDays,
    MAX(a_name) AS allotedRoomNo,
    CASE WHEN MAX(Rental) = 'd' THEN 1 WHEN MAX(Rental) = 'm' THEN 4 END AS roomRentType,
    CAST(ROUND(MAX(RentalAmount), 2) AS DECIMAL(10, 2)) AS dailyRoomRate,
    SUM(r_amt_without_tax) AS totalRoomRate,
    SUM(Vat_Amount) AS vat,
    SUM(LodgingTaxAmount) AS municipalityTax,
    FORMAT(CASE WHEN SUM(Discount) = 0 THEN 0.00 ELSE SUM(Discount) END, 'N2') AS discount,
    MAX(AmountPaid) AS grandTotal,
    CASE 
        WHEN MAX(CAST(BookingClosed AS INT)) = 0 AND MAX(ntmp_trnid) = '' THEN 2
        WHEN MAX(CAST(BookingClosed AS INT)) = 1 AND MAX(ntmp_trnid) = '' THEN 3
        ELSE 2
    END AS transactionTypeId,
    MAX(ch_gender) AS gender,
    MAX(ntmp_trnid) AS transactionId,
    FORMAT(MIN(B_DateTime), 'HHmmss') AS checkInTime,
    REPLACE(FORMAT(COALESCE(MAX(checkoutdatetime), '1900-01-01T12:00:00'), 'HHmmss'), ':', '') AS checkOutTime,
    MAX(gtype_id) AS customerType,
    1 AS noOfGuest,
    MAX(ntmp) AS roomType,
    ISNULL(MAX(vp_id), 1) AS purposeOfVisit,
    0 AS dateOfBirth,
    MAX(ptg_id) AS paymentType,
    CASE 
        WHEN MAX(atype_id) IN (1, 2, 5, 8, 9) THEN 1
        WHEN MAX(atype_id) IN (3, 4) THEN 2
        WHEN MAX(atype_id) IN (6, 7) THEN 3
    END AS noOfRooms,  
    CASE 
        WHEN MAX(ntmp_trnid) = '' and MAX(CAST(BookingClosed AS INT)) = 0 THEN 1
        WHEN MAX(ntmp_trnid) <> '' and MAX(CAST(BookingClosed AS INT)) = 0 THEN 2
        WHEN MAX(ntmp_trnid) <> '' and MAX(CAST(BookingClosed AS INT)) = 1 THEN 1
        ELSE 1
    END AS cuFlag,
    'elrofen' AS channel,
    MAX(wh_gatewayapikey_ntmp) AS wh_gatewayapikey_ntmp,
    MAX(wh_authorization_ntmp) AS wh_authorization_ntmp,
    MAX(wh_username_ntmp) AS wh_username_ntmp,
    MAX(wh_password_ntmp) AS wh_password_ntmp,
    MAX(wh_staging_ntmp) AS wh_staging_ntmp,
    MAX(ntmp_posted) AS ntmp_posted,
    MAX(ntmp_correlationId) AS ntmp_correlationId,
    MIN(receipt_fromdate) AS MinFromDate,
    MAX(B_Id) AS B_Id,
    MAX(receipt_todate) AS MaxToDate,
    MAX(hb_checkoutposted) AS hb_checkoutposted, 
    MAX(log_errorcodes) AS log_errorcodes
FROM (
    SELECT 
        b.B_Id, apart2.atype_id,
        b.BookingClosed,
        b.hb_checkoutposted,
        w.wh_gatewayapikey_ntmp,
        w.wh_authorization_ntmp,
        w.wh_username_ntmp,
        w.wh_password_ntmp,
        w.wh_staging_ntmp,
        r.total_received,
        r.Vat_Amount,
        r.LodgingTaxAmount,
        (r.total_received - r.Vat_Amount - r.LodgingTaxAmount) AS r_amt_without_tax,
        b.B_No, n.nmtp_code,
        1 AS hb_persons,
         TRY_CAST(FORMAT(
    CASE 
        WHEN b.Rental = 'm' THEN 
            MAX(AmountPaid) / 
            CASE 
                WHEN DATEDIFF(day, MIN(receipt_fromdate), MAX(receipt_todate)) = 0 THEN 1 
                ELSE DATEDIFF(day, MIN(receipt_fromdate), MAX(receipt_todate))
            END
        WHEN b.Rental = 'd' THEN 
            MAX(AmountPaid) / 
            CASE 
                WHEN DATEDIFF(day, MIN(receipt_fromdate), MAX(receipt_todate)) = 0 THEN 1  
                ELSE DATEDIFF(day, MIN(receipt_fromdate), MAX(receipt_todate))
            END
    END,
    'N2') AS DECIMAL(10, 2)) AS RentalAmount,
        apart_t.ntmp,
        b.GFromDate, b.B_DateTime,
        apart.a_name, 
        c.ch_gender,
        apart.a_noofrooms,
        b.ntmp_posted,
        ISNULL(b.ntmp_trnid, '') AS ntmp_trnid,
        b.ntmp_correlationId,
        Discount,
        TRY_CAST(CAST(b.AmountPaid AS DECIMAL(10, 0)) AS INT) AS AmountPaid,
        apart_t.ntmp AS apart_t_code,
        b.checkoutdatetime,
        b.GToDate,
        b.vp_id, 
        b.Rental,
        r.receipt_fromdate,
        r.receipt_todate,
        DATEDIFF(day, r.receipt_fromdate, r.receipt_todate) AS hb_days,
        gt.gtype_id,
        ptgov.ptg_id, nl.log_errorcodes
    FROM
        h_bookings AS b
        LEFT OUTER JOIN h_customer AS c ON c.ch_id = b.Customer_id
        LEFT OUTER JOIN h_apartment AS apart ON apart.a_id = b.ApartmentId
        LEFT OUTER JOIN h_apartmenttype AS apart_t ON apart.atype_id = apart_t.atype_id
        LEFT OUTER JOIN h_nationality AS n ON n.n_id = c.n_id  
        LEFT OUTER JOIN h_guesttype AS gt ON gt.gtype_id = c.gtype_id
        LEFT OUTER JOIN h_receipts AS r ON r.b_no = b.B_No
        LEFT OUTER JOIN Config AS w ON w.wh_id = b.wh_id  
        LEFT OUTER JOIN h_paymenttype_gov AS ptgov ON ptgov.ptg_shortname = r.Receipt_Mode 
        LEFT OUTER JOIN h_apartment AS apart2 ON apart2.atype_id = apart_t.atype_id 
        LEFT OUTER JOIN nmtp_log AS nl ON nl.table_id = b.B_Id
    WHERE 
        (ntmp_posted = 1) and B_date between @FromDate and @ToDate and B_date>=@gFromDate and B_date<=@gToDate
    GROUP BY 
        b.B_Id, apart2.atype_id,
        b.BookingClosed,
        b.hb_checkoutposted,
        w.wh_gatewayapikey_ntmp,
        w.wh_authorization_ntmp,
        w.wh_username_ntmp,
        w.wh_password_ntmp,
        w.wh_staging_ntmp,
        r.total_received,
        r.Vat_Amount, 
        r.LodgingTaxAmount,
        b.B_No, n.nmtp_code,
        TRY_CAST(FORMAT(
            CASE 
                WHEN b.Rental = 'm' THEN (b.RentalAmount / 30)
                WHEN b.Rental = 'd' THEN b.RentalAmount
            END,
            'N2') AS DECIMAL(10, 2)),
        apart_t.ntmp,
        apart.a_name,
        c.ch_gender,
        apart.a_noofrooms,
        b.ntmp_posted,
        ISNULL(b.ntmp_trnid, ''),
        b.ntmp_correlationId,
        Discount,
        TRY_CAST(CAST(b.AmountPaid AS DECIMAL(10, 0)) AS INT),
        apart_t.ntmp,
        b.checkoutdatetime,
        b.GToDate,
        b.vp_id,
        b.Rental,
        r.receipt_fromdate,
        r.receipt_todate,
        gt.gtype_id,
        ptgov.ptg_id, GFromDate, B_DateTime, nl.log_errorcodes
) AS x
GROUP BY  
    B_No, nmtp_code, GFromDate, GToDate, RentalAmount, a_name, Checkoutdatetime;"

        Using adapterCmd As New SqlCommand(QueryString, Conn)
            ' Both bounds are dates without a time, so each compares as midnight of that day. B_date
            ' must also fall within gFromDate and gTodate.
            adapterCmd.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            adapterCmd.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            adapterCmd.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            adapterCmd.Parameters.AddWithValue("@gToDate", gTodate.Date)
            Dim da As New SqlDataAdapter(adapterCmd)
            ' If Conn is closed, Fill opens it and closes it again afterwards.
            da.Fill(bookingsTable)
        End Using
        ' Reassigning the same table refreshes the grid binding after the refill.
        GridControl1.DataSource = bookingsTable

    End Sub




    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs)
        ' Handle the CheckBox checked changed event
        Dim senderCheck = TryCast(sender, DevExpress.XtraEditors.CheckEdit)

        If senderCheck IsNot Nothing Then
            ' Get the associated row
            Dim row As DataRowView = CType(grdBookings.GetRow(grdBookings.FocusedRowHandle), DataRowView)

            If row IsNot Nothing Then
                Dim colValue As Boolean = Convert.ToBoolean(row("Selected"))


            End If
        End If
    End Sub
    ''' <summary>
    ''' Needs jsonData, apiKey, UserName, Password and bookingId to be set first. It always updates
    ''' the booking row and steps the progress bar, unless the POST itself throws.
    ''' </summary>
    Public Sub SendDataToNTMP()
        ' URL for the create/update booking API
        Dim url As String = My.Settings.NtmpApi & "gateway/CreateOrUpdateBooking/1.0/createOrUpdateBooking"

        ' Encode username and password in Base64 format 
        Dim credentials As String = UserName & ":" & Password
        ' Basic authentication sends "user:password" as UTF-8 in Base64. For example, "a" and "b"
        ' become "a:b", which encodes to "YTpi".
        Dim base64Credentials As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(credentials))

        ' Create HTTP client and request message
        Dim client As New HttpClient()

        ' Add headers
        client.DefaultRequestHeaders.Add("X-Gateway-Apikey", apiKey)
        ' The headers go on a client created for this call only, so they apply just to this
        ' request.
        client.DefaultRequestHeaders.Add("Authorization", "Basic " & base64Credentials)

        ' Create request content
        Dim content As New StringContent(jsonData, Encoding.UTF8, "application/json")
        ' Send POST request
        Dim response As HttpResponseMessage = client.PostAsync(url, content).Result
        ' Both stay empty on a non-success status or on any exception below, and that leads to the
        ' posted flag 0 further down.
        Dim transactionId As String = String.Empty
        Dim corelationId As String = String.Empty
        Try
            If response.IsSuccessStatusCode Then
                Dim responseData As String = response.Content.ReadAsStringAsync().Result
                Dim jsonObj As JObject = JObject.Parse(responseData)
                Dim errorCode As String = ""
                jsonObj.TryGetValue("correlationId", corelationId)
                ' Extract the error code
                errorCode = jsonObj("errorCode")(0).ToString()
                ' A missing or empty transactionId becomes "".
                transactionId = If(Not String.IsNullOrEmpty(jsonObj("transactionId")?.ToString()), jsonObj("transactionId").ToString(), "")

                ' The log row is written only on a success status. The timestamp is passed as an
                ' invariant-culture string, and the request body is stored alongside the reply.
                Call InsertLogStatus(responseData, Date.Now.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), "booking", errorCode, corelationId, jsonData, bookingId) 'insert into log table

            Else
                ' Handle error response
                MessageBox.Show("Error: " & response.StatusCode.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Update the booking

        If Not String.IsNullOrEmpty(transactionId) Then

            UpdateBookingStatus(1, transactionId, corelationId, bookingId) 'update bookings

        Else
            UpdateBookingStatus(0, transactionId, corelationId, bookingId) 'update bookings
        End If

        ' Advances once per send, whatever the outcome, so it can track a batch of sends.
        progressBarControl1.Position += 1
        progressBarControl1.Update()
    End Sub
    ''' <summary>
    ''' Stores the send result on the booking. In the same statement, hb_checkoutposted copies
    ''' BookingClosed (1 if closed, else 0). Every error, including a failed execute, is swallowed
    ''' without a message.
    ''' </summary>
    Public Sub UpdateBookingStatus(ByVal pntmp_posted As Integer, ByVal ptransactionId As String, ByVal pcorrelationId As String, ByVal pbookingId As Integer)
        Try
            Dim updateStatement As String = "UPDATE h_bookings SET ntmp_posted = @ntmp_posted, ntmp_trnid = @ntmp_trnid, ntmp_correlationId = @ntmp_correlationId, hb_checkoutposted = CASE WHEN BookingClosed = 1 THEN 1 ELSE 0 END WHERE B_Id = @bookingId"

            Using cmd As New SqlCommand(updateStatement, Conn)
                cmd.Parameters.AddWithValue("@ntmp_posted", pntmp_posted)
                cmd.Parameters.AddWithValue("@ntmp_trnid", ptransactionId)
                cmd.Parameters.AddWithValue("@ntmp_correlationId", pcorrelationId)
                cmd.Parameters.AddWithValue("@bookingId", pbookingId)

                Try
                    ' ExecuteNonQuery needs an open connection, unlike the adapter Fill calls.
                    ' Errors while opening are ignored, so a connection that is still closed makes
                    ' the execute throw into the outer Catch.
                    If Conn.State <> ConnectionState.Open Then
                        Call OpenConn()
                    End If
                Catch ex As Exception
                End Try
                cmd.ExecuteNonQuery()

            End Using
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Adds one nmtp_log row per gateway reply, keyed by table_id = booking id, so a booking sent
    ''' several times has several log rows. Failures are written only to the console.
    ''' </summary>
    Public Sub InsertLogStatus(ByVal plog_response As String, ByVal plog_insertdatatime As String, ByVal ptable_name As String, ByVal plog_errorcodes As String, ByVal pcorrelationId As String, ByVal plog_postdata As String, ByVal pbookingId As Integer)
        Try
            Dim insertStatement As String = "INSERT INTO nmtp_log (log_response, log_insertdatatime, table_name, log_errorcodes, correlationId, log_postdata, table_id) VALUES (@log_response, @log_insertdatatime, @table_name, @log_errorcodes, @correlationId, @log_postdata, @table_id)"

            Using cmd As New SqlCommand(insertStatement, Conn)
                cmd.Parameters.AddWithValue("@log_response", plog_response)
                cmd.Parameters.AddWithValue("@log_insertdatatime", plog_insertdatatime)
                cmd.Parameters.AddWithValue("@table_name", ptable_name)
                cmd.Parameters.AddWithValue("@log_errorcodes", plog_errorcodes)
                cmd.Parameters.AddWithValue("@correlationId", pcorrelationId)
                cmd.Parameters.AddWithValue("@log_postdata", plog_postdata)
                cmd.Parameters.AddWithValue("@table_id", pbookingId)
                Try
                    If Conn.State <> ConnectionState.Open Then
                        Call OpenConn()
                    End If
                Catch ex As Exception
                    Console.WriteLine("Error opening connection: " & ex.Message)
                End Try

                ' Still runs if opening failed; it then throws, and the outer Catch reports it on
                ' the console.
                cmd.ExecuteNonQuery()

            End Using
        Catch ex As Exception
            Console.WriteLine("Error inserting record: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Overwrites every nmtp_log row whose table_id matches, so all log rows for that booking end
    ''' up with the same values. Errors on execute are swallowed.
    ''' </summary>
    Public Sub UpdateLogStatus(ByVal plog_response As String, ByVal plog_insertdatatime As String, ByVal ptable_name As String, ByVal plog_errorcodes As String, ByVal pcorrelationId As String, ByVal plog_postdata As String, ByVal pbookingId As Integer)
        Try
            Dim insertStatement As String = "UPDATE nmtp_log SET log_response = @log_response, log_insertdatatime = @log_insertdatatime, table_name = @table_name, log_errorcodes=@log_errorcodes, correlationId=@correlationId, log_postdata=@log_postdata  WHERE table_id =@table_id"

            Using cmd As New SqlCommand(insertStatement, Conn)
                cmd.Parameters.AddWithValue("@log_response", plog_response)
                cmd.Parameters.AddWithValue("@log_insertdatatime", plog_insertdatatime)
                cmd.Parameters.AddWithValue("@table_name", ptable_name)
                cmd.Parameters.AddWithValue("@log_errorcodes", plog_errorcodes)
                cmd.Parameters.AddWithValue("@correlationId", pcorrelationId)
                cmd.Parameters.AddWithValue("@log_postdata", plog_postdata)
                cmd.Parameters.AddWithValue("@table_id", pbookingId)
                Try
                    If Conn.State <> ConnectionState.Open Then
                        Call OpenConn()
                    End If
                Catch ex As Exception
                    Console.WriteLine("Error updating record: " & ex.Message)
                End Try

                cmd.ExecuteNonQuery()

            End Using
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Builds a JSON array with one object per row, writing each listed column as a quoted string
    ''' of the cell's ToString value. For example, columns {"a","b"} and a row (1,"x") give
    ''' [{"a":"1","b":"x"}].
    ''' </summary>
    Function DataTableToJson(table As DataTable, columns As String()) As String
        Dim json As New StringBuilder()
        json.Append("[")
        For Each row As DataRow In table.Rows
            json.Append("{")
            For Each column As String In columns
                json.AppendFormat("""{0}"":""{1}""", column, row(column))
                ' Puts a comma after each column except the last one in the list.
                If Array.IndexOf(columns, column) < columns.Length - 1 Then
                    json.Append(",")
                End If
            Next
            json.Append("},")
        Next
        ' Drops the trailing comma after the last object. With no rows the builder holds only "[",
        ' so nothing is removed and the result is "[]".
        If json.Length > 1 Then
            json.Remove(json.Length - 1, 1)
        End If
        json.Append("]")
        Return json.ToString()
    End Function
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        ' Shows the stored log entries for the focused booking.
        Call Get_log_postdata() ' display post data
    End Sub

    Private Sub ProcessClickedRow(clickedBookingId As String)

        ' The quoted id is compared with B_Id. Several rows can share one B_Id because the outer
        ' query does not group by it, and only the first match is used.
        Dim matchingRows() As DataRow = bookingsTable.Select($"B_Id = '{clickedBookingId}'")

        If matchingRows.Length > 0 Then


            Dim selectedRow As DataRow = matchingRows(0)
            jdc.bookingNo = selectedRow("bookingNo").ToString()
            jdc.nationalityCode = selectedRow("nationalityCode").ToString()
            jdc.checkInDate = selectedRow("checkInDate").ToString()
            jdc.checkOutDate = selectedRow("checkOutDate").ToString()
            jdc.totalDurationDays = selectedRow("totalDurationDays").ToString()
            jdc.allotedRoomNo = selectedRow("allotedRoomNo").ToString()
            jdc.roomRentType = selectedRow("roomRentType").ToString()
            jdc.dailyRoomRate = selectedRow("dailyRoomRate").ToString()
            jdc.totalRoomRate = selectedRow("totalRoomRate").ToString()
            jdc.vat = selectedRow("vat").ToString()
            jdc.municipalityTax = selectedRow("municipalityTax").ToString()
            jdc.discount = selectedRow("discount").ToString()
            jdc.grandTotal = selectedRow("grandTotal").ToString()
            jdc.transactionTypeId = selectedRow("transactionTypeId").ToString()
            jdc.gender = selectedRow("gender").ToString()
            jdc.transactionId = selectedRow("transactionId").ToString()
            jdc.checkInTime = selectedRow("checkInTime").ToString()
            jdc.checkOutTime = selectedRow("checkOutTime").ToString()
            jdc.customerType = selectedRow("customerType").ToString()
            jdc.noOfGuest = selectedRow("noOfGuest").ToString()
            jdc.roomType = selectedRow("roomType").ToString()
            jdc.purposeOfVisit = selectedRow("purposeOfVisit").ToString()
            jdc.dateOfBirth = selectedRow("dateOfBirth").ToString()
            jdc.paymentType = selectedRow("paymentType").ToString()
            jdc.noOfRooms = selectedRow("noOfRooms").ToString()
            jdc.cuFlag = selectedRow("cuFlag").ToString()
            jdc.channel = selectedRow("channel").ToString()

            ' Serialize the object to JSON
            jsonData = JsonConvert.SerializeObject(jdc)

            ' Use the values as needed
            apiKey = selectedRow("wh_gatewayapikey_ntmp").ToString()
            UserName = selectedRow("wh_username_ntmp").ToString()
            Password = selectedRow("wh_password_ntmp").ToString()
            ' Send the data and handle the response
            SendDataToNTMP()
        Else
            MessageBox.Show($"BookingId {clickedBookingId} not found in the DataTable.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


    Private Sub CheckEdit1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEdit1.CheckedChanged
        ' Applies the header checkbox to the Selected cell of each row handle from 0 to RowCount -
        ' 1 in the view.
        For x = 0 To grdBookings.RowCount - 1
            grdBookings.SetRowCellValue(x, "Selected", CheckEdit1.Checked)
        Next
    End Sub

    Private Sub RepositoryItemButtonViewLog_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonViewLog.Click
        Try
            ' ShowDialog inside Get_Logs blocks, so the wait form stays up until the log dialog
            ' closes. Get_Logs closes it itself on error.
            Call MainForm.SplashScreenManager2.ShowWaitForm()
            Call Get_Logs()
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                Call MainForm.SplashScreenManager2.CloseWaitForm()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The inner join keeps only log rows whose error code exists in h_ntmp_errorcode, so rows with
    ''' unknown codes are not listed.
    ''' </summary>
    Sub Get_Logs()
        Try
            Dim da As SqlDataAdapter = New SqlDataAdapter

            GSQLCmd.CommandText = "select table_id, log_insertdatatime, log_errorcodes, e.description from nmtp_log inner join h_ntmp_errorcode as e ON nmtp_log.log_errorcodes=e.error_code
                                   where table_id = @table_id"
            Dim cmd As SqlCommand = New SqlCommand(GSQLCmd.CommandText, Conn)
            ' Uses the B_Id of the focused grid row; with no focused row the value is empty and no
            ' logs match.
            cmd.Parameters.AddWithValue("@table_id", grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "B_Id"))
            da.SelectCommand = cmd
            ds_Log.Clear()
            ' Clearing the tables as well as the rows lets Fill create "Logs" fresh with this
            ' query's columns.
            ds_Log.Tables.Clear()
            da.Fill(ds_Log, "Logs")

            Dim Show_Log As ShowLogs_Form = New ShowLogs_Form
            ' Every pass assigns the same table. With no rows the loop never runs and the grid
            ' gets no data source.
            For Each row3 As DataRow In ds_Log.Tables("Logs").Rows
                Show_Log.GridControl1.DataSource = ds_Log.Tables("Logs")
            Next

            Show_Log.ShowDialog()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Shows the log_response column, which holds the gateway reply, for each log row of the
    ''' focused booking.
    ''' </summary>
    Sub Get_log_postdata()
        Try
            Dim da As SqlDataAdapter = New SqlDataAdapter

            GSQLCmd.CommandText = "select table_id, log_response from nmtp_log 
                                   where table_id = @table_id"
            Dim cmd As SqlCommand = New SqlCommand(GSQLCmd.CommandText, Conn)
            cmd.Parameters.AddWithValue("@table_id", grdBookings.GetRowCellValue(grdBookings.FocusedRowHandle, "B_Id"))
            da.SelectCommand = cmd
            ds_Log.Clear()
            ds_Log.Tables.Clear()
            ' Uses its own table name, so it never clashes with the "Logs" table the other viewer
            ' fills into ds_Log.
            da.Fill(ds_Log, "Logs_postdata")

            Dim postdataForm As Show_Postdata = New Show_Postdata
            For Each row3 As DataRow In ds_Log.Tables("Logs_postdata").Rows
                postdataForm.GridControl1.DataSource = ds_Log.Tables("Logs_postdata")
            Next

            postdataForm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' Reloads with the dates currently in the pickers.
        Call Populate_NTMP_Transactions()
    End Sub

End Class
