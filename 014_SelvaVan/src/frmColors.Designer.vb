<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColors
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
        Me.SimpleButton18 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton17 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton16 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton15 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton14 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton13 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton12 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton11 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton10 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton9 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton8 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton7 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton6 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton5 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton4 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.SimpleButton18)
        Me.GroupControl1.Controls.Add(Me.SimpleButton17)
        Me.GroupControl1.Controls.Add(Me.SimpleButton16)
        Me.GroupControl1.Controls.Add(Me.SimpleButton15)
        Me.GroupControl1.Controls.Add(Me.SimpleButton14)
        Me.GroupControl1.Controls.Add(Me.SimpleButton13)
        Me.GroupControl1.Controls.Add(Me.SimpleButton12)
        Me.GroupControl1.Controls.Add(Me.SimpleButton11)
        Me.GroupControl1.Controls.Add(Me.SimpleButton10)
        Me.GroupControl1.Controls.Add(Me.SimpleButton9)
        Me.GroupControl1.Controls.Add(Me.SimpleButton8)
        Me.GroupControl1.Controls.Add(Me.SimpleButton7)
        Me.GroupControl1.Controls.Add(Me.SimpleButton6)
        Me.GroupControl1.Controls.Add(Me.SimpleButton5)
        Me.GroupControl1.Controls.Add(Me.SimpleButton4)
        Me.GroupControl1.Controls.Add(Me.SimpleButton3)
        Me.GroupControl1.Controls.Add(Me.SimpleButton2)
        Me.GroupControl1.Controls.Add(Me.SimpleButton1)
        Me.GroupControl1.Location = New System.Drawing.Point(2, 12)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(654, 22)
        Me.GroupControl1.TabIndex = 0
        Me.GroupControl1.Text = "GroupControl1"
        '
        'SimpleButton18
        '
        Me.SimpleButton18.Appearance.BackColor = System.Drawing.Color.DarkCyan
        Me.SimpleButton18.Appearance.Options.UseBackColor = True
        Me.SimpleButton18.Location = New System.Drawing.Point(617, 6)
        Me.SimpleButton18.Name = "SimpleButton18"
        Me.SimpleButton18.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton18.TabIndex = 0
        '
        'SimpleButton17
        '
        Me.SimpleButton17.Appearance.BackColor = System.Drawing.Color.LightSeaGreen
        Me.SimpleButton17.Appearance.Options.UseBackColor = True
        Me.SimpleButton17.Location = New System.Drawing.Point(581, 6)
        Me.SimpleButton17.Name = "SimpleButton17"
        Me.SimpleButton17.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton17.TabIndex = 0
        '
        'SimpleButton16
        '
        Me.SimpleButton16.Appearance.BackColor = System.Drawing.Color.Green
        Me.SimpleButton16.Appearance.Options.UseBackColor = True
        Me.SimpleButton16.Location = New System.Drawing.Point(545, 6)
        Me.SimpleButton16.Name = "SimpleButton16"
        Me.SimpleButton16.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton16.TabIndex = 0
        '
        'SimpleButton15
        '
        Me.SimpleButton15.Appearance.BackColor = System.Drawing.Color.White
        Me.SimpleButton15.Appearance.Options.UseBackColor = True
        Me.SimpleButton15.Location = New System.Drawing.Point(509, 6)
        Me.SimpleButton15.Name = "SimpleButton15"
        Me.SimpleButton15.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton15.TabIndex = 0
        '
        'SimpleButton14
        '
        Me.SimpleButton14.Appearance.BackColor = System.Drawing.Color.SteelBlue
        Me.SimpleButton14.Appearance.Options.UseBackColor = True
        Me.SimpleButton14.Location = New System.Drawing.Point(472, 6)
        Me.SimpleButton14.Name = "SimpleButton14"
        Me.SimpleButton14.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton14.TabIndex = 0
        '
        'SimpleButton13
        '
        Me.SimpleButton13.Appearance.BackColor = System.Drawing.Color.Pink
        Me.SimpleButton13.Appearance.Options.UseBackColor = True
        Me.SimpleButton13.Location = New System.Drawing.Point(437, 6)
        Me.SimpleButton13.Name = "SimpleButton13"
        Me.SimpleButton13.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton13.TabIndex = 0
        '
        'SimpleButton12
        '
        Me.SimpleButton12.Appearance.BackColor = System.Drawing.Color.Yellow
        Me.SimpleButton12.Appearance.Options.UseBackColor = True
        Me.SimpleButton12.Location = New System.Drawing.Point(401, 6)
        Me.SimpleButton12.Name = "SimpleButton12"
        Me.SimpleButton12.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton12.TabIndex = 0
        '
        'SimpleButton11
        '
        Me.SimpleButton11.Appearance.BackColor = System.Drawing.Color.Gold
        Me.SimpleButton11.Appearance.Options.UseBackColor = True
        Me.SimpleButton11.Location = New System.Drawing.Point(365, 6)
        Me.SimpleButton11.Name = "SimpleButton11"
        Me.SimpleButton11.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton11.TabIndex = 0
        '
        'SimpleButton10
        '
        Me.SimpleButton10.Appearance.BackColor = System.Drawing.Color.Orange
        Me.SimpleButton10.Appearance.Options.UseBackColor = True
        Me.SimpleButton10.Location = New System.Drawing.Point(329, 6)
        Me.SimpleButton10.Name = "SimpleButton10"
        Me.SimpleButton10.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton10.TabIndex = 0
        '
        'SimpleButton9
        '
        Me.SimpleButton9.Appearance.BackColor = DevExpress.LookAndFeel.DXSkinColors.FillColors.Question
        Me.SimpleButton9.Appearance.Options.UseBackColor = True
        Me.SimpleButton9.Location = New System.Drawing.Point(293, 6)
        Me.SimpleButton9.Name = "SimpleButton9"
        Me.SimpleButton9.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton9.TabIndex = 0
        '
        'SimpleButton8
        '
        Me.SimpleButton8.Appearance.BackColor = DevExpress.LookAndFeel.DXSkinColors.FillColors.Primary
        Me.SimpleButton8.Appearance.Options.UseBackColor = True
        Me.SimpleButton8.Location = New System.Drawing.Point(257, 6)
        Me.SimpleButton8.Name = "SimpleButton8"
        Me.SimpleButton8.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton8.TabIndex = 0
        '
        'SimpleButton7
        '
        Me.SimpleButton7.Appearance.BackColor = DevExpress.LookAndFeel.DXSkinColors.FillColors.Success
        Me.SimpleButton7.Appearance.Options.UseBackColor = True
        Me.SimpleButton7.Location = New System.Drawing.Point(220, 6)
        Me.SimpleButton7.Name = "SimpleButton7"
        Me.SimpleButton7.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton7.TabIndex = 0
        '
        'SimpleButton6
        '
        Me.SimpleButton6.Appearance.BackColor = DevExpress.LookAndFeel.DXSkinColors.FillColors.Warning
        Me.SimpleButton6.Appearance.Options.UseBackColor = True
        Me.SimpleButton6.Location = New System.Drawing.Point(185, 6)
        Me.SimpleButton6.Name = "SimpleButton6"
        Me.SimpleButton6.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton6.TabIndex = 0
        '
        'SimpleButton5
        '
        Me.SimpleButton5.Appearance.BackColor = System.Drawing.Color.SandyBrown
        Me.SimpleButton5.Appearance.Options.UseBackColor = True
        Me.SimpleButton5.Location = New System.Drawing.Point(149, 6)
        Me.SimpleButton5.Name = "SimpleButton5"
        Me.SimpleButton5.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton5.TabIndex = 0
        '
        'SimpleButton4
        '
        Me.SimpleButton4.Appearance.BackColor = System.Drawing.Color.Salmon
        Me.SimpleButton4.Appearance.Options.UseBackColor = True
        Me.SimpleButton4.Location = New System.Drawing.Point(113, 6)
        Me.SimpleButton4.Name = "SimpleButton4"
        Me.SimpleButton4.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton4.TabIndex = 0
        '
        'SimpleButton3
        '
        Me.SimpleButton3.Appearance.BackColor = System.Drawing.Color.Gray
        Me.SimpleButton3.Appearance.Options.UseBackColor = True
        Me.SimpleButton3.Location = New System.Drawing.Point(77, 6)
        Me.SimpleButton3.Name = "SimpleButton3"
        Me.SimpleButton3.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton3.TabIndex = 0
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Appearance.BackColor = System.Drawing.Color.Red
        Me.SimpleButton2.Appearance.Options.UseBackColor = True
        Me.SimpleButton2.Location = New System.Drawing.Point(41, 6)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton2.TabIndex = 0
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.BackColor = System.Drawing.Color.Black
        Me.SimpleButton1.Appearance.Options.UseBackColor = True
        Me.SimpleButton1.Location = New System.Drawing.Point(5, 6)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(30, 12)
        Me.SimpleButton1.TabIndex = 0
        '
        'frmColors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(659, 52)
        Me.Controls.Add(Me.GroupControl1)
        Me.IconOptions.ShowIcon = False
        Me.Name = "frmColors"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton18 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton17 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton16 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton15 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton14 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton13 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton12 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton11 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton10 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton9 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton8 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton7 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton6 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
End Class
