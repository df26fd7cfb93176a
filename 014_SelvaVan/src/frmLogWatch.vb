''' <summary>
''' Lets the user browse log records filtered by a date range, user, state and form, or search their
''' state, notes and details text. Load fills the three filter combos through FillCombo before
''' calling btnShow_Click, so the filters already have a selection when the first query runs.
''' btnShow_Click gets its table from the shared clsLogWatch instance MyLog. PopulateGrid instead
''' queries tblLogWatch directly on the shared connection Conn. Both paths bind grdLog and set the
''' same column headers and formats, so a column rename must be made in both places.
''' </summary>
Public Class frmLogWatch
    Dim MyLog As New clsLogWatch
    Dim DTLOG As New DataTable
    Private Sub frmLogWatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillCombo()
        btnShow_Click(Nothing, Nothing)
        ' The delete-all button is shown only when gFlag2 equals 1 and hidden for any other value.
        btnDeleteAll.Visible = gFlag2 = 1
        cboGroupBy.SelectedIndex = 0
        Formatgrd(grdLog)

    End Sub
    ''' <summary>
    ''' Each combo is filled from the first column of its table. The "الكل" entry is added and
    ''' selected only when that table has rows, so an empty table leaves the combo with no items.
    ''' Any exception is swallowed silently, leaving the combos after the failing query unfilled.
    ''' </summary>
    Sub FillCombo()
        Try
            cboUserName.Items.Clear()
            Dim DTAU As New DataTable
            DTAU = MyLog.GetAllUsers()
            If DTAU.Rows.Count > 0 Then
                cboUserName.Items.Add("الكل")
                For I As Integer = 0 To DTAU.Rows.Count - 1
                    cboUserName.Items.Add(DTAU.Rows(I)(0))
                Next
                cboUserName.SelectedIndex = 0
            End If

            cboLogState.Items.Clear()
            DTAU = New DataTable
            DTAU = MyLog.GetAllStates()
            If DTAU.Rows.Count > 0 Then
                cboLogState.Items.Add("الكل")
                For I As Integer = 0 To DTAU.Rows.Count - 1
                    cboLogState.Items.Add(DTAU.Rows(I)(0))
                Next
                cboLogState.SelectedIndex = 0
            End If

            cboLogForm.Items.Clear()
            DTAU = New DataTable
            DTAU = MyLog.GetAllForms()
            If DTAU.Rows.Count > 0 Then
                cboLogForm.Items.Add("الكل")
                For I As Integer = 0 To DTAU.Rows.Count - 1
                    cboLogForm.Items.Add(DTAU.Rows(I)(0))
                Next
                cboLogForm.SelectedIndex = 0
            End If

        Catch ex As Exception

        End Try
    End Sub

    Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            Dim User As String = ""

            ' A filter is passed only when its combo has items and its text is not the "الكل"
            ' entry; otherwise an empty string is passed for that field.
            If cboUserName.Text <> "الكل" And cboUserName.Items.Count > 0 Then User = cboUserName.Text
            Dim State As String = ""
            If cboLogState.Text <> "الكل" And cboLogState.Items.Count > 0 Then State = cboLogState.Text
            Dim Form As String = ""
            If cboLogForm.Text <> "الكل" And cboLogForm.Items.Count > 0 Then Form = cboLogForm.Text

            DTLOG = New DataTable
            ' The picker dates are reduced to whole OLE Automation day numbers with the time
            ' stripped. For example, 1 Jan 2024 at 15:30 becomes 45292.
            DTLOG = MyLog.PobulateAllLogs(CInt(dtpFDate.Value.Date.ToOADate), CInt(dtpTDate.Value.Date.ToOADate), User, State, Form)
            grdLog.DataSource = DTLOG

            ' These column names must match the table PobulateAllLogs returns; a missing name
            ' throws, the Catch reports it, and the remaining formatting is skipped.
            If grdLog.Columns.Count > 0 Then
                With grdLog
                    .Columns("LogDateVal").Visible = False
                    .Columns("LogTime").DefaultCellStyle.Format = "hh:mm: tt"

                    .Columns("UserName").HeaderText = "المستخدم"
                    .Columns("LogDate").HeaderText = "التاريخ"
                    .Columns("LogTime").HeaderText = "الوقت"
                    .Columns("LogForm").HeaderText = "الشاشة"
                    .Columns("LogState").HeaderText = "البيان"
                    .Columns("LogNotes").HeaderText = "ملاحظات"
                    .Columns("LogNotes").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    .Columns("LogDetails").HeaderText = "تفاصيل"
                    .Columns("LogDetails").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    .Columns("LogDate").DefaultCellStyle.Format = "yyyy/MM/dd"
                End With
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' This runs after the Try block, so double buffering is applied whether or not the query
        ' succeeded.
        DoubleBufferedd(grdLog, True)
    End Sub

#Region "Old code"

    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        If MsgBox("هل تريد مسح السجل ؟", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            MyLog.DeleteallLogWatch()
            MsgBox("تم مسح السجل بنجاح")
            ' Clearing the combos makes btnShow_Click see zero items and pass no user, state or
            ' form filter. FillCombo is not called here, so the lists stay empty until the form is
            ' loaded again.
            cboUserName.Items.Clear()
            cboLogForm.Items.Clear()
            cboLogState.Items.Clear()
            btnShow_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
    End Sub


    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        ' Switch the keyboard to the first installed input language when txtSearch gets focus
        Dim culture As InputLanguage = InputLanguage.InstalledInputLanguages(0)
        InputLanguage.CurrentInputLanguage = culture
    End Sub

    Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ' This reruns the database query on every keystroke.
        PopulateGrid("Search")
    End Sub
    Public Sub PopulateGrid(ByVal param1 As String)
        Try
            Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand
            Dim da As System.Data.SqlClient.SqlDataAdapter
            Dim ds As DataSet
            Dim tbls As DataTableCollection
            Dim bsAgentsList As New BindingSource
            Dim tblName As String = ""

            Dim str As String = "SELECT *"

            ' Empty search text falls back to the filtered view from btnShow_Click and leaves
            ' before any query is built.
            If Me.txtSearch.Text.ToString.Length > 0 Then 'if something is typed to search 

                ' The search ignores the date, user, state and form filters. The one @Search
                ' parameter is used in all three LIKE tests.
                str = str & " FROM tblLogWatch where LogState like @Search OR LogNotes like @Search OR LogDetails like @Search ORDER BY LogID"
            Else
                btnShow_Click(Nothing, Nothing)
                Exit Sub
            End If
            ds = New System.Data.DataSet
            tbls = ds.Tables
            If Not (Conn.State = ConnectionState.Open) Then
                OpenConn()
            End If
            cmd.Connection = Conn
            da = New System.Data.SqlClient.SqlDataAdapter(str, Conn)
            ' The text is wrapped in % so a match may fall anywhere: typing abc gives %abc%.
            ' Because it is sent as a parameter value, the text is not spliced into the SQL.
            da.SelectCommand.Parameters.AddWithValue("@Search", "%" & Me.txtSearch.Text & "%")

            da.Fill(ds, "tblLogWatch")
            ' tbls(0) is the table just filled under the name tblLogWatch, since the DataSet was
            ' new and empty.
            Dim UsersView As DataView = New DataView(tbls(0))

            bsAgentsList.DataSource = UsersView
            grdLog.DataSource = UsersView


            If grdLog.Columns.Count > 0 Then
                With grdLog
                    ' SELECT * also returns LogID, b_uploaded and wh_id, which are hidden here;
                    ' the btnShow_Click path does not hide them.
                    .Columns("LogID").Visible = False
                    .Columns("b_uploaded").Visible = False
                    .Columns("wh_id").Visible = False
                    .Columns("LogDateVal").Visible = False
                    .Columns("LogTime").DefaultCellStyle.Format = "hh:mm: tt"

                    .Columns("UserName").HeaderText = "المستخدم"
                    .Columns("LogDate").HeaderText = "التاريخ"
                    .Columns("LogTime").HeaderText = "الوقت"
                    .Columns("LogForm").HeaderText = "الشاشة"
                    .Columns("LogState").HeaderText = "البيان"
                    .Columns("LogNotes").HeaderText = "ملاحظات"
                    .Columns("LogNotes").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    .Columns("LogDetails").HeaderText = "تفاصيل"
                    .Columns("LogForm").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    .Columns("LogDate").DefaultCellStyle.Format = "yyyy/MM/dd"
                End With

                ' After rebinding, the grid is scrolled back to the first row so new results start
                ' at the top.
                If grdLog.Rows.Count > 0 Then grdLog.FirstDisplayedScrollingRowIndex = 0

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
