<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Add_Target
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Add_Target))
        Me.txtTargetgot = New System.Windows.Forms.TextBox()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.txtDone = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.Err = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtWh_id = New System.Windows.Forms.TextBox()
        Me.txtCity_id = New System.Windows.Forms.TextBox()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.txtMin = New DevExpress.XtraEditors.TextEdit()
        Me.txtMax = New DevExpress.XtraEditors.TextEdit()
        Me.txtTarget = New DevExpress.XtraEditors.TextEdit()
        Me.FromDate_DTP = New DevExpress.XtraEditors.DateEdit()
        CType(Me.Err, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMax.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTarget.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromDate_DTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtTargetgot
        '
        Me.txtTargetgot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTargetgot.Location = New System.Drawing.Point(19, 15)
        Me.txtTargetgot.Name = "txtTargetgot"
        Me.txtTargetgot.ReadOnly = True
        Me.txtTargetgot.Size = New System.Drawing.Size(119, 23)
        Me.txtTargetgot.TabIndex = 102
        Me.txtTargetgot.Visible = False
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(173, 9)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.RightToLeftLayout = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(116, 23)
        Me.DateTimePicker2.TabIndex = 100
        Me.DateTimePicker2.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(173, 12)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.RightToLeftLayout = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(116, 23)
        Me.DateTimePicker1.TabIndex = 101
        Me.DateTimePicker1.Visible = False
        '
        'txtDone
        '
        Me.txtDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDone.Location = New System.Drawing.Point(255, 152)
        Me.txtDone.Name = "txtDone"
        Me.txtDone.ReadOnly = True
        Me.txtDone.Size = New System.Drawing.Size(27, 23)
        Me.txtDone.TabIndex = 99
        Me.txtDone.Text = "0"
        Me.txtDone.Visible = False
        '
        'txtID
        '
        Me.txtID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtID.Location = New System.Drawing.Point(265, 55)
        Me.txtID.Name = "txtID"
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(27, 23)
        Me.txtID.TabIndex = 98
        Me.txtID.Visible = False
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(248, 55)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(52, 15)
        Me.LabelControl1.TabIndex = 105
        Me.LabelControl1.Text = "المستهدف"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(248, 83)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(51, 15)
        Me.LabelControl2.TabIndex = 105
        Me.LabelControl2.Text = "أعلى نسبة"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(248, 111)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(44, 15)
        Me.LabelControl3.TabIndex = 105
        Me.LabelControl3.Text = "أقل نسبة"
        '
        'Err
        '
        Me.Err.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.Err.ContainerControl = Me
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(262, 27)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(28, 15)
        Me.LabelControl4.TabIndex = 105
        Me.LabelControl4.Text = "الشهر"
        '
        'txtWh_id
        '
        Me.txtWh_id.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWh_id.Location = New System.Drawing.Point(222, 147)
        Me.txtWh_id.Name = "txtWh_id"
        Me.txtWh_id.ReadOnly = True
        Me.txtWh_id.Size = New System.Drawing.Size(27, 23)
        Me.txtWh_id.TabIndex = 106
        Me.txtWh_id.Text = "0"
        Me.txtWh_id.Visible = False
        '
        'txtCity_id
        '
        Me.txtCity_id.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCity_id.Location = New System.Drawing.Point(230, 153)
        Me.txtCity_id.Name = "txtCity_id"
        Me.txtCity_id.ReadOnly = True
        Me.txtCity_id.Size = New System.Drawing.Size(27, 23)
        Me.txtCity_id.TabIndex = 107
        Me.txtCity_id.Text = "0"
        Me.txtCity_id.Visible = False
        '
        'btnClose
        '
        Me.btnClose.ImageOptions.Image = CType(resources.GetObject("btnClose.ImageOptions.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(45, 147)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "خروج"
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(136, 147)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "حفظ"
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(12, 108)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Properties.Appearance.Options.UseTextOptions = True
        Me.txtMin.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtMin.Properties.BeepOnError = False
        Me.txtMin.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.NumericMaskManager))
        Me.txtMin.Properties.MaskSettings.Set("MaskManagerSignature", "allowNull=False")
        Me.txtMin.Properties.MaskSettings.Set("mask", "P")
        Me.txtMin.Size = New System.Drawing.Size(213, 22)
        Me.txtMin.TabIndex = 10
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(12, 80)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Properties.Appearance.Options.UseTextOptions = True
        Me.txtMax.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtMax.Properties.BeepOnError = False
        Me.txtMax.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.NumericMaskManager))
        Me.txtMax.Properties.MaskSettings.Set("MaskManagerSignature", "allowNull=False")
        Me.txtMax.Properties.MaskSettings.Set("mask", "P")
        Me.txtMax.Properties.MaskSettings.Set("hideInsignificantZeros", False)
        Me.txtMax.Properties.MaskSettings.Set("autoHideDecimalSeparator", False)
        Me.txtMax.Size = New System.Drawing.Size(213, 22)
        Me.txtMax.TabIndex = 9
        '
        'txtTarget
        '
        Me.txtTarget.Location = New System.Drawing.Point(12, 52)
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.Properties.Appearance.Options.UseTextOptions = True
        Me.txtTarget.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtTarget.Properties.BeepOnError = False
        Me.txtTarget.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.NumericMaskManager))
        Me.txtTarget.Properties.MaskSettings.Set("MaskManagerSignature", "allowNull=False")
        Me.txtTarget.Properties.MaskSettings.Set("mask", "n")
        Me.txtTarget.Size = New System.Drawing.Size(213, 22)
        Me.txtTarget.TabIndex = 8
        '
        'FromDate_DTP
        '
        Me.FromDate_DTP.EditValue = Nothing
        Me.FromDate_DTP.Location = New System.Drawing.Point(12, 24)
        Me.FromDate_DTP.Name = "FromDate_DTP"
        Me.FromDate_DTP.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.[False]
        Me.FromDate_DTP.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.FromDate_DTP.Properties.BeepOnError = False
        Me.FromDate_DTP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FromDate_DTP.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FromDate_DTP.Properties.MaskSettings.Set("mask", "Y")
        Me.FromDate_DTP.Properties.NullDateCalendarValue = New Date(2023, 2, 22, 17, 24, 34, 0)
        Me.FromDate_DTP.Properties.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.SingleClick
        Me.FromDate_DTP.Size = New System.Drawing.Size(229, 22)
        Me.FromDate_DTP.TabIndex = 103
        '
        'Add_Target
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(311, 189)
        Me.Controls.Add(Me.txtCity_id)
        Me.Controls.Add(Me.txtWh_id)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtMin)
        Me.Controls.Add(Me.txtMax)
        Me.Controls.Add(Me.txtTarget)
        Me.Controls.Add(Me.FromDate_DTP)
        Me.Controls.Add(Me.txtTargetgot)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.txtDone)
        Me.Controls.Add(Me.txtID)
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Add_Target"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "إضافة التارجت"
        CType(Me.Err, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMax.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTarget.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromDate_DTP.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromDate_DTP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtTargetgot As TextBox
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents txtDone As TextBox
    Friend WithEvents txtID As TextBox
    Friend WithEvents FromDate_DTP As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtTarget As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtMax As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtMin As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Err As ErrorProvider
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCity_id As TextBox
    Friend WithEvents txtWh_id As TextBox
End Class
