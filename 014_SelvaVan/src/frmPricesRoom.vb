' Loads apartment rows and unit types from the database into three grids and three search-lookup
' editors when the form opens, and writes price edits back to h_apartment. The Load handler fills
' the vacant/temporary grid (kept in dt_V), the all-active grid (kept in dt) and the a_typing=1
' grid, then binds the type lookups. The handlers for SearchLookUpEdit1 and SearchLookUpEdit3
' filter dt_V and dt through a DataView, so those fields must already hold data when a type is
' picked. Cell edits in grd_V or grdAll push four price columns of every selected row into text
' boxes and run one UPDATE per row keyed by a_id, while picking a type in SearchLookUpEdit2 opens
' frmPricesRoomEdit preloaded with that type's prices.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Public Class frmPricesRoom
    ''' <summary>
    ''' dt_V and dt keep the unfiltered query results for GridControl1 and GridControl2, so the
    ''' lookup handlers can build filtered views over them and rebind the full table when the
    ''' placeholder text is showing.
    ''' </summary>
    Dim MDC As New clsWork, dt, dt_V As DataTable

    Private Sub frmPricesRoom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each loader called between showing and closing the wait form wraps its whole body in
        ' Try/Catch, so a failing query cannot skip CloseWaitForm.
        MainForm.SplashScreenManager2.ShowWaitForm()
        Populate_Kind_Of_types()
        ChangeStatus_V_T()
        ChangeStatus_All()
        Tourism_Rooms()
        Populate_Kind_Of_types2()
        Populate_Kind_Of_types3()
        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub

    Private Sub ChangeStatus_V_T()
        Try
            ' The nested iif turns the one-letter a_status codes V, O, M, C and T into display
            ' labels and any other code into an empty string. Only rows with status V or T,
            ' a_typing = 0 and a_active = 1 are kept, ordered by show_order and then by name.
            Dim str = "SELECT a.a_id, a.a_name, a.a_floorId, f.floor_name, atype.atype_name, a.a_price_d, a.a_price_dm,a.a_price_m, a.a_price_mm, " & _
            " iif(a_status='V', 'شاغرة', iif(a_status='O', ' مشغولة', iif(a_status='M', ' تحت الصيانة', iif(a_status='C', ' تحت التنظيف', iif(a_status='T', 'مشغولة مؤقتاً' , ''))))) AS status" & _
            ", a.a_price_h, a.a_price_hm, a.a_price_dp,a.a_price_dpm, a_price_mp, a_price_mpm, a_price_mdp, a_price_mdpm, atype.atype_id" & _
            " FROM h_floor AS f INNER JOIN h_apartment AS a ON f.floor_id = a.a_floorId " & _
            " INNER JOIN h_apartmenttype AS atype ON atype.atype_id = a.atype_id " & _
            " WHERE a_status IN ('V', 'T') AND a_typing=0 AND  (a_active = 1) ORDER BY a.show_order, a_name"
            dt_V = New DataTable

            dt_V = MDC.FillDatatable(str)
            ' The grid binds straight to dt_V; SearchLookUpEdit1's handler later swaps this
            ' binding for a filtered DataView or back to dt_V.
            GridControl1.DataSource = dt_V

        Catch ex As Exception

        End Try
    End Sub
    Private Sub ChangeStatus_All()
        Try
            ' Uses the same column list as ChangeStatus_V_T but filters only on a_active = 1, so
            ' rooms of every status and both a_typing values appear.
            Dim str = "SELECT a.a_id, a.a_name, a.a_floorId, f.floor_name, atype.atype_name, a.a_price_d, a.a_price_dm,a.a_price_m, a.a_price_mm, " & _
            " iif(a_status='V', 'شاغرة', iif(a_status='O', ' مشغولة', iif(a_status='M', ' تحت الصيانة', iif(a_status='C', ' تحت التنظيف', iif(a_status='T', 'مشغولة مؤقتاً' , ''))))) AS status" & _
            ", a.a_price_h, a.a_price_hm, a.a_price_dp,a.a_price_dpm, a_price_mp, a_price_mpm, a_price_mdp, a_price_mdpm, atype.atype_id" & _
            " FROM h_floor AS f INNER JOIN h_apartment AS a ON f.floor_id = a.a_floorId " & _
            " INNER JOIN h_apartmenttype AS atype ON atype.atype_id = a.atype_id " & _
            " WHERE (a_active = 1) ORDER BY a.show_order, a_name"
            dt = New DataTable

            dt = MDC.FillDatatable(str)
            GridControl2.DataSource = dt

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Tourism_Rooms()
        Try
            ' Adds a_price_daily and keeps only active rows with a_typing = 1. The result stays in
            ' a local table, so none of the lookup filters act on this grid.
            Dim str = "SELECT a.a_id, a.a_name, a.a_floorId, f.floor_name, atype.atype_name, a.a_price_d, a.a_price_dm,a.a_price_m, a.a_price_mm, " & _
            " iif(a_status='V', 'شاغرة', iif(a_status='O', ' مشغولة', iif(a_status='M', ' تحت الصيانة', iif(a_status='C', ' تحت التنظيف', iif(a_status='T', 'مشغولة مؤقتاً' , ''))))) AS status" & _
            ", a.a_price_h, a.a_price_hm, a.a_price_dp,a.a_price_dpm, a_price_mp, a_price_mpm, a_price_mdp, a_price_mdpm, atype.atype_id, a_price_daily" & _
            " FROM h_floor AS f INNER JOIN h_apartment AS a ON f.floor_id = a.a_floorId " & _
            " INNER JOIN h_apartmenttype AS atype ON atype.atype_id = a.atype_id " & _
            " WHERE (a_active = 1) and a_typing=1 ORDER BY a.show_order, a_name"
            Dim dtTourism As DataTable = New DataTable

            dtTourism = MDC.FillDatatable(str)
            GridControl3.DataSource = dtTourism

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Populate_Kind_Of_types()
        Try
            ' Returns each type id once if at least one apartment of that type has status V or T,
            ' highest atype_id first.
            Dim dataAd As New SqlDataAdapter("SELECT distinct  at2.atype_id, at2.aType_name FROM h_apartmentType as at2 inner join h_apartment as a on a.atype_id = at2.atype_id WHERE a.a_status IN('V', 'T') order by at2.atype_id DESC", Conn)
            Dim dataTable As New DataTable
            dataAd.Fill(dataTable)

            SearchLookUpEdit1.Properties.DataSource = dataTable
            If gLang = "ar" Then
                SearchLookUpEdit1.Properties.ValueMember = "atype_id"
                SearchLookUpEdit1.Properties.DisplayMember = "aType_name"
            Else
                SearchLookUpEdit1.Properties.ValueMember = "atype_id"
                SearchLookUpEdit1.Properties.DisplayMember = "aType_name"

            End If
            Dim View As GridView
            View = SearchLookUpEdit1.Properties.View
            ' PopulateColumns builds the popup columns from the table schema, which the by-name
            ' Columns lookups below need. The id column is hidden and the headers turned off, so
            ' the popup shows a plain list of names while EditValue carries the id.
            View.PopulateColumns(dataTable)

            View.Columns("atype_id").Visible = False
            View.Columns("aType_name").Visible = True

            SearchLookUpEdit1.Properties.View.OptionsView.ShowColumnHeaders = False


        Catch ex As Exception
        End Try
    End Sub
    Private Sub Populate_Kind_Of_types2()
        Try
            ' Drops the status filter, so every type that has at least one apartment is listed,
            ' whatever the apartment's status or a_active value.
            Dim dataAd As New SqlDataAdapter("SELECT distinct  at2.atype_id, at2.aType_name FROM h_apartmentType as at2 inner join h_apartment as a on a.atype_id = at2.atype_id  order by at2.atype_id DESC", Conn)
            Dim dataTable As New DataTable
            dataAd.Fill(dataTable)

            SearchLookUpEdit2.Properties.DataSource = dataTable
            If gLang = "ar" Then
                SearchLookUpEdit2.Properties.ValueMember = "atype_id"
                SearchLookUpEdit2.Properties.DisplayMember = "aType_name"
            Else
                SearchLookUpEdit2.Properties.ValueMember = "atype_id"
                SearchLookUpEdit2.Properties.DisplayMember = "aType_name"

            End If
            Dim View As GridView
            View = SearchLookUpEdit2.Properties.View
            View.PopulateColumns(dataTable)

            View.Columns("atype_id").Visible = False
            View.Columns("aType_name").Visible = True

            SearchLookUpEdit2.Properties.View.OptionsView.ShowColumnHeaders = False


        Catch ex As Exception
        End Try
    End Sub
    Private Sub Populate_Kind_Of_types3()
        Try
            ' Same query as Populate_Kind_Of_types2; this editor filters the all-rooms grid, not
            ' the edit dialog.
            Dim dataAd As New SqlDataAdapter("SELECT distinct  at2.atype_id, at2.aType_name FROM h_apartmentType as at2 inner join h_apartment as a on a.atype_id = at2.atype_id  order by at2.atype_id DESC", Conn)
            Dim dataTable As New DataTable
            dataAd.Fill(dataTable)

            SearchLookUpEdit3.Properties.DataSource = dataTable
            If gLang = "ar" Then
                SearchLookUpEdit3.Properties.ValueMember = "atype_id"
                SearchLookUpEdit3.Properties.DisplayMember = "aType_name"
            Else
                SearchLookUpEdit3.Properties.ValueMember = "atype_id"
                SearchLookUpEdit3.Properties.DisplayMember = "aType_name"

            End If
            Dim View As GridView
            View = SearchLookUpEdit3.Properties.View
            View.PopulateColumns(dataTable)

            View.Columns("atype_id").Visible = False
            View.Columns("aType_name").Visible = True

            SearchLookUpEdit3.Properties.View.OptionsView.ShowColumnHeaders = False


        Catch ex As Exception
        End Try
    End Sub
    Private Sub LookUpEdit1_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchLookUpEdit1.EditValueChanged
        ' When the editor shows its placeholder text, no type is chosen and the full dt_V is bound
        ' again.
        If SearchLookUpEdit1.Text <> "[اختر نوع الوحدة]" Then

            Dim dataView As New DataView(dt_V)

            ' The filter is built by concatenation; a type id of 3 gives "atype_id=3", a numeric
            ' match on the atype_id column. A new DataView is made on each change, so filters
            ' never stack.
            dataView.RowFilter = "atype_id=" & SearchLookUpEdit1.EditValue & ""

            GridControl1.DataSource = dataView
        Else
            GridControl1.DataSource = dt_V
        End If
    End Sub
    Private Sub SearchLookUpEdit3_EditValueChanged(sender As Object, e As EventArgs) Handles SearchLookUpEdit3.EditValueChanged
        ' Same pattern as the SearchLookUpEdit1 handler, applied to dt and GridControl2.
        If SearchLookUpEdit3.Text <> "[اختر نوع الوحدة]" Then

            Dim dataView As New DataView(dt)

            dataView.RowFilter = "atype_id=" & SearchLookUpEdit3.EditValue & ""

            GridControl2.DataSource = dataView
        Else
            GridControl2.DataSource = dt
        End If
    End Sub
    Private Sub grd_V_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles grd_V.CellValueChanged

        Try
            ' Every selected row is written, not only the row whose cell changed. DevExpress gives
            ' group rows negative handles, which the check below skips.
            Dim selRows As Integer() = grd_V.GetSelectedRows()
            For Each rowHandle As Integer In selRows
                If rowHandle >= 0 Then

                    ' Prices pass through the text boxes as strings. A DBNull cell becomes ""
                    ' through ToString, and the IIf below turns "" into 0, while "150" is
                    ' converted by CDec to 150.
                    txtMaxDay.EditValue = grd_V.GetRowCellValue(rowHandle, "a_price_d").ToString()
                    txtMinDay.EditValue = grd_V.GetRowCellValue(rowHandle, "a_price_dm").ToString()
                    txtMaxMonth.EditValue = grd_V.GetRowCellValue(rowHandle, "a_price_m").ToString()
                    txtMinMonth.EditValue = grd_V.GetRowCellValue(rowHandle, "a_price_mm").ToString()
                    Try
                        ' ExecuteNonQuery runs on the shared Conn, which must already be open
                        ' because nothing in this method opens it.
                        Dim cmd As New SqlCommand("UPDATE h_apartment SET a_price_d=@a_price_d," & _
                                                   "a_price_dm=@a_price_dm," & _
                                                   "a_price_m=@a_price_m," & _
                                                   "a_price_mm=@a_price_mm" & _
                                                   "  WHERE a_id=@a_id", Conn)
                        cmd.Parameters.AddWithValue("@a_price_d", CDec(IIf(txtMaxDay.EditValue = "", 0, txtMaxDay.EditValue)))
                        cmd.Parameters.AddWithValue("@a_price_dm", CDec(IIf(txtMinDay.EditValue = "", 0, txtMinDay.EditValue)))
                        cmd.Parameters.AddWithValue("@a_price_m", CDec(IIf(txtMaxMonth.EditValue = "", 0, txtMaxMonth.EditValue)))
                        cmd.Parameters.AddWithValue("@a_price_mm", CDec(IIf(txtMinMonth.EditValue = "", 0, txtMinMonth.EditValue)))
                        cmd.Parameters.AddWithValue("@a_id", grd_V.GetRowCellValue(rowHandle, "a_id").ToString())

                        cmd.ExecuteNonQuery()

                    Catch ex As Exception
                        ' A failed update on one row shows the message and the loop moves on to
                        ' the next selected row.
                        XtraMessageBox.Show("خطأ في التعديل")

                    End Try
                End If
            Next
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Mirrors grd_V_CellValueChanged for the all-rooms view, with the same four price columns, the
    ''' same zero default for empty values and one UPDATE per selected row.
    ''' </summary>
    Private Sub grdAll_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles grdAll.CellValueChanged
        Try
            Dim selRows As Integer() = grdAll.GetSelectedRows()
            For Each rowHandle As Integer In selRows
                If rowHandle >= 0 Then

                    txtMaxDay.EditValue = grdAll.GetRowCellValue(rowHandle, "a_price_d").ToString()
                    txtMinDay.EditValue = grdAll.GetRowCellValue(rowHandle, "a_price_dm").ToString()
                    txtMaxMonth.EditValue = grdAll.GetRowCellValue(rowHandle, "a_price_m").ToString()
                    txtMinMonth.EditValue = grdAll.GetRowCellValue(rowHandle, "a_price_mm").ToString()
                    Try
                        Dim cmd As New SqlCommand("UPDATE h_apartment SET a_price_d=@a_price_d," & _
                                                   "a_price_dm=@a_price_dm," & _
                                                   "a_price_m=@a_price_m," & _
                                                   "a_price_mm=@a_price_mm" & _
                                                   "  WHERE a_id=@a_id", Conn)
                        cmd.Parameters.AddWithValue("@a_price_d", CDec(IIf(txtMaxDay.EditValue = "", 0, txtMaxDay.EditValue)))
                        cmd.Parameters.AddWithValue("@a_price_dm", CDec(IIf(txtMinDay.EditValue = "", 0, txtMinDay.EditValue)))
                        cmd.Parameters.AddWithValue("@a_price_m", CDec(IIf(txtMaxMonth.EditValue = "", 0, txtMaxMonth.EditValue)))
                        cmd.Parameters.AddWithValue("@a_price_mm", CDec(IIf(txtMinMonth.EditValue = "", 0, txtMinMonth.EditValue)))
                        cmd.Parameters.AddWithValue("@a_id", grdAll.GetRowCellValue(rowHandle, "a_id").ToString())

                        cmd.ExecuteNonQuery()

                    Catch ex As Exception
                        XtraMessageBox.Show("خطأ في التعديل")

                    End Try
                End If
            Next
        Catch ex As Exception
        End Try


    End Sub
    Private Sub SearchLookUpEdit2_EditValueChanged(sender As Object, e As EventArgs) Handles SearchLookUpEdit2.EditValueChanged
        ' This editor's placeholder is "[Select]", unlike the Arabic placeholder checked by the
        ' other two lookup handlers.
        If SearchLookUpEdit2.Text = "[Select]" Then Exit Sub

        Dim frmPriceRoome As New frmPricesRoomEdit

        frmPriceRoome.txtID.Text = SearchLookUpEdit2.EditValue
        frmPriceRoome.GroupControl1.Text = SearchLookUpEdit2.Text

        Try

            ' Reads every active apartment of the chosen type. Each row overwrites the four text
            ' boxes, so the last row read decides the prices shown. With no rows, the boxes keep
            ' their initial values.
            Using cmd As New SqlCommand("SELECT * from h_apartment WHERE atype_id =@atype_id AND  (a_active = 1) ", Conn)
                cmd.Parameters.AddWithValue("@atype_id", SearchLookUpEdit2.EditValue)
                Using Dr As SqlDataReader = cmd.ExecuteReader()
                    While Dr.Read()
                        ' Assigning a DBNull price to Text raises an exception. The outer Catch
                        ' swallows it, so the dialog still opens with whatever values were set
                        ' before the failing row.
                        frmPriceRoome.txtMaxDay.Text = Dr("a_price_d")
                        frmPriceRoome.txtMinDay.Text = Dr("a_price_dm")
                        frmPriceRoome.txtMaxMonth.Text = Dr("a_price_m")
                        frmPriceRoome.txtMinMonth.Text = Dr("a_price_mm")

                    End While
                End Using
            End Using
        Catch ex As Exception
        End Try

        ' Focusing and selecting the first price lets the user type over it at once. ShowDialog
        ' then blocks this handler until the edit form closes.
        frmPriceRoome.txtMaxDay.Focus()
        frmPriceRoome.txtMaxDay.SelectAll()
        frmPriceRoome.ShowDialog()
    End Sub

    Private Sub GridView2_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView2.CellValueChanged

    End Sub
End Class
