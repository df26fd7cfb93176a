' Runs a reports screen where a date range and a financial year together drive the daily report.
' On load the date pickers default to today and the year combo is filled from h_financial.
' Selecting its first item fires CMB_YEAR_SelectedIndexChanged, which sets the shared gFinancial_*
' names and the gFromDate/gTodate year bounds, and may move the pickers to span the whole year.
' The daily report button then queries the shared connection Conn with both the picker range and
' the year bounds, so a row must fall inside both, and shows the result in DocumentViewer1.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents PrintPreviewRibbonPageGroup4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup5 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup6 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents ToDate_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents From_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents btnCheckINCust As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCheckOutCust As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBooking As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnRefund_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBaladi_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCMonth As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnIncome_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNetwork_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLedger_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnMogha_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBank_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnExpense_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDaily_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDiscount As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents CMB_YEAR As DevExpress.XtraEditors.ComboBoxEdit
    ''' <summary>
    ''' Holds the h_financial rows in the same order as the CMB_YEAR items, so combo index i is row
    ''' i here; the selection handler depends on that match.
    ''' </summary>
    Dim UserDt As New DataTable

    Private Sub MAIN_Reports_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        ' The pickers are set before the combo is filled because selecting the first year may
        ' overwrite them with that year's bounds.
        fillcombo_financial()
    End Sub

    Public Sub fillcombo_financial()
        Try

            CMB_YEAR.Properties.Items.Clear()

            UserDt.Clear()
            ' Sorted descending by period_shortname, so item 0, the default, is the highest
            ' shortname; a query error skips the loop and only shows the message.
            UserDt = FillDatatable("SELECT period_id, period_name, period_shortname, period_fromdate, period_todate FROM h_financial ORDER BY period_shortname DESC")

            If UserDt.Rows.Count > 0 Then
                For i As Integer = 0 To UserDt.Rows.Count - 1
                    CMB_YEAR.Properties.Items.Add(UserDt.Rows(i)("period_name").ToString())
                Next
                ' Setting SelectedIndex raises SelectedIndexChanged, which is what first sets the
                ' global year bounds; with no rows nothing is selected and the globals keep their
                ' previous values.
                CMB_YEAR.SelectedIndex = 0 ' اختيار أول عنصر بشكل افتراضي
            End If

        Catch ex As Exception
            ' يمكنك تسجيل الخطأ أو إظهار رسالة للمستخدم
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CMB_YEAR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_YEAR.SelectedIndexChanged
        Try
            Dim selectedIndex As Integer = CMB_YEAR.SelectedIndex
            gFinancial_shortname = UserDt.Rows(selectedIndex)("period_shortname").ToString()
            gFinancial_name = CMB_YEAR.SelectedItem.ToString()
            ' The item text must convert to a whole year; if it does not, the empty Catch ends the
            ' handler silently, with the two gFinancial globals already changed but the dates not.
            Dim selectedYear As Integer = Convert.ToInt32(CMB_YEAR.SelectedItem)
            gFromDate = New Date(selectedYear, 1, 1)
            ' DaysInMonth(year, 12) is always 31, so the bounds run from 1 January to 31 December
            ' of the selected year.
            gTodate = New Date(selectedYear, 12, System.DateTime.DaysInMonth(selectedYear, 12))
            ' For any year other than the current one the pickers span that whole year; for the
            ' current year they show today only, so the daily report defaults to today's activity.
            If CMB_YEAR.SelectedItem <> DateTime.Now.Year Then
                From_dtp.EditValue = gFromDate
                ToDate_dtp.EditValue = gTodate
            Else
                From_dtp.EditValue = Date.Now
                ToDate_dtp.EditValue = Date.Now
            End If
        Catch ex As Exception
            ' معالجة الخطأ إذا حدث
        End Try
    End Sub

    ''' <summary>
    ''' SqlDataAdapter.Fill opens Conn if it is closed and closes it again afterwards; query errors
    ''' propagate to the caller.
    ''' </summary>
    Public Function FillDatatable(ByVal sqlstr As String) As DataTable
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter()
        da = New SqlDataAdapter(sqlstr, Conn)

        da.Fill(dt)
        Return dt
    End Function

    Private Sub btnDaily_rpt_Click(sender As Object, e As EventArgs) Handles btnDaily_rpt.Click
        Dim sql_str1 As String
        Dim SumGuard As Decimal
        Try
            ' A failure to open is reported here and the report is not run.
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' The two date tests combine as an intersection: if the pickers span two years and the
        ' later year is selected, only dates inside the selected year are summed.
        sql_str1 = "
