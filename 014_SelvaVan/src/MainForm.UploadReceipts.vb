' Sends each receipt row whose b_uploaded is 0 to a remote server, one HTTP GET per row, and marks
' the row uploaded when the server's XML reply says success. Upload_Receipt first counts pending
' rows on Conn. It then reads them in r_id order and flattens each one into a query string for
' receipt_xmladd.php under Address_srvr. Rows the server accepts are updated through ENQ. Each row
' has its own Try, so one failing receipt is logged and shown, and the loop moves on to the next
' row.
Imports System.Data.SqlClient
Imports System.Net
Imports System.Xml
Imports DevExpress.XtraEditors

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Public Sub Upload_Receipt()
        Dim ts As String = ""
        Dim Sid As String = ""
        ' Opens the connection only when it is not already open, and the method leaves it open
        ' afterwards.
        If Conn.State <> ConnectionState.Open Then Conn.Open()

        ' Stays 0 if the count query throws, which makes the method upload nothing on this call.
        Dim xcount As UInteger = 0
        Try
            Using cmd As SqlCommand = New SqlCommand("Select count(*) from h_receipts where  b_uploaded=0", Conn)
                ' ExecuteScalar returns an Object, and it is converted implicitly to UInteger
                ' here.
                xcount = cmd.ExecuteScalar
            End Using
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try

        ' Skips the whole upload when there are no pending rows or when the count failed.
        If xcount > 0 Then

            ' Ordering by r_id sends older receipts first. Many selected columns are never read
            ' into the request.
            Dim xsql As String = "SELECT [R_ID]
      ,[B_Id]
      ,[b_no]
      ,[ch_rcpt]
      ,[Receipt_No]
      ,[Receipt_NoN]
      ,[Receipt_date]
      ,[Receipt_HDate]
      ,[Receipt_Time]
      ,[Receipt_Type]
      ,[Receipt_Mode]
      ,[contamt]
      ,[VatEnabled]
      ,[total_received]
      ,[Amount_Received]
      ,[Vat_Rate]
      ,[Vat_Amount]
      ,[LodgingTaxRate]
      ,[LodgingTaxAmount]
      ,[Apartment_id]
      ,[ch_id_bank]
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
      ,[ue_name]
      ,[ue_datetime]
      ,[b_uploaded]
      ,[receipt_fromdate]
      ,[receipt_todate]
      ,[receipt_smssent]
      ,[atype_id]
      ,[b_period]
      ,[b_periodtype]
      ,[b_arrivaldate]
      ,[rcpt_taxincluded]
      ,[BS_Id]
      ,[checked]
      ,[checked1]
      ,[h_receiptscanceldate]
      ,[reason]
      ,[username]
      ,[wh_id]
      ,[vat_number]
      ,[building_no]
      ,[street_name]
      ,[city_name]
      ,[postal_code]
      ,[city_id]
      ,[floor_id]
  FROM [dbo].[h_receipts] where  b_uploaded=0  order by r_id "


            Using comm As SqlCommand = New SqlCommand(xsql, Conn)
            Using readerdata As SqlDataReader = comm.ExecuteReader()
            If readerdata.HasRows = True Then
                While readerdata.Read = True
                    Try

                        ' IIf evaluates both branches, but the DBNull branch value is only
                        ' converted to String when it is chosen. A null column therefore becomes
                        ' an empty string instead of throwing.
                        Dim r_Id As String = IIf(IsDBNull(readerdata("r_Id")) = True, "", readerdata("r_id"))
                        Dim B_ID As String = IIf(IsDBNull(readerdata("B_id")) = True, "", readerdata("b_id"))
                        Dim B_No As String = IIf(IsDBNull(readerdata("B_No")) = True, "", readerdata("b_no"))
                        Dim Receipt_No As String = IIf(IsDBNull(readerdata("Receipt_No")) = True, "", readerdata("Receipt_No"))
                        Dim Receipt_Non As String = IIf(IsDBNull(readerdata("Receipt_Non")) = True, "", readerdata("Receipt_Non"))
                        ' Builds a zero-padded year-month-day string, so month 3 and day 7 become
                        ' "-03-07". CDate throws on a null date, and the catch below then skips
                        ' the row for this run.
                        Dim Receipt_Date As String = CDate(readerdata("Receipt_date")).Year.ToString & "-" & Format(CDate(readerdata("Receipt_date")).Month, "00") & "-" & Format(CDate(readerdata("Receipt_date")).Day, "00")

                        ' These values go into the URL unescaped. Only the free-text fields in
                        ' later pieces pass through Uri.EscapeDataString.
                        Dim sdata1 As String = "r_id=" & r_Id & "&" & "b_id=" & B_ID & "&" & "b_no=" & B_No & "&" & "receipt_no=" & Receipt_No & "&" & "receipt_non=" & Receipt_Non & "&" & "receipt_date=" & Receipt_Date


                        Dim Receipt_Hdate As String = CDate(readerdata("Receipt_hdate")).Year.ToString & "-" & Format(CDate(readerdata("Receipt_hdate")).Month, "00") & "-" & Format(CDate(readerdata("Receipt_hdate")).Day, "00")

                        Dim Receipt_Time As String = IIf(IsDBNull(readerdata("Receipt_time")) = True, "", readerdata("Receipt_time"))

                        Dim Receipt_Mode As String = IIf(IsDBNull(readerdata("Receipt_Mode")) = True, "", readerdata("Receipt_Mode"))
                        ' Maps the flag to "1" or "0" for the server.
                        Dim vatenabled As String = IIf(readerdata("vatenabled") = True, "1", "0")
                        Dim Amount_received As String = ""

                        ' When tax is included, the net amount is sent. For example, 115 received
                        ' with 10 VAT and 5 lodging tax sends 100.
                        If readerdata("rcpt_taxincluded") = 1 Then

                            Amount_received = readerdata("amount_received") - readerdata("Vat_Amount") - readerdata("LodgingTaxAmount")
                        Else
                            ' Without included tax, the stored amount is sent unchanged.
                            Amount_received = readerdata("amount_received").ToString
                        End If

                        Dim sdata2 As String = "&" & "receipt_Hdate=" & Receipt_Hdate & "&" & "receipt_time=" & Receipt_Time & "&" & "receipt_mode=" & Receipt_Mode & "&" & "vatenabled=" & vatenabled & "&" & "amount_received=" & Amount_received

                        Dim Vat_Rate As String = IIf(IsDBNull(readerdata("Vat_Rate")) = True, "", readerdata("Vat_Rate"))
                        Dim vat_amount As String = IIf(IsDBNull(readerdata("vat_amount")) = True, "", readerdata("Vat_Amount"))
                        Dim LodgingTaxRate As String = IIf(IsDBNull(readerdata("LodgingTaxRate")) = True, "", readerdata("LodgingTaxRate"))
                        Dim LodgingTaxAmount As String = IIf(IsDBNull(readerdata("LodgingTaxAmount")) = True, "", readerdata("LodgingTaxAmount"))
                        Dim Apartment_Id As String = IIf(IsDBNull(readerdata("Apartment_Id")) = True, "", readerdata("Apartment_Id"))

                        Dim sdata3 As String = "&" & "vat_rate=" & Vat_Rate & "&" & "vat_amount=" & vat_amount & "&" & "lodgingtaxrate=" & LodgingTaxRate & "&" & "lodgingtaxamount=" & LodgingTaxAmount & "&" & "apartment_id=" & Apartment_Id

                        ' Unlike most fields, a missing payer id is sent as "0" rather than an
                        ' empty value.
                        Dim ReceivedFrom_id As String = IIf(IsDBNull(readerdata("ReceivedFrom_Id")) = True, "0", readerdata("ReceivedFrom_Id"))
                        Dim Received_From As String = IIf(IsDBNull(readerdata("Received_From")) = True, "", readerdata("Received_From"))
                        Dim Purpose As String = IIf(IsDBNull(readerdata("Purpose")) = True, "", readerdata("Purpose"))
                        Dim Comments As String = IIf(IsDBNull(readerdata("Comments")) = True, "", readerdata("Comments"))
                        Dim Cheque_No As String = IIf(IsDBNull(readerdata("Cheque_No")) = True, "", readerdata("Cheque_No"))

                        ' Names, purpose, comments and cheque numbers are escaped, so spaces, '&'
                        ' or '=' in them cannot split the query string into extra parameters.
                        Dim sdata4 As String = "&" & "receivedfrom_id=" & ReceivedFrom_id & "&" & "received_from=" & Uri.EscapeDataString(Received_From) & "&" & "purpose=" & Uri.EscapeDataString(Purpose) & "&" & "comments=" & Uri.EscapeDataString(Comments) & "&" & "cheque_no=" & Uri.EscapeDataString(Cheque_No)

                        Dim Bank_Name As String = IIf(IsDBNull(readerdata("Bank_Name")) = True, "", readerdata("Bank_Name"))
                        Dim Transaction_No As String = IIf(IsDBNull(readerdata("Transaction_No")) = True, "", readerdata("Transaction_No"))
                        Dim Trans_Type As String = IIf(IsDBNull(readerdata("Trans_Type")) = True, "", readerdata("Trans_Type"))
                        Dim u_id As String = IIf(IsDBNull(readerdata("U_ID")) = True, "", readerdata("U_ID"))
                        Dim u_name As String = IIf(IsDBNull(readerdata("U_Name")) = True, "", readerdata("U_Name"))
                        Dim wh_id As String = IIf(IsDBNull(readerdata("wh_id")) = True, "", readerdata("wh_id"))

                        Dim sdata5 As String = "&" & "bank_name=" & Uri.EscapeDataString(Bank_Name) & "&" & "transaction_no=" & Uri.EscapeDataString(Transaction_No) & "&" & "trans_type=" & Trans_Type & "&" & "u_id=" & u_id & "&" & "u_name=" & Uri.EscapeDataString(u_name) & "&" & "wh_id=" & wh_id

                        ' A receipt with no type is sent as "R".
                        Dim R_Type As String = IIf(IsDBNull(readerdata("receipt_type")) = True, "R", readerdata("receipt_type"))
                        ' A missing creation time is sent as the literal text "Null". Otherwise it
                        ' uses year-month-day hour:minute:second with two-digit parts.
                        Dim U_DateTime As String = "Null"
                        If IsDBNull(readerdata("u_datetime")) = False Then U_DateTime = CDate(readerdata("u_datetime")).Year.ToString & "-" & Format(CDate(readerdata("u_datetime")).Month, "00") & "-" & Format(CDate(readerdata("u_datetime")).Day, "00") & " " & Format(CDate(readerdata("u_datetime")).Hour, "00") & ":" & Format(CDate(readerdata("u_datetime")).Minute, "00") & ":" & Format(CDate(readerdata("u_datetime")).Second, "00")
                        Dim ue_id As String = IIf(IsDBNull(readerdata("Ue_ID")) = True, "0", readerdata("Ue_ID"))
                        ' A missing edit time is sent as "0000-00-00", not "Null" as for
                        ' u_datetime.
                        Dim ue_datetime As String = "0000-00-00"
                        If IsDBNull(readerdata("ue_datetime")) = False Then ue_datetime = CDate(readerdata("ue_datetime")).Year.ToString & "-" & Format(CDate(readerdata("ue_datetime")).Month, "00") & "-" & Format(CDate(readerdata("ue_datetime")).Day, "00") & " " & Format(CDate(readerdata("ue_datetime")).Hour, "00") & ":" & Format(CDate(readerdata("ue_datetime")).Minute, "00") & ":" & Format(CDate(readerdata("ue_datetime")).Second, "00")

                        Dim sdata6 As String = "&" & "r_type=" & R_Type & "&" & "u_datetime=" & U_DateTime & "&" & "ue_id=" & ue_id & "&" & "ue_datetime=" & ue_datetime

                        ' ToString on DBNull yields an empty string, so these two columns need no
                        ' IsDBNull check.
                        Dim ch_rcpt As String = readerdata("ch_rcpt").ToString
                        Dim ch_id_bank As String = readerdata("ch_id_bank").ToString

                        ' Appends the value returned by Chk_MB("mb") as h_mb.
                        Dim sdata7 As String = "&ch_rcpt=" & ch_rcpt & "&ch_id_bank=" & ch_id_bank & "&h_mb=" & Chk_MB("mb")

                        ' Sends the tax-included flag as 1 or 0, together with the application's
                        ' gVersion.
                        Dim rcpt_taxincluded As String = "&rcpt_taxincluded=" & IIf(readerdata("rcpt_taxincluded") = 1, 1, 0).ToString & "&gversion=" & gVersion.ToString
                        Dim receiptPeriod As String = ""
                        ' The period dates have no null check, so a missing from or to date throws
                        ' and leaves the row pending.
                        receiptPeriod = "&r_fdate=" & CDate(readerdata("Receipt_fromdate")).Year.ToString & "-" & Format(CDate(readerdata("Receipt_fromdate")).Month, "00") & "-" & Format(CDate(readerdata("Receipt_fromdate")).Day, "00") & "&r_tdate=" & CDate(readerdata("Receipt_todate")).Year.ToString & "-" & Format(CDate(readerdata("Receipt_todate")).Month, "00") & "-" & Format(CDate(readerdata("Receipt_todate")).Day, "00")

                        ' Missing values fall back to fixed defaults: "1" for bs_id and "0" for
                        ' the flag and id fields.
                        Dim bs_id As String = IIf(IsDBNull(readerdata("bs_id")) = True, "1", readerdata("bs_id"))
                        Dim ue_name As String = IIf(IsDBNull(readerdata("ue_name")) = True, "", readerdata("ue_name"))
                        Dim checked1 As String = IIf(IsDBNull(readerdata("checked1")) = True, "0", readerdata("checked1"))
                        Dim b_uploaded As String = IIf(IsDBNull(readerdata("b_uploaded")) = True, "0", readerdata("b_uploaded"))
                        Dim floor_id As String = IIf(IsDBNull(readerdata("floor_id")) = True, "0", readerdata("floor_id"))



                        Dim sdata8 As String = "&bs_id=" & bs_id & "&ue_name=" & Uri.EscapeDataString(ue_name) & "&checked1=" & checked1 & "&b_uploaded=" & b_uploaded & "&floor_id=" & floor_id

                        ' Every piece after sdata1 begins with "&", so plain concatenation gives a
                        ' well-formed query string.
                        Dim sdata As String = sdata1 & sdata2 & sdata3 & sdata4 & sdata5 & sdata6 & sdata7 & rcpt_taxincluded & receiptPeriod & sdata8

                        ' A raw '#' would begin a URL fragment and cut off every parameter after
                        ' it. It matters for the fields sent unescaped.
                        sdata = sdata.Replace("#", "%23")
                        Dim client = New WebClient()
                        Dim doc = New XmlDocument()
                        Dim addrs As String = Address_srvr & "receipt_xmladd.php?" & sdata
                        ' Performs a GET and parses the body as XML. A non-XML reply or a network
                        ' error throws and is handled by the row's catch.
                        doc.LoadXml(client.DownloadString(addrs))
                        ' Each <receipts> element is checked. Its first descendant <receipt> holds
                        ' the status text. A missing <receipt> makes SelectSingleNode return
                        ' Nothing, and the resulting exception goes to the catch.
                        Dim elements As XmlNodeList = doc.GetElementsByTagName("receipts")
                        For Each element As XmlNode In elements
                            Dim status As String = element.SelectSingleNode("descendant::receipt").InnerText
                            If status = "success" Then
                                ' Only a "success" status marks the row, so it is not sent again.
                                ' The update runs while the reader is still open on the same Conn.
                                If ENQ("update h_receipts set b_uploaded=1 where r_id=" & r_Id.ToString) = True Then
                                Else
                                    ' The server has accepted the receipt, but the local flag was
                                    ' not set. The row stays pending and will be sent again on a
                                    ' later call.
                                    XtraMessageBox.Show("Some Error while uploading Receipt")
                                End If
                            ElseIf status = "fail" Then
                            End If

                        Next
                    Catch ex As Exception
                        ' Shows the full exception, logs only its message, and then continues with
                        ' the next row.
                        MessageBox.Show(ex.ToString)
                        WriteLog(ex.Message)
                    End Try
                    ' Waits half a second between rows, so 20 pending receipts take at least 10
                    ' seconds. DoEvents then processes pending window messages so the form can
                    ' repaint.
                    System.Threading.Thread.Sleep(500)
                    System.Windows.Forms.Application.DoEvents()

                End While
            End If
            End Using
            End Using
        Else
        End If


    End Sub
End Class
