<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBranchesDaily
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBranchesDaily))
        GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        SimpleButton5 = New DevExpress.XtraEditors.SimpleButton()
        LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        ToDate_DTP = New DevExpress.XtraEditors.DateEdit()
        FromDate_DTP = New DevExpress.XtraEditors.DateEdit()
        SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        SearchLookUpEdit1 = New DevExpress.XtraEditors.SearchLookUpEdit()
        SearchLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        GridControl1 = New DevExpress.XtraGrid.GridControl()
        GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        RepositoryItemButtonEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        SaveFileDialog1 = New SaveFileDialog()
        CType(GroupControl1, ComponentModel.ISupportInitialize).BeginInit()
        GroupControl1.SuspendLayout()
        CType(ToDate_DTP.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(ToDate_DTP.Properties.CalendarTimeProperties, ComponentModel.ISupportInitialize).BeginInit()
        CType(FromDate_DTP.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(FromDate_DTP.Properties.CalendarTimeProperties, ComponentModel.ISupportInitialize).BeginInit()
        CType(SearchLookUpEdit1.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(SearchLookUpEdit1View, ComponentModel.ISupportInitialize).BeginInit()
        CType(GridControl1, ComponentModel.ISupportInitialize).BeginInit()
        CType(GridView1, ComponentModel.ISupportInitialize).BeginInit()
        CType(RepositoryItemButtonEdit3, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' GroupControl1
        ' 
        GroupControl1.Controls.Add(SimpleButton5)
        GroupControl1.Controls.Add(LabelControl3)
        GroupControl1.Controls.Add(LabelControl1)
        GroupControl1.Controls.Add(ToDate_DTP)
        GroupControl1.Controls.Add(FromDate_DTP)
        GroupControl1.Controls.Add(SimpleButton1)
        GroupControl1.Controls.Add(LabelControl2)
        GroupControl1.Controls.Add(SearchLookUpEdit1)
        GroupControl1.Location = New Point(12, 12)
        GroupControl1.Name = "GroupControl1"
        GroupControl1.ShowCaption = False
        GroupControl1.Size = New Size(658, 39)
        GroupControl1.TabIndex = 0
        ' 
        ' SimpleButton5
        ' 
        SimpleButton5.ImageOptions.SvgImage = CType(resources.GetObject("SimpleButton5.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        SimpleButton5.Location = New Point(14, 8)
        SimpleButton5.Name = "SimpleButton5"
        SimpleButton5.Size = New Size(33, 23)
        SimpleButton5.TabIndex = 147
        ' 
        ' LabelControl3
        ' 
        LabelControl3.Location = New Point(497, 8)
        LabelControl3.Name = "LabelControl3"
        LabelControl3.Size = New Size(20, 15)
        LabelControl3.TabIndex = 116
        LabelControl3.Text = ":إلى"
        ' 
        ' LabelControl1
        ' 
        LabelControl1.Location = New Point(630, 9)
        LabelControl1.Name = "LabelControl1"
        LabelControl1.Size = New Size(18, 15)
        LabelControl1.TabIndex = 115
        LabelControl1.Text = ":من"
        ' 
        ' ToDate_DTP
        ' 
        ToDate_DTP.EditValue = Nothing
        ToDate_DTP.Location = New Point(391, 5)
        ToDate_DTP.Name = "ToDate_DTP"
        ToDate_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        ToDate_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        ToDate_DTP.Size = New Size(100, 22)
        ToDate_DTP.TabIndex = 114
        ' 
        ' FromDate_DTP
        ' 
        FromDate_DTP.EditValue = Nothing
        FromDate_DTP.Location = New Point(524, 5)
        FromDate_DTP.Name = "FromDate_DTP"
        FromDate_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        FromDate_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        FromDate_DTP.Size = New Size(100, 22)
        FromDate_DTP.TabIndex = 113
        ' 
        ' SimpleButton1
        ' 
        SimpleButton1.ImageOptions.Image = CType(resources.GetObject("SimpleButton1.ImageOptions.Image"), Image)
        SimpleButton1.Location = New Point(52, 8)
        SimpleButton1.Name = "SimpleButton1"
        SimpleButton1.Size = New Size(52, 23)
        SimpleButton1.TabIndex = 112
        SimpleButton1.Text = "عرض"
        ' 
        ' LabelControl2
        ' 
        LabelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        LabelControl2.Location = New Point(311, 7)
        LabelControl2.Name = "LabelControl2"
        LabelControl2.Size = New Size(51, 19)
        LabelControl2.TabIndex = 111
        LabelControl2.Text = "اختر الفرع"
        ' 
        ' SearchLookUpEdit1
        ' 
        SearchLookUpEdit1.Location = New Point(111, 6)
        SearchLookUpEdit1.Name = "SearchLookUpEdit1"
        SearchLookUpEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        SearchLookUpEdit1.Properties.NullText = "[اختر الفرع]"
        SearchLookUpEdit1.Properties.PopupView = SearchLookUpEdit1View
        SearchLookUpEdit1.RightToLeft = RightToLeft.Yes
        SearchLookUpEdit1.Size = New Size(194, 22)
        SearchLookUpEdit1.TabIndex = 110
        ' 
        ' SearchLookUpEdit1View
        ' 
        SearchLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        SearchLookUpEdit1View.Name = "SearchLookUpEdit1View"
        SearchLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        SearchLookUpEdit1View.OptionsView.ShowGroupPanel = False
        ' 
        ' GridControl1
        ' 
        GridControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GridControl1.Location = New Point(6, 57)
        GridControl1.MainView = GridView1
        GridControl1.Name = "GridControl1"
        GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {RepositoryItemButtonEdit3})
        GridControl1.RightToLeft = RightToLeft.Yes
        GridControl1.Size = New Size(867, 597)
        GridControl1.TabIndex = 107
        GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {GridView1})
        ' 
        ' GridView1
        ' 
        GridView1.Appearance.HeaderPanel.Font = New Font("Segoe UI", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        GridView1.Appearance.HeaderPanel.ForeColor = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        GridView1.Appearance.HeaderPanel.Options.UseFont = True
        GridView1.Appearance.HeaderPanel.Options.UseForeColor = True
        GridView1.Appearance.HeaderPanel.Options.UseTextOptions = True
        GridView1.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        GridView1.Appearance.Row.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        GridView1.Appearance.Row.Options.UseFont = True
        GridView1.Appearance.Row.Options.UseTextOptions = True
        GridView1.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {GridColumn1, GridColumn2, GridColumn3, GridColumn4, GridColumn5, GridColumn6, GridColumn7, GridColumn8, GridColumn9, GridColumn10, GridColumn11})
        GridView1.GridControl = GridControl1
        GridView1.Name = "GridView1"
        GridView1.OptionsBehavior.Editable = False
        GridView1.OptionsView.ShowFooter = True
        ' 
        ' GridColumn1
        ' 
        GridColumn1.Caption = "العمارة"
        GridColumn1.FieldName = "wh_name"
        GridColumn1.Name = "GridColumn1"
        GridColumn1.Visible = True
        GridColumn1.VisibleIndex = 0
        ' 
        ' GridColumn2
        ' 
        GridColumn2.Caption = "الصافي"
        GridColumn2.DisplayFormat.FormatString = "N2"
        GridColumn2.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn2.FieldName = "safy"
        GridColumn2.Name = "GridColumn2"
        GridColumn2.Visible = True
        GridColumn2.VisibleIndex = 1
        ' 
        ' GridColumn3
        ' 
        GridColumn3.Caption = "مصروف"
        GridColumn3.DisplayFormat.FormatString = "N2"
        GridColumn3.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn3.FieldName = "totalExp"
        GridColumn3.Name = "GridColumn3"
        GridColumn3.Visible = True
        GridColumn3.VisibleIndex = 2
        ' 
        ' GridColumn4
        ' 
        GridColumn4.Caption = "الإيداع"
        GridColumn4.DisplayFormat.FormatString = "N2"
        GridColumn4.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn4.FieldName = "bank"
        GridColumn4.Name = "GridColumn4"
        GridColumn4.Visible = True
        GridColumn4.VisibleIndex = 3
        ' 
        ' GridColumn5
        ' 
        GridColumn5.Caption = "نقدي"
        GridColumn5.DisplayFormat.FormatString = "N2"
        GridColumn5.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn5.FieldName = "CASH"
        GridColumn5.Name = "GridColumn5"
        GridColumn5.Visible = True
        GridColumn5.VisibleIndex = 4
        ' 
        ' GridColumn6
        ' 
        GridColumn6.Caption = "الشبكة"
        GridColumn6.DisplayFormat.FormatString = "N2"
        GridColumn6.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn6.FieldName = "NETWORK"
        GridColumn6.Name = "GridColumn6"
        GridColumn6.Visible = True
        GridColumn6.VisibleIndex = 5
        ' 
        ' GridColumn7
        ' 
        GridColumn7.Caption = "مدفوع"
        GridColumn7.DisplayFormat.FormatString = "N2"
        GridColumn7.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn7.FieldName = "NETWORK_O"
        GridColumn7.Name = "GridColumn7"
        GridColumn7.Visible = True
        GridColumn7.VisibleIndex = 6
        ' 
        ' GridColumn8
        ' 
        GridColumn8.Caption = "تحويل ب"
        GridColumn8.DisplayFormat.FormatString = "N2"
        GridColumn8.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn8.FieldName = "T"
        GridColumn8.Name = "GridColumn8"
        GridColumn8.Visible = True
        GridColumn8.VisibleIndex = 7
        ' 
        ' GridColumn9
        ' 
        GridColumn9.Caption = "بوكينج"
        GridColumn9.DisplayFormat.FormatString = "N2"
        GridColumn9.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn9.FieldName = "BOOKING"
        GridColumn9.Name = "GridColumn9"
        GridColumn9.Visible = True
        GridColumn9.VisibleIndex = 8
        ' 
        ' GridColumn10
        ' 
        GridColumn10.Caption = "الحارس"
        GridColumn10.DisplayFormat.FormatString = "N2"
        GridColumn10.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn10.FieldName = "guard"
        GridColumn10.Name = "GridColumn10"
        GridColumn10.Visible = True
        GridColumn10.VisibleIndex = 9
        ' 
        ' GridColumn11
        ' 
        GridColumn11.Caption = "الصندوق"
        GridColumn11.DisplayFormat.FormatString = "N2"
        GridColumn11.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GridColumn11.FieldName = "sando2"
        GridColumn11.Name = "GridColumn11"
        GridColumn11.Visible = True
        GridColumn11.VisibleIndex = 10
        ' 
        ' RepositoryItemButtonEdit3
        ' 
        RepositoryItemButtonEdit3.AutoHeight = False
        RepositoryItemButtonEdit3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        RepositoryItemButtonEdit3.Name = "RepositoryItemButtonEdit3"
        RepositoryItemButtonEdit3.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        ' 
        ' frmBranchesDaily
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(877, 667)
        Controls.Add(GridControl1)
        Controls.Add(GroupControl1)
        IconOptions.ShowIcon = False
        Name = "frmBranchesDaily"
        StartPosition = FormStartPosition.CenterScreen
        Text = "يوميات الفروع"
        CType(GroupControl1, ComponentModel.ISupportInitialize).EndInit()
        GroupControl1.ResumeLayout(False)
        GroupControl1.PerformLayout()
        CType(ToDate_DTP.Properties.CalendarTimeProperties, ComponentModel.ISupportInitialize).EndInit()
        CType(ToDate_DTP.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(FromDate_DTP.Properties.CalendarTimeProperties, ComponentModel.ISupportInitialize).EndInit()
        CType(FromDate_DTP.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(SearchLookUpEdit1.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(SearchLookUpEdit1View, ComponentModel.ISupportInitialize).EndInit()
        CType(GridControl1, ComponentModel.ISupportInitialize).EndInit()
        CType(GridView1, ComponentModel.ISupportInitialize).EndInit()
        CType(RepositoryItemButtonEdit3, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SearchLookUpEdit1 As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents SearchLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToDate_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents FromDate_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositoryItemButtonEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SimpleButton5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
End Class
