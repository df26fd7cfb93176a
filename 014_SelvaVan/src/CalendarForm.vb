Imports System.Data.SqlClient

''' <summary>
''' The bookings calendar, the main screen of a branch whose config sets wh_screen = 1 (MainForm
''' opens it maximized and closes itself): one row per active apartment, one column per day of the
''' chosen month, each day holding the number of the booking that has the apartment that day.
''' Written from that caller; it was missing at the first commit.
''' </summary>
Public Class CalendarForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents Month_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView

    Public Sub New()
        Month_dtp = New DevExpress.XtraEditors.DateEdit With {.Name = "Month_dtp", .Dock = DockStyle.Top}
        GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView With {.Name = "GridView1"}
        GridControl1 = New DevExpress.XtraGrid.GridControl With {.Name = "GridControl1", .Dock = DockStyle.Fill, .MainView = GridView1}
        GridView1.OptionsBehavior.Editable = False
        Controls.Add(GridControl1)
        Controls.Add(Month_dtp)
        ClientSize = New Size(1100, 700)
        RightToLeft = RightToLeft.Yes
        RightToLeftLayout = True
        StartPosition = FormStartPosition.CenterScreen
        Text = gWH_Name
    End Sub

    Private Sub CalendarForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Month_dtp.EditValue = Date.Today
    End Sub

    Private Sub Month_dtp_EditValueChanged(sender As Object, e As EventArgs) Handles Month_dtp.EditValueChanged
        If Month_dtp.EditValue Is Nothing Then Return
        FillCalendar(CDate(Month_dtp.EditValue))
    End Sub

    ''' <summary>Fills the grid for the month of the given day.</summary>
    Public Sub FillCalendar(day As Date)
        Dim first As New Date(day.Year, day.Month, 1)
        Dim last = first.AddMonths(1).AddDays(-1)
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Dim rooms As New DataTable
        Using da As New SqlDataAdapter("SELECT a_id, a_name FROM h_apartment WHERE a_active = 1 ORDER BY show_order, a_name", Conn)
            da.Fill(rooms)
        End Using
        Dim bookings As New DataTable
        Using da As New SqlDataAdapter("SELECT b_no, apartmentid, fromdate, todate FROM h_bookings WHERE checked1 = 0 AND fromdate <= @last AND todate >= @first", Conn)
            da.SelectCommand.Parameters.AddWithValue("@first", first)
            da.SelectCommand.Parameters.AddWithValue("@last", last)
            da.Fill(bookings)
        End Using

        Dim calendar As New DataTable
        calendar.Columns.Add("a_name", GetType(String))
        For d = 1 To last.Day
            calendar.Columns.Add(d.ToString(), GetType(String))
        Next
        For Each room As DataRow In rooms.Rows
            Dim row = calendar.NewRow()
            row("a_name") = room("a_name")
            For Each booking As DataRow In bookings.Select("apartmentid = " & CInt(room("a_id")))
                ' A booking holds the apartment from its first night to the night before it ends.
                Dim fromDay = CDate(booking("fromdate")).Date
                Dim toDay = CDate(booking("todate")).Date
                For d = 1 To last.Day
                    Dim current = first.AddDays(d - 1)
                    If current >= fromDay AndAlso (current < toDay OrElse fromDay = toDay AndAlso current = fromDay) Then row(d.ToString()) = booking("b_no")
                Next
            Next
            calendar.Rows.Add(row)
        Next
        GridControl1.DataSource = calendar
    End Sub
End Class
