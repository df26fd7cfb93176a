' Shows booking send-log records for a chosen booking-date range in a grid, colours each row's
' status cell, and previews the same rows as a report. Loading the form and each change of either
' date picker call populate_Transactions, which refills the shared k_Dataset from the database.
' The grid, the warehouse name box and the report all read the "norritix" table of that dataset,
' so each of them reflects the most recent load.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Net.NetworkInformation
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports TassheelQRLib
Imports Newtonsoft.Json
Imports DevExpress.Charts.Native
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraReports.UI
Imports SelvaVan.SelvaVan
Imports DevExpress.XtraGrid.Views.Grid

Public Class norritix

    Public Property PowerPacks As Object

    Private Sub norritix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both pickers start at today, so the first load covers bookings dated today only.
        From_data.EditValue = Date.Now
        ToDate_data.EditValue = Date.Now
        populate_Transactions()

    End Sub

    Private k_Dataset As New DataSet()

    Private Sub populate_Transactions()
        ' Clearing the tables as well as the rows lets Fill rebuild the "norritix" table from
        ' scratch on each reload.
        k_Dataset.Clear()
        k_Dataset.Tables.Clear()
        Try
            Dim query As String

            ' The CROSS JOIN pairs every log row with every Config row, and the INNER JOIN on
            ' h_ntmp_errorcode drops log rows whose error code has no entry there. sendStatus
            ' holds the sent text only when log_errorcodes is 0 and the failure text otherwise;
            ' the grid colouring matches these exact strings.
            query = "SELECT 
    REPLACE(B_No, '-', '') AS bookingNo,
    dbo.Config.wh_name, 
    dbo.nmtp_log.table_id, 
    dbo.nmtp_log.log_postdata, 
    dbo.nmtp_log.log_errorcodes, 
    dbo.h_bookings.B_No, 
    dbo.h_bookings.FromDate, 
    dbo.h_bookings.ToDate, 
    dbo.h_bookings.B_date, 
    dbo.h_bookings.Days, 
    dbo.h_bookings.ntmp_posted, 
    dbo.Config.wh_url_licence,
    dbo.h_bookings.TotalWithTax,
    CASE WHEN dbo.nmtp_log.log_errorcodes = 0 THEN 'تم الإرسال الى المنصة' ELSE 'فشل الإرسال' END AS sendStatus,
    e.description
FROM dbo.Config
CROSS JOIN dbo.nmtp_log
INNER JOIN dbo.h_bookings ON dbo.nmtp_log.table_id = dbo.h_bookings.B_Id
INNER JOIN h_ntmp_errorcode AS e ON nmtp_log.log_errorcodes = e.error_code
WHERE dbo.h_bookings.B_date >= @FromDate
 AND dbo.h_bookings.B_date < @ToDate "


            If Not Conn.State = ConnectionState.Open Then Conn.Open()

            Dim adapter As New SqlDataAdapter(query, Conn)
            ' Both bounds are cut to midnight, and the upper bound is the day after the end date,
            ' excluded. For 5 to 7 the range therefore covers the whole of the 7th.
            adapter.SelectCommand.Parameters.Add("@FromDate", SqlDbType.DateTime).Value = CDate(From_data.EditValue).Date
            adapter.SelectCommand.Parameters.Add("@ToDate", SqlDbType.DateTime).Value = CDate(ToDate_data.EditValue).Date.AddDays(1)
            adapter.Fill(k_Dataset, "norritix")


            ' Check and set the Guna2TextBox1 value if data is present
            If k_Dataset.Tables.Count > 0 AndAlso k_Dataset.Tables(0).Rows.Count > 0 Then
                ' The warehouse name is taken from the first row only, and when no rows come back
                ' the box keeps its earlier text.
                Guna2TextBox1.Text = k_Dataset.Tables(0).Rows(0)("wh_name").ToString()
            End If
            If k_Dataset.Tables.Count > 1 AndAlso k_Dataset.Tables(1).Rows.Count > 0 Then
                dataTable = k_Dataset.Tables(1)
                GridControl1.DataSource = k_Dataset.Tables("norritix")
            End If
        Catch ex As Exception
            MessageBox.Show("حدث خطأ أثناء تحميل البيانات: " & ex.Message)
        Finally
            If Conn.State = ConnectionState.Open Then Conn.Close()
        End Try
        ' This binding sits outside the Try, so the grid is refreshed even after an error. If Fill
        ' failed, the tables were already cleared, Tables("norritix") returns Nothing and the grid
        ' is emptied.
        GridControl1.DataSource = k_Dataset.Tables("norritix")

    End Sub

    Private Sub GridView1_RowCellStyle(sender As Object, k As RowCellStyleEventArgs) Handles kimoo.RowCellStyle
        If k.Column.FieldName = "sendStatus" Then
            ' The displayed text is compared with the two strings built by the query's CASE. Any
            ' other value keeps the default background.
            Dim sendStatus As String = kimoo.GetRowCellDisplayText(k.RowHandle, "sendStatus")
            If sendStatus = "تم الإرسال الى المنصة" Then
                k.Appearance.BackColor = System.Drawing.Color.LightGreen
            ElseIf sendStatus = "فشل الإرسال" Then
                k.Appearance.BackColor = System.Drawing.Color.LightCoral
            End If
        End If
    End Sub
    Private Sub Guna2TextBox1_TextChanged(sender As Object, e As EventArgs) Handles Guna2TextBox1.TextChanged

    End Sub

    Dim k As Object
    Dim dataTable As New DataTable()
    ''' <summary>
    ''' Each change reloads at once, using the other picker's current value for the opposite bound.
    ''' </summary>
    Private Sub GFromDate_DTP_EditValueChanged(sender As Object, e As EventArgs) Handles From_data.EditValueChanged
        populate_Transactions()
    End Sub

    Private Sub GToDate_DTP_EditValueChanged(sender As Object, e As EventArgs) Handles ToDate_data.EditValueChanged
        populate_Transactions()
    End Sub

    Private Sub ImageSlider3_Click(sender As Object, e As EventArgs) Handles ImageSlider3.Click
        ' A click switches the slider's automatic movement to go backward.
        ImageSlider3.AutoSlide = DevExpress.XtraEditors.Controls.AutoSlide.Backward

    End Sub
    'this report withe used by print 
    Private Sub ShowReportButton_Click_1(sender As Object, e As EventArgs) Handles ShowReportButton.Click
        ' The report binds to the same table as the grid, so it shows the rows of the last load.
        ' ShowPreviewDialog is modal, so the print tool is disposed only after the preview window
        ' closes.
        Try
            ' Create an instance of your report
            Dim report As New Global.SelvaVan.SelvaVan.KimooReport()

            ' Set the data source of the report to your dataset or table
            report.DataSource = k_Dataset.Tables("norritix")

            ' Show the report in a ReportPrintTool
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(report, False)
            printTool.ShowPreviewDialog()
            printTool.Dispose()
        Catch ex As Exception
            MessageBox.Show("حدث خطأ أثناء عرض التقرير: " & ex.Message)
        End Try
    End Sub


End Class
