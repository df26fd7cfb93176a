' Lets the user pick a branch from a lookup of h_DataBasesName rows, with db_name shown and wh_id
' held as the value, then builds a daily receipts-and-refunds report for a date range and shows it
' in DocumentViewer1. Load sets both date pickers to today and fills the lookup. The daily report
' button opens the shared connection Conn, sums the guard total, runs a union query over receipts
' and refunds, and binds the result to rptDailyReport. Both queries filter by the pickers and by
' the globals gFromDate and gTodate. New_Load copies the selected branch's config row into shared
' globals such as gWH_Name, which the report prints.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraReports.UI
Imports System.Data.SqlClient
Imports System.Globalization
Partial Public Class Main_reports_7sabat
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' WithEvents is what lets a Handles clause attach to one of these controls, as
    ''' btnDaily_rpt.Click does below.
    ''' </summary>
    Friend WithEvents PrintPreviewRibbonPageGroup3 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup6 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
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
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Both pickers are read with CDate and written into the report SQL as yyyy/MM/dd text under
    ''' the invariant culture, so the month order does not follow the user's locale.
    ''' </summary>
    Friend WithEvents ToDate_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents From_dtp As DevExpress.XtraEditors.DateEdit
    ''' <summary>
    ''' EditValue holds the chosen row's wh_id, and Text holds its db_name or the lookup's
    ''' placeholder.
    ''' </summary>
    Friend WithEvents cbDataBase As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents SearchLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView

    ''' <summary>
    ''' The wait form stays up while the branch list loads. Both dates default to today, so running
    ''' a report without changes covers a single day.
    ''' </summary>
    Private Sub Main_reports_7sabat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MainForm.SplashScreenManager2.ShowWaitForm()
        From_dtp.EditValue = Date.Now()
        ToDate_dtp.EditValue = Date.Now()

        PopulateAllBranch()

        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub

    ''' <summary>
    ''' When gFlag8 is 1, every branch is listed. Otherwise gcity_id is pasted as text into IN(...),
    ''' so only branches whose city_id matches it are offered.
    ''' </summary>
    Private Sub PopulateAllBranch()
        Dim sSQL As String = ""

        Try

            If gFlag8 = 1 Then
                sSQL = "select wh_id, db_name from h_DataBasesName"
            Else
                sSQL = "select wh_id, db_name from h_DataBasesName where city_id IN(" & gcity_id & ")"
            End If

            Dim adapter As New System.Data.SqlClient.SqlDataAdapter()
            Dim ds As New DataSet()

            ' The adapter runs the command inside the Using block, so the fill must finish before
            ' the command is disposed.
            Using command As New SqlCommand(sSQL, Conn)
                adapter.SelectCommand = command
                adapter.Fill(ds)

                cbDataBase.Properties.DataSource = ds.Tables(0)
                cbDataBase.Properties.ValueMember = "wh_id"
                cbDataBase.Properties.DisplayMember = "db_name"

                ' PopulateColumns makes one grid column per table column, named after the SELECT's
                ' column names. The Columns("wh_id") and Columns("db_name") lookups below
                ' therefore rely on those exact names.
                cbDataBase.Properties.View.PopulateColumns(ds.Tables(0))
                ' PopulateColumns is followed by setting column visibility so that only db_name
                ' shows, while wh_id stays the ValueMember.
                cbDataBase.Properties.View.Columns("wh_id").Visible = False
                cbDataBase.Properties.View.Columns("db_name").Visible = True
                ' Headers are hidden because only one column, db_name, stays visible.
                cbDataBase.Properties.View.OptionsView.ShowColumnHeaders = False
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the config row for the selected wh_id into the shared globals. With several rows, each
    ''' pass overwrites the last, so the row with the greatest wh_delivery wins. With no rows, the
    ''' globals keep their earlier values.
    ''' </summary>
    Private Sub New_Load()
        Try

            Dim sSQL As String
            sSQL = "SELECT  * FROM config where wh_id=@wh_id ORDER BY wh_delivery"
            Dim Comm As New SqlCommand(sSQL, Conn)
            ' When nothing is selected, EditValue is Nothing, so an empty string is sent instead,
            ' which keeps the parameter bound to a value.
            Comm.Parameters.AddWithValue("@wh_id", If(cbDataBase.EditValue, CObj("")))

            Using MyReader As SqlDataReader = Comm.ExecuteReader()
                While MyReader.Read()
                    gWh_ID = CUInt(MyReader.Item("wh_id").ToString())
                    gDocPrefix = MyReader.Item("wh_docprefix").ToString()
                    ' Val always reads "." as the decimal point, so the rate is turned into text
                    ' with the invariant culture first. For example, 0.15 becomes "0.15" and Val
                    ' gives 0.15, whereas a comma culture would give "0,15" and Val would give 0.
                    gVatRate = Val(Convert.ToString(MyReader.Item("cfg_vatrate"), CultureInfo.InvariantCulture))
                    gLodgingTaxRate = Val(Convert.ToString(MyReader.Item("cfg_lodgingtaxrate"), CultureInfo.InvariantCulture))
                    gWH_Name = MyReader.Item("wh_name").ToString()
                    gConfig_Active = CInt(MyReader.Item("wh_active").ToString())
                    gcity_id = CUInt(MyReader.Item("city_id"))
                End While
            End Using
        Catch ex As Exception
            ' Any read or conversion failure stops the loop there. Globals already assigned from
            ' that row keep their new values.
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Steps run in this order: open the connection, check the branch choice, compute the guard
    ''' total, then fill and show the report. Each early exit leaves the viewer as it was, apart
    ''' from the empty-data case below.
    ''' </summary>
    Private Sub btnDaily_rpt_Click(sender As Object, e As EventArgs) Handles btnDaily_rpt.Click
        Dim str As String
        Dim guard As Decimal

        ' فتح الاتصال
        Try
            ' The query needs an open Conn. If opening fails, the message is shown and nothing
            ' else runs.
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' تحقق من الاختيار
        If cbDataBase.Text = "[اختر العمارة]" Then
            ' Reached when the lookup still shows its placeholder text, meaning no branch has been
            ' chosen.
            XtraMessageBox.Show("يجب اختيار عمارة !")
            Exit Sub
        End If

        ' حساب الإيرادات
        str = vbCrLf & "SELECT sum(total_received) as Guard" & vbCrLf &
          "FROM h_receipts AS receipts" & vbCrLf &
          "WHERE receipts .checked1=0  " & vbCrLf &
          "AND receipts.postal_code=1" & vbCrLf &
          "AND receipts.receipt_date BETWEEN '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") &
          "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") &
          "' and receipt_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") &
          "' and receipt_date<='" & Format(gTodate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'"
        ' The guard query keeps receipts with checked1=0 and postal_code=1 whose date lies in both
        ' the picker range and gFromDate..gTodate, that is, the overlap of the two. For example,
        ' pickers from day 1 to day 10 and globals from day 5 to day 20 sum only days 5 through
        ' 10.
        guard = 0

        ' حساب الإيرادات باستخدام ExecuteScalar
        Using Cmd As New SqlCommand(str, Conn)
            ' SUM with no GROUP BY always returns one row, holding DBNull when nothing matches.
            ' DBNull converts to an empty string and Val of that is 0, so an empty range gives
            ' a guard total of 0 rather than an error.
            guard = CDec(Val(Convert.ToString(Cmd.ExecuteScalar, CultureInfo.InvariantCulture)))
        End Using

        ' Receipts come out as doc 1 with the amount under Received, and refunds as doc 2 with it
        ' under Paid. ORDER BY 1 sorts by doc, so on the same date receipts precede refunds, then
        ' u_datetime orders within each. In the receipts half, Bookings.checked1=0 in the WHERE
        ' drops receipts with no matching booking, because their checked1 is NULL. The refunds
        ' half has no checked1 filter.
        str = "SELECT 1 as doc,  receipts.R_ID, receipts.B_Id, receipts.b_no" & vbCrLf &
      ", receipts.Receipt_no, receipts.receipt_date" & vbCrLf &
      ", receipts.receipt_type, receipts.receipt_mode, receipts.purpose" & vbCrLf &
      ", receipts.Vat_Amount, receipts.LodgingTaxAmount" & vbCrLf &
      ", receipts.total_received AS Received, 0 AS Paid" & vbCrLf &
      ", receipts.receipt_fromdate, receipts.receipt_todate" & vbCrLf &
      ", Customer.ch_name" & vbCrLf &
      ", apartment.a_name, u_datetime" & vbCrLf &
      "FROM ((h_receipts AS receipts LEFT JOIN h_bookings as Bookings ON receipts.B_Id = Bookings.B_Id)" & vbCrLf &
      "LEFT JOIN h_Customer AS Customer On receipts.receivedfrom_id = Customer.ch_id)" & vbCrLf &
      "LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id " & vbCrLf &
      "WHERE Bookings.checked1=0  and receipts.receipt_date between '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") &
      "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") &
      "' and receipt_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'" &
      " and receipt_date<='" & Format(gTodate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'  " & vbCrLf &
      "Union All" & vbCrLf &
      "SELECT 2 as doc, receipts.R_ID, receipts.B_Id, receipts.b_no" & vbCrLf &
      ", receipts.Receipt_no, receipts.receipt_date" & vbCrLf &
      ", receipts.receipt_type, receipts.receipt_mode, receipts.purpose" & vbCrLf &
      ", receipts.Vat_Amount, receipts.LodgingTaxAmount" & vbCrLf &
      ", 0 AS Received, receipts.total_received AS Paid" & vbCrLf &
      ", receipts.receipt_fromdate, receipts.receipt_todate" & vbCrLf &
      ", Customer.ch_name" & vbCrLf &
      ", apartment.a_name, u_datetime" & vbCrLf &
      "FROM ((h_refunds AS receipts LEFT JOIN h_bookings as Bookings ON receipts.B_Id = Bookings.B_Id)" & vbCrLf &
      "LEFT JOIN h_Customer AS Customer On receipts.receivedfrom_id = Customer.ch_id)" & vbCrLf &
      "LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id where receipt_date between '" & Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") &
      "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") &
      "' and receipt_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'" &
      " and receipt_date<='" & Format(gTodate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'" & vbCrLf &
      "ORDER BY receipts.receipt_date, 1,  u_datetime"


        Try
            ' إعداد البيانات وإنشاء التقرير
            Dim adapter As New System.Data.SqlClient.SqlDataAdapter(str, Conn)
            Dim ds As New DataSet()
            ' RequestParameters = False stops the report from prompting for parameters, since all
            ' four are filled in here.
            Dim Report As XtraReport = New rptDailyReport() With {.RequestParameters = False}

            Report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            Report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            Report.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            Report.Parameters("ParamGuard").Value = guard

            ' Hiding the parameters keeps them out of the viewer's parameter panel.
            Report.Parameters("ParamFrom_Date").Visible = False
            Report.Parameters("ParamTo_Date").Visible = False
            Report.Parameters("ParamWh_name").Visible = False
            Report.Parameters("ParamGuard").Visible = False

            ' The table name "DataTable1" must match the DataMember set below, or the report finds
            ' no rows to bind.
            adapter.Fill(ds, "DataTable1")
            Dim dt As DataTable = ds.Tables(0) ' استلام الـ DataTable

            ' تحقق مما إذا كانت الجداول فارغة
            If dt.Rows.Count = 0 Then
                ' لا توجد بيانات لعرض التقرير
                DocumentViewer1.DocumentSource = "" ' إلغاء المصدر
                ' An empty result clears the viewer and returns before any binding, so a report
                ' from an earlier run is not left on screen.
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            Report.DataSource = ds
            Report.DataAdapter = adapter
            Report.DataMember = "DataTable1"

            ' The print tool's preview page view is set to one page and the tool is then disposed.
            ' The document the user sees comes from CreateDocument and DocumentViewer1.
            Dim printTool As ReportPrintTool = New ReportPrintTool(Report, False)
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)
            printTool.Dispose()
            ' Pages are built here, before the report is given to the viewer.
            Report.CreateDocument()

            ' تعيين التقرير إلى DocumentViewer
            DocumentViewer1.DocumentSource = Report

        Catch ex As Exception
            ' Failures in filling the data or building the report are shown here, and the viewer
            ' keeps whatever it showed before.
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
