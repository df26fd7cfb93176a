' Builds the booking and guest reports on the reports form, one click handler per report. Each
' handler opens the shared connection Conn if needed and runs a SqlDataAdapter query, usually
' limited to the overlap of the form's date pickers and the global gFromDate to gTodate range. It
' fills a new DataSet under a table name that the report's DataMember must match and sets hidden
' report parameters from the pickers and gWH_Name. It then shows either a warning when no rows
' come back, or the finished report in DocumentViewer1. Closing the form resets the shared
' getCustomerFirstNameSTR value to zero.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.DataAccess.Sql
Imports DevExpress.DataAccess.ConnectionParameters
Imports DevExpress.DataAccess
Imports DevExpress.DataAccess.Excel
Imports DevExpress.XtraBars.Docking2010

Partial Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Net-income report of receipts, each set against any refund made from it, limited to
    ''' unchecked receipts in the combined date window.
    ''' </summary>
    Private Sub btnBaladi_rpt_Click(sender As Object, e As EventArgs) Handles btnBaladi_rpt.Click
        ' Any exception from OpenConn is swallowed here, so a connection failure only shows later,
        ' when Fill throws and the Catch below reports it.
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try

        ' The refunds join on Rcpt_id_used is a LEFT JOIN, so a receipt with two refunds gives two
        ' rows and one with none gives a row with null refund columns. The NOT IN test on
        ' aty.atype_id also drops receipts with no matching apartment type, because a null id
        ' never passes NOT IN.
        Try
            ' Received and rft are each total less VAT less lodging tax, cast to int. For example,
            ' receipt 500 with refund 200 gives V=300, W=300, Z=0, TOT=300. With no refund, rft, V
            ' and TOT are null, W falls back to 500, and Z is null. In Y the inner IIf is null in
            ' both branches, so Y always takes Received.
            Dim Cmd = New SqlDataAdapter("SELECT  h_receipts.R_ID, h_receipts.B_Id, h_receipts.b_no, h_receipts.Receipt_no, h_receipts.receipt_date, h_receipts.receipt_type, 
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
            ' A row must fall inside both the picker range and the global gFromDate to gToDate
            ' range, so the effective window is where they overlap. BETWEEN and the >= and <=
            ' checks all include their end dates. The dates are sent as date values without their
            ' time of day.
            Cmd.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim dt As New DataSet
            Dim rpt As XtraReport = New rptBalady

            rpt.RequestParameters = False
            ' The report gets the raw picker values for display, while the query above gets them
            ' with the time removed.
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString

            ' Hiding the parameters and turning off RequestParameters stops the report from
            ' prompting for values that are already set in code.
            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False

            ' Fill creates a table named DataTable8 inside the empty DataSet. That name must match
            ' the DataMember set below, or the report finds no rows to bind.
            Cmd.Fill(dt, "DataTable8")

            ' Tables(0) is the table just filled, because the DataSet was created empty for this
            ' call.
            If dt.Tables(0).Rows.Count = 0 Then
                ' Clearing the viewer keeps a report from an earlier click from staying on screen
                ' beside the warning.
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = dt
            rpt.DataAdapter = Cmd
            rpt.DataMember = "DataTable8"

            ' The print tool's preview form gets a one-page view and is then disposed. The report
            ' is shown in DocumentViewer1, not in that form.
            Dim rpttool As New ReportPrintTool(rpt, False)
            rpttool.PreviewForm.PrintControl.SetPageView(1, 1)
            rpttool.Dispose()
            ' CreateDocument builds the pages from dt before the report is handed to the viewer.
            rpt.CreateDocument()

            DocumentViewer1.DocumentSource = rpt
        Catch ex As Exception
            ' Query, parameter and report errors from this block end up here as a message, and the
            ' viewer keeps whatever it showed before.
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists refunds of types F and O in the combined date window, together with the receipt number
    ''' each refund was drawn from.
    ''' </summary>
    Private Sub btnRefund_rpt_Click(sender As Object, e As EventArgs) Handles btnRefund_rpt.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try

        Try
            ' The INNER JOIN to h_receipts leaves out refunds whose Rcpt_id_used matches no
            ' receipt. The outer joins keep refunds that lack a booking, apartment or user, with
            ' those columns null.
            Dim Cmd = New SqlDataAdapter("SELECT        Refunds.Receipt_date, Refunds.Receipt_No, Bookings.B_No, apartment.a_name, Refunds.total_received, Refunds.Purpose, Users.FName, Refunds.Comments, dbo.h_receipts.Receipt_No AS used
FROM            dbo.h_refunds AS Refunds INNER JOIN
                         dbo.h_receipts ON Refunds.Rcpt_id_used = dbo.h_receipts.R_ID LEFT OUTER JOIN
                         dbo.h_bookings AS Bookings ON Refunds.B_Id = Bookings.B_Id LEFT OUTER JOIN
                         dbo.h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id LEFT OUTER JOIN
                         dbo.h_users AS Users ON Refunds.u_id = Users.u_ID
WHERE        (Refunds.Receipt_Type IN ('F', 'O')) AND Refunds.Receipt_date BETWEEN @FromDate and @ToDate and Refunds.Receipt_date>=@gFromDate and Refunds.Receipt_date<=@gToDate
ORDER BY Refunds.Receipt_No", Conn)
            ' Same date window as the other reports, applied here to the refund's own
            ' Receipt_date.
            Cmd.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim dt As New DataSet
            Dim rpt As XtraReport = New rptRefunds

            rpt.RequestParameters = False
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString

            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False

            ' DataTable9 is the name DataMember expects below.
            Cmd.Fill(dt, "DataTable9")

            If dt.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = dt
            rpt.DataAdapter = Cmd
            rpt.DataMember = "DataTable9"

            Dim rpttool As New ReportPrintTool(rpt, False)
            rpttool.PreviewForm.PrintControl.SetPageView(1, 1)
            rpttool.Dispose()
            rpt.CreateDocument()

            DocumentViewer1.DocumentSource = rpt
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists unchecked receipts from every booking source except BS_ID 1, within the combined date
    ''' window.
    ''' </summary>
    Private Sub btnBooking_Click(sender As Object, e As EventArgs) Handles btnBooking.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try

        Try
            ' The INNER JOIN drops receipts with no matching booking source. The query has no
            ' ORDER BY, so the rows come back in whatever order the server returns them.
            Dim Cmd = New SqlDataAdapter(" Select a.Receipt_No, a.Received_From, a.b_no, a.receipt_fromdate, a.receipt_todate, a.total_received, a.u_name, a.ue_name, a.BS_Id, h_bookingSource.bs_name_ar FROM h_bookingSource INNER JOIN h_receipts As a On h_bookingSource.BS_ID = a.BS_Id WHERE a.checked1=0 
                                       And Receipt_date BETWEEN @FromDate and @ToDate And (h_bookingSource.BS_ID)<>1 and Receipt_date>=@gFromDate and Receipt_date<=@gToDate", Conn)
            Cmd.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim dt As New DataSet
            Dim rpt As XtraReport = New rptBooking

            rpt.RequestParameters = False
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString

            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False

            ' DataTable10 must match the DataMember below.
            Cmd.Fill(dt, "DataTable10")

            If dt.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = dt
            rpt.DataAdapter = Cmd
            rpt.DataMember = "DataTable10"

            Dim rpttool As New ReportPrintTool(rpt, False)
            rpttool.PreviewForm.PrintControl.SetPageView(1, 1)
            rpttool.Dispose()
            rpt.CreateDocument()

            DocumentViewer1.DocumentSource = rpt
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Lists closed bookings whose checkout date falls in the combined window, with guest,
    ''' apartment, type and nationality details.
    ''' </summary>
    Private Sub btnCheckOutCust_Click(sender As Object, e As EventArgs) Handles btnCheckOutCust.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try

        Try
            ' Every join is INNER, so a booking missing a customer, apartment, apartment type or
            ' nationality row is left out. BookingClosed is compared with the text 'True', which
            ' SQL Server converts for a bit column.
            Dim Cmd = New SqlDataAdapter("SELECT bk.Customer_id, Cust.ch_name, Cust.ch_mobileno, bk.B_Id, bk.B_No, bk.ApartmentId, ap.a_name, bk.B_date, bk.B_DateTime,
 bk.BookingClosed, h_apartmenttype.atype_name, h_nationality.n_name_ar, Cust.ch_visano_p, Cust.ch_docnum_id, Cust.ch_docnum_p, 
Cust.ch_docnum_f, Cust.ch_docnum_i, Cust.ch_docnum_g, bk.checkoutdatetime2 FROM
 ((h_apartment AS ap INNER JOIN (h_customer AS Cust 
INNER JOIN h_bookings AS bk ON Cust.ch_id = bk.Customer_id) ON ap.a_id = bk.ApartmentId) 
INNER JOIN h_apartmenttype ON ap.atype_id = h_apartmenttype.atype_id) 
INNER JOIN h_nationality ON Cust.n_id = h_nationality.n_id  WHERE bk.checked1=0 and bk.BookingClosed='True'  
AND bk.checkoutdate BETWEEN @FromDate and @ToDate and bk.checkoutdate>=@gFromDate and bk.checkoutdate<=@gToDate", Conn)
            Cmd.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            Cmd.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim dt As New DataSet
            Dim rpt As XtraReport = New rptCheckOutCust

            rpt.RequestParameters = False
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString

            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False

            ' DataTable11 must match the DataMember below.
            Cmd.Fill(dt, "DataTable11")

            If dt.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = dt
            rpt.DataAdapter = Cmd
            rpt.DataMember = "DataTable11"

            Dim rpttool As New ReportPrintTool(rpt, False)
            rpttool.PreviewForm.PrintControl.SetPageView(1, 1)
            rpttool.Dispose()
            rpt.CreateDocument()

            DocumentViewer1.DocumentSource = rpt
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists guests still in residence: unchecked, open bookings whose apartment status is O.
    ''' </summary>
    Private Sub btnCheckINCust_Click(sender As Object, e As EventArgs) Handles btnCheckINCust.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try

        Try
            ' No date filter is applied here. The result depends only on the current state of the
            ' bookings and apartments, so the picker dates do not change which rows appear.
            Dim Cmd = New SqlDataAdapter("SELECT bk.Customer_id, Cust.ch_name, Cust.ch_mobileno, bk.B_Id, bk.B_No, bk.ApartmentId, ap.a_name, ap.a_status, bk.B_date, bk.B_DateTime,
 bk.BookingClosed, h_apartmenttype.atype_name, h_nationality.n_name_ar, Cust.ch_visano_p, Cust.ch_docnum_id, Cust.ch_docnum_p, 
Cust.ch_docnum_f, Cust.ch_docnum_i, Cust.ch_docnum_g, bk.checkoutdatetime2 FROM
 ((h_apartment AS ap INNER JOIN (h_customer AS Cust 
INNER JOIN h_bookings AS bk ON Cust.ch_id = bk.Customer_id) ON ap.a_id = bk.ApartmentId) 
INNER JOIN h_apartmenttype ON ap.atype_id = h_apartmenttype.atype_id) 
INNER JOIN h_nationality ON Cust.n_id = h_nationality.n_id  WHERE bk.checked1=0 and bk.BookingClosed='False' AND ap.a_status = ('O')", Conn)

            Dim dt As New DataSet
            Dim rpt As XtraReport = New rptCheckINCust

            rpt.RequestParameters = False
            ' The picker dates still go to the report, but only for its header parameters.
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString

            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False

            ' DataTable112 is the name the DataMember below and the report binding expect.
            Cmd.Fill(dt, "DataTable112")

            If dt.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = dt
            rpt.DataAdapter = Cmd
            rpt.DataMember = "DataTable112"

            Dim rpttool As New ReportPrintTool(rpt, False)
            rpttool.PreviewForm.PrintControl.SetPageView(1, 1)
            rpttool.Dispose()
            rpt.CreateDocument()

            DocumentViewer1.DocumentSource = rpt
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)

    End Sub


    ''' <summary>
    ''' Closing the form by any route resets the shared getCustomerFirstNameSTR value to 0.
    ''' </summary>
    Private Sub MAIN_Reports_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        getCustomerFirstNameSTR = 0
    End Sub

    Private Sub PrintPreviewBarItem27_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles PrintPreviewBarItem27.ItemClick
        getCustomerFirstNameSTR = 0
        ' Close raises FormClosing, which sets the same value again.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lists open, unchecked bookings that end within the next seven days, ordered by start date.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try

        Try
            ' GETDATE includes the current time, so the window runs from this moment, not from
            ' midnight. If run at 10:00, it takes ToDate values from 10:00 today through 10:00
            ' seven days later. The aliases gFromDate and gToDate are only column names for the
            ' report, and ORDER BY uses the alias.
            Dim Cmd = New SqlDataAdapter("SELECT Bookings.B_Id
, Bookings.b_no
, Bookings.FromDate as gFromDate
, Bookings.ToDate as gToDate
, Bookings.Days
, Bookings.RentalAmount
, apartment.a_name
, customers.ch_name
, customers.ch_mobileno
FROM (h_bookings as Bookings LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id )
LEFT JOIN h_customer AS customers ON Bookings.Customer_Id = customers.ch_id
where Bookings.checked1=0 AND  Bookings.BookingClosed = 'false'
and Bookings.ToDate  between GETDATE() and DATEADD(day, 7, GETDATE())
ORDER BY gFromDate", Conn)

            Dim dt As New DataSet
            Dim rpt As XtraReport = New rptMoghadreenforWeek

            ' Only the warehouse name is passed, because this query takes no date parameters.
            rpt.RequestParameters = False
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString
            rpt.Parameters("ParamWh_name").Visible = False

            ' DataTable4 must match the DataMember set below.
            Cmd.Fill(dt, "DataTable4")

            If dt.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = dt
            rpt.DataAdapter = Cmd
            rpt.DataMember = "DataTable4"

            Dim rpttool As New ReportPrintTool(rpt, False)
            rpttool.PreviewForm.PrintControl.SetPageView(1, 1)
            rpttool.Dispose()
            rpt.CreateDocument()

            DocumentViewer1.DocumentSource = rpt

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
