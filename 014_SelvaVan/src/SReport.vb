Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI

''' <summary>
''' A booking's transactions (receipts, refunds and services) as a report, opened from TransList's
''' print button: SetDbA_TList fills it for one booking before the form is shown; the split's first
''' panel is left to the caller (TransList collapses it), the second shows the report. Written from
''' that caller; it was missing at the first commit.
''' </summary>
Public Class SReport
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer

    Public Sub New()
        SplitContainer1 = New SplitContainer With {.Dock = DockStyle.Fill, .Name = "SplitContainer1"}
        DocumentViewer1 = New DevExpress.XtraPrinting.Preview.DocumentViewer With {.Dock = DockStyle.Fill, .Name = "DocumentViewer1"}
        SplitContainer1.Panel2.Controls.Add(DocumentViewer1)
        Controls.Add(SplitContainer1)
        ClientSize = New Size(1000, 700)
        RightToLeft = RightToLeft.Yes
        StartPosition = FormStartPosition.CenterScreen
        Text = "حركات الحجز"
    End Sub

    ''' <summary>Builds the list of the booking's receipts, refunds and services (rptMadfo3atNazeel).</summary>
    Public Sub SetDbA_TList(bookingId As Integer)
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Dim report As New rptMadfo3atNazeel With {.RequestParameters = False}
        report.Parameters("ParamWh_name").Value = gWH_Name
        report.Parameters("ParamAddress").Value = gAddress
        report.Parameters("ParamPhone").Value = gPhone
        Using cmd As New SqlCommand("SELECT b.FromDate, b.ToDate, c.ch_name FROM h_bookings AS b LEFT JOIN h_customer AS c ON b.Customer_id = c.ch_id WHERE b.B_Id = @b_id", Conn)
            cmd.Parameters.AddWithValue("@b_id", bookingId)
            Using dr = cmd.ExecuteReader()
                If dr.Read() Then
                    report.Parameters("ParamCh_name").Value = dr("ch_name").ToString()
                    report.Parameters("ParamFrom_Date").Value = dr("FromDate")
                    report.Parameters("ParamTo_Date").Value = dr("ToDate")
                End If
            End Using
        End Using
        Dim da As New SqlDataAdapter("SELECT 'R' AS Doc, receipt_no, receipt_date, IIF(receipt_type = 'O', N'آخر', IIF(receipt_type = 'R', N'ايجار', N'تأمين')) AS r_Type, vat_amount, lodgingtaxamount, total_received, purpose, u_name FROM h_receipts WHERE checked1 = 0 AND b_id = @b_id
UNION ALL SELECT 'F', receipt_no, receipt_date, IIF(receipt_type = 'I', N'صرف تأمين', N'صرف ايجار'), vat_amount, lodgingtaxamount, total_received, purpose, u_name FROM h_refunds WHERE b_id = @b_id
UNION ALL SELECT 'S', st_no, st_date, N'خدمات', vatamt, 0, netprice, service_details, '' FROM h_ServiceTrans WHERE b_id = @b_id
ORDER BY receipt_date", Conn)
        da.SelectCommand.Parameters.AddWithValue("@b_id", bookingId)
        Dim dt As New DataTable
        da.Fill(dt)
        report.DataSource = dt
        report.CreateDocument()
        DocumentViewer1.DocumentSource = report
    End Sub
End Class
