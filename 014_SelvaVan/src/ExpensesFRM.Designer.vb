<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpensesFRM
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
        Me.SearchPersonPictureBox = New DevExpress.XtraEditors.SimpleButton()
        Me.Exp_no = New DevExpress.XtraEditors.TextEdit()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.Save_BTN = New DevExpress.XtraEditors.SimpleButton()
        Me.Exp_ID = New System.Windows.Forms.TextBox()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.Desc_TXT = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.Amt_TXT = New DevExpress.XtraEditors.SpinEdit()
        Me.Date_DTP = New DevExpress.XtraEditors.DateEdit()
        Me.btnDelete = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Attach_PIC = New System.Windows.Forms.PictureBox()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DGV1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.Dtp_end = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.Dtp_start = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.Category_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.SearchLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.clipboardTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BrowseImagesButton = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.Exp_no.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Desc_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Amt_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Date_DTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Date_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Attach_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.Dtp_end.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dtp_end.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dtp_start.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dtp_start.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Category_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SearchPersonPictureBox
        '
        Me.SearchPersonPictureBox.ImageOptions.Image = My.Resources.Resources.attachment_16x161
        Me.SearchPersonPictureBox.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.SearchPersonPictureBox.Location = New System.Drawing.Point(3, 411)
        Me.SearchPersonPictureBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SearchPersonPictureBox.Name = "SearchPersonPictureBox"
        Me.SearchPersonPictureBox.Size = New System.Drawing.Size(48, 15)
        Me.SearchPersonPictureBox.TabIndex = 158
        '
        'Exp_no
        '
        Me.Exp_no.Location = New System.Drawing.Point(6, 86)
        Me.Exp_no.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Exp_no.Name = "Exp_no"
        Me.Exp_no.Properties.Appearance.Options.UseTextOptions = True
        Me.Exp_no.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Exp_no.Properties.ReadOnly = True
        Me.Exp_no.Properties.UseReadOnlyAppearance = False
        Me.Exp_no.Size = New System.Drawing.Size(85, 22)
        Me.Exp_no.TabIndex = 113
        Me.Exp_no.Visible = False
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(140, 203)
        Me.SimpleButton2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButton2.TabIndex = 11
        Me.SimpleButton2.Text = "إغلاق"
        '
        'Save_BTN
        '
        Me.Save_BTN.Location = New System.Drawing.Point(231, 203)
        Me.Save_BTN.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Save_BTN.Name = "Save_BTN"
        Me.Save_BTN.Size = New System.Drawing.Size(75, 23)
        Me.Save_BTN.TabIndex = 11
        Me.Save_BTN.Text = "حفظ"
        '
        'Exp_ID
        '
        Me.Exp_ID.Location = New System.Drawing.Point(410, 141)
        Me.Exp_ID.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Exp_ID.Name = "Exp_ID"
        Me.Exp_ID.Size = New System.Drawing.Size(14, 23)
        Me.Exp_ID.TabIndex = 10
        Me.Exp_ID.Visible = False
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(451, 130)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(37, 15)
        Me.LabelControl3.TabIndex = 4
        Me.LabelControl3.Text = "الوصف"
        '
        'Desc_TXT
        '
        Me.Desc_TXT.Location = New System.Drawing.Point(5, 112)
        Me.Desc_TXT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Desc_TXT.Name = "Desc_TXT"
        Me.Desc_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.Desc_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Desc_TXT.Size = New System.Drawing.Size(440, 83)
        Me.Desc_TXT.TabIndex = 3
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(278, 28)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(29, 15)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "المبلغ"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(451, 28)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(31, 15)
        Me.LabelControl1.TabIndex = 2
        Me.LabelControl1.Text = "التاريخ"
        '
        'Amt_TXT
        '
        Me.Amt_TXT.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Amt_TXT.Location = New System.Drawing.Point(172, 25)
        Me.Amt_TXT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Amt_TXT.Name = "Amt_TXT"
        Me.Amt_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.Amt_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Amt_TXT.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Amt_TXT.Properties.MaskSettings.Set("mask", "d")
        Me.Amt_TXT.Size = New System.Drawing.Size(100, 22)
        Me.Amt_TXT.TabIndex = 1
        '
        'Date_DTP
        '
        Me.Date_DTP.EditValue = Nothing
        Me.Date_DTP.Location = New System.Drawing.Point(313, 25)
        Me.Date_DTP.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Date_DTP.Name = "Date_DTP"
        Me.Date_DTP.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.Date_DTP.Properties.Appearance.Options.UseTextOptions = True
        Me.Date_DTP.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Date_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Date_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Date_DTP.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Fluent
        Me.Date_DTP.Properties.MaskSettings.Set("mask", "d")
        Me.Date_DTP.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.Date_DTP.Size = New System.Drawing.Size(132, 22)
        Me.Date_DTP.TabIndex = 0
        '
        'btnDelete
        '
        Me.btnDelete.AutoHeight = False
        Me.btnDelete.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.btnDelete.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.btnDelete.ContextImageOptions.Image = My.Resources.Resources.cancel_16x16
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'GridColumn9
        '
        Me.GridColumn9.ColumnEdit = Me.btnDelete
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 4
        Me.GridColumn9.Width = 20
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "المستخدم"
        Me.GridColumn8.FieldName = "u_name"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        Me.GridColumn8.Width = 44
        '
        'Attach_PIC
        '
        Me.Attach_PIC.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Attach_PIC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Attach_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Attach_PIC.Location = New System.Drawing.Point(3, 117)
        Me.Attach_PIC.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Attach_PIC.Name = "Attach_PIC"
        Me.Attach_PIC.Size = New System.Drawing.Size(137, 291)
        Me.Attach_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Attach_PIC.TabIndex = 157
        Me.Attach_PIC.TabStop = False
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "البيان"
        Me.GridColumn7.FieldName = "exp_desc"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 3
        Me.GridColumn7.Width = 290
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "المبلغ"
        Me.GridColumn5.FieldName = "exp_amt"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 55
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "الرقم"
        Me.GridColumn4.FieldName = "exp_no"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 1
        Me.GridColumn4.Width = 52
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "التاريخ"
        Me.GridColumn3.DisplayFormat.FormatString = "d"
        Me.GridColumn3.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumn3.FieldName = "exp_date"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 0
        Me.GridColumn3.Width = 64
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "expcat_id"
        Me.GridColumn10.FieldName = "expcat_id"
        Me.GridColumn10.Name = "GridColumn10"
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "exp_id"
        Me.GridColumn2.FieldName = "exp_id"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowShowHide = False
        Me.GridColumn2.Width = 66
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "b_uploaded"
        Me.GridColumn1.FieldName = "b_uploaded"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowShowHide = False
        Me.GridColumn1.Width = 66
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "exp_image"
        Me.GridColumn11.FieldName = "exp_image"
        Me.GridColumn11.Name = "GridColumn11"
        '
        'DGV1
        '
        Me.DGV1.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.DGV1.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DGV1.Appearance.Row.Options.UseTextOptions = True
        Me.DGV1.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DGV1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn11, Me.GridColumn1, Me.GridColumn2, Me.GridColumn10, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.GridColumn12, Me.GridColumn13, Me.GridColumn9})
        Me.DGV1.GridControl = Me.GridControl1
        Me.DGV1.Name = "DGV1"
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "البنك"
        Me.GridColumn6.FieldName = "expcat_name"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Width = 87
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "StartDate_renew"
        Me.GridColumn12.FieldName = "StartDate_renew"
        Me.GridColumn12.Name = "GridColumn12"
        '
        'GridColumn13
        '
        Me.GridColumn13.Caption = "EndDate_renew"
        Me.GridColumn13.FieldName = "EndDate_renew"
        Me.GridColumn13.Name = "GridColumn13"
        '
        'GridControl1
        '
        Me.GridControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridControl1.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GridControl1.Location = New System.Drawing.Point(148, 249)
        Me.GridControl1.MainView = Me.DGV1
        Me.GridControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.btnDelete})
        Me.GridControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GridControl1.Size = New System.Drawing.Size(495, 180)
        Me.GridControl1.TabIndex = 155
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DGV1})
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.GroupControl1)
        Me.GroupControl2.Controls.Add(Me.Category_CMB)
        Me.GroupControl2.Controls.Add(Me.Exp_no)
        Me.GroupControl2.Controls.Add(Me.SimpleButton2)
        Me.GroupControl2.Controls.Add(Me.Save_BTN)
        Me.GroupControl2.Controls.Add(Me.Exp_ID)
        Me.GroupControl2.Controls.Add(Me.LabelControl3)
        Me.GroupControl2.Controls.Add(Me.Desc_TXT)
        Me.GroupControl2.Controls.Add(Me.LabelControl6)
        Me.GroupControl2.Controls.Add(Me.LabelControl2)
        Me.GroupControl2.Controls.Add(Me.LabelControl1)
        Me.GroupControl2.Controls.Add(Me.Amt_TXT)
        Me.GroupControl2.Controls.Add(Me.Date_DTP)
        Me.GroupControl2.Location = New System.Drawing.Point(148, 8)
        Me.GroupControl2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(495, 233)
        Me.GroupControl2.TabIndex = 156
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.Dtp_end)
        Me.GroupControl1.Controls.Add(Me.LabelControl4)
        Me.GroupControl1.Controls.Add(Me.Dtp_start)
        Me.GroupControl1.Controls.Add(Me.LabelControl5)
        Me.GroupControl1.Location = New System.Drawing.Point(170, 81)
        Me.GroupControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(275, 27)
        Me.GroupControl1.TabIndex = 116
        Me.GroupControl1.Visible = False
        '
        'Dtp_end
        '
        Me.Dtp_end.EditValue = Nothing
        Me.Dtp_end.Location = New System.Drawing.Point(9, 3)
        Me.Dtp_end.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Dtp_end.Name = "Dtp_end"
        Me.Dtp_end.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.Dtp_end.Properties.Appearance.Options.UseTextOptions = True
        Me.Dtp_end.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Dtp_end.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Dtp_end.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Dtp_end.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Fluent
        Me.Dtp_end.Properties.MaskSettings.Set("mask", "d")
        Me.Dtp_end.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.Dtp_end.Size = New System.Drawing.Size(106, 22)
        Me.Dtp_end.TabIndex = 115
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(248, 5)
        Me.LabelControl4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(15, 15)
        Me.LabelControl4.TabIndex = 2
        Me.LabelControl4.Text = "من"
        '
        'Dtp_start
        '
        Me.Dtp_start.EditValue = Nothing
        Me.Dtp_start.Location = New System.Drawing.Point(144, 3)
        Me.Dtp_start.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Dtp_start.Name = "Dtp_start"
        Me.Dtp_start.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.Dtp_start.Properties.Appearance.Options.UseTextOptions = True
        Me.Dtp_start.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Dtp_start.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Dtp_start.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Dtp_start.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Fluent
        Me.Dtp_start.Properties.MaskSettings.Set("mask", "d")
        Me.Dtp_start.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
        Me.Dtp_start.Size = New System.Drawing.Size(96, 22)
        Me.Dtp_start.TabIndex = 115
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(121, 3)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(17, 15)
        Me.LabelControl5.TabIndex = 2
        Me.LabelControl5.Text = "الى"
        '
        'Category_CMB
        '
        Me.Category_CMB.Location = New System.Drawing.Point(170, 53)
        Me.Category_CMB.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Category_CMB.Name = "Category_CMB"
        Me.Category_CMB.Properties.Appearance.Options.UseTextOptions = True
        Me.Category_CMB.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Category_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Category_CMB.Properties.NullText = "[اختر نوع المصروف]"
        Me.Category_CMB.Properties.PopupView = Me.SearchLookUpEdit1View
        Me.Category_CMB.Properties.ShowClearButton = False
        Me.Category_CMB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Category_CMB.Size = New System.Drawing.Size(275, 22)
        Me.Category_CMB.TabIndex = 114
        '
        'SearchLookUpEdit1View
        '
        Me.SearchLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.SearchLookUpEdit1View.Name = "SearchLookUpEdit1View"
        Me.SearchLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.SearchLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(451, 57)
        Me.LabelControl6.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(24, 15)
        Me.LabelControl6.TabIndex = 2
        Me.LabelControl6.Text = "النوع"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(3, 8)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(137, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 158
        Me.PictureBox1.TabStop = False
        '
        'BrowseImagesButton
        '
        Me.BrowseImagesButton.ImageOptions.Image = My.Resources.Resources.previouscomment_16x16
        Me.BrowseImagesButton.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.BrowseImagesButton.Location = New System.Drawing.Point(73, 411)
        Me.BrowseImagesButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.BrowseImagesButton.Name = "BrowseImagesButton"
        Me.BrowseImagesButton.Size = New System.Drawing.Size(67, 15)
        Me.BrowseImagesButton.TabIndex = 160
        Me.BrowseImagesButton.Text = "&Browse"
        '
        'ExpensesFRM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 433)
        Me.Controls.Add(Me.BrowseImagesButton)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.SearchPersonPictureBox)
        Me.Controls.Add(Me.Attach_PIC)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.GroupControl2)
        Me.IconOptions.ShowIcon = False
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "ExpensesFRM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة المصروفات"
        CType(Me.Exp_no.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Desc_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Amt_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Date_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Date_DTP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Attach_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.Dtp_end.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dtp_end.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dtp_start.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dtp_start.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Category_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SearchPersonPictureBox As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Exp_no As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Save_BTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Exp_ID As System.Windows.Forms.TextBox
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Desc_TXT As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Amt_TXT As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Date_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents btnDelete As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Attach_PIC As System.Windows.Forms.PictureBox
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DGV1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Category_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents SearchLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Dtp_end As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Dtp_start As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GridColumn12 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn13 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents clipboardTimer As System.Windows.Forms.Timer
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents BrowseImagesButton As DevExpress.XtraEditors.SimpleButton
End Class
