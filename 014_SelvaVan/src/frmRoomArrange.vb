' Loads floors and active apartments into one DataSet, links them by floor id, and shows each
' floor in the main grid with its apartments as detail cards. In those cards only show_order is
' left editable. Editing and saving stay locked until CheckEdit1 is ticked. Saving resets a Config
' flag, then runs the closing handler to write apartment changes back through AdapterProducts,
' reloads config and closes the form.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Public Class frmRoomArrange

    Dim AdapterCategories As New SqlDataAdapter("SELECT floor_id, floor_name as 'رقم الدور' FROM h_floor", Conn)
    ''' <summary>
    ''' AdapterProducts also writes changes back, so the SqlCommandBuilder in FormClosing builds its
    ''' commands from this SELECT.
    ''' </summary>
    Dim AdapterProducts As New SqlDataAdapter("SELECT a_id, a_floorId, a_name, show_order FROM h_apartment where a_active=1", Conn)
    ''' <summary>
    ''' Holds both tables and their relation; Load fills it and FormClosing writes from it.
    ''' </summary>
    Dim dataSet11 As New DataSet()
    Private Sub frmRoomArrange_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GridControl1.Enabled = False
        btnSave.Enabled = False
        ' Both tables are filled before the relation is added, because adding it checks existing
        ' rows: an active apartment whose a_floorId matches no floor makes Relations.Add throw.
        AdapterCategories.Fill(dataSet11, "h_floor")
        AdapterProducts.Fill(dataSet11, "h_apartment")

        Dim categoryColumn As DataColumn = dataSet11.Tables("h_floor").Columns("floor_id")
        Dim productColumn As DataColumn = dataSet11.Tables("h_apartment").Columns("a_floorId")
        ' This relation name must equal the LevelTree node name, or cardView3 is not bound to each
        ' floor's apartment rows.
        dataSet11.Relations.Add("ترتيب الغرف يدوي", categoryColumn, productColumn)
        GridControl1.DataSource = dataSet11.Tables("h_floor")
        ' Creates GridView1's columns now, so floor_id can be hidden below.
        GridControl1.ForceInitialize()
        Dim cardView3 As DevExpress.XtraGrid.Views.Card.CardView = New DevExpress.XtraGrid.Views.Card.CardView(GridControl1)
        GridControl1.LevelTree.Nodes.Add("ترتيب الغرف يدوي", cardView3)
        cardView3.ViewCaption = "ترتيب الغرف يدوي "
        GridView1.Columns("floor_id").VisibleIndex = -1
        GridView1.RowHeight = 30

        ' After the columns are built, a_id and a_floorId are hidden and a_name is read-only,
        ' leaving show_order as the editable field.
        cardView3.PopulateColumns(dataSet11.Tables("h_apartment"))
        cardView3.Columns("a_id").Visible = False
        cardView3.Columns("a_floorId").VisibleIndex = -1
        cardView3.Columns("a_name").OptionsColumn.AllowEdit = False
        For Each Column As DevExpress.XtraGrid.Columns.GridColumn In cardView3.Columns
            Column.AppearanceHeader.ForeColor = Color.Transparent
            Column.Width = 2
        Next Column


        cardView3.OptionsView.ShowCardCaption = False
        cardView3.OptionsView.ShowQuickCustomizeButton = False
        cardView3.OptionsView.ShowLines = False
        cardView3.OptionsView.ShowCardExpandButton = False
        cardView3.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.Default
        cardView3.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Default
        cardView3.CardWidth = 120
        cardView3.MaximumCardRows = 4
        cardView3.Appearance.FieldValue.Font = New Font("Segoe UI", 11, FontStyle.Bold)
        cardView3.Appearance.FieldValue.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

    End Sub


    Private Sub frmRoomArrange_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim View As DevExpress.XtraGrid.Views.Base.BaseView = GridControl1.FocusedView
        ' And, not AndAlso, so UpdateCurrentRow runs even if PostEditor fails; either failure
        ' blocks closing.
        Dim row_process As Boolean = View.PostEditor() And View.UpdateCurrentRow()

        If Not row_process Then
            e.Cancel = Not row_process
        Else
            ' Only h_apartment is written back; floor rows are never saved.
            Dim builder As New SqlCommandBuilder(AdapterProducts)
            AdapterProducts.Update(dataSet11.Tables("h_apartment"))
        End If
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try
            Dim SQLUpdate As String = ""
            SQLUpdate = "update Config set wh_oclock=0 where ID=@ID"
            Using CMDUpdate = New SqlCommand(SQLUpdate, Conn)
                CMDUpdate.Parameters.AddWithValue("@ID", gID)
                CMDUpdate.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
            Return
        End Try
        ' Calling the handler directly lets a failed row post stop the save before
        ' LoadConfigSettings. Me.Close then runs it again, but Update has already accepted the
        ' changes, so the second pass writes nothing.
        Dim closingArgs As New FormClosingEventArgs(CloseReason.None, False)
        frmRoomArrange_FormClosing(Me, closingArgs)
        If closingArgs.Cancel Then
            MainForm.SplashScreenManager2.CloseWaitForm()
            Return
        End If
        LoadConfigSettings()
        MainForm.SplashScreenManager2.CloseWaitForm()
        XtraMessageBox.Show("تم الحفظ بنجاح يا رنا")
        Me.Close()

    End Sub


    ''' <summary>
    ''' The grid and save button always switch together; both start disabled in Load.
    ''' </summary>
    Private Sub CheckEdit1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEdit1.CheckedChanged
        If CheckEdit1.Checked Then
            GridControl1.Enabled = True
            btnSave.Enabled = True
        Else
            GridControl1.Enabled = False
            btnSave.Enabled = False
        End If
    End Sub
End Class
