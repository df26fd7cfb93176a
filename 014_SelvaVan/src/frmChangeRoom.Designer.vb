<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeRoom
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
        Me.NewRateH_LBL = New System.Windows.Forms.Label()
        Me.NewRateM_LBL = New System.Windows.Forms.Label()
        Me.NewRateD_LBL = New System.Windows.Forms.Label()
        Me.NewRateHv_LBL = New System.Windows.Forms.Label()
        Me.NewRateMv_LBL = New System.Windows.Forms.Label()
        Me.NewRateDv_LBL = New System.Windows.Forms.Label()
        Me.NewRoom_CMB = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Change_BTN = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'NewRateH_LBL
        '
        Me.NewRateH_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateH_LBL.Location = New System.Drawing.Point(263, 56)
        Me.NewRateH_LBL.Name = "NewRateH_LBL"
        Me.NewRateH_LBL.Size = New System.Drawing.Size(63, 20)
        Me.NewRateH_LBL.TabIndex = 28
        Me.NewRateH_LBL.Text = "Hourly"
        Me.NewRateH_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateH_LBL.Visible = False
        '
        'NewRateM_LBL
        '
        Me.NewRateM_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateM_LBL.Location = New System.Drawing.Point(192, 56)
        Me.NewRateM_LBL.Name = "NewRateM_LBL"
        Me.NewRateM_LBL.Size = New System.Drawing.Size(63, 20)
        Me.NewRateM_LBL.TabIndex = 27
        Me.NewRateM_LBL.Text = "Monthly"
        Me.NewRateM_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateM_LBL.Visible = False
        '
        'NewRateD_LBL
        '
        Me.NewRateD_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateD_LBL.Location = New System.Drawing.Point(122, 56)
        Me.NewRateD_LBL.Name = "NewRateD_LBL"
        Me.NewRateD_LBL.Size = New System.Drawing.Size(63, 20)
        Me.NewRateD_LBL.TabIndex = 26
        Me.NewRateD_LBL.Text = "Daily"
        Me.NewRateD_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateD_LBL.Visible = False
        '
        'NewRateHv_LBL
        '
        Me.NewRateHv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateHv_LBL.Location = New System.Drawing.Point(263, 36)
        Me.NewRateHv_LBL.Name = "NewRateHv_LBL"
        Me.NewRateHv_LBL.Size = New System.Drawing.Size(63, 20)
        Me.NewRateHv_LBL.TabIndex = 25
        Me.NewRateHv_LBL.Text = "Hourly"
        Me.NewRateHv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateHv_LBL.Visible = False
        '
        'NewRateMv_LBL
        '
        Me.NewRateMv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateMv_LBL.Location = New System.Drawing.Point(192, 36)
        Me.NewRateMv_LBL.Name = "NewRateMv_LBL"
        Me.NewRateMv_LBL.Size = New System.Drawing.Size(63, 20)
        Me.NewRateMv_LBL.TabIndex = 24
        Me.NewRateMv_LBL.Text = "Monthly"
        Me.NewRateMv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateMv_LBL.Visible = False
        '
        'NewRateDv_LBL
        '
        Me.NewRateDv_LBL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRateDv_LBL.Location = New System.Drawing.Point(122, 36)
        Me.NewRateDv_LBL.Name = "NewRateDv_LBL"
        Me.NewRateDv_LBL.Size = New System.Drawing.Size(63, 20)
        Me.NewRateDv_LBL.TabIndex = 23
        Me.NewRateDv_LBL.Text = "Daily"
        Me.NewRateDv_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NewRateDv_LBL.Visible = False
        '
        'NewRoom_CMB
        '
        Me.NewRoom_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NewRoom_CMB.FormattingEnabled = True
        Me.NewRoom_CMB.Location = New System.Drawing.Point(105, 12)
        Me.NewRoom_CMB.Name = "NewRoom_CMB"
        Me.NewRoom_CMB.Size = New System.Drawing.Size(204, 21)
        Me.NewRoom_CMB.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "New Room Name"
        '
        'Change_BTN
        '
        Me.Change_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Change_BTN.Location = New System.Drawing.Point(107, 38)
        Me.Change_BTN.Name = "Change_BTN"
        Me.Change_BTN.Size = New System.Drawing.Size(75, 39)
        Me.Change_BTN.TabIndex = 29
        Me.Change_BTN.Text = "Change"
        Me.Change_BTN.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(188, 38)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 39)
        Me.CloseButton.TabIndex = 30
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'frmChangeRoom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(335, 79)
        Me.Controls.Add(Me.Change_BTN)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.NewRateH_LBL)
        Me.Controls.Add(Me.NewRateM_LBL)
        Me.Controls.Add(Me.NewRateD_LBL)
        Me.Controls.Add(Me.NewRateHv_LBL)
        Me.Controls.Add(Me.NewRateMv_LBL)
        Me.Controls.Add(Me.NewRateDv_LBL)
        Me.Controls.Add(Me.NewRoom_CMB)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeRoom"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "إعادة التسكين"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NewRateH_LBL As System.Windows.Forms.Label
    Friend WithEvents NewRateM_LBL As System.Windows.Forms.Label
    Friend WithEvents NewRateD_LBL As System.Windows.Forms.Label
    Friend WithEvents NewRateHv_LBL As System.Windows.Forms.Label
    Friend WithEvents NewRateMv_LBL As System.Windows.Forms.Label
    Friend WithEvents NewRateDv_LBL As System.Windows.Forms.Label
    Friend WithEvents NewRoom_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Change_BTN As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
