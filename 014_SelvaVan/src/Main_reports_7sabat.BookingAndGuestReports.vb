' Builds booking, refund and guest reports for the building chosen in cbDataBase and shows them in
' DocumentViewer1. Each report button follows the same path: make sure the shared connection Conn
' is open, refuse to run while the placeholder item is selected, fill a DataSet from a
' parameterized query, set the report's hidden header parameters, then render the report into the
' viewer. Most queries keep only rows inside both the range picked on the form and the global
' gFromDate–gTodate range. Choosing another building points Conn at a different database, so it
' has to happen before any report is built.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Control
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors

Partial Public Class Main_reports_7sabat
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Lists receipts by their net amount (the total minus VAT and lodging tax) next to any refund
    ''' that used the receipt. The rows are ordered by the stay start date.
    ''' </summary>
    Private Sub btnBaladi_rpt_Click(sender As Object, e As EventArgs) Handles btnBaladi_rpt.Click


        ' An open failure is ignored here. Fill then opens the closed connection itself or throws,
        ' and the outer Catch shows that error.
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        ' The placeholder text means no database is selected yet, so no connection target exists
        ' for the query.
        If cbDataBase.Text = "[اختر العمارة]" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If
        Try
            ' Received and rft are each truncated to int by CAST. V and TOT are Received minus
            ' rft, and they are NULL when no refund row joins. W falls back to Received in that
            ' case. Example: 1150 total with 150 VAT and 0 tax gives Received 1000; a 230/30/0
            ' refund gives rft 200, so V, W and TOT are 800. With no refund, W is 1000. Each
            ' matching refund adds its own row. Because of the NOT IN filter on aty.atype_id,
            ' receipts with no apartment type are dropped.
            Dim SelectCommand = New SqlClient.SqlDataAdapter("SELECT  h_receipts.R_ID, h_receipts.B_Id, h_receipts.b_no, h_receipts.Receipt_no, h_receipts.receipt_date, h_receipts.receipt_type, 
h_receipts.receipt_mode, h_receipts.purpose ,  cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)
 AS Received , 0 AS Paid, h_receipts.receipt_fromdate, h_receipts.receipt_todate , Customer.ch_name, apartment.a_name, 
cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int) AS rft ,  
(cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)-  cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)) AS V,
IIf( (cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount as int)  -  cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)) is null,
cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int), 
(cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)-  cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int) )  ) AS W ,  
IIf(  ( cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)-   cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)  ) is null,  
cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)- cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)  , 0) AS Z ,  IIf(	  
(IIf(  ( cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)- cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)  ) is null,  
 cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)-cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)   , null   )  )  IS null, 
cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int) , (IIf( ( cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)- cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)  ) is null,  
cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)- cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int)    , null )  )  ) AS Y ,  
(cast(h_receipts.total_received-h_receipts.Vat_Amount-h_receipts.LodgingTaxAmount  as int)-cast(Refunds.total_received-Refunds.Vat_Amount-Refunds.LodgingTaxAmount as int) ) AS TOT , aty.atype_name 
FROM ((((h_receipts AS h_receipts LEFT JOIN h_bookings AS Bookings ON h_receipts.B_Id  = Bookings.B_Id) LEFT JOIN h_refunds AS Refunds ON h_receipts.R_id = Refunds.Rcpt_id_used) 
LEFT JOIN h_Customer AS Customer ON h_receipts.receivedfrom_id = Customer.ch_id)  
LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id ) 
LEFT JOIN h_apartmenttype AS aty ON apartment.atype_id =aty.atype_id 
WHERE h_receipts.checked1=0 AND  h_receipts.Receipt_Type Not In ('I', 'O') AND aty.atype_id Not In (34,70) 
AND (h_receipts.Receipt_date BETWEEN @FromDate and @ToDate and h_receipts.Receipt_date>=@gFromDate and h_receipts.Receipt_date<=@gToDate) ORDER BY  receipt_fromdate ASC
", Conn)
            ' Together with the global range, the BETWEEN acts as an intersection. Example: a
            ' picker range of 1–31 Jan with a global range starting 10 Jan returns only 10–31 Jan.
            SelectCommand.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate.Date
            SelectCommand.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate.Date
            Dim DS As New DataSet()

            Dim report = New rptBalady

            ' RequestParameters is False and the three parameters are hidden, so the preview never
            ' prompts for them. They only feed the report header.
            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            ' Fill creates the named table. In this new DataSet it is the only table, which is why
            ' Tables(0) below refers to it.
            SelectCommand.Fill(DS, "DataTable8")
            ' With zero rows the method exits before binding, so the empty report is never
            ' rendered.
            If DS.Tables(0).Rows.Count = 0 Then
                ' لا توجد بيانات لعرضها - إظهار رسالة للمستخدم
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' DataMember must equal the table name passed to Fill, or the report binds to nothing.
            report.DataSource = DS
            report.DataAdapter = SelectCommand
            report.DataMember = "DataTable8"
            Dim tool As New ReportPrintTool(report, False)
            Dim printControl As PrintControl = tool.PreviewForm.PrintControl
            printControl.SetPageView(1, 1)
            tool.Dispose()
            ' Pages are generated here, before the report is handed to the viewer.
            report.CreateDocument()
            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            ' This catches query, conversion and report errors alike, for example a bad picker
            ' value in CDate.
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists refunds of type F or O, each with the number of the receipt it was drawn against,
    ''' ordered by refund number.
    ''' </summary>
    Private Sub btnRefund_rpt_Click(sender As Object, e As EventArgs) Handles btnRefund_rpt.Click

        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        If cbDataBase.Text = "[اختر العمارة]" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If
        Try
            ' The INNER JOIN keeps only refunds linked to an existing receipt. The LEFT JOINs keep
            ' a refund even when its booking, apartment or user is missing, leaving those columns
            ' NULL.
            Dim SelectCommand = New SqlClient.SqlDataAdapter("SELECT        Refunds.Receipt_date, Refunds.Receipt_No, Bookings.B_No, apartment.a_name, Refunds.total_received, Refunds.Purpose, Users.FName, Refunds.Comments, dbo.h_receipts.Receipt_No AS used
FROM            dbo.h_refunds AS Refunds INNER JOIN
                         dbo.h_receipts ON Refunds.Rcpt_id_used = dbo.h_receipts.R_ID LEFT OUTER JOIN
                         dbo.h_bookings AS Bookings ON Refunds.B_Id = Bookings.B_Id LEFT OUTER JOIN
                         dbo.h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id LEFT OUTER JOIN
                         dbo.h_users AS Users ON Refunds.u_id = Users.u_ID
WHERE        (Refunds.Receipt_Type IN ('F', 'O')) AND Refunds.Receipt_date BETWEEN @FromDate and @ToDate and Refunds.Receipt_date>=@gFromDate and Refunds.Receipt_date<=@gToDate
ORDER BY Refunds.Receipt_No", Conn)
            SelectCommand.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate.Date
            SelectCommand.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate.Date
            Dim DS As New DataSet()

            Dim report = New rptRefunds

            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            SelectCommand.Fill(DS, "DataTable9")
            If DS.Tables(0).Rows.Count = 0 Then
                ' لا توجد بيانات لعرضها - إظهار رسالة للمستخدم
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            report.DataSource = DS
            report.DataAdapter = SelectCommand
            ' This name matches the "DataTable9" given to Fill above.
            report.DataMember = "DataTable9"
            Dim tool As New ReportPrintTool(report, False)
            Dim printControl As PrintControl = tool.PreviewForm.PrintControl
            printControl.SetPageView(1, 1)
            tool.Dispose()
            report.CreateDocument()
            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists receipts that came through a booking source other than source 1, with the Arabic
    ''' source name.
    ''' </summary>
    Private Sub btnBooking_Click(sender As Object, e As EventArgs) Handles btnBooking.Click

        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        If cbDataBase.Text = "[اختر العمارة]" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If
        Try
            ' The INNER JOIN drops receipts without a matching booking source. There is no ORDER
            ' BY, so row order is whatever the server returns.
            Dim SelectCommand = New SqlClient.SqlDataAdapter(" Select a.Receipt_No, a.Received_From, a.b_no, a.receipt_fromdate, a.receipt_todate, a.total_received, a.u_name, a.ue_name, a.BS_Id, h_bookingSource.bs_name_ar FROM h_bookingSource INNER JOIN h_receipts As a On h_bookingSource.BS_ID = a.BS_Id WHERE a.checked1=0 
                                       And Receipt_date BETWEEN @FromDate and @ToDate And (h_bookingSource.BS_ID)<>1 and Receipt_date>=@gFromDate and Receipt_date<=@gToDate", Conn)
            SelectCommand.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate.Date
            SelectCommand.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate.Date
            Dim DS As New DataSet()

            Dim report = New rptBooking

            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            SelectCommand.Fill(DS, "DataTable10")
            If DS.Tables(0).Rows.Count = 0 Then
                ' لا توجد بيانات لعرضها - إظهار رسالة للمستخدم
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            report.DataSource = DS
            report.DataAdapter = SelectCommand
            ' This name matches the "DataTable10" given to Fill above.
            report.DataMember = "DataTable10"
            Dim tool As New ReportPrintTool(report, False)
            Dim printControl As PrintControl = tool.PreviewForm.PrintControl
            printControl.SetPageView(1, 1)
            tool.Dispose()
            report.CreateDocument()
            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lists guests of closed bookings with their apartment, type, nationality and document
    ''' numbers.
    ''' </summary>
    Private Sub btnCheckOutCust_Click(sender As Object, e As EventArgs) Handles btnCheckOutCust.Click

        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        If cbDataBase.Text = "[اختر العمارة]" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If
        Try
            ' Every join is INNER, so a booking missing its customer, apartment, apartment type or
            ' nationality does not appear.
            Dim SelectCommand = New SqlClient.SqlDataAdapter("SELECT bk.Customer_id, Cust.ch_name, Cust.ch_mobileno, bk.B_Id, bk.B_No, bk.ApartmentId, ap.a_name, bk.B_date, bk.B_DateTime,
 bk.BookingClosed, h_apartmenttype.atype_name, h_nationality.n_name_ar, Cust.ch_visano_p, Cust.ch_docnum_id, Cust.ch_docnum_p, 
Cust.ch_docnum_f, Cust.ch_docnum_i, Cust.ch_docnum_g, bk.checkoutdatetime FROM
 ((h_apartment AS ap INNER JOIN (h_customer AS Cust 
INNER JOIN h_bookings AS bk ON Cust.ch_id = bk.Customer_id) ON ap.a_id = bk.ApartmentId) 
INNER JOIN h_apartmenttype ON ap.atype_id = h_apartmenttype.atype_id) 
INNER JOIN h_nationality ON Cust.n_id = h_nationality.n_id  WHERE bk.checked1=0 and bk.BookingClosed='True'  
AND bk.checkoutdate BETWEEN @FromDate and @ToDate and bk.checkoutdate>=@gFromDate and bk.checkoutdate<=@gToDate", Conn)
            ' Here the range is applied to the booking's checkoutdate, not to a receipt date as in
            ' the other reports.
            SelectCommand.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = CDate(From_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = CDate(ToDate_dtp.EditValue).Date
            SelectCommand.SelectCommand.Parameters.Add("@gFromDate", SqlDbType.Date).Value = gFromDate.Date
            SelectCommand.SelectCommand.Parameters.Add("@gToDate", SqlDbType.Date).Value = gTodate.Date

            Dim DS As New DataSet()

            Dim report = New rptCheckOutCust

            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            SelectCommand.Fill(DS, "DataTable11")
            If DS.Tables(0).Rows.Count = 0 Then
                ' لا توجد بيانات لعرضها - إظهار رسالة للمستخدم
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            report.DataSource = DS
            report.DataAdapter = SelectCommand
            ' This name matches the "DataTable11" given to Fill above.
            report.DataMember = "DataTable11"
            Dim tool As New ReportPrintTool(report, False)
            Dim printControl As PrintControl = tool.PreviewForm.PrintControl
            printControl.SetPageView(1, 1)
            tool.Dispose()
            report.CreateDocument()
            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lists guests of open bookings whose apartment status is 'O'.
    ''' </summary>
    Private Sub btnCheckINCust_Click(sender As Object, e As EventArgs) Handles btnCheckINCust.Click

        ' Failures are ignored in the same way as in the other handlers; any later error surfaces
        ' from Fill.
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch

        End Try
        If cbDataBase.Text = "[اختر العمارة]" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If
        Try
            ' The query takes no parameters and has no date filter. It returns current open
            ' bookings whatever range is picked.
            Dim SelectCommand = New SqlClient.SqlDataAdapter("SELECT bk.Customer_id, Cust.ch_name, Cust.ch_mobileno, bk.B_Id, bk.B_No, bk.ApartmentId, ap.a_name, ap.a_status, bk.B_date, bk.B_DateTime,
 bk.BookingClosed, h_apartmenttype.atype_name, h_nationality.n_name_ar, Cust.ch_visano_p, Cust.ch_docnum_id, Cust.ch_docnum_p, 
Cust.ch_docnum_f, Cust.ch_docnum_i, Cust.ch_docnum_g, bk.checkoutdatetime FROM
 ((h_apartment AS ap INNER JOIN (h_customer AS Cust 
INNER JOIN h_bookings AS bk ON Cust.ch_id = bk.Customer_id) ON ap.a_id = bk.ApartmentId) 
INNER JOIN h_apartmenttype ON ap.atype_id = h_apartmenttype.atype_id) 
INNER JOIN h_nationality ON Cust.n_id = h_nationality.n_id  WHERE bk.checked1=0 and bk.BookingClosed='False' AND ap.a_status = ('O')", Conn)

            Dim DS As New DataSet()

            Dim report = New rptCheckINCust

            report.RequestParameters = False
            ' The picker dates are passed only so they show in the report header; they do not
            ' filter the data.
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False

            SelectCommand.Fill(DS, "DataTable112")
            If DS.Tables(0).Rows.Count = 0 Then
                ' لا توجد بيانات لعرضها - إظهار رسالة للمستخدم
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            report.DataSource = DS
            report.DataAdapter = SelectCommand
            ' This name matches the "DataTable112" given to Fill above.
            report.DataMember = "DataTable112"
            Dim tool As New ReportPrintTool(report, False)
            Dim printControl As PrintControl = tool.PreviewForm.PrintControl
            printControl.SetPageView(1, 1)
            tool.Dispose()
            report.CreateDocument()
            DocumentViewer1.DocumentSource = report

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)

    End Sub

    ''' <summary>
    ''' Resets getCustomerFirstNameSTR before closing. The FormClosing handler then resets it again.
    ''' </summary>
    Private Sub PrintPreviewRibbonPageGroup8_CaptionButtonClick(sender As Object, e As DevExpress.XtraBars.Ribbon.RibbonPageGroupEventArgs) Handles PrintPreviewRibbonPageGroup8.CaptionButtonClick

        getCustomerFirstNameSTR = 0
        Me.Close()

    End Sub

    ''' <summary>
    ''' This runs on every close path, including the Me.Close calls in the two handlers below and
    ''' above it, so getCustomerFirstNameSTR is reset to 0 however the form is left.
    ''' </summary>
    Private Sub MAIN_Reports_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        getCustomerFirstNameSTR = 0
    End Sub

    ''' <summary>
    ''' Re-targets the shared connection to the database named by the selected item, then reloads
    ''' the form through New_Load. The wait form is closed on each of the three exit paths:
    ''' placeholder, open failure and success.
    ''' </summary>
    Private Sub cbDataBase_EditValueChanged(sender As Object, e As EventArgs) Handles cbDataBase.EditValueChanged
        MainForm.SplashScreenManager2.ShowWaitForm()
        ' Selecting the placeholder keeps the previous connection unchanged.
        If cbDataBase.Text = "[اختر العمارة]" Then
            MainForm.SplashScreenManager2.CloseWaitForm()
            DevExpress.XtraEditors.XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If

        ' A SqlConnection's ConnectionString can only be set while the connection is closed.
        ' Setting it on an open connection throws.
        Conn.Close()
        ' gConnString receives the same string as Conn, so other code that builds its own
        ' connections from it targets the same database.
        gConnString = "Data Source=" & My.Settings.XServer & ";Initial Catalog= " & cbDataBase.Text & " ;User ID=hotel_user;Password=<password>;MultipleActiveResultSets=true"
        Try
            Conn.ConnectionString = "Data Source=" & My.Settings.XServer & ";Initial Catalog= " & cbDataBase.Text & " ;User ID=hotel_user;Password=<password>;MultipleActiveResultSets=true"
            ' If opening fails, Conn keeps the new string but stays closed. The report handlers
            ' retry OpenConn on their next click.
            OpenConn()

        Catch ex As Exception
            MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
            Exit Sub
        End Try
        ' Runs only after the new connection opened successfully, because the failure path exits
        ' above.
        New_Load()
        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub

    ''' <summary>
    ''' Closing here still triggers the FormClosing handler, which resets getCustomerFirstNameSTR.
    ''' </summary>
    Private Sub PrintPreviewBarItem27_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles PrintPreviewBarItem27.ItemClick
        Me.Close()
    End Sub
End Class
