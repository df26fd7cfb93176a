Imports System.Data.SqlClient

''' <summary>
''' The branch's own target view (MainForm's BarButtonItem14): each month's target from h_target
''' with what the branch earned in that month, counted as Add_Target counts it (receipts less
''' refunds, without VAT and lodging tax), and the share of the target reached. The caller shows
''' the wait form; the load closes it. Missing from the first commit; written from its caller and
''' Add_Target.
''' </summary>
Public Class Target_Form2

    Private Sub Target_Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            OpenConn()
            Dim dt As New DataTable
            Using da As New SqlDataAdapter("SELECT target_date, target_num, min_percent, max_percent, got AS target_got, ROUND(100 * got / NULLIF(target_num, 0), 2) AS got_percent
                FROM (SELECT t.*, COALESCE((SELECT SUM(total_received - vat_amount - lodgingtaxamount) FROM h_receipts WHERE receipt_date >= t.target_date AND receipt_date < DATEADD(MONTH, 1, t.target_date)), 0)
                    - COALESCE((SELECT SUM(total_received - vat_amount - lodgingtaxamount) FROM h_refunds WHERE receipt_date >= t.target_date AND receipt_date < DATEADD(MONTH, 1, t.target_date)), 0) AS got
                    FROM h_target t) AS x ORDER BY target_date DESC", Conn)
                da.Fill(dt)
            End Using
            GridControl1.DataSource = dt
        Catch ex As Exception
            WriteLog("Target_Form2:load:" & ex.Message)
        End Try
        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub

End Class
