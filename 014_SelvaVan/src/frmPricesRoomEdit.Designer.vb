<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPricesRoomEdit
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
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMinMonth = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMaxMonth = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMinDay = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMaxDay = New DevExpress.XtraEditors.TextEdit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.txtMinMonth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxMonth.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMinDay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxDay.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.txtID)
        Me.GroupControl1.Controls.Add(Me.btnClose)
        Me.GroupControl1.Controls.Add(Me.btnSave)
        Me.GroupControl1.Controls.Add(Me.LabelControl4)
        Me.GroupControl1.Controls.Add(Me.txtMinMonth)
        Me.GroupControl1.Controls.Add(Me.LabelControl3)
        Me.GroupControl1.Controls.Add(Me.txtMaxMonth)
        Me.GroupControl1.Controls.Add(Me.LabelControl2)
        Me.GroupControl1.Controls.Add(Me.txtMinDay)
        Me.GroupControl1.Controls.Add(Me.LabelControl1)
        Me.GroupControl1.Controls.Add(Me.txtMaxDay)
        Me.GroupControl1.Location = New System.Drawing.Point(3, 12)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(492, 140)
        Me.GroupControl1.TabIndex = 0
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(427, 102)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(48, 23)
        Me.txtID.TabIndex = 3
        Me.txtID.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(166, 102)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "خروج"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(266, 102)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "حفظ"
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(26, 42)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(74, 15)
        Me.LabelControl4.TabIndex = 1
        Me.LabelControl4.Text = "أقل سعر شهري"
        '
        'txtMinMonth
        '
        Me.txtMinMonth.Location = New System.Drawing.Point(12, 63)
        Me.txtMinMonth.Name = "txtMinMonth"
        Me.txtMinMonth.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinMonth.Properties.Appearance.Options.UseFont = True
        Me.txtMinMonth.Properties.Appearance.Options.UseTextOptions = True
        Me.txtMinMonth.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtMinMonth.Size = New System.Drawing.Size(100, 24)
        Me.txtMinMonth.TabIndex = 3
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(146, 42)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(81, 15)
        Me.LabelControl3.TabIndex = 1
        Me.LabelControl3.Text = "أعلى سعر شهري"
        '
        'txtMaxMonth
        '
        Me.txtMaxMonth.Location = New System.Drawing.Point(135, 63)
        Me.txtMaxMonth.Name = "txtMaxMonth"
        Me.txtMaxMonth.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxMonth.Properties.Appearance.Options.UseFont = True
        Me.txtMaxMonth.Properties.Appearance.Options.UseTextOptions = True
        Me.txtMaxMonth.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtMaxMonth.Size = New System.Drawing.Size(100, 24)
        Me.txtMaxMonth.TabIndex = 2
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(281, 42)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(72, 15)
        Me.LabelControl2.TabIndex = 1
        Me.LabelControl2.Text = "أقل سعر يومي"
        '
        'txtMinDay
        '
        Me.txtMinDay.Location = New System.Drawing.Point(265, 63)
        Me.txtMinDay.Name = "txtMinDay"
        Me.txtMinDay.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinDay.Properties.Appearance.Options.UseFont = True
        Me.txtMinDay.Properties.Appearance.Options.UseTextOptions = True
        Me.txtMinDay.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtMinDay.Size = New System.Drawing.Size(100, 24)
        Me.txtMinDay.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(397, 42)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(79, 15)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "أعلى سعر يومي"
        '
        'txtMaxDay
        '
        Me.txtMaxDay.Location = New System.Drawing.Point(385, 63)
        Me.txtMaxDay.Name = "txtMaxDay"
        Me.txtMaxDay.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxDay.Properties.Appearance.Options.UseFont = True
        Me.txtMaxDay.Properties.Appearance.Options.UseTextOptions = True
        Me.txtMaxDay.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtMaxDay.Properties.BeepOnError = False
        Me.txtMaxDay.Properties.MaskSettings.Set("MaskManagerType", GetType(DevExpress.Data.Mask.NumericMaskManager))
        Me.txtMaxDay.Properties.MaskSettings.Set("mask", "d")
        Me.txtMaxDay.Properties.MaskSettings.Set("valueAfterDelete", DevExpress.Data.Mask.NumericMaskManager.ValueAfterDelete.Null)
        Me.txtMaxDay.Size = New System.Drawing.Size(100, 24)
        Me.txtMaxDay.TabIndex = 0
        '
        'frmPricesRoomEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 156)
        Me.Controls.Add(Me.GroupControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPricesRoomEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "شاشة تعديل الاسعار المُجمع"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.txtMinMonth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxMonth.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMinDay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxDay.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMinMonth As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMaxMonth As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMinDay As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMaxDay As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtID As TextBox
End Class
