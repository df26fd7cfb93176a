''' <summary>
''' Shows per-apartment booking totals in a grid: one row for each active apartment that has
''' bookings, with its booking count, total days, booked total, amount paid and the remaining
''' balance. Fillgrd does all the work. It builds an ORDER BY clause from the sort combo and the
''' ascending radio button, adds the name typed in txtCustomer as a filter, runs the grouped query
''' through MDC and copies each result row into grdBooking. Load, the Show button and every text
''' change in txtCustomer call it.
''' </summary>
Public Class frmCountAprtmentBooking
    Dim MDC As New clsWork
    Dim dt As DataTable = New DataTable
    Dim DtAll As DataTable = New DataTable
    Private Sub frmCountAprtmentBooking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Selecting the first sort option before the first fill means the grid opens ordered by
        ' booking count.
        cboSortBy.SelectedIndex = 0
        Fillgrd()
        Formatgrd(grdBooking)
    End Sub

    Sub Fillgrd()
        Try
            Me.grdBooking.Rows.Clear()
            dt = New DataTable
            Dim countSql As String = 0
            Dim sql As String = ""
            ' Each of the five sort indexes maps to one aggregate, and rbtnAsc picks the
            ' direction. For example, index 4 with descending gives "ORDER BY SUM(total) -
            ' SUM(AmountPaid) DESC", so the apartment with the largest unpaid balance comes first.
            ' Any other index leaves sql empty, and the rows come back unordered.
            If cboSortBy.SelectedIndex = 0 Then
                If rbtnAsc.Checked = True Then
                    sql = " ORDER BY Count(h_bookings.B_Id) ASC"
                Else
                    sql = " ORDER BY Count(h_bookings.B_Id) DESC"
                End If
            ElseIf cboSortBy.SelectedIndex = 1 Then
                If rbtnAsc.Checked = True Then
                    sql = " ORDER BY SUM(Days) ASC"
                Else
                    sql = " ORDER BY SUM(Days) DESC"
                End If
            ElseIf cboSortBy.SelectedIndex = 2 Then
                If rbtnAsc.Checked = True Then
                    sql = " ORDER BY SUM(total) ASC"
                Else
                    sql = " ORDER BY SUM(total) DESC"
                End If

            ElseIf cboSortBy.SelectedIndex = 3 Then
                If rbtnAsc.Checked = True Then
                    sql = " ORDER BY SUM(AmountPaid) ASC"
                Else
                    sql = " ORDER BY SUM(AmountPaid) DESC"
                End If
            ElseIf cboSortBy.SelectedIndex = 4 Then
                If rbtnAsc.Checked = True Then
                    sql = " ORDER BY SUM(total) - SUM(AmountPaid) ASC"
                Else
                    sql = " ORDER BY SUM(total) - SUM(AmountPaid) DESC"
                End If
            End If

            countSql = "SELECT h_bookings.ApartmentId, h_apartment.a_name, Count(h_bookings.B_Id) AS CountB_Id, Sum(h_bookings.Days) AS SumDays, Sum(h_bookings.Total) AS BookingTotal, Sum(h_bookings.AmountPaid) AS BookingAmountPaid, SUM([Total])-SUM([AmountPaid]) AS BookingNet FROM h_apartment INNER JOIN h_bookings ON h_apartment.a_id = h_bookings.ApartmentId  WHERE h_apartment.a_active=1 GROUP BY h_bookings.ApartmentId, h_apartment.a_name"
            DtAll = New DataTable
            DtAll = MDC.FillDatatable(countSql)
            ' The name filter sits in HAVING, after GROUP BY, and a_name is one of the grouped
            ' columns. Doubling each single quote keeps a name such as O'Neil inside the LIKE
            ' literal. The inner join leaves out apartments that have no bookings.
            countSql = "SELECT h_bookings.ApartmentId, h_apartment.a_name, Count(h_bookings.B_Id) AS CountB_Id, Sum(h_bookings.Days) AS SumDays, Sum(h_bookings.Total) AS BookingTotal, Sum(h_bookings.AmountPaid) AS BookingAmountPaid, SUM([Total])-SUM([AmountPaid]) AS BookingNet FROM h_apartment INNER JOIN h_bookings ON h_apartment.a_id = h_bookings.ApartmentId WHERE h_apartment.a_active=1  " _
            & " GROUP BY h_bookings.ApartmentId, h_apartment.a_name HAVING h_apartment.a_name LIKE '%" & txtCustomer.Text.Replace("'", "''") & "%' " & sql
            dt = MDC.FillDatatable(countSql)
            If dt.Rows.Count > 0 Then
                ' The grid was cleared at the start, so row index id matches table row id, and the
                ' serial number counts from 1.
                For id As Integer = 0 To dt.Rows.Count - 1
                    Me.grdBooking.Rows.Add()
                    Me.grdBooking.Rows(id).Cells("MySerial").Value = id + 1
                    Me.grdBooking.Rows(id).Cells("ApartmentId").Value = dt(id)("ApartmentId")
                    Me.grdBooking.Rows(id).Cells("a_name").Value = dt(id)("a_name")
                    Me.grdBooking.Rows(id).Cells("CountB_Id").Value = dt(id)("CountB_Id")
                    Me.grdBooking.Rows(id).Cells("SumDays").Value = dt(id)("SumDays")
                    Me.grdBooking.Rows(id).Cells("BookingTotal").Value = dt(id)("BookingTotal")
                    Me.grdBooking.Rows(id).Cells("BookingAmountPaid").Value = dt(id)("BookingAmountPaid")
                    Me.grdBooking.Rows(id).Cells("BookingNet").Value = dt(id)("BookingNet")
                    ' Every row gets the same gWH_Name value rather than a value from the query.
                    Me.grdBooking.Rows(id).Cells("BranchName").Value = gWH_Name
                Next
            End If
        Catch ex As Exception
            ' On an error the message is shown, and the grid keeps whatever rows were added before
            ' the failure.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose1_Click(sender As Object, e As EventArgs) Handles btnClose1.Click
        Me.Close()
    End Sub

    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        ' Runs the query again with the current sort choice, direction and name filter.
        Fillgrd()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
    End Sub

    Private Sub txtCustomer_TextChanged(sender As Object, e As EventArgs) Handles txtCustomer.TextChanged
        ' Each keystroke runs a new database query.
        Fillgrd()
    End Sub

    Private Sub grdBooking_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdBooking.CellClick
        ToolStripButton1_Click(Nothing, Nothing)
    End Sub
End Class
