' Sends every receipt in h_receipts that still has b_uploaded=0 to a remote server, one HTTP GET
' per row, and marks each receipt the server accepts as uploaded. Upload_Receipt first counts
' pending rows to size the progress bar PB2. It then reads them in r_id order, builds a query
' string from the columns and calls receipt_xmladd.php under Address_Srvr. It parses the XML reply
' and, on "success", flips the row's flag through ENQ. It relies on the shared Conn, opening it if
' needed, and reports progress through add_item.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Management
Imports System.Net
Imports System.Net.Http 'for post
Imports Newtonsoft.Json

Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub Upload_Receipt()
        Dim mid, mno As String
        mid = ""
        mno = ""
        ' Conn is shared with the rest of the class, so it is opened only when not already open
        ' and is not closed here.
        If Conn.State <> ConnectionState.Open Then Conn.Open()

        ' If the count query fails, the error is reported and logged and the method stops without
        ' uploading.
        Dim nm As UInteger = 0

        Try
            Using cmd As New SqlCommand("Select count(*) from h_receipts where  b_uploaded=0", Conn)
                ' ExecuteScalar returns a boxed count that is implicitly converted to UInteger,
                ' the type later used for PB2.Maximum.
                nm = cmd.ExecuteScalar
            End Using
        Catch ex As Exception
            add_item("Could not count the Receipts to be uploaded")
            WriteLog(ex.Message)
            Exit Sub
        End Try

        ' A count of zero skips the whole upload and only reports "No Receipts to be uploaded".
        If nm > 0 Then
            Dim cntr As UInteger

            cntr = 0
            ' Any error while setting up the progress bar is ignored so that the upload still
            ' runs.
            Try
                PB2.Value = 0
                PB2.Maximum = nm
            Catch ex As Exception

            End Try

            ' Ordering by r_id sends pending receipts in ascending id order.
            Dim qry As String = "SELECT [R_ID]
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

            Using cm As New SqlCommand(qry, Conn)
                Using rdr As SqlDataReader = cm.ExecuteReader
                    ' If the pending rows disappeared between the count and this select, HasRows
                    ' is false and no summary line is written.
                    If rdr.HasRows Then
                        While rdr.Read()
                            Try
                                ' Null columns become empty strings here. A few fields further
                                ' down get non-empty defaults instead: "0" for ids, "R" for
                                ' receipt_type and "1" for bs_id.
                                Dim r_id As String = IIf(IsDBNull(rdr("r_Id")), "", rdr("r_id"))
                                Dim b_id As String = IIf(IsDBNull(rdr("B_id")), "", rdr("b_id"))
                                Dim b_no As String = IIf(IsDBNull(rdr("B_No")), "", rdr("b_no"))
                                Dim receipt_no As String = IIf(IsDBNull(rdr("Receipt_No")), "", rdr("Receipt_No"))
                                Dim receipt_non As String = IIf(IsDBNull(rdr("Receipt_Non")), "", rdr("Receipt_Non"))
                                ' Dates are built as year-month-day with two-digit month and day,
                                ' so month 3 and day 5 give "-03-05". There is no null check, so a
                                ' null Receipt_date throws and the row's Catch skips the row.
                                Dim r_date As String = CDate(rdr("Receipt_date")).Year.ToString & "-" & Format(CDate(rdr("Receipt_date")).Month, "00") & "-" & Format(CDate(rdr("Receipt_date")).Day, "00")
                                ' par1 starts without "&" and every later piece starts with one,
                                ' so concatenating them gives a well-formed query string.
                                Dim par1 As String = "r_id=" & r_id & "&b_id=" & b_id & "&b_no=" & b_no & "&receipt_no=" & receipt_no & "&receipt_non=" & receipt_non & "&receipt_date=" & r_date
                                Dim r_hdate As String = CDate(rdr("Receipt_hdate")).Year.ToString & "-" & Format(CDate(rdr("Receipt_hdate")).Month, "00") & "-" & Format(CDate(rdr("Receipt_hdate")).Day, "00")
                                Dim r_time As String = IIf(IsDBNull(rdr("Receipt_time")), "", rdr("Receipt_time"))
                                Dim r_mode As String = IIf(IsDBNull(rdr("Receipt_Mode")), "", rdr("Receipt_Mode"))
                                ' The boolean vatenabled column is sent as "1" or "0".
                                Dim vat_enabled As String = IIf(rdr("vatenabled") = True, "1", "0")
                                Dim amount_received As String = ""

                                ' For tax-inclusive receipts, the net amount is sent:
                                ' amount_received 115 with Vat_Amount 15 and LodgingTaxAmount 0
                                ' sends 100. Otherwise the stored amount is sent as is.
                                If rdr("rcpt_taxincluded") = 1 Then
                                    amount_received = rdr("amount_received") - rdr("Vat_Amount") - rdr("LodgingTaxAmount")
                                Else
                                    amount_received = rdr("amount_received").ToString
                                End If
                                Dim par2 As String = "&receipt_Hdate=" & r_hdate & "&receipt_time=" & r_time & "&receipt_mode=" & r_mode & "&vatenabled=" & vat_enabled & "&amount_received=" & amount_received
                                Dim vat_rate As String = IIf(IsDBNull(rdr("Vat_Rate")), "", rdr("Vat_Rate"))
                                Dim vat_amount As String = IIf(IsDBNull(rdr("vat_amount")), "", rdr("Vat_Amount"))
                                Dim lodgingtaxrate As String = IIf(IsDBNull(rdr("LodgingTaxRate")), "", rdr("LodgingTaxRate"))
                                Dim lodgingtaxamount As String = IIf(IsDBNull(rdr("LodgingTaxAmount")), "", rdr("LodgingTaxAmount"))
                                Dim apartment_id As String = IIf(IsDBNull(rdr("Apartment_Id")), "", rdr("Apartment_Id"))
                                Dim par3 As String = "&vat_rate=" & vat_rate & "&vat_amount=" & vat_amount & "&lodgingtaxrate=" & lodgingtaxrate & "&lodgingtaxamount=" & lodgingtaxamount & "&apartment_id=" & apartment_id
                                Dim receivedfrom_id As String = IIf(IsDBNull(rdr("ReceivedFrom_Id")), "0", rdr("ReceivedFrom_Id"))
                                Dim received_from As String = IIf(IsDBNull(rdr("Received_From")), "", rdr("Received_From"))
                                Dim purpose As String = IIf(IsDBNull(rdr("Purpose")), "", rdr("Purpose"))
                                Dim comments As String = IIf(IsDBNull(rdr("Comments")), "", rdr("Comments"))
                                Dim cheque_no As String = IIf(IsDBNull(rdr("Cheque_No")), "", rdr("Cheque_No"))
                                ' Free-text fields go through Uri.EscapeDataString, so spaces, "&"
                                ' or "=" in a name or comment cannot split the query into extra
                                ' parameters.
                                Dim par4 As String = "&receivedfrom_id=" & receivedfrom_id & "&received_from=" & Uri.EscapeDataString(received_from) & "&purpose=" & Uri.EscapeDataString(purpose) & "&comments=" & Uri.EscapeDataString(comments) & "&cheque_no=" & cheque_no
                                Dim bank_name As String = IIf(IsDBNull(rdr("Bank_Name")), "", rdr("Bank_Name"))
                                Dim transaction_no As String = IIf(IsDBNull(rdr("Transaction_No")), "", rdr("Transaction_No"))
                                Dim trans_type As String = IIf(IsDBNull(rdr("Trans_Type")), "", rdr("Trans_Type"))
                                Dim u_id As String = IIf(IsDBNull(rdr("U_ID")), "", rdr("U_ID"))
                                Dim u_name As String = IIf(IsDBNull(rdr("U_Name")), "", rdr("U_Name"))
                                Dim wh_id As String = IIf(IsDBNull(rdr("wh_id")), "", rdr("wh_id"))
                                Dim par5 As String = "&bank_name=" & Uri.EscapeDataString(bank_name) & "&transaction_no=" & transaction_no & "&trans_type=" & trans_type & "&u_id=" & u_id & "&u_name=" & Uri.EscapeDataString(u_name) & "&wh_id=" & wh_id
                                Dim r_type As String = IIf(IsDBNull(rdr("receipt_type")), "R", rdr("receipt_type"))
                                ' A missing u_datetime is sent as the literal text "Null", while a
                                ' missing ue_datetime below is sent as "0000-00-00". Present
                                ' values are formatted year-month-day hour:minute:second with
                                ' two-digit parts.
                                Dim u_datetime As String = "Null"
                                If IsDBNull(rdr("u_datetime")) = False Then
                                    u_datetime = CDate(rdr("u_datetime")).Year.ToString & "-" & Format(CDate(rdr("u_datetime")).Month, "00") & "-" & Format(CDate(rdr("u_datetime")).Day, "00") & " " & Format(CDate(rdr("u_datetime")).Hour, "00") & ":" & Format(CDate(rdr("u_datetime")).Minute, "00") & ":" & Format(CDate(rdr("u_datetime")).Second, "00")
                                End If
                                Dim ue_id As String = IIf(IsDBNull(rdr("Ue_ID")), "0", rdr("Ue_ID"))
                                Dim ue_datetime As String = "0000-00-00"
                                If IsDBNull(rdr("ue_datetime")) = False Then
                                    ue_datetime = CDate(rdr("ue_datetime")).Year.ToString & "-" & Format(CDate(rdr("ue_datetime")).Month, "00") & "-" & Format(CDate(rdr("ue_datetime")).Day, "00") & " " & Format(CDate(rdr("ue_datetime")).Hour, "00") & ":" & Format(CDate(rdr("ue_datetime")).Minute, "00") & ":" & Format(CDate(rdr("ue_datetime")).Second, "00")
                                End If
                                Dim par6 As String = "&r_type=" & r_type & "&u_datetime=" & u_datetime & "&ue_id=" & ue_id & "&ue_datetime=" & ue_datetime
                                Dim ch_rcpt As String = rdr("ch_rcpt").ToString
                                Dim ch_id_bank As String = rdr("ch_id_bank").ToString
                                Dim par7 As String = "&ch_rcpt=" & ch_rcpt & "&ch_id_bank=" & ch_id_bank & "&h_mb=" & Chk_MB("mb")
                                ' rcpt_taxincluded is normalised to 1 or 0, matching the test used
                                ' for the amount above.
                                Dim par8 As String = "&rcpt_taxincluded=" & IIf(rdr("rcpt_taxincluded") = 1, 1, 0).ToString & "&gversion=" & gVersion.ToString


                                Dim par9 As String = ""

                                ' The from and to dates use the same formatting as Receipt_date,
                                ' again without a null check, so a null in either throws and the
                                ' row is skipped.
                                par9 = "&r_fdate=" & CDate(rdr("Receipt_fromdate")).Year.ToString & "-" & Format(CDate(rdr("Receipt_fromdate")).Month, "00") & "-" & Format(CDate(rdr("Receipt_fromdate")).Day, "00") & "&r_tdate=" & CDate(rdr("Receipt_todate")).Year.ToString & "-" & Format(CDate(rdr("Receipt_todate")).Month, "00") & "-" & Format(CDate(rdr("Receipt_todate")).Day, "00")
                                Dim bs_id As String = IIf(IsDBNull(rdr("bs_id")), "1", rdr("bs_id"))
                                Dim ue_name As String = IIf(IsDBNull(rdr("ue_name")), "", rdr("ue_name"))
                                Dim checked1 As String = IIf(IsDBNull(rdr("checked1")), "0", rdr("checked1"))
                                Dim b_uploaded As String = IIf(IsDBNull(rdr("b_uploaded")), "0", rdr("b_uploaded"))
                                Dim floor_id As String = IIf(IsDBNull(rdr("floor_id")), "0", rdr("floor_id"))
                                Dim par10 As String = "&bs_id=" & bs_id & "&ue_name=" & Uri.EscapeDataString(ue_name) & "&checked1=" & checked1 & "&b_uploaded=" & b_uploaded & "&floor_id=" & floor_id
                                Dim par As String = par1 & par2 & par3 & par4 & par5 & par6 & par7 & par8 & par9 & par10
                                ' An unencoded "#" would start a URL fragment and cut off the rest
                                ' of the query before it reaches the server, so any that reach
                                ' this point are percent-encoded.
                                par = par.Replace("#", "%23")
                                ' The client is disposed in Finally even when the download or the
                                ' XML parse fails. Either failure then falls through to the
                                ' row-level Catch.
                                Dim wc As WebClient = New System.Net.WebClient
                                Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
                                Dim url As String = Address_Srvr & "receipt_xmladd.php?" & par
                                Try
                                    doc.LoadXml(wc.DownloadString(url))
                                Finally
                                    wc.Dispose()
                                End Try
                                ' The reply is expected to hold "receipts" elements, each with a
                                ' descendant "receipt" whose text is the status. A missing
                                ' "receipt" node makes SelectSingleNode return Nothing, and the
                                ' resulting exception is handled by the row Catch.
                                Dim nodes As XmlNodeList = doc.GetElementsByTagName("receipts")
                                For Each xn As XmlNode In nodes
                                    Dim status As String = xn.SelectSingleNode("descendant::receipt").InnerText
                                    ' Only "success" changes anything. "fail" or any other status
                                    ' leaves b_uploaded at 0, so the receipt is sent again on the
                                    ' next run.
                                    Select Case status
                                        Case "success"

                                            ' cntr grows only when the local flag update reports
                                            ' success. If ENQ returns False, the server has
                                            ' already accepted the receipt but the row stays
                                            ' pending and will be sent again.
                                            If ENQ("update h_receipts set b_uploaded=1 where r_id=" & r_id.ToString) Then
                                                add_item("       Uploaded: " & receipt_no.ToString)
                                                cntr = cntr + 1
                                            Else
                                                MsgBox("Some Error while uploading Receipt")
                                            End If

                                        Case "fail"

                                    End Select

                                Next

                            Catch ex As Exception
                                ' A failure on one row is shown and logged, and the loop moves on
                                ' to the next row.
                                MessageBox.Show(ex.ToString)
                                WriteLog(ex.Message)
                            End Try

                            ' Each row waits 500 ms, so 20 pending receipts take at least 10
                            ' seconds. DoEvents lets the form repaint and respond between rows.
                            System.Threading.Thread.Sleep(500)
                            Application.DoEvents()

                            Try
                                ' The bar advances for every row read, whether or not it uploaded.
                                ' Errors here are ignored so that the progress display cannot stop
                                ' the loop.
                                PB2.Value = PB2.Value + 1

                            Catch ex As Exception

                            End Try

                        End While

                        ' The reported number counts only receipts marked uploaded, so it can be
                        ' lower than the pending count taken at the start.
                        add_item(cntr.ToString & " Receipts Uploaded......")

                    End If
                End Using
            End Using

        Else
            add_item("No Receipts to be uploaded")
        End If

    End Sub


End Class
