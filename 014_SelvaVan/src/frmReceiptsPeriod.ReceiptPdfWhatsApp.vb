' Builds a receipt PDF for the receipt focused in grdReceipts and posts it as a document message
' to a messaging web API. The handler picks one of two report layouts from the row's RecType_Zatca
' value. Either branch then runs the same steps: make sure the PDF folder exists, optionally
' collect a new phone number, read the total to turn into words, fill the report from
' h_receiptsView, export it to a timestamped file, look up the customer's mobile number and post
' the base64 file. The shared getWhatsApp_no field carries a typed number from the dialog to the
' post and is cleared after a successful send. SafeFileNamePart cleans each grid value used in the
' file name.
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports System.IO
Imports DevExpress.XtraPrinting
Imports System.Net
Imports System.Text
Imports System.Web

Partial Public Class frmReceiptsPeriod
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Runs when the grid's PDF button is clicked; the receipt, the layout and the names in the
    ''' file all come from the focused row, so that row must be the receipt to send.
    ''' </summary>
    Private Sub RepositoryItemButtonPDF_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonPDF.Click
        ' Errors outside the inner Try blocks end in the outer Catch, which shows them.
        Try
            Dim TotalReceived As Decimal = 0
            ' Rid and the layout flag come from this handle, while the later lookups of a_name,
            ' Received_From and ReceivedFrom_id read FocusedRowHandle again instead of this
            ' variable.
            Dim focusedRowHandle As Integer = grdReceipts.FocusedRowHandle
            Dim Rid As Object = grdReceipts.GetRowCellValue(focusedRowHandle, grdReceipts.Columns("R_ID"))
            Dim RecType_Zatca_Obj As Object = grdReceipts.GetRowCellValue(focusedRowHandle, grdReceipts.Columns("RecType_Zatca"))


            ' A missing or NULL cell value is treated as "0", so it gets the simple layout.
            Dim RecType_Zatca As String = If(RecType_Zatca_Obj Is Nothing OrElse IsDBNull(RecType_Zatca_Obj), "0", RecType_Zatca_Obj.ToString)
            Dim folder As String = Application.StartupPath & "\PDF"
            ' A value of "0" selects rptRecSimple; any other value, such as "1", selects
            ' rptRecCompany in the Else branch, which otherwise repeats these steps.
            If RecType_Zatca = "0" Then


                ' A failure here is only logged and the run continues; if the folder is still
                ' missing, the PDF export below throws and the inner Catch shows the message.
                Try
                    If Not System.IO.Directory.Exists(folder) Then
                        System.IO.Directory.CreateDirectory(folder)
                    End If
                Catch ex As Exception
                    WriteLog("L1:  Could not create folder.  " & folder & ex.Message)
                End Try

                ' The Yes/No answer decides whether WhatsAppForm opens modally, so the method
                ' waits until it closes; on No, getWhatsApp_no keeps whatever value it already
                ' holds.
                Dim result As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show(" هل تريد إضافة رقم جديد لإرسال السند للعميل عبر واتس الآب؟", "", MessageBoxButtons.YesNo)

                If result = DialogResult.Yes Then
                    ' Clearing first drops any number left over from an earlier send that failed
                    ' before the final reset.
                    getWhatsApp_no = ""
                    Dim frmWhatsApp As New WhatsAppForm
                    frmWhatsApp.ShowDialog()
                End If

                Try
                    Dim st As String = "select receipt_no, total_received from h_receipts where r_id=@r_id"

                    Using cmdA As SqlCommand = New SqlCommand(st, Conn)
                        cmdA.Parameters.AddWithValue("@r_id", Rid)
                        Using dr As SqlDataReader = cmdA.ExecuteReader()
                            ' The result of Read is not checked; HasRows decides instead, and with
                            ' no matching receipt TotalReceived stays 0. Example: total_received
                            ' 1250.50 becomes "1250.50" under the invariant culture, whose '.'
                            ' separator is the only one Val understands, giving 1250.5.
                            dr.Read()
                            If dr.HasRows Then
                                ' Val returns a Double, which is stored as a Decimal, so the
                                ' fraction and totals above 32767 are kept.
                                TotalReceived = Val(Convert.ToString(dr.Item("total_received"), System.Globalization.CultureInfo.InvariantCulture))

                            End If
                        End Using
                    End Using


                Catch ex As Exception
                    ' A failed total lookup ends the handler before any report or file is made.
                    XtraMessageBox.Show(ex.Message)
                    Exit Sub
                End Try

                ' The two wordings of the same total feed ParamWordsArab and ParamWordsEng below.
                gNumToWord = NumToWord(TotalReceived, 2, 0)
                gNumToWord2 = NumToWord(TotalReceived, 2, 1)
                Try
                    Dim receiptAdapter As New SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @r_id", Conn)
                    receiptAdapter.SelectCommand.Parameters.AddWithValue("@r_id", Rid)

                    Dim DS As New DataSet
                    Dim receiptReport As XtraReport = New rptRecSimple
                    ' Turning off RequestParameters stops the report from asking the user for
                    ' values, since every parameter is filled here; the Visible flags below also
                    ' hide them from the parameters panel.
                    receiptReport.RequestParameters = False

                    receiptReport.Parameters("ParamPhone").Value = gPhone.ToString
                    receiptReport.Parameters("ParamAddress").Value = gAddress.ToString
                    receiptReport.Parameters("ParamWh_name").Value = gWH_Name.ToString
                    receiptReport.Parameters("ParamWordsArab").Value = gNumToWord
                    receiptReport.Parameters("ParamWordsEng").Value = gNumToWord2

                    receiptReport.Parameters("ParamPhone").Visible = False
                    receiptReport.Parameters("ParamAddress").Visible = False
                    receiptReport.Parameters("ParamWh_name").Visible = False
                    receiptReport.Parameters("ParamWordsArab").Visible = False
                    receiptReport.Parameters("ParamWordsEng").Visible = False

                    ' DS is new, so the "DataTable1" filled here is Tables(0), which the empty
                    ' check below reads.
                    receiptAdapter.Fill(DS, "DataTable1")

                    Dim dt As DataTable
                    dt = DS.Tables(0)

                    ' An empty view result stops the send with a warning, so no PDF is written and
                    ' nothing is posted.
                    If dt.Rows.Count = 0 Then
                        XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    receiptReport.DataSource = DS
                    receiptReport.DataAdapter = receiptAdapter
                    receiptReport.DataMember = "DataTable1"
                    Dim PrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(receiptReport, False)
                    PrintTool.Dispose()
                    ' CreateDocument builds the pages that both the viewer on MAIN_Reports and
                    ' ExportToPdf use.
                    receiptReport.CreateDocument()
                    Dim FullFilePath As String = ""
                    MAIN_Reports.DocumentViewer1.DocumentSource = receiptReport

                    ' HH is the 24-hour clock, so 13:05:09 and 01:05:09 stamp differently.
                    FullFilePath = Application.StartupPath & "\PDF\" & Format(Now, "HHmmss") & "_" & SafeFileNamePart(grdReceipts.GetRowCellValue(grdReceipts.FocusedRowHandle, ("a_name"))) & "_" & SafeFileNamePart(gFinancial_name) & "_" & SafeFileNamePart(grdReceipts.GetRowCellValue(grdReceipts.FocusedRowHandle, ("Received_From"))) & ".pdf"

                    ' The export options set the PDF's application metadata and high JPEG quality
                    ' for images.
                    Dim [option] = New PdfExportOptions()
                    [option].DocumentOptions().Application = "koko"
                    [option].ImageQuality = PdfJpegImageQuality.High
                    receiptReport.ExportToPdf(FullFilePath, [option])

                    ' PdfName is the text after the last underscore, i.e. the cleaned
                    ' Received_From value plus ".pdf". Example: "...\PDF\143005_R1_Cash_AB_CD.pdf"
                    ' splits to "143005_R1_Cash_AB_CD.pdf" and then to "CD.pdf", so an underscore
                    ' inside Received_From shortens the name sent.
                    Dim str() = FullFilePath.Split(CChar("\"))
                    Dim pdfFileName As String = str(str.Length - 1)
                    Dim str1() = pdfFileName.Split(CChar("_"))
                    Dim PdfName As String = str1(str1.Length - 1)

                    ' Conn is reopened only when it is not already open, before the mobile number
                    ' lookup.
                    If Conn.State <> ConnectionState.Open Then
                        Call OpenConn()
                    End If

                    ' The join keeps only customers with at least one booking and repeats the
                    ' customer once per booking; Read below takes the first row. With no booking
                    ' there is no row, and if no number was typed, reading ch_mobileno throws into
                    ' the inner Catch after the PDF already exists.
                    Dim st1 As String = "select c.ch_mobileno  from (h_customer as c inner join h_bookings as b on c.ch_id = b.customer_id)" _
                            & "  where c.ch_id = @ch_id"

                    Using cmd As SqlCommand = New SqlCommand(st1, Conn)
                        cmd.Parameters.AddWithValue("@ch_id", grdReceipts.GetRowCellValue(grdReceipts.FocusedRowHandle, "ReceivedFrom_id"))
                        Using dr As SqlDataReader = cmd.ExecuteReader()
                            dr.Read()
                            ' The whole file is loaded and base64-encoded; UrlEncode below then
                            ' escapes the '+', '/' and '=' that base64 produces, so the form body
                            ' keeps them intact.
                            Dim fileBytes As Byte() = File.ReadAllBytes(FullFilePath)
                            Dim base64 As String = Convert.ToBase64String(fileBytes)

                            ' The URL is the UltraMsgApi setting with the document path appended.
                            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(My.Settings.UltraMsgApi & "YOUR_INSTANCE_ID/messages/document"), HttpWebRequest)

                            ' If evaluates only the chosen argument, so ch_mobileno is read only
                            ' when no number was typed.
                            Dim postData As String = "token=YOUR_ULTRAMSG_TOKEN&to=" & If(getWhatsApp_no <> "", getWhatsApp_no, dr.Item("ch_mobileno")) & ""
                            postData &= "&document=" & System.Web.HttpUtility.UrlEncode(base64) & ""
                            postData &= "&filename=" & System.Web.HttpUtility.UrlEncode(PdfName) & ""
                            postData &= "&caption=" & "نتمنى لكم إقامة سعيدة"

                            ' The form body is sent as UTF-8 bytes, which carries the Arabic
                            ' caption.
                            Dim encoding As New UTF8Encoding()
                            Dim bytes As Byte()
                            bytes = encoding.GetBytes(postData)
                            request.Method = "POST"
                            request.ContentType = "application/x-www-form-urlencoded"
                            Using reqStream As Stream = request.GetRequestStream()
                                reqStream.Write(bytes, 0, bytes.Length)
                            End Using
                            ' GetResponse throws a WebException when the server answers with an
                            ' error status, so a rejected post lands in the inner Catch; the reply
                            ' body is only written to the console.
                            Using response As WebResponse = request.GetResponse()
                                Using sr As New StreamReader(response.GetResponseStream())
                                    Console.WriteLine(sr.ReadToEnd())
                                End Using
                            End Using
                        End Using
                    End Using

                    ' The wait form is closed, if it is showing, before the result message
                    ' appears.
                    If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                        MainForm.SplashScreenManager2.CloseWaitForm()
                    End If
                    XtraMessageBox.Show("تم إرسال الملف بنجاح", "PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Resetting after success makes the next send fall back to the customer's
                    ' mobile unless a new number is entered.
                    getWhatsApp_no = ""
                Catch ex As Exception
                    ' On failure getWhatsApp_no is not reset, so a retry answered with No reuses
                    ' the typed number.
                    If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                        MainForm.SplashScreenManager2.CloseWaitForm()
                    End If

                    XtraMessageBox.Show(ex.Message)
                End Try
            Else

                ' From here the branch mirrors the simple one step for step; only the report class
                ' created below differs.
                Try
                    If Not System.IO.Directory.Exists(folder) Then
                        System.IO.Directory.CreateDirectory(folder)
                    End If
                Catch ex As Exception
                    WriteLog("L1:  Could not create folder.  " & folder & ex.Message)
                End Try

                Dim result As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show(" هل تريد إضافة رقم جديد لإرسال السند للعميل عبر واتس الآب؟", "", MessageBoxButtons.YesNo)

                If result = DialogResult.Yes Then
                    getWhatsApp_no = ""
                    Dim frmWhatsApp As New WhatsAppForm
                    frmWhatsApp.ShowDialog()
                End If

                Try
                    Dim st As String = "select receipt_no, total_received from h_receipts where r_id=@r_id"

                    Using cmdA As SqlCommand = New SqlCommand(st, Conn)
                        cmdA.Parameters.AddWithValue("@r_id", Rid)
                        Using dr As SqlDataReader = cmdA.ExecuteReader()
                            dr.Read()
                            If dr.HasRows Then
                                ' The invariant-culture parsing works as in the simple branch, and
                                ' a missing receipt leaves TotalReceived at 0.
                                TotalReceived = Val(Convert.ToString(dr.Item("total_received"), System.Globalization.CultureInfo.InvariantCulture))

                            End If
                        End Using
                    End Using


                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message)
                    Exit Sub
                End Try

                gNumToWord = NumToWord(TotalReceived, 2, 0)
                gNumToWord2 = NumToWord(TotalReceived, 2, 1)
                Try
                    Dim receiptAdapter As New SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @r_id", Conn)
                    receiptAdapter.SelectCommand.Parameters.AddWithValue("@r_id", Rid)

                    Dim DS As New DataSet
                    ' The five parameter names set below must exist on rptRecCompany as they do on
                    ' rptRecSimple, since each is looked up by name and then assigned.
                    Dim receiptReport As XtraReport = New rptRecCompany
                    receiptReport.RequestParameters = False

                    receiptReport.Parameters("ParamPhone").Value = gPhone.ToString
                    receiptReport.Parameters("ParamAddress").Value = gAddress.ToString
                    receiptReport.Parameters("ParamWh_name").Value = gWH_Name.ToString
                    receiptReport.Parameters("ParamWordsArab").Value = gNumToWord
                    receiptReport.Parameters("ParamWordsEng").Value = gNumToWord2

                    receiptReport.Parameters("ParamPhone").Visible = False
                    receiptReport.Parameters("ParamAddress").Visible = False
                    receiptReport.Parameters("ParamWh_name").Visible = False
                    receiptReport.Parameters("ParamWordsArab").Visible = False
                    receiptReport.Parameters("ParamWordsEng").Visible = False

                    receiptAdapter.Fill(DS, "DataTable1")

                    Dim dt As DataTable
                    dt = DS.Tables(0)

                    ' As in the simple branch, an empty view result ends the handler before any
                    ' file or post.
                    If dt.Rows.Count = 0 Then
                        XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    receiptReport.DataSource = DS
                    receiptReport.DataAdapter = receiptAdapter
                    receiptReport.DataMember = "DataTable1"
                    Dim PrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(receiptReport, False)
                    PrintTool.Dispose()
                    receiptReport.CreateDocument()
                    Dim FullFilePath As String = ""
                    MAIN_Reports.DocumentViewer1.DocumentSource = receiptReport

                    ' Same file naming as the simple branch, with the 24-hour stamp.
                    FullFilePath = Application.StartupPath & "\PDF\" & Format(Now, "HHmmss") & "_" & SafeFileNamePart(grdReceipts.GetRowCellValue(grdReceipts.FocusedRowHandle, ("a_name"))) & "_" & SafeFileNamePart(gFinancial_name) & "_" & SafeFileNamePart(grdReceipts.GetRowCellValue(grdReceipts.FocusedRowHandle, ("Received_From"))) & ".pdf"

                    Dim [option] = New PdfExportOptions()
                    [option].DocumentOptions().Application = "koko"
                    [option].ImageQuality = PdfJpegImageQuality.High
                    receiptReport.ExportToPdf(FullFilePath, [option])

                    ' The name sent is the part after the last underscore, as traced in the simple
                    ' branch.
                    Dim str() = FullFilePath.Split(CChar("\"))
                    Dim pdfFileName As String = str(str.Length - 1)
                    Dim str1() = pdfFileName.Split(CChar("_"))
                    Dim PdfName As String = str1(str1.Length - 1)

                    If Conn.State <> ConnectionState.Open Then
                        Call OpenConn()
                    End If

                    ' The booking join and its first-row and no-row cases are the same as in the
                    ' simple branch.
                    Dim st1 As String = "select c.ch_mobileno  from (h_customer as c inner join h_bookings as b on c.ch_id = b.customer_id)" _
                            & "  where c.ch_id = @ch_id"

                    Using cmd As SqlCommand = New SqlCommand(st1, Conn)
                        cmd.Parameters.AddWithValue("@ch_id", grdReceipts.GetRowCellValue(grdReceipts.FocusedRowHandle, "ReceivedFrom_id"))
                        Using dr As SqlDataReader = cmd.ExecuteReader()
                            dr.Read()
                            Dim fileBytes As Byte() = File.ReadAllBytes(FullFilePath)
                            Dim base64 As String = Convert.ToBase64String(fileBytes)

                            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(My.Settings.UltraMsgApi & "YOUR_INSTANCE_ID/messages/document"), HttpWebRequest)

                            ' As in the other branch, If reads ch_mobileno only when no number
                            ' was typed.
                            Dim postData As String = "token=YOUR_ULTRAMSG_TOKEN&to=" & If(getWhatsApp_no <> "", getWhatsApp_no, dr.Item("ch_mobileno")) & ""
                            postData &= "&document=" & System.Web.HttpUtility.UrlEncode(base64) & ""
                            postData &= "&filename=" & System.Web.HttpUtility.UrlEncode(PdfName) & ""
                            postData &= "&caption=" & "نتمنى لكم إقامة سعيدة"

                            Dim encoding As New UTF8Encoding()
                            Dim bytes As Byte()
                            bytes = encoding.GetBytes(postData)
                            request.Method = "POST"
                            request.ContentType = "application/x-www-form-urlencoded"
                            Using reqStream As Stream = request.GetRequestStream()
                                reqStream.Write(bytes, 0, bytes.Length)
                            End Using
                            ' An error status from the server throws here as well, and the reply
                            ' is only logged to the console.
                            Using response As WebResponse = request.GetResponse()
                                Using sr As New StreamReader(response.GetResponseStream())
                                    Console.WriteLine(sr.ReadToEnd())
                                End Using
                            End Using
                        End Using
                    End Using

                    If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                        MainForm.SplashScreenManager2.CloseWaitForm()
                    End If
                    XtraMessageBox.Show("تم إرسال الملف بنجاح", "PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Clearing after success here too makes the next send default to the looked-up
                    ' mobile.
                    getWhatsApp_no = ""
                Catch ex As Exception
                    If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                        MainForm.SplashScreenManager2.CloseWaitForm()
                    End If

                    XtraMessageBox.Show(ex.Message)
                End Try
            End If


        Catch ex As Exception
            ' Any visible wait form is closed before the error is shown, matching the inner
            ' handlers.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a grid value into a part that is allowed in a file name. Convert.ToString gives "" for
    ''' Nothing or DBNull, so a missing cell leaves an empty part, as in "143005__Cash_CD.pdf". Each
    ''' character from GetInvalidFileNameChars, such as '/' or ':', becomes '-', so "A/B:C" yields
    ''' "A-B-C". Underscores are valid and kept, which affects how PdfName is split.
    ''' </summary>
    Private Function SafeFileNamePart(value As Object) As String
        Dim s As String = Convert.ToString(value)
        For Each c As Char In Path.GetInvalidFileNameChars()
            s = s.Replace(c, "-"c)
        Next
        Return s
    End Function
End Class