SELECT sum(total_received) as Guard
FROM h_receipts AS receipts
WHERE receipts .checked1=0  
AND receipts.postal_code=1
AND receipts.receipt_date BETWEEN @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate"
        SumGuard = 0
        Try
            Using cmd1 As New SqlCommand(sql_str1, Conn)
                ' .Date drops the time part, so both bounds are midnight values.
                cmd1.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
                cmd1.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
                cmd1.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
                cmd1.Parameters.AddWithValue("@gToDate", gTodate.Date)
                ' With no matching rows SUM returns NULL, ExecuteScalar gives DBNull,
                ' Convert.ToString turns it into an empty string and Val gives 0. Invariant
                ' culture keeps '.' as the decimal separator that Val reads, so 1234.5 becomes
                ' "1234.5" and parses to 1234.5.
                SumGuard = Val(Convert.ToString(cmd1.ExecuteScalar, System.Globalization.CultureInfo.InvariantCulture))
            End Using
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
            Exit Sub
        End Try

        Try

            ' Receipts (doc 1, amount in Received) and refunds (doc 2, amount in Paid) are stacked
            ' with UNION ALL. In the receipts branch, testing Bookings.checked1 in WHERE drops
            ' receipts with no matching booking, since the joined value is NULL; refunds have no
            ' such test. Ordering by date, then column 1, then u_datetime puts receipts before
            ' refunds on the same day.
            Dim SELECT_Reservation = New SqlDataAdapter("SELECT 1 as doc,  receipts.R_ID, receipts.B_Id, receipts.b_no
, receipts.Receipt_no, receipts.receipt_date
, receipts.receipt_type, receipts.receipt_mode, receipts.purpose
, receipts.Vat_Amount, receipts.LodgingTaxAmount
, receipts.total_received AS Received, 0 AS Paid
, receipts.receipt_fromdate, receipts.receipt_todate
, Customer.ch_name
, apartment.a_name, u_datetime
FROM ((h_receipts AS receipts LEFT JOIN h_bookings as Bookings ON receipts.B_Id = Bookings.B_Id)
LEFT JOIN h_Customer AS Customer On receipts.receivedfrom_id = Customer.ch_id)
LEFT JOIN h_apartment AS apartment ON receipts.Apartment_id  = apartment.a_id 
WHERE Bookings.checked1=0  and receipts.receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate  
Union All
SELECT 2 as doc, receipts.R_ID, receipts.B_Id, receipts.b_no
, receipts.Receipt_no, receipts.receipt_date
, receipts.receipt_type, receipts.receipt_mode, receipts.purpose
, receipts.Vat_Amount, receipts.LodgingTaxAmount
, 0 AS Received, receipts.total_received AS Paid
, receipts.receipt_fromdate, receipts.receipt_todate
, Customer.ch_name
, apartment.a_name, u_datetime
FROM ((h_refunds AS receipts LEFT JOIN h_bookings as Bookings ON receipts.B_Id = Bookings.B_Id)
LEFT JOIN h_Customer AS Customer On receipts.receivedfrom_id = Customer.ch_id)
LEFT JOIN h_apartment AS apartment ON receipts.Apartment_id  = apartment.a_id where receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate
ORDER BY receipts.receipt_date, 1,  u_datetime", Conn)
            ' Both branches of the UNION share these four named parameters.
            SELECT_Reservation.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            SELECT_Reservation.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            SELECT_Reservation.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            SELECT_Reservation.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)

            Dim DATA_Reservation As New DataSet

            Dim Report As XtraReport = New rptDailyReport()
            ' Turning off RequestParameters and hiding each parameter stops the preview from
            ' prompting, because all values are supplied here.
            Report.RequestParameters = False
            Report.Parameters.Item("ParamFrom_Date").Value = From_dtp.EditValue
            Report.Parameters.Item("ParamTo_Date").Value = ToDate_dtp.EditValue
            Report.Parameters.Item("ParamWh_name").Value = gWH_Name.ToString
            Report.Parameters.Item("ParamGuard").Value = SumGuard

            Report.Parameters.Item("ParamFrom_Date").Visible = False
            Report.Parameters.Item("ParamTo_Date").Visible = False
            Report.Parameters.Item("ParamWh_name").Visible = False
            Report.Parameters.Item("ParamGuard").Visible = False
            ' The table name "DataTable1" must match the DataMember assigned below.
            SELECT_Reservation.Fill(DATA_Reservation, "DataTable1")

            If DATA_Reservation.Tables(0).Rows.Count = 0 Then
                ' Clearing DocumentSource removes any earlier report from the viewer before the
                ' warning is shown.
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير",
                                "تنبيه",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                Exit Sub
            End If

            Report.DataSource = DATA_Reservation
            Report.DataAdapter = SELECT_Reservation
            Report.DataMember = "DataTable1"
            ' The tool's preview form is used only to set a one-page view and is then disposed;
            ' the document itself is built with CreateDocument and shown in the embedded viewer.
            Dim printTool = New ReportPrintTool(Report, False)
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)
            printTool.PreviewForm.Dispose()
            Report.CreateDocument()
            DocumentViewer1.DocumentSource = Report
        Catch ex As Exception
            ' If an error occurs before the assignment above, the viewer keeps whatever it showed
            ' before.
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
