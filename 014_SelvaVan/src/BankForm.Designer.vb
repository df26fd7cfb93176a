<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BankForm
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
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.CheckBox4 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckBox3 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckBox2 = New DevExpress.XtraEditors.CheckEdit()
        Me.CheckBox1 = New DevExpress.XtraEditors.CheckEdit()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.DGV1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.Category_CMB = New System.Windows.Forms.ComboBox()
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
        Me.Attach_PIC = New System.Windows.Forms.PictureBox()
        Me.SearchPersonPictureBox = New DevExpress.XtraEditors.SimpleButton()
        Me.clipboardTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BrowseImagesButton = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.CheckBox4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckBox3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckBox2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckBox1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.Exp_no.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Desc_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Amt_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Date_DTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Date_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Attach_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.AppearanceCaption.Options.UseTextOptions = True
        Me.GroupControl1.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GroupControl1.Controls.Add(Me.CheckBox4)
        Me.GroupControl1.Controls.Add(Me.CheckBox3)
        Me.GroupControl1.Controls.Add(Me.CheckBox2)
        Me.GroupControl1.Controls.Add(Me.CheckBox1)
        Me.GroupControl1.Location = New System.Drawing.Point(6, 401)
        Me.GroupControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(138, 133)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "البنوك"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(15, 103)
        Me.CheckBox4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Properties.Caption = "بنك الراجحي"
        Me.CheckBox4.Size = New System.Drawing.Size(97, 19)
        Me.CheckBox4.TabIndex = 2
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(15, 78)
        Me.CheckBox3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Properties.Caption = "البنك الأهلي"
        Me.CheckBox3.Size = New System.Drawing.Size(97, 19)
        Me.CheckBox3.TabIndex = 2
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(15, 53)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Properties.Caption = "بنك البلاد"
        Me.CheckBox2.Size = New System.Drawing.Size(80, 19)
        Me.CheckBox2.TabIndex = 2
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(15, 28)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Properties.Caption = "بنك الرياض"
        Me.CheckBox1.Size = New System.Drawing.Size(80, 19)
        Me.CheckBox1.TabIndex = 2
        '
        'GridControl1
        '
        Me.GridControl1.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GridControl1.Location = New System.Drawing.Point(152, 245)
        Me.GridControl1.MainView = Me.DGV1
        Me.GridControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemButtonEdit1})
        Me.GridControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GridControl1.Size = New System.Drawing.Size(475, 294)
        Me.GridControl1.TabIndex = 1
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DGV1})
        '
        'DGV1
        '
        Me.DGV1.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.DGV1.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DGV1.Appearance.Row.Options.UseTextOptions = True
        Me.DGV1.Appearance.Row.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DGV1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn11, Me.GridColumn1, Me.GridColumn2, Me.GridColumn10, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8, Me.GridColumn9})
        Me.DGV1.GridControl = Me.GridControl1
        Me.DGV1.Name = "DGV1"
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "exp_image"
        Me.GridColumn11.FieldName = "exp_image"
        Me.GridColumn11.Name = "GridColumn11"
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "b_uploaded"
        Me.GridColumn1.FieldName = "b_uploaded"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowShowHide = False
        Me.GridColumn1.Width = 66
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "exp_id"
        Me.GridColumn2.FieldName = "exp_id"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowShowHide = False
        Me.GridColumn2.Width = 66
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "expcat_id"
        Me.GridColumn10.FieldName = "expcat_id"
        Me.GridColumn10.Name = "GridColumn10"
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "التاريخ"
        Me.GridColumn3.FieldName = "exp_date"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 0
        Me.GridColumn3.Width = 40
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "الرقم"
        Me.GridColumn4.FieldName = "exp_no"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 1
        Me.GridColumn4.Width = 33
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "المبلغ"
        Me.GridColumn5.FieldName = "exp_amt"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.OptionsColumn.AllowEdit = False
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 35
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "البنك"
        Me.GridColumn6.FieldName = "expcat_name"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Width = 87
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "البيان"
        Me.GridColumn7.FieldName = "exp_desc"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.OptionsColumn.AllowEdit = False
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 3
        Me.GridColumn7.Width = 262
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "المستخدم"
        Me.GridColumn8.FieldName = "u_name"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.OptionsColumn.AllowEdit = False
        Me.GridColumn8.Width = 44
        '
        'GridColumn9
        '
        Me.GridColumn9.ColumnEdit = Me.RepositoryItemButtonEdit1
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 4
        Me.GridColumn9.Width = 25
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(2, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        Me.RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.Category_CMB)
        Me.GroupControl2.Controls.Add(Me.Exp_no)
        Me.GroupControl2.Controls.Add(Me.SimpleButton2)
        Me.GroupControl2.Controls.Add(Me.Save_BTN)
        Me.GroupControl2.Controls.Add(Me.Exp_ID)
        Me.GroupControl2.Controls.Add(Me.LabelControl3)
        Me.GroupControl2.Controls.Add(Me.Desc_TXT)
        Me.GroupControl2.Controls.Add(Me.LabelControl2)
        Me.GroupControl2.Controls.Add(Me.LabelControl1)
        Me.GroupControl2.Controls.Add(Me.Amt_TXT)
        Me.GroupControl2.Controls.Add(Me.Date_DTP)
        Me.GroupControl2.Location = New System.Drawing.Point(152, 6)
        Me.GroupControl2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(475, 233)
        Me.GroupControl2.TabIndex = 1
        '
        'Category_CMB
        '
        Me.Category_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Category_CMB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Category_CMB.FormattingEnabled = True
        Me.Category_CMB.Location = New System.Drawing.Point(194, 54)
        Me.Category_CMB.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Category_CMB.Name = "Category_CMB"
        Me.Category_CMB.Size = New System.Drawing.Size(130, 24)
        Me.Category_CMB.TabIndex = 114
        Me.Category_CMB.Visible = False
        '
        'Exp_no
        '
        Me.Exp_no.Location = New System.Drawing.Point(194, 25)
        Me.Exp_no.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Exp_no.Name = "Exp_no"
        Me.Exp_no.Properties.Appearance.Options.UseTextOptions = True
        Me.Exp_no.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Exp_no.Properties.ReadOnly = True
        Me.Exp_no.Properties.UseReadOnlyAppearance = False
        Me.Exp_no.Size = New System.Drawing.Size(100, 22)
        Me.Exp_no.TabIndex = 113
        Me.Exp_no.Visible = False
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(125, 203)
        Me.SimpleButton2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButton2.TabIndex = 11
        Me.SimpleButton2.Text = "إغلاق"
        '
        'Save_BTN
        '
        Me.Save_BTN.Location = New System.Drawing.Point(216, 203)
        Me.Save_BTN.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Save_BTN.Name = "Save_BTN"
        Me.Save_BTN.Size = New System.Drawing.Size(75, 23)
        Me.Save_BTN.TabIndex = 11
        Me.Save_BTN.Text = "حفظ"
        '
        'Exp_ID
        '
        Me.Exp_ID.Location = New System.Drawing.Point(277, 25)
        Me.Exp_ID.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Exp_ID.Name = "Exp_ID"
        Me.Exp_ID.Size = New System.Drawing.Size(14, 23)
        Me.Exp_ID.TabIndex = 10
        Me.Exp_ID.Visible = False
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(434, 121)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(37, 15)
        Me.LabelControl3.TabIndex = 4
        Me.LabelControl3.Text = "الوصف"
        '
        'Desc_TXT
        '
        Me.Desc_TXT.Location = New System.Drawing.Point(11, 81)
        Me.Desc_TXT.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Desc_TXT.Name = "Desc_TXT"
        Me.Desc_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.Desc_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Desc_TXT.Size = New System.Drawing.Size(419, 114)
        Me.Desc_TXT.TabIndex = 3
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(439, 57)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(29, 15)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "المبلغ"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(438, 28)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(31, 15)
        Me.LabelControl1.TabIndex = 2
        Me.LabelControl1.Text = "التاريخ"
        '
        'Amt_TXT
        '
        Me.Amt_TXT.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Amt_TXT.Location = New System.Drawing.Point(330, 53)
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
        Me.Date_DTP.Location = New System.Drawing.Point(298, 25)
        Me.Date_DTP.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Date_DTP.Name = "Date_DTP"
        Me.Date_DTP.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.False
        Me.Date_DTP.Properties.Appearance.Options.UseTextOptions = True
        Me.Date_DTP.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Date_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Date_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Date_DTP.Properties.MaskSettings.Set("mask", "d")
        Me.Date_DTP.Size = New System.Drawing.Size(132, 22)
        Me.Date_DTP.TabIndex = 0
        '
        'Attach_PIC
        '
        Me.Attach_PIC.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Attach_PIC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Attach_PIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Attach_PIC.Location = New System.Drawing.Point(7, 115)
        Me.Attach_PIC.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Attach_PIC.Name = "Attach_PIC"
        Me.Attach_PIC.Size = New System.Drawing.Size(137, 232)
        Me.Attach_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Attach_PIC.TabIndex = 84
        Me.Attach_PIC.TabStop = False
        '
        'SearchPersonPictureBox
        '
        Me.SearchPersonPictureBox.ImageOptions.Image = My.Resources.attachment_16x161
        Me.SearchPersonPictureBox.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.SearchPersonPictureBox.Location = New System.Drawing.Point(7, 353)
        Me.SearchPersonPictureBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SearchPersonPictureBox.Name = "SearchPersonPictureBox"
        Me.SearchPersonPictureBox.Size = New System.Drawing.Size(63, 15)
        Me.SearchPersonPictureBox.TabIndex = 153
        '
        'clipboardTimer
        '
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(7, 6)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(137, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 159
        Me.PictureBox1.TabStop = False
        '
        'BrowseImagesButton
        '
        Me.BrowseImagesButton.ImageOptions.Image = My.Resources.previouscomment_16x16
        Me.BrowseImagesButton.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BrowseImagesButton.Location = New System.Drawing.Point(77, 353)
        Me.BrowseImagesButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.BrowseImagesButton.Name = "BrowseImagesButton"
        Me.BrowseImagesButton.Size = New System.Drawing.Size(67, 15)
        Me.BrowseImagesButton.TabIndex = 161
        Me.BrowseImagesButton.Text = "&Browse"
        '
        'BankForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 552)
        Me.Controls.Add(Me.BrowseImagesButton)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.SearchPersonPictureBox)
        Me.Controls.Add(Me.Attach_PIC)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.GroupControl1)
        Me.IconOptions.ShowIcon = False
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "BankForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة البنوك"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.CheckBox4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckBox3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckBox2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckBox1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.Exp_no.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Desc_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Amt_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Date_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Date_DTP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Attach_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents DGV1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CheckBox4 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckBox3 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckBox2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CheckBox1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Save_BTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Exp_ID As System.Windows.Forms.TextBox
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Desc_TXT As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Amt_TXT As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Date_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Attach_PIC As System.Windows.Forms.PictureBox
    Friend WithEvents Exp_no As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Category_CMB As ComboBox
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridColumn10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SearchPersonPictureBox As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents clipboardTimer As Timer
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents BrowseImagesButton As DevExpress.XtraEditors.SimpleButton
End Class
