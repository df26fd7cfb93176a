<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class norritix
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(norritix))
        Dim GridFormatRule1 As DevExpress.XtraGrid.GridFormatRule = New DevExpress.XtraGrid.GridFormatRule()
        Dim FormatConditionRuleExpression1 As DevExpress.XtraEditors.FormatConditionRuleExpression = New DevExpress.XtraEditors.FormatConditionRuleExpression()
        Me.ImageSlider1 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.WindowsUIButtonPanel1 = New DevExpress.XtraBars.Docking2010.WindowsUIButtonPanel()
        Me.ImageSlider3 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.ImageSlider2 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.Guna2TextBox1 = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.kimoo = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn28 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckedComboBoxEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit()
        Me.From_data = New DevExpress.XtraEditors.DateEdit()
        Me.ToDate_data = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.ShowReportButton = New Guna.UI2.WinForms.Guna2Button()
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WindowsUIButtonPanel1.SuspendLayout()
        CType(Me.ImageSlider3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageSlider2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.kimoo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckedComboBoxEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_data.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.From_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_data.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDate_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageSlider1
        '
        Me.ImageSlider1.CurrentImageIndex = 0
        Me.ImageSlider1.Images.Add(CType(resources.GetObject("ImageSlider1.Images"), System.Drawing.Image))
        Me.ImageSlider1.Location = New System.Drawing.Point(730, 0)
        Me.ImageSlider1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ImageSlider1.Name = "ImageSlider1"
        Me.ImageSlider1.Size = New System.Drawing.Size(409, 181)
        Me.ImageSlider1.TabIndex = 0
        Me.ImageSlider1.Text = "ImageSlider1"
        '
        'WindowsUIButtonPanel1
        '
        Me.WindowsUIButtonPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WindowsUIButtonPanel1.Buttons.AddRange(New DevExpress.XtraEditors.ButtonPanel.IBaseButton() {New DevExpress.XtraBars.Docking2010.WindowsUISeparator()})
        Me.WindowsUIButtonPanel1.Controls.Add(Me.ImageSlider3)
        Me.WindowsUIButtonPanel1.Controls.Add(Me.ImageSlider2)
        Me.WindowsUIButtonPanel1.Controls.Add(Me.ImageSlider1)
        Me.WindowsUIButtonPanel1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowsUIButtonPanel1.Location = New System.Drawing.Point(0, 0)
        Me.WindowsUIButtonPanel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.WindowsUIButtonPanel1.Name = "WindowsUIButtonPanel1"
        Me.WindowsUIButtonPanel1.Size = New System.Drawing.Size(1143, 184)
        Me.WindowsUIButtonPanel1.TabIndex = 0
        Me.WindowsUIButtonPanel1.Text = "الرصد السياحي"
        '
        'ImageSlider3
        '
        Me.ImageSlider3.AnimationTime = 300
        Me.ImageSlider3.AutoSlide = DevExpress.XtraEditors.Controls.AutoSlide.Forward
        Me.ImageSlider3.AutoSlideInterval = 5000
        Me.ImageSlider3.CurrentImageIndex = 0
        Me.ImageSlider3.Images.Add(CType(resources.GetObject("ImageSlider3.Images"), System.Drawing.Image))
        Me.ImageSlider3.Images.Add(CType(resources.GetObject("ImageSlider3.Images1"), System.Drawing.Image))
        Me.ImageSlider3.Images.Add(CType(resources.GetObject("ImageSlider3.Images2"), System.Drawing.Image))
        Me.ImageSlider3.Location = New System.Drawing.Point(254, 3)
        Me.ImageSlider3.Name = "ImageSlider3"
        Me.ImageSlider3.Size = New System.Drawing.Size(469, 178)
        Me.ImageSlider3.TabIndex = 152
        Me.ImageSlider3.Text = "ImageSlider3"
        '
        'ImageSlider2
        '
        Me.ImageSlider2.CurrentImageIndex = 0
        Me.ImageSlider2.Images.Add(CType(resources.GetObject("ImageSlider2.Images"), System.Drawing.Image))
        Me.ImageSlider2.Location = New System.Drawing.Point(4, 3)
        Me.ImageSlider2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ImageSlider2.Name = "ImageSlider2"
        Me.ImageSlider2.Size = New System.Drawing.Size(243, 178)
        Me.ImageSlider2.TabIndex = 2
        Me.ImageSlider2.Text = "ImageSlider2"
        '
        'Guna2TextBox1
        '
        Me.Guna2TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.Guna2TextBox1.Location = New System.Drawing.Point(415, 193)
        Me.Guna2TextBox1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.Guna2TextBox1.Name = "Guna2TextBox1"
        Me.Guna2TextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.Guna2TextBox1.PlaceholderText = ""
        Me.Guna2TextBox1.SelectedText = ""
        Me.Guna2TextBox1.Size = New System.Drawing.Size(180, 36)
        Me.Guna2TextBox1.TabIndex = 50
        Me.Guna2TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(616, 191)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(261, 35)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "الربط مع الرصد السياحي"
        '
        'GridControl1
        '
        '
        'GridControl1.EmbeddedNavigator
        '
        Me.GridControl1.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GridControl1.Location = New System.Drawing.Point(4, 272)
        Me.GridControl1.MainView = Me.kimoo
        Me.GridControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1, Me.RepositoryItemCheckEdit1, Me.RepositoryItemCheckedComboBoxEdit1})
        Me.GridControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GridControl1.Size = New System.Drawing.Size(1139, 419)
        Me.GridControl1.TabIndex = 47
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.kimoo})
        '
        'kimoo
        '
        Me.kimoo.Appearance.HeaderPanel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.kimoo.Appearance.HeaderPanel.Options.UseFont = True
        Me.kimoo.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.kimoo.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.kimoo.Appearance.Row.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.kimoo.Appearance.Row.Options.UseFont = True
        Me.kimoo.Appearance.Row.Options.UseTextOptions = True
        Me.kimoo.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.kimoo.AppearancePrint.HeaderPanel.BackColor = System.Drawing.Color.Snow
        Me.kimoo.AppearancePrint.HeaderPanel.Options.UseBackColor = True
        Me.kimoo.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn9, Me.GridColumn28, Me.GridColumn7, Me.GridColumn8, Me.GridColumn6, Me.GridColumn10})
        FormatConditionRuleExpression1.Expression = "[BookingClosed] = 'True'"
        GridFormatRule1.ApplyToRow = True
        GridFormatRule1.Name = "Format0"
        GridFormatRule1.Rule = FormatConditionRuleExpression1
        Me.kimoo.FormatRules.Add(GridFormatRule1)
        Me.kimoo.GridControl = Me.GridControl1
        Me.kimoo.Name = "kimoo"
        Me.kimoo.OptionsClipboard.AllowCopy = DevExpress.Utils.DefaultBoolean.[False]
        Me.kimoo.OptionsFind.AlwaysVisible = True
        Me.kimoo.OptionsPrint.PrintDetails = True
        Me.kimoo.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect
        Me.kimoo.OptionsView.BestFitMode = DevExpress.XtraGrid.Views.Grid.GridBestFitMode.Full
        Me.kimoo.OptionsView.ShowFooter = True
        Me.kimoo.OptionsView.ShowGroupPanel = False
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "رقم الحجز"
        Me.GridColumn1.FieldName = "bookingNo"
        Me.GridColumn1.MinWidth = 23
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.Printable = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 1
        Me.GridColumn1.Width = 77
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "تاريخ الدخول"
        Me.GridColumn3.FieldName = "FromDate"
        Me.GridColumn3.MinWidth = 23
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        Me.GridColumn3.Width = 88
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "تاريخ الخروج"
        Me.GridColumn4.FieldName = "ToDate"
        Me.GridColumn4.MinWidth = 23
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 3
        Me.GridColumn4.Width = 91
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "عدد الايام"
        Me.GridColumn5.FieldName = "Days"
        Me.GridColumn5.MinWidth = 23
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 5
        Me.GridColumn5.Width = 62
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "اجمالى سعر الغرفة"
        Me.GridColumn9.FieldName = "TotalWithTax"
        Me.GridColumn9.MinWidth = 23
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 6
        Me.GridColumn9.Width = 108
        '
        'GridColumn28
        '
        Me.GridColumn28.Caption = "رمز الخطأ"
        Me.GridColumn28.FieldName = "log_errorcodes"
        Me.GridColumn28.MinWidth = 23
        Me.GridColumn28.Name = "GridColumn28"
        Me.GridColumn28.Visible = True
        Me.GridColumn28.VisibleIndex = 7
        Me.GridColumn28.Width = 57
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "رقم رخصة السياحة"
        Me.GridColumn7.FieldName = "wh_url_licence"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 0
        Me.GridColumn7.Width = 117
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "حالة الارسال"
        Me.GridColumn8.FieldName = "sendStatus"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 9
        Me.GridColumn8.Width = 162
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "حالة الخطأ "
        Me.GridColumn6.FieldName = "description"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 8
        Me.GridColumn6.Width = 247
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "تاريخ ووقت الارسال"
        Me.GridColumn10.FieldName = "B_date"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 4
        Me.GridColumn10.Width = 112
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        Me.RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AllowGrayed = True
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'RepositoryItemCheckedComboBoxEdit1
        '
        Me.RepositoryItemCheckedComboBoxEdit1.AutoHeight = False
        Me.RepositoryItemCheckedComboBoxEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemCheckedComboBoxEdit1.Name = "RepositoryItemCheckedComboBoxEdit1"
        '
        'From_data
        '
        Me.From_data.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.From_data.EditValue = New Date(2023, 5, 31, 11, 39, 43, 133)
        Me.From_data.Location = New System.Drawing.Point(1001, 248)
        Me.From_data.Name = "From_data"
        Me.From_data.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.From_data.Properties.Appearance.BackColor = System.Drawing.Color.Green
        Me.From_data.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.From_data.Properties.Appearance.ForeColor = System.Drawing.Color.White
        Me.From_data.Properties.Appearance.Options.UseBackColor = True
        Me.From_data.Properties.Appearance.Options.UseFont = True
        Me.From_data.Properties.Appearance.Options.UseForeColor = True
        Me.From_data.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.From_data.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.From_data.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.From_data.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Vista
        Me.From_data.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.From_data.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.From_data.Properties.MaskSettings.Set("mask", "d")
        Me.From_data.Properties.MaskSettings.Set("spinWithCarry", False)
        Me.From_data.Properties.UseMaskAsDisplayFormat = True
        Me.From_data.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.From_data.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.From_data.Size = New System.Drawing.Size(97, 20)
        Me.From_data.TabIndex = 162
        '
        'ToDate_data
        '
        Me.ToDate_data.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToDate_data.EditValue = New Date(2023, 5, 31, 11, 39, 43, 133)
        Me.ToDate_data.Location = New System.Drawing.Point(855, 248)
        Me.ToDate_data.Name = "ToDate_data"
        Me.ToDate_data.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.ToDate_data.Properties.Appearance.BackColor = System.Drawing.Color.Green
        Me.ToDate_data.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToDate_data.Properties.Appearance.ForeColor = System.Drawing.Color.White
        Me.ToDate_data.Properties.Appearance.Options.UseBackColor = True
        Me.ToDate_data.Properties.Appearance.Options.UseFont = True
        Me.ToDate_data.Properties.Appearance.Options.UseForeColor = True
        Me.ToDate_data.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_data.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ToDate_data.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Vista
        Me.ToDate_data.Properties.MaskSettings.Set("mask", "d")
        Me.ToDate_data.Properties.MaskSettings.Set("spinWithCarry", False)
        Me.ToDate_data.Properties.MaskSettings.Set("culture", Nothing)
        Me.ToDate_data.Properties.UseMaskAsDisplayFormat = True
        Me.ToDate_data.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.ToDate_data.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToDate_data.Size = New System.Drawing.Size(99, 20)
        Me.ToDate_data.TabIndex = 163
        '
        'LabelControl2
        '
        Me.LabelControl2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Location = New System.Drawing.Point(960, 248)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(26, 20)
        Me.LabelControl2.TabIndex = 164
        Me.LabelControl2.Text = ":إلى"
        '
        'LabelControl18
        '
        Me.LabelControl18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl18.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl18.Appearance.Options.UseFont = True
        Me.LabelControl18.Appearance.Options.UseTextOptions = True
        Me.LabelControl18.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl18.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl18.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LabelControl18.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl18.Location = New System.Drawing.Point(1104, 248)
        Me.LabelControl18.Name = "LabelControl18"
        Me.LabelControl18.Size = New System.Drawing.Size(35, 18)
        Me.LabelControl18.TabIndex = 165
        Me.LabelControl18.Text = "من"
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
        Me.ShowReportButton.Location = New System.Drawing.Point(12, 232)
        Me.ShowReportButton.Name = "ShowReportButton"
        Me.ShowReportButton.Size = New System.Drawing.Size(130, 36)
        Me.ShowReportButton.TabIndex = 166
        Me.ShowReportButton.Text = "عرض التقرير"
        '
        'norritix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1151, 699)
        Me.Controls.Add(Me.ShowReportButton)
        Me.Controls.Add(Me.LabelControl18)
        Me.Controls.Add(Me.Guna2TextBox1)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ToDate_data)
        Me.Controls.Add(Me.From_data)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.WindowsUIButtonPanel1)
        Me.IconOptions.SvgImage = CType(resources.GetObject("norritix.IconOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "norritix"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "منصة الرصد السياحي"
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WindowsUIButtonPanel1.ResumeLayout(False)
        CType(Me.ImageSlider3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageSlider2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.kimoo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckedComboBoxEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.From_data.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_data.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDate_data.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageSlider1 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents WindowsUIButtonPanel1 As DevExpress.XtraBars.Docking2010.WindowsUIButtonPanel
    Friend WithEvents ImageSlider2 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents Label3 As Label
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents kimoo As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemCheckedComboBoxEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn28 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Guna2TextBox1 As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents From_data As DevExpress.XtraEditors.DateEdit
    Friend WithEvents ToDate_data As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ImageSlider3 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ShowReportButton As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
End Class
