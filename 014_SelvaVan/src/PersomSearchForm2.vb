''' <summary>
''' Lets the user pick a customer entered within a date range and hands the choice back through
''' public fields. Loading sets a 30-day window and fills the grid, and the search button refills it
''' with the current dates behind a wait form. Clicking a row's button copies that row's name, id
''' and block flag, then closes the form, so callers read Selected and those fields after it closes.
''' </summary>
Public Class PersomSearchForm2

    Public PersonName As String
    Public PersonId As Integer

    Public Selected As Boolean

    Private Adapter As New SqlClient.SqlDataAdapter
    Private ds As New DataSet
    Private tables As DataTableCollection
    Private source1 As New BindingSource()
    Private searchString As String
    Private GSQLCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand

    Public Property IsBlocked As Boolean

    Public Property FromOutside As Boolean
        Get
            Return _FromOutside
        End Get
        Set(value As Boolean)
            _FromOutside = value
        End Set
    End Property

    Private Sub PersomSearchForm2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_dtp.EditValue = Date.Now.AddDays(-30)
        ToDate_dtp.EditValue = Date.Now
        PopulateGrid("Search")
    End Sub

    Private Sub PopulateGrid(param1 As String)
        Try
            ' The upper bound adds one day to the To date, so a To date of 5 March keeps rows
            ' entered up to but not including 6 March 00:00. The left join lists a customer once
            ' per booking, or once with empty booking columns if there are none.
            GSQLCmd.CommandText = "Select ch_id,ch_name,ch_mobileno, ch_docnum_id, ch_docnum_p, ch_docnum_f, ch_docnum_i, ch_docnum_g ,ch_block, h_bookings.B_No,
                               h_bookings.b_id from h_customer LEFT join h_bookings on h_customer.ch_id = h_bookings.customer_id WHERE ch_enteredat >= @FromDate AND ch_enteredat < DATEADD(day, 1, @ToDate)"
            Dim Gcmd As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            Gcmd.CommandType = CommandType.Text
            Gcmd.Parameters.Add("@FromDate", SqlDbType.DateTime).Value = CDate(From_dtp.EditValue).Date
            Gcmd.Parameters.Add("@ToDate", SqlDbType.DateTime).Value = CDate(ToDate_dtp.EditValue).Date
            Adapter.SelectCommand = Gcmd
            ds.Clear()
            ' Removing the old table makes Fill build a fresh Query table rather than adding rows
            ' to the previous result.
            ds.Tables.Clear()
            Adapter.Fill(ds, "Query")
            GridControl1.DataSource = ds.Tables("Query")
        Catch ex As Exception
            ' Closes the wait form shown by the search button so the error message is not hidden
            ' behind it.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        MainForm.SplashScreenManager2.ShowWaitForm()
        PopulateGrid("Search")
        If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub

    Private Sub RepositoryItemButtonSearch_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonSearch.Click
        Dim rowHandle As Integer
        rowHandle = DGV1.FocusedRowHandle
        Selected = False
        Try
            ' With an empty grid Selected stays False and the form still closes.
            If DGV1.RowCount <> 0 Then
                Selected = True
                PersonName = DGV1.GetRowCellValue(rowHandle, DGV1.Columns("ch_name"))
                PersonId = DGV1.GetRowCellValue(rowHandle, DGV1.Columns("ch_id"))
                ' A NULL block flag reads as not blocked.
                IsBlocked = Not IsDBNull(DGV1.GetRowCellValue(rowHandle, DGV1.Columns("ch_block"))) AndAlso CBool(DGV1.GetRowCellValue(rowHandle, DGV1.Columns("ch_block")))
            End If
        Catch ex As Exception
            Selected = False
        End Try
        Me.Close()
    End Sub

    Private _FromOutside As Boolean = False
End Class
