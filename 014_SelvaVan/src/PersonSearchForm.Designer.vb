<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PersonSearchForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim EditorButtonImageOptions5 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PersonSearchForm))
        Dim SerializableAppearanceObject17 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject18 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject19 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject20 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions6 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject13 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject14 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject15 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject16 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colch_id = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_name = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_mobileno = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_docnum_id = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_docnum_p = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_docnum_f = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_docnum_i = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_docnum_g = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colch_block = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.ToDate_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.From_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_dtp.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_dtp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_dtp.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_dtp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemButtonEdit2
        '
        Me.RepositoryItemButtonEdit2.AutoHeight = False
        EditorButtonImageOptions5.Image = CType(resources.GetObject("EditorButtonImageOptions1.Image"), System.Drawing.Image)
        Me.RepositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions5, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject17, SerializableAppearanceObject18, SerializableAppearanceObject19, SerializableAppearanceObject20, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonEdit2.Name = "RepositoryItemButtonEdit2"
        Me.RepositoryItemButtonEdit2.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GridControl1
        '
        Me.GridControl1.DataMember = "Query"
        Me.GridControl1.Location = New System.Drawing.Point(12, 40)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1, Me.RepositoryItemButtonEdit2})
        Me.GridControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GridControl1.Size = New System.Drawing.Size(894, 479)
        Me.GridControl1.TabIndex = 93
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.GridView1.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridView1.Appearance.OddRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GridView1.Appearance.OddRow.BackColor2 = System.Drawing.Color.Teal
        Me.GridView1.Appearance.OddRow.Options.UseBackColor = True
        Me.GridView1.Appearance.Row.Options.UseTextOptions = True
        Me.GridView1.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colch_id, Me.colch_name, Me.colch_mobileno, Me.colch_docnum_id, Me.colch_docnum_p, Me.colch_docnum_f, Me.colch_docnum_i, Me.colch_docnum_g, Me.colch_block, Me.GridColumn1})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsFind.AlwaysVisible = True
        '
        'colch_id
        '
        Me.colch_id.FieldName = "ch_id"
        Me.colch_id.Name = "colch_id"
        '
        'colch_name
        '
        Me.colch_name.Caption = "العميل"
        Me.colch_name.FieldName = "ch_name"
        Me.colch_name.Name = "colch_name"
        Me.colch_name.Visible = True
        Me.colch_name.VisibleIndex = 0
        Me.colch_name.Width = 174
        '
        'colch_mobileno
        '
        Me.colch_mobileno.Caption = "الجوال"
        Me.colch_mobileno.FieldName = "ch_mobileno"
        Me.colch_mobileno.Name = "colch_mobileno"
        Me.colch_mobileno.Visible = True
        Me.colch_mobileno.VisibleIndex = 1
        Me.colch_mobileno.Width = 134
        '
        'colch_docnum_id
        '
        Me.colch_docnum_id.Caption = "بطاقة الهوية"
        Me.colch_docnum_id.FieldName = "ch_docnum_id"
        Me.colch_docnum_id.Name = "colch_docnum_id"
        Me.colch_docnum_id.Visible = True
        Me.colch_docnum_id.VisibleIndex = 2
        Me.colch_docnum_id.Width = 114
        '
        'colch_docnum_p
        '
        Me.colch_docnum_p.Caption = "جواز سفر"
        Me.colch_docnum_p.FieldName = "ch_docnum_p"
        Me.colch_docnum_p.Name = "colch_docnum_p"
        Me.colch_docnum_p.Visible = True
        Me.colch_docnum_p.VisibleIndex = 3
        Me.colch_docnum_p.Width = 105
        '
        'colch_docnum_f
        '
        Me.colch_docnum_f.Caption = "كارت العائلة"
        Me.colch_docnum_f.FieldName = "ch_docnum_f"
        Me.colch_docnum_f.Name = "colch_docnum_f"
        Me.colch_docnum_f.Visible = True
        Me.colch_docnum_f.VisibleIndex = 4
        Me.colch_docnum_f.Width = 114
        '
        'colch_docnum_i
        '
        Me.colch_docnum_i.Caption = "رقم الإقامة"
        Me.colch_docnum_i.FieldName = "ch_docnum_i"
        Me.colch_docnum_i.Name = "colch_docnum_i"
        Me.colch_docnum_i.Visible = True
        Me.colch_docnum_i.VisibleIndex = 5
        Me.colch_docnum_i.Width = 110
        '
        'colch_docnum_g
        '
        Me.colch_docnum_g.Caption = "بطاقة التعاون"
        Me.colch_docnum_g.FieldName = "ch_docnum_g"
        Me.colch_docnum_g.Name = "colch_docnum_g"
        Me.colch_docnum_g.Visible = True
        Me.colch_docnum_g.VisibleIndex = 6
        Me.colch_docnum_g.Width = 94
        '
        'colch_block
        '
        Me.colch_block.FieldName = "ch_block"
        Me.colch_block.Name = "colch_block"
        '
        'GridColumn1
        '
        Me.GridColumn1.ColumnEdit = Me.RepositoryItemButtonEdit1
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 7
        Me.GridColumn1.Width = 34
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        EditorButtonImageOptions6.Image = CType(resources.GetObject("EditorButtonImageOptions2.Image"), System.Drawing.Image)
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions6, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject13, SerializableAppearanceObject14, SerializableAppearanceObject15, SerializableAppearanceObject16, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        Me.RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl2
        '
        Me.LabelControl2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl2.Appearance.Options.UseTextOptions = True
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl2.Location = New System.Drawing.Point(653, 13)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(34, 19)
        Me.LabelControl2.TabIndex = 90
        Me.LabelControl2.Text = ":إلى"
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl1.Location = New System.Drawing.Point(856, 13)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(34, 19)
        Me.LabelControl1.TabIndex = 91
        Me.LabelControl1.Text = ":من"
        '
        'ToDate_dtp
        '
        Me.ToDate_dtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToDate_dtp.EditValue = Nothing
        Me.ToDate_dtp.Location = New System.Drawing.Point(488, 10)
        Me.ToDate_dtp.Name = "ToDate_dtp"
        Me.ToDate_dtp.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.ToDate_dtp.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_dtp.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_dtp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToDate_dtp.Size = New System.Drawing.Size(163, 22)
        Me.ToDate_dtp.TabIndex = 88
        '
        'From_dtp
        '
        Me.From_dtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.From_dtp.EditValue = Nothing
        Me.From_dtp.Location = New System.Drawing.Point(691, 12)
        Me.From_dtp.Name = "From_dtp"
        Me.From_dtp.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.From_dtp.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.From_dtp.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.From_dtp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.From_dtp.Size = New System.Drawing.Size(163, 22)
        Me.From_dtp.TabIndex = 89
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(422, 9)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(60, 23)
        Me.btnSave.TabIndex = 92
        Me.btnSave.Text = "عرض"
        '
        'PersonSearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 550)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.ToDate_dtp)
        Me.Controls.Add(Me.From_dtp)
        Me.IconOptions.Icon = CType(resources.GetObject("PersonSearchForm.IconOptions.Icon"), System.Drawing.Icon)
        Me.IconOptions.ShowIcon = False
        Me.Name = "PersonSearchForm"
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة العملاء"
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_dtp.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_dtp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_dtp.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_dtp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToDate_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents From_dtp As DevExpress.XtraEditors.DateEdit
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colch_id As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_name As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_mobileno As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_docnum_id As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_docnum_p As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_docnum_f As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_docnum_i As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_docnum_g As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colch_block As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemButtonEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
End Class
