' Lists service transactions in a grid, opens a detail dialog for the chosen one, and deletes one
' after confirmation. On load, every h_ServiceTrans row is filled into a dataset table bound to
' the grid, and a NetPrice sum is added to the footer. The row view button runs a parameterized
' join on the focused row's st_id and shows the result in a modal SalesDetailsForm. Footer cells
' are drawn centered with a thousands format. The summary context menu gains a copy item whose
' value comes from sumItem, which is set when that menu opens. The shared Conn is opened on demand
' through OpenConn.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Public Class SalesForm
    ''' <summary>
    ''' Holds the "Services" table bound to the grid; Fill adds rows to that existing table rather
    ''' than replacing it.
    ''' </summary>
    Private s_Dataset As DataSet = New System.Data.DataSet
    Dim SQL As String = ""
    Dim adapter2 As New SqlClient.SqlDataAdapter()
    ''' <summary>
    ''' Reused by every detail dialog, so its rows are cleared before each fill to keep one order's
    ''' lines from mixing with the previous one's.
    ''' </summary>
    Dim dt As New DataTable
    Public Property SpId As Integer
    Private Sub SalesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Populate_Orders()
        ' The "{0}" format here is replaced when the footer cell is drawn.
        grd_V.Columns("NetPrice").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "NetPrice", "{0}")
    End Sub
    Private Sub Populate_Orders()
        Try
            ' A connection failure is only reported; the fill below then fails and reports its own
            ' message.
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
        Try
            Dim sqlText As String = ""
            Dim servicesAdapter As New SqlClient.SqlDataAdapter
            sqlText = "SELECT * from h_ServiceTrans"
            servicesAdapter = New SqlClient.SqlDataAdapter(sqlText, Conn)
            servicesAdapter.Fill(s_Dataset, "Services")
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
        GridControl2.DataSource = s_Dataset.Tables("Services")
    End Sub

    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
        Catch ex As Exception
        End Try
        Using frm As New SalesDetailsForm()
            Try
                SQL = "SELECT dbo.h_service.s_name_ar, dbo.h_ServiceTrans_d.Price, dbo.h_ServiceTrans_d.Qnty, dbo.h_ServiceTrans_d.Total
                   FROM dbo.h_ServiceTrans INNER JOIN
                   dbo.h_ServiceTrans_d ON dbo.h_ServiceTrans.st_id = dbo.h_ServiceTrans_d.St_id INNER JOIN
                   dbo.h_service ON dbo.h_ServiceTrans_d.s_id = dbo.h_service.s_id WHERE dbo.h_ServiceTrans_d.St_id=@St_id"
                adapter2 = New SqlClient.SqlDataAdapter(SQL, Conn)
                ' If the focused row has no st_id value, ToString throws, and the catch leaves the
                ' dialog's grid empty.
                adapter2.SelectCommand.Parameters.AddWithValue("@St_id", grd_V.GetRowCellValue(grd_V.FocusedRowHandle, "st_id").ToString)
                dt.Rows.Clear()
                adapter2.Fill(dt)
                frm.lblOrderN.Text = grd_V.GetRowCellValue(grd_V.FocusedRowHandle, "st_no").ToString & Space(1) & ": رقم الطلب"
            Catch ex As Exception
                ' Clearing here makes the dialog open empty instead of showing stale lines from an
                ' earlier order.
                dt.Rows.Clear()
                XtraMessageBox.Show(ex.Message)
            End Try
            frm.GridControl1.DataSource = dt
            ' The Using block disposes the dialog once the modal window closes.
            frm.ShowDialog()
        End Using
    End Sub
    Private Sub grd_V_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles grd_V.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Formats with thousands separators and no decimals, so a sum of 12345.6 shows as 12,346.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Dim sumItem As GridColumnSummaryItem
    Private Sub grd_V_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles grd_V.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            ' Captured when the menu opens so item_Click, which fires later, knows which footer
            ' cell was clicked; TryCast yields Nothing when the item is not a column summary.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim item As New DXMenuItem("Copy to clipboard")
            DirectCast(e.Menu, DXSubMenuItem).Items.Add(item)
            ' A new item and handler are created each time the summary menu opens.
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem IsNot Nothing Then
            ' Copies the raw value, so 12345.6 is copied as it is rather than as 12,346.
            Clipboard.SetText(sumItem.SummaryValue.ToString())
        End If
    End Sub

    Private Sub RepositoryItemButtonDelete_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonDelete.Click
        If XtraMessageBox.Show("هل أنت متأكد من حذف الطلب؟ ", "تنبيه", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, DevExpress.Utils.DefaultBoolean.True) = Windows.Forms.DialogResult.Yes Then
            ' After the loop, SpId holds the st_id of the last selected row; the detail delete
            ' uses that value.
            For Each rowHandle As Integer In grd_V.GetSelectedRows()
                SpId = CInt(grd_V.GetRowCellValue(rowHandle, "st_id").ToString)
            Next
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Try
                Dim cmd As SqlClient.SqlCommand
                cmd = New SqlClient.SqlCommand("DELETE  FROM h_ServiceTrans WHERE st_id=@st_id", Conn)
                ' The header delete takes its st_id from the focused row instead.
                cmd.Parameters.AddWithValue("@st_id", grd_V.GetRowCellValue(grd_V.FocusedRowHandle, "st_id").ToString)
                If Conn.State = Data.ConnectionState.Closed Then Conn.Open()
                cmd.ExecuteNonQuery()
                ' The connection is closed after each command and reopened by the state check
                ' before the next one.
                Conn.Close()
                Dim cmd2 As SqlClient.SqlCommand
                cmd2 = New SqlClient.SqlCommand("DELETE  FROM h_ServiceTrans_d WHERE St_id=@St_id", Conn)
                cmd2.Parameters.AddWithValue("@St_id", SpId)
                If Conn.State = Data.ConnectionState.Closed Then Conn.Open()
                cmd2.ExecuteNonQuery()
                Conn.Close()
                ' The grid row is removed only after both deletes succeed; on an exception the
                ' grid is unchanged and SpId keeps its value.
                grd_V.DeleteRow(grd_V.FocusedRowHandle)
                SpId = 0
                XtraMessageBox.Show("تم الحذف بنجاح")
            Catch ex As Exception
                XtraMessageBox.Show("خطأ في الحذف")
            End Try
        End If
    End Sub

End Class
