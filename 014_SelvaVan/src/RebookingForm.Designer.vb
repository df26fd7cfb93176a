<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RebookingForm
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
        Me.CMB_Rooms = New System.Windows.Forms.ComboBox()
        Me.btnRebook = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.CMB_RoomsAval = New System.Windows.Forms.ComboBox()
        Me.lblAvailabe = New DevExpress.XtraEditors.LabelControl()
        Me.B_CMB = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.B_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CMB_Rooms
        '
        Me.CMB_Rooms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Rooms.FormattingEnabled = True
        Me.CMB_Rooms.Location = New System.Drawing.Point(16, 18)
        Me.CMB_Rooms.Name = "CMB_Rooms"
        Me.CMB_Rooms.Size = New System.Drawing.Size(209, 23)
        Me.CMB_Rooms.TabIndex = 1
        '
        'btnRebook
        '
        Me.btnRebook.Location = New System.Drawing.Point(184, 126)
        Me.btnRebook.Name = "btnRebook"
        Me.btnRebook.Size = New System.Drawing.Size(75, 23)
        Me.btnRebook.TabIndex = 2
        Me.btnRebook.Text = "إعادة تسكين"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(72, 126)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "خروج"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(232, 23)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(152, 15)
        Me.LabelControl1.TabIndex = 4
        Me.LabelControl1.Text = "اختر الوحدة المراد اعادة تسكينها"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(232, 50)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(143, 15)
        Me.LabelControl2.TabIndex = 4
        Me.LabelControl2.Text = "اختر الحجز المراد اعادة تسكينه"
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.CMB_RoomsAval)
        Me.GroupControl1.Controls.Add(Me.lblAvailabe)
        Me.GroupControl1.Controls.Add(Me.CMB_Rooms)
        Me.GroupControl1.Controls.Add(Me.LabelControl2)
        Me.GroupControl1.Controls.Add(Me.B_CMB)
        Me.GroupControl1.Controls.Add(Me.LabelControl1)
        Me.GroupControl1.Controls.Add(Me.btnRebook)
        Me.GroupControl1.Controls.Add(Me.btnClose)
        Me.GroupControl1.Location = New System.Drawing.Point(6, 12)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(407, 153)
        Me.GroupControl1.TabIndex = 5
        Me.GroupControl1.Text = "GroupControl1"
        '
        'CMB_RoomsAval
        '
        Me.CMB_RoomsAval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_RoomsAval.FormattingEnabled = True
        Me.CMB_RoomsAval.Location = New System.Drawing.Point(16, 76)
        Me.CMB_RoomsAval.Name = "CMB_RoomsAval"
        Me.CMB_RoomsAval.Size = New System.Drawing.Size(209, 23)
        Me.CMB_RoomsAval.TabIndex = 5
        Me.CMB_RoomsAval.Visible = False
        '
        'lblAvailabe
        '
        Me.lblAvailabe.Location = New System.Drawing.Point(232, 80)
        Me.lblAvailabe.Name = "lblAvailabe"
        Me.lblAvailabe.Size = New System.Drawing.Size(111, 15)
        Me.lblAvailabe.TabIndex = 6
        Me.lblAvailabe.Text = "اختر احد الغرف المتاحة "
        Me.lblAvailabe.Visible = False
        '
        'B_CMB
        '
        Me.B_CMB.Location = New System.Drawing.Point(16, 48)
        Me.B_CMB.Name = "B_CMB"
        Me.B_CMB.Properties.Appearance.Options.UseTextOptions = True
        Me.B_CMB.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.B_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.B_CMB.Properties.NullText = "[لا يوجد حجوزات]"
        Me.B_CMB.Properties.ShowFooter = False
        Me.B_CMB.Properties.ShowHeader = False
        Me.B_CMB.Properties.ShowLines = False
        Me.B_CMB.Size = New System.Drawing.Size(209, 22)
        Me.B_CMB.TabIndex = 0
        '
        'RebookingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 182)
        Me.Controls.Add(Me.GroupControl1)
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RebookingForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "شاشة إعادة التسكين"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.B_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents B_CMB As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents CMB_Rooms As System.Windows.Forms.ComboBox
    Friend WithEvents btnRebook As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CMB_RoomsAval As System.Windows.Forms.ComboBox
    Friend WithEvents lblAvailabe As DevExpress.XtraEditors.LabelControl
End Class
