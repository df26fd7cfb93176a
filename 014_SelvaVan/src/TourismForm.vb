' Shows bookings whose date falls in the range picked on the form, with each row's upload flag
' turned into a status text, and shades the cells holding the uploaded text green. Loading the
' form sets both pickers to today and fills the grid. The report button refills it using the
' current picker range. Each refill clears the shared dataset first, so the grid holds only the
' latest query's rows.
Imports System.Data.SqlClient
Public Class TourismForm

    ''' <summary>
    ''' Shared across refills and emptied at the start of each one.
    ''' </summary>
    Private s_Dataset As New DataSet
    Private dtRebboking As New DataTable
    Private Sub TourismForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now
        populate_Transactions()
    End Sub

    Private Sub populate_Transactions()

        ' Clearing the tables as well as the rows lets Fill rebuild the "Tourism" table from
        ' scratch.
        s_Dataset.Clear()
        s_Dataset.Tables.Clear()
        Try
            Dim sql As String = ""
            Dim s_DataAdapter As New SqlDataAdapter
            sql = "SELECT dbo.h_bookings.B_Id, dbo.h_bookings.B_No, CONVERT(varchar(10), dbo.h_bookings.B_date, 111) AS B_date, IIF(dbo.h_bookings.b_uploaded=1,'تم الإرسال','لم يتم الإرسال') AS [Status], dbo.h_apartment.a_name, dbo.h_customer.ch_name FROM dbo.h_bookings 
LEFT OUTER JOIN dbo.h_apartment ON dbo.h_bookings.ApartmentId = dbo.h_apartment.a_id LEFT OUTER JOIN dbo.h_customer ON dbo.h_bookings.Customer_id = dbo.h_customer.ch_id 
WHERE B_date BETWEEN @FromDate and @ToDate "
            s_DataAdapter = New SqlDataAdapter(sql, Conn)
            s_DataAdapter.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            s_DataAdapter.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            s_DataAdapter.Fill(s_Dataset, "Tourism")
        Catch ex As Exception
            ' If Fill fails, no "Tourism" table exists, so the grid is bound to Nothing and shows
            ' no rows.
            MsgBox(ex.Message)
        End Try

        Try
            ' Any error while opening the connection here is swallowed.
            If Conn.State <> ConnectionState.Open Then OpenConn()

        Catch ex As Exception
        End Try

        GridControl1.DataSource = s_Dataset.Tables("Tourism")
    End Sub

    Private Sub GridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        If e.Column.FieldName = "Status" Then
            ' The display text is compared with the exact label the query returns when b_uploaded
            ' = 1, so the two strings must stay identical.
            Dim isValid As String = GridView1.GetRowCellDisplayText(e.RowHandle, "Status")
            If isValid = "تم الإرسال" Then
                e.Appearance.BackColor = Color.LightGreen
            End If
        End If
    End Sub

    Private Sub btnDaily_rpt_Click(sender As Object, e As EventArgs) Handles btnDaily_rpt.Click
        populate_Transactions()
    End Sub
End Class
