' This form lets the user point the shared connection Conn at one database on a SQL Server and
' keeps the choice in My.Settings. On load it fills the cbDataBase lookup from h_DataBasesName.
' When gLogin_id is 0, only the gWh_ID row is listed and the connection is made at once. Otherwise
' the user picks a database and presses btnSave or Enter. btnSave_Click builds a connection string
' from the controls and reopens Conn with it; only if that works does it save the settings and
' close the form.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Public Class frmConnectionDBData
    ''' <summary>
    ''' Set to True only by Button1_Click on its non-exit path, so code holding the form can see
    ''' that it was dismissed without connecting.
    ''' </summary>
    Public isClosed As Boolean = False

    Private Sub PopulateBranch()
        Dim strSQL As String = ""

        Try

            ' Looks up the single row for the current gWh_ID, so the list offers only that entry.
            strSQL = "select wh_id, db_name from h_DataBasesName WHERE wh_id=" & gWh_ID.ToString & ""


            Dim myAdapter As New SqlDataAdapter
            Dim mydataset As New DataSet
            Using mycommand As New SqlCommand(strSQL, Conn)
                myAdapter.SelectCommand = mycommand
                myAdapter.Fill(mydataset)
                Me.cbDataBase.Properties.DataSource = mydataset.Tables(0)
                Me.cbDataBase.Properties.ValueMember = "wh_id"
                Me.cbDataBase.Properties.DisplayMember = "db_name"
                ' The EditValue is matched against the wh_id ValueMember, so the row with that id
                ' is shown as selected. Any query error ends up in the message box below, and the
                ' list stays unfilled.
                Me.cbDataBase.EditValue = gWh_ID.ToString
            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub PopulateAllBranch()
        Dim strSQL As String = ""

        Try


            ' If either flag holds, every row is listed; otherwise only rows whose city_id is in
            ' gcity_id, which is pasted in as a comma list.
            If gFlag8 = 1 Or gU_ID = 163 Then
                strSQL = "select wh_id, db_name from h_DataBasesName"
            Else
                strSQL = "select wh_id, db_name from h_DataBasesName where city_id IN(" & gcity_id & ")"
            End If


            Dim myAdapter As New SqlDataAdapter
            Dim mydataset As New DataSet
            Using mycommand As New SqlCommand(strSQL, Conn)
                myAdapter.SelectCommand = mycommand
                myAdapter.Fill(mydataset)
                Me.cbDataBase.Properties.DataSource = mydataset.Tables(0)
                Me.cbDataBase.Properties.ValueMember = "wh_id"
                Me.cbDataBase.Properties.DisplayMember = "db_name"
                ' Rebuilds the grid columns from the result, then hides wh_id so the drop-down
                ' shows only database names with no header.
                CType(cbDataBase.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).PopulateColumns(mydataset.Tables(0))
                CType(cbDataBase.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns("wh_id").Visible = False
                CType(cbDataBase.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns("db_name").Visible = True
                cbDataBase.Properties.View.OptionsView.ShowColumnHeaders = False

            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Function BuildConnectionString() As String
        Dim builder As New SqlConnectionStringBuilder()
        builder.DataSource = cbServer.Text
        ' Takes the displayed db_name text, not the wh_id value, so the display name must be the
        ' real catalog name.
        builder.InitialCatalog = cbDataBase.Text
        builder.UserID = txtUser.Text
        builder.Password = txtPassword.Text
        builder.MultipleActiveResultSets = True
        builder.IntegratedSecurity = False
        builder.Pooling = True
        Return builder.ConnectionString
    End Function

    Private Sub loadSetting()
        cbServer.Text = My.Settings.XServer
        cbDataBase.Text = My.Settings.XDatabase
        txtUser.Text = My.Settings.XUserID
        txtPassword.Text = My.Settings.XPassword
    End Sub

    Private Sub frmInfoConnection_Load(sender As Object, e As EventArgs) Handles Me.Load
        MainForm.SplashScreenManager2.ShowWaitForm()
        MainForm.SplashScreenManager2.SetWaitFormCaption("انتظر.. ! من فضلك")
        MainForm.SplashScreenManager2.SetWaitFormDescription(" تحميل الداتا من على السيرفر")
        ' With gLogin_id 0 there is no choice to make, so saving runs straight away against the
        ' single preselected database.
        If gLogin_id = 0 Then
            PopulateBranch()
            btnSave_Click(Nothing, Nothing)
        Else
            PopulateAllBranch()
            cbDataBase.Enabled = True
        End If

        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        ' Rejects the save while the box still shows this fixed prompt text, and re-enables the
        ' form that the Enter key handler disabled.
        If cbDataBase.Text = "[اختر العمارة]" Then
            XtraMessageBox.Show("يجب اختيار عمارة !")
            Me.Enabled = True
            Exit Sub
        End If

        Me.Enabled = False
        ' gConnString takes the new string even if opening Conn fails below.
        gConnString = BuildConnectionString()

        Try


            If Conn.State = System.Data.ConnectionState.Open Then
                MainForm.Timer1.Enabled = False
                MainForm.Clock_TMR.Enabled = False
                ' Conn is closed before its ConnectionString is replaced, since SqlConnection does
                ' not allow that property to change while the connection is open.
                Conn.Close()
                MainForm.Timer1.Enabled = True
                MainForm.Clock_TMR.Enabled = True


            End If
            Conn.ConnectionString = BuildConnectionString()
            OpenConn()


        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
            Me.Enabled = True
            Exit Sub
        End Try

        Try


        Catch ex As Exception


        End Try

        ' Reached only when no error was raised while opening the connection, since the catch
        ' above leaves the handler.
        My.Settings.XServer = cbServer.Text
        My.Settings.XDatabase = cbDataBase.Text
        ' dbName is updated only after a successful open, in step with the saved XDatabase.
        dbName = My.Settings.XDatabase
        My.Settings.XUserID = txtUser.Text
        My.Settings.XPassword = txtPassword.Text
        My.Settings.Save()

        Me.Close()
        Me.Enabled = True
    End Sub

    Private Sub cbDataBase_SelectedIndexChanged(sender As Object, e As EventArgs)

        If gLogin_id = 0 Then
            Exit Sub
        End If


        Try
            If Conn.State = System.Data.ConnectionState.Open Then
                Conn.Close()
            End If

            OpenConn()
        Catch ex As Exception

        End Try

        My.Settings.XServer = cbServer.Text
        My.Settings.XDatabase = cbDataBase.Text
        My.Settings.XUserID = txtUser.Text
        My.Settings.XPassword = txtPassword.Text
        My.Settings.Save()

        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If gLogin_id = 0 Then
            ' When gLogin_id is 0 the whole process is ended rather than just this form, since no
            ' connection was chosen.
            Process.GetCurrentProcess.Kill()
            End
        Else
            isClosed = True
            Me.Close()
        End If
    End Sub

    Private Sub cbDataBase_KeyDown(sender As Object, e As KeyEventArgs) Handles cbDataBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The form is disabled first, as the mouse path does, and btnSave_Click re-enables it
            ' on rejection or on a failed connection.
            Me.Enabled = False
            btnSave_Click(Nothing, Nothing)
        End If
    End Sub
End Class
