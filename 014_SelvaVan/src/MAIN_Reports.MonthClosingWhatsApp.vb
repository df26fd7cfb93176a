' Builds a month-closing report for the date range picked on the form, shows it in the viewer,
' saves it as a PDF and posts that PDF as a WhatsApp document through the UltraMsg HTTP API. The
' button handler runs everything in a fixed order: connection and PDF folder first, then the send
' prompt and recipient dialog, then two scalar queries, the daily summary query, report binding,
' PDF export and the upload. It depends on shared state kept outside this file: Conn,
' getWhatsApp_no, gFromDate/gTodate, gWH_Name and gFinancial_name.
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports System.Net
Imports DevExpress.DataAccess
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Web

Partial Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm

#Region "close_month"

    ''' <summary>
    ''' Answering No at the prompt exits before any query runs, so the report is only built and
    ''' exported when it is going to be sent.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick_1(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick

        ' جاري اقفال الشهر ..... برجاء الانتظار
        Try
            ' The empty Then branch means OpenConn runs only when Conn is not already open; if
            ' opening fails, the message is shown and the handler stops before using Conn.
            If Conn.State = ConnectionState.Open Then
            Else
                OpenConn()
            End If

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
            Exit Sub
        End Try
        Dim PDFfolder As String = Application.StartupPath & "\PDF"
        Try
            ' A folder that can't be created is only logged here; the later ExportToPdf then
            ' throws inside the main Try, and its Catch shows the error.
            If Not Directory.Exists(PDFfolder) Then
                Try
                    Directory.CreateDirectory(PDFfolder)
                Catch ex As Exception
                    WriteLog("L1:  Could not create folder.  " & PDFfolder & ex.Message)
                End Try
            End If
        Catch ex As Exception
        End Try

        Dim re As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show(" هل تريد إرسال تقرير تقفيل الشهر عبر الواتس الآب؟", "",
                                                                                MessageBoxButtons.YesNo)
        If re = DialogResult.Yes Then

            ' Cleared before the dialog so a number from an earlier run is not reused; if it is
            ' still empty afterwards, the request falls back to the fixed number in the "to"
            ' field.
            getWhatsApp_no = ""
            Dim F As New WhatsAppForm
            F.ShowDialog()

        Else
            Exit Sub
        End If


        Dim dbAdapter As New SqlClient.SqlDataAdapter


        ' Opening balance is Dr minus Cr of cash-mode ledger rows dated before the From date, e.g.
        ' Dr 5000 and Cr 3200 give 1800.
        Dim sqlString = "Select sum(Dr) - sum(Cr) from ledgerview where receipt_mode = 'C' and vdate < @vdate"

        Dim pOpeningBal As Integer = 0

        Dim pOpeningBal_dec As Decimal = 0
        Using cmdr = New SqlClient.SqlCommand(sqlString, Conn)

            cmdr.Parameters.Add("@vdate", SqlDbType.Date).Value = From_dtp.EditValue
            ' A NULL sum becomes an empty string and Val turns that into 0; the invariant culture
            ' keeps the decimal point as ".", which is the separator Val reads.
            pOpeningBal_dec = (Val(Convert.ToString(cmdr.ExecuteScalar, System.Globalization.CultureInfo.InvariantCulture)))
            pOpeningBal = Convert.ToInt32(pOpeningBal_dec)

        End Using

        ' Takes the amount of the earliest expense in categories 712–715 within the picked range;
        ' rows tied on the same date come back in no guaranteed order.
        Dim firstIda3Sql = "
SELECT  TOP 1  ( exp_amt) as exp_amt2 
FROM h_expense 
where  expcat_id in (712, 713, 714, 715) AND exp_Date BETWEEN @FromDate and @ToDate
ORDER BY exp_Date ASC"

        Dim pFirstIda3 As Decimal = Nothing
        Using cmdr = New SqlClient.SqlCommand(firstIda3Sql, Conn)

            cmdr.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            cmdr.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)

            pFirstIda3 = (Val(cmdr.ExecuteScalar))


        End Using


        Try


            ' Each UNION branch puts one source amount into one column and zeros in the rest, so
            ' SUM grouped by date gives one row per day. Every branch must also fall inside
            ' gFromDate..gToDate, so the real window is the overlap, e.g. picked 1–31 with global
            ' start on the 10th keeps days 10–31 only. NETWORK covers modes N, O and T with the
            ' same filters as the Shabka_men_Emara, OGOZAT_MADFO3A and TA7WEEL_BANK branches, so
            ' each day NETWORK equals their sum. Expense rows place exp_date in the first column
            ' and group under Receipt_Date.
            Dim dailyAdapter = New SqlClient.SqlDataAdapter(
"select a. Receipt_Date
, sum(TotalRec) AS TotalRec
, sum(Totalref) AS Totalref
, sum(NETWORK) AS NETWORK
, sum(BANK) AS BANK
, sum(FAWATEER) AS FAWATEER
, sum(WITHOUT_INS) AS WITHOUT_INS
, sum(Shabka_men_Emara) AS Shabka_men_Emara
, sum(Cash) AS Cash
, sum(OGOZAT_MADFO3A) AS OGOZAT_MADFO3A
, sum(TA7WEEL_BANK) AS TA7WEEL_BANK
, sum(WITHOUT_REF) AS WITHOUT_REF
from 
(
SELECT Receipt_Date, total_received As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK,0 AS FAWATEER , 0 AS WITHOUT_INS, 0 AS Shabka_men_Emara, 0 AS OGOZAT_MADFO3A, 0 AS TA7WEEL_BANK , 0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and receipt_type in ('R', 'O', 'I') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, total_received AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds WHERE Receipt_Date BETWEEN @FromDate and @ToDate AND b_id > 0 and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate

UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  total_received AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N', 'O', 'T') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , total_received AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, total_received AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('C') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate




UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A, total_received AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('T')  AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate

UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara,total_received AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('O') AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


UNION ALL

SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,exp_amt AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id in ('712', '713', '714', '715') AND exp_date BETWEEN @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate


UNION ALL

SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,exp_amt AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id NOT in ('712', '713', '714', '715') AND exp_date BETWEEN @FromDate and @ToDate and exp_date>=@gFromDate and exp_date<=@gToDate


UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, total_received-Vat_Amount-LodgingTaxAmount AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where  receipt_type in ('R', 'O')  AND checked1=0 AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate



UNION ALL

SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, total_received-Vat_Amount-LodgingTaxAmount AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds 
where  receipt_type in ('F') AND Receipt_Date BETWEEN @FromDate and @ToDate and Receipt_Date>=@gFromDate and Receipt_Date<=@gToDate


) AS a
group by a.Receipt_Date
ORDER BY Receipt_Date  ASC
", Conn)
            ' Parameter names must match the placeholders in the SQL text; all four are used in
            ' every branch.
            dailyAdapter.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue)
            dailyAdapter.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue)
            dailyAdapter.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate
            dailyAdapter.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate

            Dim Ds As DataSet = New DataSet
            Dim report As XtraReport = New rptClosingMonth()
            ' RequestParameters False and the hidden parameters stop the viewer from prompting for
            ' values that are already filled in below.
            report.RequestParameters = False

            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue

            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamFirstIda3").Value = pFirstIda3
            report.Parameters("pOpeningBal").Value = pOpeningBal_dec

            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamFirstIda3").Visible = False
            report.Parameters("pOpeningBal").Visible = False

            ' The table name given here must match the DataMember set below, or the report binds
            ' to nothing.
            dailyAdapter.Fill(Ds, "DataTable7")

            ' With no rows the viewer is cleared and the handler returns before any PDF is written
            ' or sent; the wait form has not been shown yet, so there is nothing to close.
            If Ds.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            report.DataSource = Ds
            report.DataAdapter = dailyAdapter
            report.DataMember = "DataTable7"


            Dim Tool As New ReportPrintTool(report, False)
            Tool.PreviewForm.PrintControl.SetPageView(1, 1)
            Tool.Dispose()

            ' Generating the pages once lets the viewer and the PDF export use the same built
            ' document.
            report.CreateDocument()


            DocumentViewer1.DocumentSource = report

            '  exports
            Dim pdfPath As String = Application.StartupPath & "\PDF\" & Format(Now, "hhmmss") & "__" + gFinancial_name + "_" + ".pdf"

            ' The file is written to the PDF folder prepared at the start, named from the current
            ' time and gFinancial_name.
            Dim pdfExportOptions As New PdfExportOptions()
            pdfExportOptions.DocumentOptions.Application = "draveza"
            pdfExportOptions.ImageQuality = PdfJpegImageQuality.High
            report.ExportToPdf((pdfPath), pdfExportOptions)


            ' Only the last path segment is kept for the filename field, so the local folder path
            ' is never sent.
            Dim fileFullName As String = pdfPath
            ' split الان استخدم هذا المراوغ وهو
            Dim pdfFullNameArr() As String = fileFullName.Split("\")
            ' واعلم انه في علم البرمجه يبدا العد دائما بصفر ولهذا السبب قمت بطرح رقم واحد
            Dim PDFFullName = pdfFullNameArr(pdfFullNameArr.Length - 1)
            ' The whole file name is sent, for example "013005__Name_.pdf".
            Dim FileName = PDFFullName

            If Conn.State = ConnectionState.Open Then
            Else
                OpenConn()
            End If
            ' Shown right before the upload and closed after the reply, or in the Catch below.
            MainForm.SplashScreenManager2.ShowWaitForm()

            ' The whole PDF is read into memory and Base64-encoded. It is URL-encoded next because
            ' Base64 can hold "+", "/" and "=", and in form encoding "+" would be read as a space.
            Dim PDFBytes As Byte() = File.ReadAllBytes(pdfPath)
            Dim bytestr As String = Convert.ToBase64String(PDFBytes)
            Dim mainPDFPath As HttpWebRequest
            Dim myParameters As String
            mainPDFPath = HttpWebRequest.Create(My.Settings.UltraMsgApi & "YOUR_INSTANCE_ID/messages/document")


            ' The caption holds the From date's month number and year, then a new line and the
            ' warehouse name, e.g. month 3 shows "3" before the year text.
            myParameters = "token=YOUR_ULTRAMSG_TOKEN" & "&to=" &
                       IIf(getWhatsApp_no <> "", getWhatsApp_no, "966500000001") _
                           & "" & "&document=" & HttpUtility.UrlEncode(bytestr) & "&filename=" & HttpUtility.UrlEncode(FileName) &
                           "&caption=" & HttpUtility.UrlEncode("" & " تقفيل شهر " & (From_dtp.DateTime.Month) & "" & "لعام " & (From_dtp.DateTime.Year) & vbNewLine & gWH_Name.ToString)


            Dim encode As New UTF8Encoding()
            ' Every caller-supplied value is URL-encoded, so the body is plain ASCII and its UTF-8
            ' bytes are the same characters.
            Dim Data As Byte() = encode.GetBytes(myParameters)
            mainPDFPath.Method = "POST"
            mainPDFPath.ContentType = "application/x-www-form-urlencoded"
            ' Writing the body and calling GetResponse sends the POST; an HTTP error status makes
            ' GetResponse throw a WebException, which the Catch below handles.
            mainPDFPath.GetRequestStream().Write(Data, 0, Data.Length)
            Dim replyReader As New StreamReader(mainPDFPath.GetResponse().GetResponseStream())
            ' The API's reply is only written to the console; success is reported whenever no
            ' exception was raised.
            Console.WriteLine(replyReader.ReadToEnd())
            MainForm.SplashScreenManager2.CloseWaitForm()

            DevExpress.XtraEditors.XtraMessageBox.Show("تم إرسال الملف بنجاح", "PDF", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cleared after a successful send so the next run starts with no recipient.
            getWhatsApp_no = ""


        Catch ex As Exception
            ' The close is guarded because a failure before the wait form appears would leave
            ' nothing to close.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try


    End Sub

#End Region


End Class
