' Pushes local refund rows not yet marked uploaded to a remote server, one row per request, and
' marks a row uploaded only when the server's XML reply says so. Upload_Refund uses the form's
' shared Conn, first counting pending rows and then reading them through one data reader, while
' each successful upload runs its own update on the same connection. Each row is handled in its
' own Try, so a failing row is logged and the loop goes on to the next. UploadPic sends a single
' file to the same server base address, and both methods pause half a second and pump the message
' loop after each request.
Option Strict Off
Imports System.Net
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.ApplicationServices
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Popup
Imports Microsoft.VisualBasic.Devices

Imports System.Management
Imports SDKNETFrameWorkLib
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Threading
Imports zxing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' A row counts as pending when b_uploaded is 0 or NULL, and the count and the select use the
    ''' same filter, so rows that failed before are offered again on every run.
    ''' </summary>
    Private Sub Upload_Refund()

        Dim ProcessedReceipts As String = ""
        Dim FailedReceipts As String = ""


        ' Conn is opened only if it is not already open, and this method leaves it open when it
        ' returns.
        If Conn.State = ConnectionState.Open Then

        Else
            Conn.Open()
        End If
        ' If the count query throws, the error is logged, v_cnt stays 0 and nothing is uploaded
        ' this run.
        Dim v_cnt As UInteger = 0
        Try
            Using Cmd As New SqlCommand("Select count(*) from h_refunds where  b_uploaded=0 or b_uploaded is null", Conn)
                ' ExecuteScalar returns an Object, which is converted to UInteger implicitly
                ' because Option Strict is Off.
                v_cnt = Cmd.ExecuteScalar
            End Using
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
        ' The count only decides whether the reader is opened at all; the loop below processes
        ' whatever rows the select returns.
        If v_cnt > 0 Then
            'Process


            Dim sqlQry As String = "SELECT [R_ID]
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

            Dim cmd = New SqlCommand(sqlQry, Conn)

            ' Rows come back in r_id order, and the reader is closed only after the loop, so the
            ' per-row updates run on Conn while it is still open.
            Dim Hreader As SqlDataReader = cmd.ExecuteReader()

            If Hreader.HasRows = True Then
                While Hreader.Read()
                    Try
                        ' IIf evaluates both arguments, so the column is read either way and the
                        ' DBNull check only picks which value is kept, mostly an empty string.
                        Dim r_Id As String = IIf(IsDBNull(Hreader("r_Id")), "", Hreader("r_id"))
                        Dim b_id As String = IIf(IsDBNull(Hreader("B_id")), "", Hreader("b_id"))
                        Dim b_No As String = IIf(IsDBNull(Hreader("B_No")), "", Hreader("b_no"))
                        Dim receipt_no As String = IIf(IsDBNull(Hreader("Receipt_No")), "", Hreader("Receipt_No"))
                        Dim rcpt_id_used As String = IIf(IsDBNull(Hreader("Rcpt_id_used")), "", Hreader("Rcpt_id_used"))
                        Dim rcptnon As String = IIf(IsDBNull(Hreader("Receipt_Non")), "", Hreader("Receipt_Non"))
                        ' ch_rcpt, like ue_id, b_uploaded and floor_id below, falls back to "0"
                        ' instead of an empty string.
                        Dim ChRcpt As String = IIf(IsDBNull(Hreader("ch_rcpt")), "0", Hreader("ch_rcpt"))
                        ' Receipt_date is read with no null check and sent as year-month-day with
                        ' zero padding, so month 3 and day 5 become "03" and "05".
                        Dim receipt_date As String = Hreader("Receipt_date").Year.ToString & "-" & Format(Hreader("Receipt_date").Month, "00") & "-" & Format(Hreader("Receipt_date").Day, "00")
                        ' Free-text fields go through Uri.EscapeDataString, while id fields such
                        ' as r_id and b_id are inserted as they are.
                        Dim pstr_1 As String = "r_id=" & r_Id & "&b_id=" & b_id & "&hb_booking_no=" & Uri.EscapeDataString(b_No) & "&receipt_no=" & Uri.EscapeDataString(receipt_no) & "&Rcpt_id_used=" & Uri.EscapeDataString(rcpt_id_used) & "&receipt_non=" & Uri.EscapeDataString(rcptnon) & "&receipt_date=" & receipt_date
                        ' A NULL receipt time is sent as "00:00:00".
                        Dim R_time As String = "00:00:00"
                        If Not IsDBNull(Hreader("Receipt_time")) Then
                            R_time = Hreader("receipt_time")
                        End If
                        Dim r_mode As String = IIf(IsDBNull(Hreader("Receipt_Mode")), "", Hreader("Receipt_Mode"))
                        Dim vatenabled As String = IIf(Hreader("vatenabled") = True, "1", "0")
                        Dim amount_received As String = IIf(IsDBNull(Hreader("amount_received")), "", Hreader("amount_received"))
                        ' When tax is included, the net amount is sent instead: for example 115
                        ' received minus 10 VAT minus 5 lodging tax gives 100. These three columns
                        ' are read here without null checks.
                        If Hreader("rcpt_taxincluded") = 1 Then
                            amount_received = Hreader("amount_received") - Hreader("Vat_Amount") - Hreader("LodgingTaxAmount")

                        End If
                        Dim pstr_2 As String = "&r_time=" & Uri.EscapeDataString(R_time) & "&r_mode=" & Uri.EscapeDataString(r_mode) & "&vatenabled=" & vatenabled & "&amount_received=" & amount_received

                        Dim vat_rate As String = IIf(IsDBNull(Hreader("Vat_Rate")), "", Hreader("Vat_Rate"))
                        Dim vat_amount As String = IIf(IsDBNull(Hreader("vat_amount")), "", Hreader("Vat_Amount"))
                        Dim lodgingtaxrate As String = IIf(IsDBNull(Hreader("LodgingTaxRate")), "", Hreader("LodgingTaxRate"))
                        Dim lodgingtaxamount As String = IIf(IsDBNull(Hreader("LodgingTaxAmount")), "", Hreader("LodgingTaxAmount"))
                        Dim apartment_id As String = IIf(IsDBNull(Hreader("Apartment_Id")), "", Hreader("Apartment_Id"))

                        Dim pstr_3 As String = "&vat_rate=" & vat_rate & "&vat_amount=" & vat_amount & "&lodgingtaxrate=" & lodgingtaxrate & "&lodgingtaxamount=" & lodgingtaxamount & "&apartment_id=" & apartment_id
                        Dim r_receipt_id As String = IIf(IsDBNull(Hreader("ReceivedFrom_Id")), "", Hreader("ReceivedFrom_Id"))

                        Dim received_from As String = IIf(IsDBNull(Hreader("Received_From")), "", Hreader("Received_From"))
                        Dim purpose As String = IIf(IsDBNull(Hreader("Purpose")), "", Hreader("Purpose"))
                        Dim comments As String = IIf(IsDBNull(Hreader("Comments")), "", Hreader("Comments"))
                        Dim cheque_no As String = IIf(IsDBNull(Hreader("Cheque_No")), "", Hreader("Cheque_No"))
                        Dim pstr_4 As String = "&r_receipt_id=" & Uri.EscapeDataString(r_receipt_id) & "&received_from=" & Uri.EscapeDataString(received_from) & "&purpose=" & Uri.EscapeDataString(purpose) & "&comments=" & Uri.EscapeDataString(comments) & "&cheque_no=" & Uri.EscapeDataString(cheque_no)
                        Dim bank_name As String = IIf(IsDBNull(Hreader("Bank_Name")), "", Hreader("Bank_Name"))
                        Dim transaction_no As String = IIf(IsDBNull(Hreader("Transaction_No")), "", Hreader("Transaction_No"))
                        Dim trans_type As String = IIf(IsDBNull(Hreader("Trans_Type")), "", Hreader("Trans_Type"))
                        Dim u_id As String = IIf(IsDBNull(Hreader("U_ID")), "", Hreader("U_ID"))
                        Dim u_name As String = IIf(IsDBNull(Hreader("U_Name")), "", Hreader("U_Name"))
                        Dim wh_id As String = IIf(IsDBNull(Hreader("wh_id")), "", Hreader("wh_id"))
                        Dim pstr_5 As String = "&bank_name=" & Uri.EscapeDataString(bank_name) & "&transaction_no=" & Uri.EscapeDataString(transaction_no) & "&trans_type=" & Uri.EscapeDataString(trans_type) & "&u_id=" & u_id & "&u_name=" & Uri.EscapeDataString(u_name) & "&wh_id=" & wh_id
                        ' A NULL receipt_type is sent as "R".
                        Dim r_type As String = IIf(IsDBNull(Hreader("receipt_type")), "R", Hreader("receipt_type"))
                        ' A missing u_datetime is sent as the literal text "Null", whereas a
                        ' missing ue_datetime below is sent as the all-zero date string.
                        Dim u_datetime As String = "Null"
                        If Not IsDBNull(Hreader("u_datetime")) Then
                            ' The timestamp is built as year-month-day hour:minute:second with
                            ' two-digit parts, so hour 9, minute 5, second 0 gives "09:05:00".
                            u_datetime = Hreader("u_datetime").Year.ToString & "-" & Format(Hreader("u_datetime").Month, "00") & "-" & Format(Hreader("u_datetime").Day, "00") & " " &
                            Format(Hreader("u_datetime").Hour, "00") & ":" & Format(Hreader("u_datetime").Minute, "00") & ":" & Format(Hreader("u_datetime").Second, "00")
                        End If
                        Dim ue_id As String = IIf(IsDBNull(Hreader("Ue_ID")), "0", Hreader("Ue_ID"))
                        Dim ue_datetime As String = "0000-00-00 00:00:00"
                        If Not IsDBNull(Hreader("ue_datetime")) Then
                            ue_datetime = Hreader("ue_datetime").Year.ToString & "-" & Format(Hreader("ue_datetime").Month, "00") & "-" & Format(Hreader("ue_datetime").Day, "00") & " " &
                               Format(Hreader("ue_datetime").Hour, "00") & ":" & Format(Hreader("ue_datetime").Minute, "00") & ":" & Format(Hreader("ue_datetime").Second, "00")

                        End If

                        Dim b_uploaded As String = IIf(IsDBNull(Hreader("b_uploaded")), "0", Hreader("b_uploaded"))
                        Dim floor_id As String = IIf(IsDBNull(Hreader("floor_id")), "0", Hreader("floor_id"))
                        Dim pstr_6 As String = "&r_type=" & Uri.EscapeDataString(r_type) & "&u_datetime=" & Uri.EscapeDataString(u_datetime) & "&ue_id=" & ue_id & "&ue_datetime=" & Uri.EscapeDataString(ue_datetime) & "&b_uploaded=" & b_uploaded & "&floor_id=" & floor_id
                        ' The flag, the gVersion value and ch_rcpt are appended unescaped, which
                        ' makes this the last segment of the query string.
                        Dim pstr_7 As String = "&rcpt_taxincluded=" & Hreader("rcpt_taxincluded").ToString & "&gversion=" & gVersion.ToString & "&ch_rcpt=" & ChRcpt.ToString
                        Dim postString As String = pstr_1 & pstr_2 & pstr_3 & pstr_4 & pstr_5 & pstr_6 & pstr_7

                        ' EscapeDataString already encodes "#", so this replacement only affects
                        ' the unescaped id and number fields, where a "#" would otherwise end the
                        ' query at a URL fragment.
                        postString = postString.Replace("#", "%23")


                        Dim doc As XmlDocument = New XmlDocument()
                        ' The whole record travels as the query string of a GET to
                        ' refund_xmladd.php under Address_srvr.
                        Dim address As String = Address_srvr & "refund_xmladd.php?" & postString

                        Using client = New WebClient()
                            ' A network error or a reply that is not XML throws into the row's
                            ' Catch, so the row stays pending for the next run.
                            doc.LoadXml(client.DownloadString(address))
                        End Using
                        ' The reply is expected to hold "refunds" elements, each with a "refund"
                        ' descendant; if one lacks it, SelectSingleNode returns Nothing, InnerText
                        ' throws and the row is logged as failed.
                        Dim ReceiptList As XmlNodeList = doc.GetElementsByTagName("refunds")

                        For Each x As XmlNode In ReceiptList
                            Dim result As String = x.SelectSingleNode("descendant::refund").InnerText
                            ' Only the exact text "success" marks the row, and any other reply
                            ' leaves it pending with no log entry.
                            If result = "success" Then
                                Dim v_query As String = "update h_refunds set b_uploaded=1, b_uploadedat=@b_uploadedat  where r_id=@r_id"
                                Dim SqlCommand = New SqlCommand(v_query, Conn)
                                ' The second argument of AddWithValue only sets the initial value;
                                ' it is replaced by Date.Now right away, so the parameter's type
                                ' is inferred from a DateTime.
                                SqlCommand.Parameters.AddWithValue("@b_uploadedat", SqlDbType.Int).Value = Date.Now
                                ' The update targets the single row just sent, by its r_id.
                                SqlCommand.Parameters.AddWithValue("@r_id", r_Id.ToString)
                                Dim rowsAffected As Integer = SqlCommand.ExecuteNonQuery()

                            Else
                            End If
                        Next

                    Catch ex As Exception
                        ' Only the message is logged, with no r_id, and the loop goes on to the
                        ' next row.
                        WriteLog(ex.Message)
                    End Try
                    ' Each row costs at least 500 ms on the calling thread, so 20 pending rows
                    ' take 10 seconds or more; DoEvents lets the form process messages in between.
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                End While
            End If
            Hreader.Close()
        Else
            'no need to upload

        End If

    End Sub
    ''' <summary>
    ''' Returns False only when UploadFile throws, after logging the message; otherwise it pauses
    ''' and returns True.
    ''' </summary>
    Private Function UploadPic(ByVal p_SourceFile As String) As Boolean

        Try

            ' The file at p_SourceFile is sent to uploadimage.php, and the server's response is
            ' not examined.
            My.Computer.Network.UploadFile(p_SourceFile, Address_srvr & "uploadimage.php")
        Catch ex As Exception
            WriteLog(ex.Message)
            Return False
        End Try

        ' The same half-second pause and message pumping as in the refund loop follow each
        ' successful upload.
        System.Threading.Thread.Sleep(500)
        Application.DoEvents()

        Return True

    End Function

End Class
