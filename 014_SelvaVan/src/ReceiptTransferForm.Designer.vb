<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReceiptTransferForm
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
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.B_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.SearchLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtOldReceiptName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtOldBookingName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtCustomerName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtPurpose = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.btnChange = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.txtApartment_id = New System.Windows.Forms.TextBox()
        Me.txtB_id = New System.Windows.Forms.TextBox()
        Me.txtcustomer_id = New System.Windows.Forms.TextBox()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.B_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOldReceiptName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOldBookingName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPurpose.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.LabelControl5)
        Me.GroupControl1.Controls.Add(Me.B_CMB)
        Me.GroupControl1.Location = New System.Drawing.Point(4, 2)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(317, 79)
        Me.GroupControl1.TabIndex = 0
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(235, 24)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(71, 15)
        Me.LabelControl5.TabIndex = 1
        Me.LabelControl5.Text = "اختر رقم الحجز "
        '
        'B_CMB
        '
        Me.B_CMB.Location = New System.Drawing.Point(7, 21)
        Me.B_CMB.Name = "B_CMB"
        Me.B_CMB.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.B_CMB.Properties.Appearance.Options.UseTextOptions = True
        Me.B_CMB.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.B_CMB.Properties.AppearanceDropDown.Options.UseTextOptions = True
        Me.B_CMB.Properties.AppearanceDropDown.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.B_CMB.Properties.AppearanceFocused.Options.UseTextOptions = True
        Me.B_CMB.Properties.AppearanceFocused.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.B_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.B_CMB.Properties.NullText = "[اختر الحجز المراد التحويل عليه السند]"
        Me.B_CMB.Properties.PopupView = Me.SearchLookUpEdit1View
        Me.B_CMB.Properties.SelectFirstRowOnEnterKey = DevExpress.Utils.DefaultBoolean.[True]
        Me.B_CMB.Properties.ShowFooter = False
        Me.B_CMB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.B_CMB.Size = New System.Drawing.Size(222, 22)
        Me.B_CMB.TabIndex = 3
        '
        'SearchLookUpEdit1View
        '
        Me.SearchLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.SearchLookUpEdit1View.Name = "SearchLookUpEdit1View"
        Me.SearchLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.SearchLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'txtOldReceiptName
        '
        Me.txtOldReceiptName.Location = New System.Drawing.Point(5, 21)
        Me.txtOldReceiptName.Name = "txtOldReceiptName"
        Me.txtOldReceiptName.Properties.Appearance.Options.UseTextOptions = True
        Me.txtOldReceiptName.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtOldReceiptName.Properties.ReadOnly = True
        Me.txtOldReceiptName.Size = New System.Drawing.Size(300, 22)
        Me.txtOldReceiptName.TabIndex = 0
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(312, 24)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(47, 15)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "رقم السند"
        '
        'txtOldBookingName
        '
        Me.txtOldBookingName.Location = New System.Drawing.Point(5, 49)
        Me.txtOldBookingName.Name = "txtOldBookingName"
        Me.txtOldBookingName.Properties.Appearance.Options.UseTextOptions = True
        Me.txtOldBookingName.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtOldBookingName.Properties.ReadOnly = True
        Me.txtOldBookingName.Size = New System.Drawing.Size(300, 22)
        Me.txtOldBookingName.TabIndex = 0
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(311, 52)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(46, 15)
        Me.LabelControl2.TabIndex = 1
        Me.LabelControl2.Text = "رقم الحجز"
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Location = New System.Drawing.Point(5, 21)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Properties.Appearance.Options.UseTextOptions = True
        Me.txtCustomerName.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtCustomerName.Properties.ReadOnly = True
        Me.txtCustomerName.Size = New System.Drawing.Size(621, 22)
        Me.txtCustomerName.TabIndex = 0
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(639, 24)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(33, 15)
        Me.LabelControl3.TabIndex = 1
        Me.LabelControl3.Text = "العميل"
        '
        'txtPurpose
        '
        Me.txtPurpose.Location = New System.Drawing.Point(5, 49)
        Me.txtPurpose.Name = "txtPurpose"
        Me.txtPurpose.Properties.Appearance.Options.UseTextOptions = True
        Me.txtPurpose.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtPurpose.Size = New System.Drawing.Size(621, 22)
        Me.txtPurpose.TabIndex = 0
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(639, 52)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(26, 15)
        Me.LabelControl4.TabIndex = 1
        Me.LabelControl4.Text = "البيان"
        '
        'btnChange
        '
        Me.btnChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChange.Location = New System.Drawing.Point(342, 78)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(75, 23)
        Me.btnChange.TabIndex = 1
        Me.btnChange.Text = "تحويل"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(261, 78)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "خروج"
        '
        'txtApartment_id
        '
        Me.txtApartment_id.Location = New System.Drawing.Point(380, 12)
        Me.txtApartment_id.Name = "txtApartment_id"
        Me.txtApartment_id.Size = New System.Drawing.Size(51, 23)
        Me.txtApartment_id.TabIndex = 4
        Me.txtApartment_id.Visible = False
        '
        'txtB_id
        '
        Me.txtB_id.Location = New System.Drawing.Point(380, 41)
        Me.txtB_id.Name = "txtB_id"
        Me.txtB_id.Size = New System.Drawing.Size(51, 23)
        Me.txtB_id.TabIndex = 4
        Me.txtB_id.Visible = False
        '
        'txtcustomer_id
        '
        Me.txtcustomer_id.Location = New System.Drawing.Point(616, 79)
        Me.txtcustomer_id.Name = "txtcustomer_id"
        Me.txtcustomer_id.Size = New System.Drawing.Size(10, 23)
        Me.txtcustomer_id.TabIndex = 4
        Me.txtcustomer_id.Visible = False
        '
        'GroupControl2
        '
        Me.GroupControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl2.Controls.Add(Me.txtcustomer_id)
        Me.GroupControl2.Controls.Add(Me.txtCustomerName)
        Me.GroupControl2.Controls.Add(Me.btnChange)
        Me.GroupControl2.Controls.Add(Me.txtPurpose)
        Me.GroupControl2.Controls.Add(Me.LabelControl4)
        Me.GroupControl2.Controls.Add(Me.btnClose)
        Me.GroupControl2.Controls.Add(Me.LabelControl3)
        Me.GroupControl2.Location = New System.Drawing.Point(4, 88)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(690, 115)
        Me.GroupControl2.TabIndex = 1
        Me.GroupControl2.Visible = False
        '
        'GroupControl3
        '
        Me.GroupControl3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl3.Controls.Add(Me.txtOldBookingName)
        Me.GroupControl3.Controls.Add(Me.txtOldReceiptName)
        Me.GroupControl3.Controls.Add(Me.LabelControl1)
        Me.GroupControl3.Controls.Add(Me.LabelControl2)
        Me.GroupControl3.Location = New System.Drawing.Point(325, 3)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(369, 79)
        Me.GroupControl3.TabIndex = 5
        '
        'ReceiptTransferForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 209)
        Me.Controls.Add(Me.GroupControl3)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.txtB_id)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.txtApartment_id)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReceiptTransferForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تحويل السندات بين الغرف"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.B_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOldReceiptName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOldBookingName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPurpose.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.GroupControl3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPurpose As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCustomerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtOldBookingName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtOldReceiptName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnChange As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtB_id As TextBox
    Friend WithEvents txtApartment_id As TextBox
    Friend WithEvents txtcustomer_id As TextBox
    Friend WithEvents B_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents SearchLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
End Class
