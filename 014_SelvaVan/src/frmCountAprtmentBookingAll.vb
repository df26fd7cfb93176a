''' <summary>
''' Shows apartment booking count rows in a grid, filtered by customer and branch text and sorted by
''' the column picked in cboSortBy. On load, the sort choice is set to its first entry before the
''' first fill, and the grid is formatted once through Formatgrd. The Show button refills the grid
''' using the current filters. Each fill reruns the query through MDC and rebuilds the grid rows
''' from the table held in dt.
''' </summary>
Public Class frmCountAprtmentBookingAll
    Dim MDC As New clsToolsWork
    Dim dt As New DataTable

    Private Sub frmCountAprtmentBookingAll_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboSortBy.SelectedIndex = 0
        Fillgrd()
        Formatgrd(grdBooking)
    End Sub

    ''' <summary>
    ''' Clears the rows first so repeated Show clicks do not add duplicate rows. Sort indexes 0 to 4
    ''' map to CountB_Id, SumDays, BookingTotal, BookingAmountPaid and BookingNet, and rbtnAsc picks
    ''' the direction. Any other index leaves MyOrderBy empty, so the query gets no ORDER BY.
    ''' </summary>
    Sub Fillgrd()
        grdBooking.Rows.Clear()
        dt = New DataTable
        Dim Str As String = "0"
        Dim MyOrderBy As String = ""
        If cboSortBy.SelectedIndex = 0 Then
            If rbtnAsc.Checked = True Then
                MyOrderBy = " ORDER BY CountB_Id ASC"
            Else
                MyOrderBy = " ORDER BY CountB_Id DESC"
            End If
        ElseIf cboSortBy.SelectedIndex = 1 Then
            If rbtnAsc.Checked = True Then
                MyOrderBy = " ORDER BY SumDays ASC"
            Else
                MyOrderBy = " ORDER BY SumDays DESC"
            End If
        ElseIf cboSortBy.SelectedIndex = 2 Then
            If rbtnAsc.Checked = True Then
                MyOrderBy = " ORDER BY BookingTotal ASC"
            Else
                MyOrderBy = " ORDER BY BookingTotal DESC"
            End If
        ElseIf cboSortBy.SelectedIndex = 3 Then
            If rbtnAsc.Checked = True Then
                MyOrderBy = " ORDER BY BookingAmountPaid ASC"
            Else
                MyOrderBy = " ORDER BY BookingAmountPaid DESC"
            End If
        ElseIf cboSortBy.SelectedIndex = 4 Then
            If rbtnAsc.Checked = True Then
                MyOrderBy = " ORDER BY BookingNet ASC"
            Else
                MyOrderBy = " ORDER BY BookingNet DESC"
            End If
        End If

        ' Single quotes in the filter text are doubled so a name like O'Neil stays inside the SQL
        ' string literal. An empty box gives LIKE '%%', which matches every non-null value.
        Str = "SELECT * " &
                        "FROM tblCountApartmentBooking WHERE a_name LIKE '%" & txtCustomer.Text.Replace("'", "''") & "%' AND BranchName LIKE '%" & txtBranch.Text.Replace("'", "''") & "%'" & MyOrderBy

        dt = MDC.FillDatatable(Str)
        If dt.Rows.Count > 0 Then
            For i As Integer = 0 To dt.Rows.Count - 1
                grdBooking.Rows.Add()
                ' The serial starts at 1, so the first row shows 1. Because the grid was cleared,
                ' grid row i lines up with table row i.
                grdBooking.Rows(i).Cells("MySerial").Value = i + 1
                grdBooking.Rows(i).Cells("a_name").Value = dt(i)("a_name")
                grdBooking.Rows(i).Cells("CountB_Id").Value = dt(i)("CountB_Id")
                grdBooking.Rows(i).Cells("SumDays").Value = dt(i)("SumDays")
                grdBooking.Rows(i).Cells("BookingTotal").Value = dt(i)("BookingTotal")
                grdBooking.Rows(i).Cells("BookingAmountPaid").Value = dt(i)("BookingAmountPaid")
                grdBooking.Rows(i).Cells("BookingNet").Value = dt(i)("BookingNet")
                grdBooking.Rows(i).Cells("BranchName").Value = dt(i)("BranchName")
            Next
        End If
    End Sub

    Private Sub btnClose1_Click(sender As Object, e As EventArgs) Handles btnClose1.Click
        Me.Close()
    End Sub

    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        Fillgrd()
    End Sub
End Class
