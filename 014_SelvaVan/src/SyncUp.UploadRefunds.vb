' Sends each pending refund row from the local SQL Server table h_refunds to a web server as one
' HTTP GET, and marks the row uploaded when the server's XML reply says success. Upload_Refund
' first counts the pending rows. It then streams them with a data reader, flattens each row into a
' query string and calls refund_xmladd.php under Address_Srvr. On success it sets b_uploaded and
' b_uploadedat for that r_id. It uses the form's shared Conn, reports progress through add_item
' and logs errors through WriteLog.
Imports System
Imports System.Net
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports DevExpress.XtraEditors
Imports System.Xml
Imports System.Data.OleDb

Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Upload Refund"
    ''' <summary>
    ''' Processes rows one at a time on the form's thread; a failure on one row is logged and the
    ''' loop goes on to the next row.
    ''' </summary>
    Private Sub Upload_Refund()
        Dim LDate As String = ""
        Dim Rhour As String = ""
        ' Conn is opened only when its state is not Open, and it is not closed here, so it stays
        ' open after the method returns.
        If Conn.State = ConnectionState.Open Then
        Else
            Conn.Open()
        End If
        ' The count only chooses between the upload loop and the "No Refunds" message; the loop
        ' itself runs until the reader is exhausted.
        Dim TotalRefunds As UInteger = 0
        Try

            ' A refund is pending when b_uploaded is 0 or NULL. This must match the filter in the
            ' SELECT below so the count and the rows agree. If the count fails, the error is logged
            ' and nothing is uploaded.
            Using sqlcommnd1 As SqlCommand = New SqlCommand("Select count(*) from h_refunds where  b_uploaded=0 or b_uploaded is null", Conn)
                ' ExecuteScalar returns an Object holding the count, which is converted implicitly
                ' to UInteger.
                TotalRefunds = sqlcommnd1.ExecuteScalar
            End Using
        Catch ex As Exception
            WriteLog(ex.Message)
            ' Returning here means no rows are read and no server call is made.
            Exit Sub
        End Try
        If TotalRefunds > 0 Then

            ' Incremented once for each row whose server reply contained success and whose update
            ' ran.
            Dim UpRefunds As UInteger = 0
            ' Uses the same pending filter as the count; ordering by r_id uploads rows in
            ' ascending id order.
            Dim gettranssql As String = "SELECT [R_ID]
      ,[B_Id]
      ,[b_no]
      ,[Receipt_No]
      ,[Rcpt_id_used]
      ,[Receipt_Non]
      ,[Receipt_date]
      ,[Receipt_HDate]
      ,[Receipt_Time]
      ,[Receipt_Type]
      ,[Receipt_Mode]
      ,[VatEnabled]
      ,[total_received]
      ,[Amount_Received]
      ,[Vat_Rate]
      ,[Vat_Amount]
      ,[LodgingTaxRate]
      ,[LodgingTaxAmount]
      ,[Apartment_id]
      ,[ReceivedFrom_id]
      ,[Received_From]
      ,[Purpose]
      ,[Comments]
      ,[cheque_no]
      ,[Bank_name]
      ,[Transaction_no]
      ,[Trans_Type]
      ,[u_id]
      ,[u_name]
      ,[u_datetime]
      ,[ue_id]
      ,[ue_datetime]
      ,[b_uploaded]
      ,[b_uploadedat]
      ,[receipt_fromdate]
      ,[receipt_todate]
      ,[rcpt_taxincluded]
      ,[ch_rcpt]
      ,[wh_id]
      ,[receipt_smssent]
      ,[city_id]
      ,[floor_id]
  FROM [dbo].[h_refunds] where  b_uploaded=0 or b_uploaded is null order by r_id "
            Dim RefundsCommand As New SqlCommand(gettranssql, Conn)
            ' The reader reads forward only and is closed after the loop ends.
            Dim RefundReader As SqlDataReader = RefundsCommand.ExecuteReader()
            If RefundReader.HasRows Then
                Do While RefundReader.Read()
                    ' Any exception on a row (a null date, a network error, bad XML) is logged
                    ' here. The row keeps b_uploaded unset, so it is selected again on the next
                    ' run.
                    Try

                        'get bookingno to use with web booking mode

                        Dim r_ID As String = IIf(IsDBNull(RefundReader.Item("r_Id")), "", RefundReader.Item("r_id"))
                        Dim b_id As String = IIf(IsDBNull(RefundReader.Item("B_id")), "", RefundReader.Item("b_id"))
                        Dim bookingno As String = IIf(IsDBNull(RefundReader.Item("B_No")), "", RefundReader.Item("b_no"))
                        Dim ReceiptNo As String = IIf(IsDBNull(RefundReader.Item("Receipt_No")), "", RefundReader.Item("Receipt_No"))
                        Dim rcpt_id_used As String = IIf(IsDBNull(RefundReader.Item("Rcpt_id_used")), "", RefundReader.Item("Rcpt_id_used"))
                        Dim Receipt_Non As String = IIf(IsDBNull(RefundReader.Item("Receipt_Non")), "", RefundReader.Item("Receipt_Non"))
                        ' Unlike most text fields, ch_rcpt defaults to "0" rather than "".
                        Dim chrcpt As String = IIf(IsDBNull(RefundReader.Item("ch_rcpt")), "0", RefundReader.Item("ch_rcpt"))
                        ' Builds yyyy-MM-dd from the date parts, padding month and day with Format
                        ' "00" so that month 3 becomes "03". There is no DBNull check, so a null
                        ' date throws and the row is skipped.
                        Dim LDateF As String = CDate(RefundReader.Item("Receipt_date")).Year.ToString + "-" + Format(CDate(RefundReader.Item("Receipt_date")).Month, "00") + "-" + Format(CDate(RefundReader.Item("Receipt_date")).Day, "00")

                        ' These values are concatenated unescaped; only fields passed through
                        ' Uri.EscapeDataString are percent-encoded.
                        Dim refund1 As String = "r_id=" & r_ID & "&b_id=" & b_id & "&hb_booking_no=" & bookingno & "&receipt_no=" & ReceiptNo & "&Rcpt_id_used=" & rcpt_id_used & "&receipt_non=" & Receipt_Non & "&receipt_date=" & LDateF
                        ' Midnight is sent when Receipt_time is null.
                        Rhour = "00:00:00"
                        If Not IsDBNull(RefundReader.Item("Receipt_time")) Then Rhour = CStr(RefundReader.Item("receipt_time"))
                        Dim r_mode As String = IIf(IsDBNull(RefundReader.Item("Receipt_Mode")), "", RefundReader.Item("Receipt_Mode"))
                        ' Sends "1" when VatEnabled is true and "0" otherwise.
                        Dim r_vatenabled As String = IIf(RefundReader.Item("vatenabled") = True, "1", "0")
                        Dim r_amount_received As String = IIf(IsDBNull(RefundReader.Item("amount_received")), "", RefundReader.Item("amount_received"))
                        ' When taxes are included, the amount sent is net of both taxes. For
                        ' example, amount 115, VAT 10 and lodging tax 5 give 100.
                        If (RefundReader.Item("rcpt_taxincluded") = 1) Then
                            r_amount_received = RefundReader.Item("amount_received") - RefundReader.Item("Vat_Amount") - RefundReader.Item("LodgingTaxAmount")
                        End If
                        Dim refund2 As String = "&r_time=" & Rhour & "&r_mode=" & r_mode & "&vatenabled=" & r_vatenabled & "&amount_received=" & r_amount_received

                        Dim r_vat_rate As String = IIf(IsDBNull(RefundReader.Item("Vat_Rate")), "", RefundReader.Item("Vat_Rate"))
                        Dim r_vat_amount As String = IIf(IsDBNull(RefundReader.Item("vat_amount")), "", RefundReader.Item("Vat_Amount"))
                        Dim r_lodgingtaxrate As String = IIf(IsDBNull(RefundReader.Item("LodgingTaxRate")), "", RefundReader.Item("LodgingTaxRate"))
                        Dim r_lodgingtaxamount As String = IIf(IsDBNull(RefundReader.Item("LodgingTaxAmount")), "", RefundReader.Item("LodgingTaxAmount"))
                        Dim r_apartment_id As String = IIf(IsDBNull(RefundReader.Item("Apartment_Id")), "", RefundReader.Item("Apartment_Id"))

                        Dim refund3 As String = "&vat_rate=" & r_vat_rate & "&vat_amount=" & r_vat_amount & "&lodgingtaxrate=" & r_lodgingtaxrate & "&lodgingtaxamount=" & r_lodgingtaxamount & "&apartment_id=" & r_apartment_id
                        Dim r_receipt_id As String = IIf(IsDBNull(RefundReader.Item("ReceivedFrom_Id")), "", RefundReader.Item("ReceivedFrom_Id"))
                        Dim r_received_from As String = IIf(IsDBNull(RefundReader.Item("Received_From")), "", RefundReader.Item("Received_From"))
                        Dim r_purpose As String = IIf(IsDBNull(RefundReader.Item("Purpose")), "", RefundReader.Item("Purpose"))
                        Dim r_comments As String = IIf(IsDBNull(RefundReader.Item("Comments")), "", RefundReader.Item("Comments"))
                        Dim r_cheque_no As String = IIf(IsDBNull(RefundReader.Item("Cheque_No")), "", RefundReader.Item("Cheque_No"))

                        ' Free-text fields are escaped so that spaces, & or = inside them cannot
                        ' split or add query parameters.
                        Dim refund4 As String = "&r_receipt_id=" & r_receipt_id & "&received_from=" & Uri.EscapeDataString(r_received_from) & "&purpose=" & Uri.EscapeDataString(r_purpose) & "&comments=" & Uri.EscapeDataString(r_comments) & "&cheque_no=" & r_cheque_no

                        Dim r_bank_name As String = IIf(IsDBNull(RefundReader.Item("Bank_Name")), "", RefundReader.Item("Bank_Name"))
                        Dim r_transaction_no As String = IIf(IsDBNull(RefundReader.Item("Transaction_No")), "", RefundReader.Item("Transaction_No"))
                        Dim r_trans_type As String = IIf(IsDBNull(RefundReader.Item("Trans_Type")), "", RefundReader.Item("Trans_Type"))
                        Dim r_u_id As String = IIf(IsDBNull(RefundReader.Item("U_ID")), "", RefundReader.Item("U_ID"))
                        Dim r_u_name As String = IIf(IsDBNull(RefundReader.Item("U_Name")), "", RefundReader.Item("U_Name"))
                        Dim r_wh_id As String = IIf(IsDBNull(RefundReader.Item("wh_id")), "", RefundReader.Item("wh_id"))
                        Dim refund5 As String = "&bank_name=" & Uri.EscapeDataString(r_bank_name) & "&transaction_no=" & r_transaction_no & "&trans_type=" & r_trans_type & "&u_id=" & r_u_id & "&u_name=" & Uri.EscapeDataString(r_u_name) & "&wh_id=" & r_wh_id
                        ' A null receipt_type is sent as "R".
                        Dim r_type As String = IIf(IsDBNull(RefundReader.Item("receipt_type")), "R", RefundReader.Item("receipt_type"))
                        ' A missing u_datetime is sent as the text "Null", while a missing
                        ' ue_datetime below is sent as an all-zero timestamp. Present values are
                        ' padded to yyyy-MM-dd HH:mm:ss, so hour 9, minute 5, second 0 gives
                        ' "09:05:00".
                        Dim r_u_datetime As String = "Null"
                        If Not IsDBNull(RefundReader.Item("u_datetime")) Then
                            r_u_datetime = CDate(RefundReader.Item("u_datetime")).Year.ToString + "-" + Format(CDate(RefundReader.Item("u_datetime")).Month, "00") + "-" + Format(CDate(RefundReader.Item("u_datetime")).Day, "00") + " " + Format(CDate(RefundReader.Item("u_datetime")).Hour, "00") + ":" + Format(CDate(RefundReader.Item("u_datetime")).Minute, "00") + ":" + Format(CDate(RefundReader.Item("u_datetime")).Second, "00")
                        End If
                        Dim r_ue_id As String = IIf(IsDBNull(RefundReader.Item("Ue_ID")), "0", RefundReader.Item("Ue_ID"))
                        Dim r_ue_datetime As String = "0000-00-00 00:00:00"
                        If Not IsDBNull(RefundReader.Item("ue_datetime")) Then
                            r_ue_datetime = CDate(RefundReader.Item("ue_datetime")).Year.ToString + "-" + Format(CDate(RefundReader.Item("ue_datetime")).Month, "00") + "-" + Format(CDate(RefundReader.Item("ue_datetime")).Day, "00") + " " + Format(CDate(RefundReader.Item("ue_datetime")).Hour, "00") + ":" + Format(CDate(RefundReader.Item("ue_datetime")).Minute, "00") + ":" + Format(CDate(RefundReader.Item("ue_datetime")).Second, "00")
                        End If
                        ' Selected rows have b_uploaded 0 or null, so this always sends "0".
                        Dim r_b_uploaded As String = IIf(IsDBNull(RefundReader.Item("b_uploaded")), "0", RefundReader.Item("b_uploaded"))
                        Dim r_floor_id As String = IIf(IsDBNull(RefundReader.Item("floor_id")), "0", RefundReader.Item("floor_id"))

                        Dim refund6 As String = "&r_type=" & r_type & "&u_datetime=" & r_u_datetime & "&ue_id=" & r_ue_id & "&ue_datetime=" & r_ue_datetime & "&b_uploaded=" & r_b_uploaded & "&floor_id=" & r_floor_id
                        ' Also sends the value of gVersion as the gversion parameter.
                        Dim refund7 As String = "&rcpt_taxincluded=" & RefundReader.Item("rcpt_taxincluded").ToString & "&gversion=" & gVersion.ToString & "&ch_rcpt=" & chrcpt.ToString
                        Dim RefundString As String = refund1 & refund2 & refund3 & refund4 & refund5 & refund6 & refund7

                        ' The other fields are sent as they are; a bare '#' in them would end the
                        ' query string, so it is escaped here.
                        RefundString = RefundString.Replace("#", "%23")

                        ' A new WebClient is created for each row. DownloadString issues a GET and
                        ' throws on an error status, which the row's Catch logs.
                        Dim RefundClient As New System.Net.WebClient
                        Dim Refundxml As New System.Xml.XmlDocument
                        Dim RefundUrl As String = Me.Address_Srvr & "refund_xmladd.php?" & RefundString
                        ' LoadXml throws if the reply is not well-formed XML, which leaves the row
                        ' pending.
                        Refundxml.LoadXml(RefundClient.DownloadString(RefundUrl))
                        ' Each refunds element is checked by the text of its first refund
                        ' descendant. If that descendant is missing, SelectSingleNode returns
                        ' Nothing and InnerText throws into the Catch.
                        Dim RefundList As Xml.XmlNodeList = Refundxml.GetElementsByTagName("refunds")
                        For Each RefundSingleNode As XmlNode In RefundList
                            Dim result As String = RefundSingleNode.SelectSingleNode("descendant::refund").InnerText
                            ' Only the exact text "success" marks the row; any other reply leaves
                            ' it pending for a later run.
                            If result = "success" Then
                                ' Setting b_uploaded to 1 takes the row out of both pending
                                ' filters, so it is not sent again.
                                Dim RefundUpSQL As String = "update h_refunds set b_uploaded=1, b_uploadedat=@b_uploadedat  where r_id=@r_id"
                                Dim RefundUpdateCommand As SqlCommand = New SqlCommand(RefundUpSQL, Conn)
                                With RefundUpdateCommand
                                    ' b_uploadedat is stamped with the client's local time at the
                                    ' moment the server confirmed the row.
                                    .Parameters.AddWithValue("@b_uploadedat", SqlDbType.Int).Value = DateTime.Now
                                    .Parameters.AddWithValue("@r_id", r_ID.ToString)
                                End With
                                Dim UpdatedRefunds As Int32 = RefundUpdateCommand.ExecuteNonQuery
                                ' Progress is shown by receipt number, not by r_id.
                                add_item("         Uploaded: " + ReceiptNo.ToString)
                                UpRefunds = UpRefunds + 1

                            Else

                            End If

                        Next

                    Catch ex As Exception
                        WriteLog(ex.Message)
                    End Try
                    ' A 500 ms pause follows every row, whether it succeeded or failed, so 20
                    ' pending rows take at least 10 seconds. DoEvents lets the form process
                    ' messages during the loop.
                    Thread.Sleep(500)
                    Application.DoEvents()
                Loop
            End If
            ' The reader and command are released only after every row has been read.
            RefundReader.Close()
            RefundsCommand.Dispose()

        Else
            ' Reached when the count is zero.
            add_item("No Refunds to be uploaded")

        End If


    End Sub
#End Region
End Class
