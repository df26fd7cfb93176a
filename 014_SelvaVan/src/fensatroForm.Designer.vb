<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fensatroForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fensatroForm))
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.ImageSlider1 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.btnDaily_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.BandedGridView1 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridView()
        Me.GridBand1 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.GridColumn8 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.gridBand2 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.CheckedColumn = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.C = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.repositoryItemButton = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.BandedGridColumn1 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.RepositoryItemButtonEscort = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.wh_id = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.From_data = New DevExpress.XtraEditors.DateEdit()
        Me.ToDate_data = New DevExpress.XtraEditors.DateEdit()
        Me.ResourcesPopupCheckedListBoxControl2 = New DevExpress.XtraScheduler.UI.ResourcesPopupCheckedListBoxControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.UpdateButton = New DevExpress.XtraEditors.SimpleButton()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Guna2TextBox1 = New Guna.UI2.WinForms.Guna2TextBox()
        Me.ImageSlider2 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.ReportGenerator1 = New DevExpress.XtraReports.ReportGeneration.ReportGenerator(Me.components)
        Me.ShowReportButton = New Guna.UI2.WinForms.Guna2Button()
        Me.ResourcesPopupCheckedListBoxControl3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.DropDownButton1 = New DevExpress.XtraEditors.DropDownButton()
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BandedGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEscort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_data.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_data.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResourcesPopupCheckedListBoxControl2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageSlider2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResourcesPopupCheckedListBoxControl3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageSlider1
        '
        Me.ImageSlider1.CurrentImageIndex = 0
        Me.ImageSlider1.Images.Add(CType(resources.GetObject("ImageSlider1.Images"), System.Drawing.Image))
        Me.ImageSlider1.Location = New System.Drawing.Point(2, 5)
        Me.ImageSlider1.Name = "ImageSlider1"
        Me.ImageSlider1.Size = New System.Drawing.Size(141, 86)
        Me.ImageSlider1.TabIndex = 0
        Me.ImageSlider1.Text = "ImageSlider1"
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Akhbar MT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(1196, 95)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(56, 29)
        Me.LabelControl1.TabIndex = 4
        Me.LabelControl1.Text = ": التاريخ من "
        '
        'LabelControl2
        '
        Me.LabelControl2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Akhbar MT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Location = New System.Drawing.Point(1196, 123)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(50, 29)
        Me.LabelControl2.TabIndex = 167
        Me.LabelControl2.Text = ":التاريخ الى"
        '
        'btnDaily_rpt
        '
        Me.btnDaily_rpt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDaily_rpt.ImageOptions.Image = CType(resources.GetObject("btnDaily_rpt.ImageOptions.Image"), System.Drawing.Image)
        Me.btnDaily_rpt.Location = New System.Drawing.Point(915, 100)
        Me.btnDaily_rpt.Name = "btnDaily_rpt"
        Me.btnDaily_rpt.Size = New System.Drawing.Size(121, 24)
        Me.btnDaily_rpt.TabIndex = 168
        Me.btnDaily_rpt.Text = "استعلام"
        '
        'GridControl1
        '
        Me.GridControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridControl1.Location = New System.Drawing.Point(2, 193)
        Me.GridControl1.MainView = Me.BandedGridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1, Me.repositoryItemButton, Me.RepositoryItemButtonEscort})
        Me.GridControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GridControl1.Size = New System.Drawing.Size(1263, 399)
        Me.GridControl1.TabIndex = 170
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.BandedGridView1})
        '
        'BandedGridView1
        '
        Me.BandedGridView1.Appearance.HeaderPanel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BandedGridView1.Appearance.HeaderPanel.Options.UseFont = True
        Me.BandedGridView1.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.BandedGridView1.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BandedGridView1.Appearance.Row.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BandedGridView1.Appearance.Row.Options.UseFont = True
        Me.BandedGridView1.Appearance.Row.Options.UseTextOptions = True
        Me.BandedGridView1.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BandedGridView1.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.GridBand1, Me.gridBand2})
        Me.BandedGridView1.Columns.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn() {Me.GridColumn8, Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn9, Me.GridColumn6, Me.GridColumn7, Me.CheckedColumn, Me.GridColumn10, Me.GridColumn11, Me.C, Me.GridColumn12, Me.wh_id, Me.BandedGridColumn1})
        Me.BandedGridView1.GridControl = Me.GridControl1
        Me.BandedGridView1.Name = "BandedGridView1"
        Me.BandedGridView1.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseUp
        Me.BandedGridView1.OptionsPrint.EnableAppearanceEvenRow = True
        Me.BandedGridView1.OptionsPrint.EnableAppearanceOddRow = True
        Me.BandedGridView1.OptionsView.ShowFooter = True
        Me.BandedGridView1.OptionsView.ShowGroupPanel = False
        '
        'GridBand1
        '
        Me.GridBand1.AppearanceHeader.Options.UseTextOptions = True
        Me.GridBand1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridBand1.Caption = "البيانات الأساسية"
        Me.GridBand1.Columns.Add(Me.GridColumn8)
        Me.GridBand1.Columns.Add(Me.GridColumn1)
        Me.GridBand1.Columns.Add(Me.GridColumn2)
        Me.GridBand1.Columns.Add(Me.GridColumn3)
        Me.GridBand1.Columns.Add(Me.GridColumn4)
        Me.GridBand1.Columns.Add(Me.GridColumn11)
        Me.GridBand1.Columns.Add(Me.GridColumn5)
        Me.GridBand1.Columns.Add(Me.GridColumn9)
        Me.GridBand1.Columns.Add(Me.GridColumn7)
        Me.GridBand1.Columns.Add(Me.GridColumn10)
        Me.GridBand1.Columns.Add(Me.GridColumn6)
        Me.GridBand1.Columns.Add(Me.GridColumn12)
        Me.GridBand1.Name = "GridBand1"
        Me.GridBand1.VisibleIndex = 0
        Me.GridBand1.Width = 1138
        '
        'GridColumn8
        '
        Me.GridColumn8.FieldName = "B_Id"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "رقم الغرفة "
        Me.GridColumn1.FieldName = "a_name"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.Width = 50
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Options.UseFont = True
        Me.GridColumn2.Caption = "اسم العميل"
        Me.GridColumn2.FieldName = "ch_name"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.Width = 95
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "المرافقين"
        Me.GridColumn3.FieldName = "Dependants"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.Width = 38
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "تاريخ الوصول"
        Me.GridColumn4.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.GridColumn4.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn4.FieldName = "B_date"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.Width = 57
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "تاريخ الخروج"
        Me.GridColumn11.DisplayFormat.FormatString = "yyyy/MM/dd"
        Me.GridColumn11.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn11.FieldName = "GToDate"
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.Visible = True
        Me.GridColumn11.Width = 55
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = " الليالى"
        Me.GridColumn5.FieldName = "Days"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.Width = 25
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "رقم الحجز"
        Me.GridColumn9.FieldName = "B_No"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Visible = True
        Me.GridColumn9.Width = 60
        '
        'GridColumn7
        '
        Me.GridColumn7.AppearanceCell.Options.UseFont = True
        Me.GridColumn7.Caption = "حالة الدخول"
        Me.GridColumn7.FieldName = "RegistrationStatus"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.Visible = True
        Me.GridColumn7.Width = 98
        '
        'GridColumn10
        '
        Me.GridColumn10.AppearanceCell.Options.UseFont = True
        Me.GridColumn10.Caption = "حالة الخروج"
        Me.GridColumn10.FieldName = "CancellationStatus"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.OptionsColumn.AllowEdit = False
        Me.GridColumn10.Visible = True
        Me.GridColumn10.Width = 92
        '
        'GridColumn6
        '
        Me.GridColumn6.AppearanceCell.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.GridColumn6.AppearanceCell.ForeColor = System.Drawing.Color.DarkRed
        Me.GridColumn6.AppearanceCell.Options.UseFont = True
        Me.GridColumn6.AppearanceCell.Options.UseForeColor = True
        Me.GridColumn6.Caption = "رد شموس"
        Me.GridColumn6.FieldName = "LastMessage"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.OptionsColumn.AllowEdit = False
        Me.GridColumn6.Visible = True
        Me.GridColumn6.Width = 424
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "الحالة"
        Me.GridColumn12.FieldName = "BookingStatus"
        Me.GridColumn12.Name = "GridColumn12"
        Me.GridColumn12.Visible = True
        Me.GridColumn12.Width = 144
        '
        'gridBand2
        '
        Me.gridBand2.AppearanceHeader.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gridBand2.AppearanceHeader.Options.UseBorderColor = True
        Me.gridBand2.AppearanceHeader.Options.UseTextOptions = True
        Me.gridBand2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridBand2.Caption = "Action"
        Me.gridBand2.Columns.Add(Me.CheckedColumn)
        Me.gridBand2.Columns.Add(Me.C)
        Me.gridBand2.Columns.Add(Me.BandedGridColumn1)
        Me.gridBand2.Columns.Add(Me.wh_id)
        Me.gridBand2.Name = "gridBand2"
        Me.gridBand2.VisibleIndex = 1
        Me.gridBand2.Width = 107
        '
        'CheckedColumn
        '
        Me.CheckedColumn.AppearanceCell.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CheckedColumn.AppearanceCell.Options.UseBorderColor = True
        Me.CheckedColumn.Caption = "إرسال"
        Me.CheckedColumn.ColumnEdit = Me.RepositoryItemButtonEdit1
        Me.CheckedColumn.FieldName = "CheckedColumn"
        Me.CheckedColumn.Name = "CheckedColumn"
        Me.CheckedColumn.OptionsColumn.AllowEdit = False
        Me.CheckedColumn.Visible = True
        Me.CheckedColumn.Width = 33
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        EditorButtonImageOptions1.Image = My.Resources.Resources.previous_16x16
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        Me.RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'C
        '
        Me.C.AppearanceCell.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.C.AppearanceCell.Options.UseBorderColor = True
        Me.C.Caption = "عرض"
        Me.C.ColumnEdit = Me.repositoryItemButton
        Me.C.FieldName = "C"
        Me.C.Name = "C"
        Me.C.Visible = True
        Me.C.Width = 33
        '
        'repositoryItemButton
        '
        Me.repositoryItemButton.AutoHeight = False
        EditorButtonImageOptions2.Image = My.Resources.Resources.assignto_16x16
        Me.repositoryItemButton.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.repositoryItemButton.Name = "repositoryItemButton"
        Me.repositoryItemButton.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'BandedGridColumn1
        '
        Me.BandedGridColumn1.Caption = "مرافق"
        Me.BandedGridColumn1.ColumnEdit = Me.RepositoryItemButtonEscort
        Me.BandedGridColumn1.FieldName = "Escort"
        Me.BandedGridColumn1.Name = "BandedGridColumn1"
        Me.BandedGridColumn1.Visible = True
        Me.BandedGridColumn1.Width = 41
        '
        'RepositoryItemButtonEscort
        '
        Me.RepositoryItemButtonEscort.AutoHeight = False
        Me.RepositoryItemButtonEscort.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(3, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemButtonEscort.Name = "RepositoryItemButtonEscort"
        Me.RepositoryItemButtonEscort.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'wh_id
        '
        Me.wh_id.Caption = "BandedGridColumn1"
        Me.wh_id.FieldName = "wh_id"
        Me.wh_id.Name = "wh_id"
        '
        'From_data
        '
        Me.From_data.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.From_data.EditValue = Nothing
        Me.From_data.Location = New System.Drawing.Point(1051, 99)
        Me.From_data.Name = "From_data"
        Me.From_data.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.From_data.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.From_data.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.From_data.Size = New System.Drawing.Size(140, 22)
        Me.From_data.TabIndex = 171
        '
        'ToDate_data
        '
        Me.ToDate_data.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToDate_data.EditValue = Nothing
        Me.ToDate_data.Location = New System.Drawing.Point(1051, 127)
        Me.ToDate_data.Name = "ToDate_data"
        Me.ToDate_data.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_data.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_data.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToDate_data.Size = New System.Drawing.Size(140, 22)
        Me.ToDate_data.TabIndex = 172
        '
        'ResourcesPopupCheckedListBoxControl2
        '
        Me.ResourcesPopupCheckedListBoxControl2.EditValue = "(None)"
        Me.ResourcesPopupCheckedListBoxControl2.Location = New System.Drawing.Point(587, 133)
        Me.ResourcesPopupCheckedListBoxControl2.Name = "ResourcesPopupCheckedListBoxControl2"
        Me.ResourcesPopupCheckedListBoxControl2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        '
        'ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl
        '
        Me.ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl.Location = New System.Drawing.Point(0, 0)
        Me.ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl.Name = ""
        Me.ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl.Size = New System.Drawing.Size(200, 100)
        Me.ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl.TabIndex = 0
        Me.ResourcesPopupCheckedListBoxControl2.Size = New System.Drawing.Size(167, 22)
        Me.ResourcesPopupCheckedListBoxControl2.TabIndex = 174
        Me.ResourcesPopupCheckedListBoxControl2.Visible = False
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("Akhbar MT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelControl3.Appearance.Options.UseFont = True
        Me.LabelControl3.Location = New System.Drawing.Point(760, 129)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(36, 29)
        Me.LabelControl3.TabIndex = 177
        Me.LabelControl3.Text = "المستخدم"
        Me.LabelControl3.Visible = False
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Akhbar MT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelControl4.Appearance.Options.UseFont = True
        Me.LabelControl4.Location = New System.Drawing.Point(777, 90)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(21, 29)
        Me.LabelControl4.TabIndex = 178
        Me.LabelControl4.Text = "الفرع"
        '
        'LabelControl5
        '
        Me.LabelControl5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Akhbar MT", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LabelControl5.Appearance.Options.UseFont = True
        Me.LabelControl5.Location = New System.Drawing.Point(1197, 153)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(59, 29)
        Me.LabelControl5.TabIndex = 179
        Me.LabelControl5.Text = "حالة التسجيل"
        '
        'UpdateButton
        '
        Me.UpdateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateButton.ImageOptions.Image = My.Resources.Resources.sendtxt_16x16
        Me.UpdateButton.Location = New System.Drawing.Point(915, 131)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(121, 24)
        Me.UpdateButton.TabIndex = 181
        Me.UpdateButton.Text = "&Send"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.TextBox2.Font = New System.Drawing.Font("Akhbar MT", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.Info
        Me.TextBox2.Location = New System.Drawing.Point(428, 5)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(544, 66)
        Me.TextBox2.TabIndex = 182
        Me.TextBox2.Text = "نظام شموس الالكتروني"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Guna2TextBox1
        '
        Me.Guna2TextBox1.Animated = True
        Me.Guna2TextBox1.AutoRoundedCorners = True
        Me.Guna2TextBox1.BorderRadius = 17
        Me.Guna2TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Guna2TextBox1.DefaultText = ""
        Me.Guna2TextBox1.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.Guna2TextBox1.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Guna2TextBox1.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.Guna2TextBox1.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.Guna2TextBox1.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Guna2TextBox1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2TextBox1.ForeColor = System.Drawing.Color.Black
        Me.Guna2TextBox1.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Guna2TextBox1.Location = New System.Drawing.Point(574, 88)
        Me.Guna2TextBox1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Guna2TextBox1.Name = "Guna2TextBox1"
        Me.Guna2TextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.Guna2TextBox1.PlaceholderText = ""
        Me.Guna2TextBox1.ReadOnly = True
        Me.Guna2TextBox1.SelectedText = ""
        Me.Guna2TextBox1.Size = New System.Drawing.Size(180, 36)
        Me.Guna2TextBox1.TabIndex = 183
        Me.Guna2TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ImageSlider2
        '
        Me.ImageSlider2.CurrentImageIndex = 0
        Me.ImageSlider2.Images.Add(CType(resources.GetObject("ImageSlider2.Images"), System.Drawing.Image))
        Me.ImageSlider2.Location = New System.Drawing.Point(1038, 5)
        Me.ImageSlider2.Name = "ImageSlider2"
        Me.ImageSlider2.Size = New System.Drawing.Size(207, 86)
        Me.ImageSlider2.TabIndex = 184
        Me.ImageSlider2.Text = "ImageSlider2"
        '
        'ShowReportButton
        '
        Me.ShowReportButton.Animated = True
        Me.ShowReportButton.AutoRoundedCorners = True
        Me.ShowReportButton.BackColor = System.Drawing.Color.Transparent
        Me.ShowReportButton.BorderRadius = 17
        Me.ShowReportButton.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.ShowReportButton.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.ShowReportButton.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.ShowReportButton.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.ShowReportButton.FillColor = System.Drawing.Color.Maroon
        Me.ShowReportButton.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ShowReportButton.ForeColor = System.Drawing.Color.White
        Me.ShowReportButton.IndicateFocus = True
        Me.ShowReportButton.Location = New System.Drawing.Point(237, 55)
        Me.ShowReportButton.Name = "ShowReportButton"
        Me.ShowReportButton.Size = New System.Drawing.Size(130, 36)
        Me.ShowReportButton.TabIndex = 185
        Me.ShowReportButton.Text = "عرض التقرير"
        Me.ShowReportButton.Visible = False
        '
        'ResourcesPopupCheckedListBoxControl3
        '
        Me.ResourcesPopupCheckedListBoxControl3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResourcesPopupCheckedListBoxControl3.EditValue = "إختر الحالة"
        Me.ResourcesPopupCheckedListBoxControl3.Location = New System.Drawing.Point(915, 157)
        Me.ResourcesPopupCheckedListBoxControl3.Name = "ResourcesPopupCheckedListBoxControl3"
        Me.ResourcesPopupCheckedListBoxControl3.Properties.Appearance.Options.UseTextOptions = True
        Me.ResourcesPopupCheckedListBoxControl3.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ResourcesPopupCheckedListBoxControl3.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ResourcesPopupCheckedListBoxControl3.Properties.AppearanceDropDown.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ResourcesPopupCheckedListBoxControl3.Properties.AppearanceDropDown.Options.UseBorderColor = True
        Me.ResourcesPopupCheckedListBoxControl3.Properties.AppearanceDropDown.Options.UseTextOptions = True
        Me.ResourcesPopupCheckedListBoxControl3.Properties.AppearanceDropDown.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ResourcesPopupCheckedListBoxControl3.Properties.AppearanceFocused.Options.UseTextOptions = True
        Me.ResourcesPopupCheckedListBoxControl3.Properties.AppearanceFocused.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ResourcesPopupCheckedListBoxControl3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ResourcesPopupCheckedListBoxControl3.Properties.Items.AddRange(New Object() {"كافة السجلات", "ترحيل دخول فقط", "ترحيل خروج فقط", "السجلات المرحلة فقط", "السجلات الغير مرحلة فقط", "المغادرون  من نظام شموس"})
        Me.ResourcesPopupCheckedListBoxControl3.Properties.PopupSizeable = True
        Me.ResourcesPopupCheckedListBoxControl3.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.ResourcesPopupCheckedListBoxControl3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ResourcesPopupCheckedListBoxControl3.Size = New System.Drawing.Size(276, 22)
        Me.ResourcesPopupCheckedListBoxControl3.TabIndex = 176
        '
        'DropDownButton1
        '
        Me.DropDownButton1.DropDownArrowStyle = CType(1, DevExpress.XtraEditors.DropDownArrowStyle)
        Me.DropDownButton1.Location = New System.Drawing.Point(12, 160)
        Me.DropDownButton1.Name = "DropDownButton1"
        Me.DropDownButton1.Size = New System.Drawing.Size(192, 23)
        Me.DropDownButton1.TabIndex = 186
        Me.DropDownButton1.Text = "DropDownButton1"
        '
        'fensatroForm
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1270, 591)
        Me.Controls.Add(Me.DropDownButton1)
        Me.Controls.Add(Me.ShowReportButton)
        Me.Controls.Add(Me.ImageSlider2)
        Me.Controls.Add(Me.Guna2TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.UpdateButton)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.ResourcesPopupCheckedListBoxControl2)
        Me.Controls.Add(Me.ToDate_data)
        Me.Controls.Add(Me.From_data)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.btnDaily_rpt)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.ImageSlider1)
        Me.Controls.Add(Me.ResourcesPopupCheckedListBoxControl3)
        Me.IconOptions.LargeImage = CType(resources.GetObject("fensatroForm.IconOptions.LargeImage"), System.Drawing.Image)
        Me.Name = "fensatroForm"
        Me.Text = "fensatro"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BandedGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEscort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_data.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_data.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResourcesPopupCheckedListBoxControl2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResourcesPopupCheckedListBoxControl2.ResourcesCheckedListBoxControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageSlider2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResourcesPopupCheckedListBoxControl3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageSlider1 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnDaily_rpt As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents From_data As DevExpress.XtraEditors.DateEdit
    Friend WithEvents ToDate_data As DevExpress.XtraEditors.DateEdit
    Friend WithEvents ResourcesPopupCheckedListBoxControl2 As DevExpress.XtraScheduler.UI.ResourcesPopupCheckedListBoxControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UpdateButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Guna2TextBox1 As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents ImageSlider2 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents ReportGenerator1 As DevExpress.XtraReports.ReportGeneration.ReportGenerator
    Friend WithEvents ShowReportButton As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents ResourcesPopupCheckedListBoxControl3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents repositoryItemButton As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents BandedGridView1 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridView
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents CheckedColumn As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents C As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents wh_id As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents BandedGridColumn1 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents RepositoryItemButtonEscort As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridBand1 As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBand2 As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents DropDownButton1 As DevExpress.XtraEditors.DropDownButton
End Class
