' Lets the user pick a shop (a floor) and a date range, then builds a daily report of receipts and
' refunds and shows it in an embedded document viewer. On load, both date pickers are set to now
' and the shop lookup is filled from h_floor. The current user's floor is preselected when it is
' one of a fixed set; otherwise the entry with value 0 is chosen. The Daily button queries through
' the shared Conn connection and binds the rows to rptDaily. It filters by the chosen floor, by
' the picked range and by the global gFromDate/gTodate range. Both routines open Conn themselves
' when it is not already open.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress.XtraReports.UI

Partial Public Class Main_Reports_shops
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer
    Friend WithEvents PrintPreviewRibbonPageGroup3 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup6 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnCMonth As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnIncome_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNetwork_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBank_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnExpense_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDaily_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToDate_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents From_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Shops_CMB As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton

    Private Sub Main_Reports_shops_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        From_dtp.EditValue = DateTime.Now
        ToDate_dtp.EditValue = DateTime.Now


        PopulateShops()
    End Sub
    ''' <summary>
    ''' Builds an in-memory table with a Text column for display and a Value column for the id, then
    ''' binds it to the lookup.
    ''' </summary>
    Private Sub PopulateShops()

        Try
            ' Runs on Conn, opening it first if needed. Any error in this method is shown,
            ' and the list then stays empty.
            If Conn.State = ConnectionState.Open Then Else OpenConn()
            Using cmd As New SqlCommand("SELECT floor_id, floor_name from h_floor where wh_id=860", Conn)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    Dim table As New DataTable()
                    table.Columns.Add("Text", GetType(String))
                    table.Columns.Add("Value", GetType(Integer))

                    ' The fixed entry is added before the query rows so it sits first; the string
                    ' "0" is stored as an Integer because of the column type.
                    table.Rows.Add("All  الكل ", "0")
                    While reader.Read()
                        table.Rows.Add(reader("floor_name").ToString(), reader("floor_id"))
                    End While

                    Shops_CMB.Properties.DataSource = table
                    Shops_CMB.Properties.DisplayMember = "Text"
                    Shops_CMB.Properties.ValueMember = "Value"
                    ' MyFloorID is preselected only when it is one of 679 to 686; any other value,
                    ' for example 700, falls back to 0.
                    If MyFloorID = 679 Then
                        Shops_CMB.EditValue = 679
                    ElseIf MyFloorID = 680 Then
                        Shops_CMB.EditValue = 680
                    ElseIf MyFloorID = 681 Then
                        Shops_CMB.EditValue = 681
                    ElseIf MyFloorID = 682 Then
                        Shops_CMB.EditValue = 682
                    ElseIf MyFloorID = 683 Then
                        Shops_CMB.EditValue = 683

                    ElseIf MyFloorID = 684 Then
                        Shops_CMB.EditValue = 684

                    ElseIf MyFloorID = 685 Then
                        Shops_CMB.EditValue = 685
                    ElseIf MyFloorID = 686 Then
                        Shops_CMB.EditValue = 686


                    Else
                        Shops_CMB.EditValue = 0
                    End If
                End Using
            End Using

            ' Columns are generated from the table the lookup now holds; they must exist before
            ' the Columns("Value") lookups below can find them.
            Shops_CMB.Properties.View.PopulateColumns(Shops_CMB.Properties.DataSource)

            ' Set column visibility as needed
            Shops_CMB.Properties.View.Columns("Value").Visible = False
            Shops_CMB.Properties.View.Columns("Text").Visible = True
            ' With headers off and Value hidden, the dropdown shows only the names.
            Shops_CMB.Properties.View.OptionsView.ShowColumnHeaders = False
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub btnDaily_rpt_Click(sender As Object, e As EventArgs) Handles btnDaily_rpt.Click

        Try

            ' An error while opening is ignored here; the query below then fails, and the second
            ' Catch shows its message.
            If Conn.State = ConnectionState.Open Then Else OpenConn()
        Catch ex As Exception

        End Try

        Try

            ' The first part tags receipts with doc 1 and puts the amount in Received; the second
            ' tags refunds with doc 2 and puts it in Paid. Ordering by date, then by column 1,
            ' then u_datetime puts each day's receipts ahead of its refunds. Only receipts must
            ' also match Bookings.checked1=0. Because that test is in WHERE, receipts with no
            ' matching booking drop out, though the join is LEFT. A row must fall in both ranges:
            ' a picked range of days 1 to 31 with a global range of days 10 to 20 yields days 10
            ' to 20.
            Dim adapter = New SqlDataAdapter("SELECT 1 as doc,  receipts.R_ID, receipts.B_Id, receipts.b_no
, receipts.Receipt_no, receipts.receipt_date
, receipts.receipt_type, receipts.receipt_mode, receipts.purpose
, receipts.Vat_Amount, receipts.LodgingTaxAmount
, receipts.total_received AS Received, 0 AS Paid
, receipts.receipt_fromdate, receipts.receipt_todate
, Customer.ch_name
, apartment.a_name, u_datetime
FROM ((h_receipts AS receipts LEFT JOIN h_bookings as Bookings ON receipts.B_Id = Bookings.B_Id)
LEFT JOIN h_Customer AS Customer On receipts.receivedfrom_id = Customer.ch_id)
LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id 
WHERE Bookings.checked1=0  and receipts.floor_id=@FloorId and receipts.receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate  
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
LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id where receipts.floor_id=@FloorId and receipt_date between @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate
ORDER BY receipts.receipt_date, 1,  u_datetime", Conn)
            adapter.SelectCommand.Parameters.AddWithValue("@FloorId", Shops_CMB.EditValue)
            ' Dates are sent as date values, so any time part of the pickers is dropped.
            adapter.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            adapter.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            adapter.SelectCommand.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
            adapter.SelectCommand.Parameters.AddWithValue("@gToDate", gTodate.Date)
            Dim ds As DataSet = New DataSet()
            ' The report's parameters take the raw picker values, time included, while the query
            ' gets dates only. They are hidden and RequestParameters is off, so the preview does
            ' not prompt for them.
            Dim rpt As XtraReport = New rptDaily()
            rpt.RequestParameters = False
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue

            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString
            rpt.Parameters("ParamFloorName").Value = Shops_CMB.Text

            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False
            rpt.Parameters("ParamFloorName").Visible = False
            ' Fill creates DataTable1 as the first table in the new DataSet, so Tables(0) below
            ' refers to it.
            adapter.Fill(ds, "DataTable1")

            ' On an empty result the viewer is cleared and a warning is shown instead of a blank
            ' report.
            If ds.Tables(0).Rows.Count = 0 Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            rpt.DataSource = ds
            rpt.DataAdapter = adapter
            rpt.DataMember = "DataTable1"
            ' The print tool is only used to set a one-page view; the document itself is shown in
            ' DocumentViewer1, and the tool is disposed afterwards.
            Dim printTool As ReportPrintTool = New ReportPrintTool(rpt, False)
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)
            ' The pages are built before the report is handed to the viewer.
            rpt.CreateDocument()
            DocumentViewer1.DocumentSource = rpt
            printTool.Dispose()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)

        End Try
    End Sub


End Class
