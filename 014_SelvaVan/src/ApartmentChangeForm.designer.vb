<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ApartmentChangeForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.OldRateD_LBL = New System.Windows.Forms.Label()
        Me.OldRateM_LBL = New System.Windows.Forms.Label()
        Me.OldRateH_LBL = New System.Windows.Forms.Label()
        Me.OldRateHv_LBL = New System.Windows.Forms.Label()
        Me.OldRateMv_LBL = New System.Windows.Forms.Label()
        Me.OldRateDv_LBL = New System.Windows.Forms.Label()
        Me.NewRateHv_LBL = New System.Windows.Forms.Label()
        Me.NewRateMv_LBL = New System.Windows.Forms.Label()
        Me.NewRateDv_LBL = New System.Windows.Forms.Label()
        Me.NewRateH_LBL = New System.Windows.Forms.Label()
        Me.NewRateM_LBL = New System.Windows.Forms.Label()
        Me.NewRateD_LBL = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CustomPrice_LBL = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Change_BTN = New DevExpress.XtraEditors.SimpleButton()
        Me.CloseButton = New DevExpress.XtraEditors.SimpleButton()
        Me.Reason_TXT = New DevExpress.XtraEditors.MemoEdit()
        Me.CustomPrice_TXT = New DevExpress.XtraEditors.TextEdit()
        Me.NewRoom_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.SearchLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.OldRoomNameTextBox = New DevExpress.XtraEditors.TextEdit()
        Me.txtCustomerName = New DevExpress.XtraEditors.TextEdit()
        CType(Me.Reason_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CustomPrice_TXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewRoom_CMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OldRoomNameTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OldRateD_LBL
        '
        Me.OldRateD_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OldRateD_LBL.Location = New System.Drawing.Point(194, 475)
        Me.OldRateD_LBL.Name = "OldRateD_LBL"
        Me.OldRateD_LBL.Size = New System.Drawing.Size(73, 23)
        Me.OldRateD_LBL.TabIndex = 8
        Me.OldRateD_LBL.Text = "Old Room Name"
        Me.OldRateD_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OldRateD_LBL.Visible = False
        '
        'OldRateM_LBL
        '
        Me.OldRateM_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OldRateM_LBL.Location = New System.Drawing.Point(113, 474)
        Me.OldRateM_LBL.Name = "OldRateM_LBL"
        Me.OldRateM_LBL.Size = New System.Drawing.Size(73, 23)
        Me.OldRateM_LBL.TabIndex = 10
        Me.OldRateM_LBL.Text = "Old Room Name"
        Me.OldRateM_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OldRateM_LBL.Visible = False
        '
        'OldRateH_LBL
        '
        Me.OldRateH_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OldRateH_LBL.Location = New System.Drawing.Point(31, 474)
        Me.OldRateH_LBL.Name = "OldRateH_LBL"
        Me.OldRateH_LBL.Size = New System.Drawing.Size(73, 23)
        Me.OldRateH_LBL.TabIndex = 11
        Me.OldRateH_LBL.Text = "Old Room Name"
        Me.OldRateH_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OldRateH_LBL.Visible = False
        '
        'OldRateHv_LBL
        '
        Me.OldRateHv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OldRateHv_LBL.Location = New System.Drawing.Point(31, 451)
        Me.OldRateHv_LBL.Name = "OldRateHv_LBL"
        Me.OldRateHv_LBL.Size = New System.Drawing.Size(73, 23)
        Me.OldRateHv_LBL.TabIndex = 14
        Me.OldRateHv_LBL.Text = "Hourly"
        Me.OldRateHv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OldRateHv_LBL.Visible = False
        '
        'OldRateMv_LBL
        '
        Me.OldRateMv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OldRateMv_LBL.Location = New System.Drawing.Point(113, 451)
        Me.OldRateMv_LBL.Name = "OldRateMv_LBL"
        Me.OldRateMv_LBL.Size = New System.Drawing.Size(73, 23)
        Me.OldRateMv_LBL.TabIndex = 13
        Me.OldRateMv_LBL.Text = "Monthly"
        Me.OldRateMv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OldRateMv_LBL.Visible = False
        '
        'OldRateDv_LBL
        '
        Me.OldRateDv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OldRateDv_LBL.Location = New System.Drawing.Point(194, 452)
        Me.OldRateDv_LBL.Name = "OldRateDv_LBL"
        Me.OldRateDv_LBL.Size = New System.Drawing.Size(73, 23)
        Me.OldRateDv_LBL.TabIndex = 12
        Me.OldRateDv_LBL.Text = "Daily"
        Me.OldRateDv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OldRateDv_LBL.Visible = False
        '
        'NewRateHv_LBL
        '
        Me.NewRateHv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateHv_LBL.Location = New System.Drawing.Point(196, 395)
        Me.NewRateHv_LBL.Name = "NewRateHv_LBL"
        Me.NewRateHv_LBL.Size = New System.Drawing.Size(73, 23)
        Me.NewRateHv_LBL.TabIndex = 17
        Me.NewRateHv_LBL.Text = "Hourly"
        Me.NewRateHv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateHv_LBL.Visible = False
        '
        'NewRateMv_LBL
        '
        Me.NewRateMv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateMv_LBL.Location = New System.Drawing.Point(113, 395)
        Me.NewRateMv_LBL.Name = "NewRateMv_LBL"
        Me.NewRateMv_LBL.Size = New System.Drawing.Size(73, 23)
        Me.NewRateMv_LBL.TabIndex = 16
        Me.NewRateMv_LBL.Text = "Monthly"
        Me.NewRateMv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateMv_LBL.Visible = False
        '
        'NewRateDv_LBL
        '
        Me.NewRateDv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateDv_LBL.Location = New System.Drawing.Point(31, 395)
        Me.NewRateDv_LBL.Name = "NewRateDv_LBL"
        Me.NewRateDv_LBL.Size = New System.Drawing.Size(73, 23)
        Me.NewRateDv_LBL.TabIndex = 15
        Me.NewRateDv_LBL.Text = "Daily"
        Me.NewRateDv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateDv_LBL.Visible = False
        '
        'NewRateH_LBL
        '
        Me.NewRateH_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateH_LBL.Location = New System.Drawing.Point(196, 418)
        Me.NewRateH_LBL.Name = "NewRateH_LBL"
        Me.NewRateH_LBL.Size = New System.Drawing.Size(73, 23)
        Me.NewRateH_LBL.TabIndex = 20
        Me.NewRateH_LBL.Text = "Hourly"
        Me.NewRateH_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateH_LBL.Visible = False
        '
        'NewRateM_LBL
        '
        Me.NewRateM_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateM_LBL.Location = New System.Drawing.Point(113, 418)
        Me.NewRateM_LBL.Name = "NewRateM_LBL"
        Me.NewRateM_LBL.Size = New System.Drawing.Size(73, 23)
        Me.NewRateM_LBL.TabIndex = 19
        Me.NewRateM_LBL.Text = "Monthly"
        Me.NewRateM_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateM_LBL.Visible = False
        '
        'NewRateD_LBL
        '
        Me.NewRateD_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateD_LBL.Location = New System.Drawing.Point(31, 418)
        Me.NewRateD_LBL.Name = "NewRateD_LBL"
        Me.NewRateD_LBL.Size = New System.Drawing.Size(73, 23)
        Me.NewRateD_LBL.TabIndex = 18
        Me.NewRateD_LBL.Text = "Daily"
        Me.NewRateD_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateD_LBL.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(292, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 15)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Customer Name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(275, 459)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 15)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Old Room Name"
        Me.Label5.Visible = False
        '
        'CustomPrice_LBL
        '
        Me.CustomPrice_LBL.AutoSize = True
        Me.CustomPrice_LBL.Location = New System.Drawing.Point(292, 108)
        Me.CustomPrice_LBL.Name = "CustomPrice_LBL"
        Me.CustomPrice_LBL.Size = New System.Drawing.Size(78, 15)
        Me.CustomPrice_LBL.TabIndex = 29
        Me.CustomPrice_LBL.Text = "Custom Price"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(292, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 15)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Reason"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(292, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 15)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "New Room Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(292, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 15)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Old Room Name"
        '
        'Change_BTN
        '
        Me.Change_BTN.Location = New System.Drawing.Point(145, 219)
        Me.Change_BTN.Name = "Change_BTN"
        Me.Change_BTN.Size = New System.Drawing.Size(87, 23)
        Me.Change_BTN.TabIndex = 36
        Me.Change_BTN.Text = "SimpleButton1"
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(38, 219)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(87, 23)
        Me.CloseButton.TabIndex = 36
        Me.CloseButton.Text = "SimpleButton1"
        '
        'Reason_TXT
        '
        Me.Reason_TXT.Location = New System.Drawing.Point(12, 134)
        Me.Reason_TXT.Name = "Reason_TXT"
        Me.Reason_TXT.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Reason_TXT.Size = New System.Drawing.Size(271, 78)
        Me.Reason_TXT.TabIndex = 37
        '
        'CustomPrice_TXT
        '
        Me.CustomPrice_TXT.Location = New System.Drawing.Point(12, 106)
        Me.CustomPrice_TXT.Name = "CustomPrice_TXT"
        Me.CustomPrice_TXT.Properties.Appearance.Options.UseTextOptions = True
        Me.CustomPrice_TXT.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CustomPrice_TXT.Size = New System.Drawing.Size(271, 22)
        Me.CustomPrice_TXT.TabIndex = 34
        '
        'NewRoom_CMB
        '
        Me.NewRoom_CMB.Location = New System.Drawing.Point(12, 74)
        Me.NewRoom_CMB.Name = "NewRoom_CMB"
        Me.NewRoom_CMB.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewRoom_CMB.Properties.Appearance.Options.UseFont = True
        Me.NewRoom_CMB.Properties.Appearance.Options.UseTextOptions = True
        Me.NewRoom_CMB.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.NewRoom_CMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.NewRoom_CMB.Properties.NullText = "[اختر الغرفة]"
        Me.NewRoom_CMB.Properties.PopupView = Me.SearchLookUpEdit1View
        Me.NewRoom_CMB.Size = New System.Drawing.Size(271, 22)
        Me.NewRoom_CMB.TabIndex = 33
        '
        'SearchLookUpEdit1View
        '
        Me.SearchLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.SearchLookUpEdit1View.Name = "SearchLookUpEdit1View"
        Me.SearchLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.SearchLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'OldRoomNameTextBox
        '
        Me.OldRoomNameTextBox.Location = New System.Drawing.Point(12, 46)
        Me.OldRoomNameTextBox.Name = "OldRoomNameTextBox"
        Me.OldRoomNameTextBox.Properties.Appearance.Options.UseTextOptions = True
        Me.OldRoomNameTextBox.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.OldRoomNameTextBox.Properties.ReadOnly = True
        Me.OldRoomNameTextBox.Properties.UseReadOnlyAppearance = False
        Me.OldRoomNameTextBox.Size = New System.Drawing.Size(274, 22)
        Me.OldRoomNameTextBox.TabIndex = 32
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Location = New System.Drawing.Point(12, 12)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Properties.Appearance.Options.UseTextOptions = True
        Me.txtCustomerName.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtCustomerName.Properties.ReadOnly = True
        Me.txtCustomerName.Properties.UseReadOnlyAppearance = False
        Me.txtCustomerName.Size = New System.Drawing.Size(274, 22)
        Me.txtCustomerName.TabIndex = 32
        '
        'ApartmentChangeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(395, 260)
        Me.Controls.Add(Me.Reason_TXT)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.Change_BTN)
        Me.Controls.Add(Me.CustomPrice_TXT)
        Me.Controls.Add(Me.NewRoom_CMB)
        Me.Controls.Add(Me.OldRoomNameTextBox)
        Me.Controls.Add(Me.txtCustomerName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CustomPrice_LBL)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NewRateH_LBL)
        Me.Controls.Add(Me.NewRateM_LBL)
        Me.Controls.Add(Me.NewRateD_LBL)
        Me.Controls.Add(Me.NewRateHv_LBL)
        Me.Controls.Add(Me.NewRateMv_LBL)
        Me.Controls.Add(Me.NewRateDv_LBL)
        Me.Controls.Add(Me.OldRateHv_LBL)
        Me.Controls.Add(Me.OldRateMv_LBL)
        Me.Controls.Add(Me.OldRateDv_LBL)
        Me.Controls.Add(Me.OldRateH_LBL)
        Me.Controls.Add(Me.OldRateM_LBL)
        Me.Controls.Add(Me.OldRateD_LBL)
        Me.FormBorderEffect = DevExpress.XtraEditors.FormBorderEffect.Shadow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "ApartmentChangeForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Room Change"
        CType(Me.Reason_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CustomPrice_TXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewRoom_CMB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OldRoomNameTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OldRateD_LBL As Label
    Friend WithEvents OldRateM_LBL As Label
    Friend WithEvents OldRateH_LBL As Label
    Friend WithEvents OldRateHv_LBL As Label
    Friend WithEvents OldRateMv_LBL As Label
    Friend WithEvents OldRateDv_LBL As Label
    Friend WithEvents NewRateHv_LBL As Label
    Friend WithEvents NewRateMv_LBL As Label
    Friend WithEvents NewRateDv_LBL As Label
    Friend WithEvents NewRateH_LBL As Label
    Friend WithEvents NewRateM_LBL As Label
    Friend WithEvents NewRateD_LBL As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents CustomPrice_LBL As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCustomerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents OldRoomNameTextBox As DevExpress.XtraEditors.TextEdit
    Friend WithEvents NewRoom_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents SearchLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CustomPrice_TXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Change_BTN As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CloseButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Reason_TXT As DevExpress.XtraEditors.MemoEdit
End Class
