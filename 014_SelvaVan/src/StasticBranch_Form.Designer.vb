<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StasticBranch_Form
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
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.btnYear2024 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.btnYear2019 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.btnYear2020 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.btnYear2021 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.btnYear2023 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.btnYear2022 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Guna2NotificationPaint1 = New Guna.UI2.WinForms.Guna2NotificationPaint(Me.components)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelControl1.Appearance.BorderColor = System.Drawing.Color.Tan
        Me.PanelControl1.Appearance.Options.UseBorderColor = True
        Me.PanelControl1.Controls.Add(Me.GridControl1)
        Me.PanelControl1.Controls.Add(Me.PanelControl2)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel2)
        Me.PanelControl1.Controls.Add(Me.FlowLayoutPanel1)
        Me.PanelControl1.Location = New System.Drawing.Point(12, 19)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1150, 717)
        Me.PanelControl1.TabIndex = 0
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GridControl1.Location = New System.Drawing.Point(2, 515)
        Me.GridControl1.LookAndFeel.SkinName = "Coffee"
        Me.GridControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GridControl1.Size = New System.Drawing.Size(1146, 200)
        Me.GridControl1.TabIndex = 4
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        Me.GridControl1.Visible = False
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowSort = False
        Me.GridView1.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'PanelControl2
        '
        Me.PanelControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.btnYear2024)
        Me.PanelControl2.Controls.Add(Me.btnYear2019)
        Me.PanelControl2.Controls.Add(Me.btnYear2020)
        Me.PanelControl2.Controls.Add(Me.btnYear2021)
        Me.PanelControl2.Controls.Add(Me.btnYear2023)
        Me.PanelControl2.Controls.Add(Me.btnYear2022)
        Me.PanelControl2.Location = New System.Drawing.Point(14, 5)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(1110, 91)
        Me.PanelControl2.TabIndex = 3
        '
        'btnYear2024
        '
        Me.btnYear2024.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2024.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2024.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.btnYear2024.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnYear2024.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYear2024.ForeColor = System.Drawing.Color.White
        Me.btnYear2024.Location = New System.Drawing.Point(284, 14)
        Me.btnYear2024.Name = "btnYear2024"
        Me.btnYear2024.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.btnYear2024.Size = New System.Drawing.Size(77, 63)
        Me.btnYear2024.TabIndex = 0
        Me.btnYear2024.Text = "2024"
        '
        'btnYear2019
        '
        Me.btnYear2019.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2019.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2019.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.btnYear2019.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnYear2019.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYear2019.ForeColor = System.Drawing.Color.White
        Me.btnYear2019.Location = New System.Drawing.Point(800, 14)
        Me.btnYear2019.Name = "btnYear2019"
        Me.btnYear2019.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.btnYear2019.Size = New System.Drawing.Size(77, 63)
        Me.btnYear2019.TabIndex = 0
        Me.btnYear2019.Text = "2019"
        '
        'btnYear2020
        '
        Me.btnYear2020.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2020.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2020.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.btnYear2020.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnYear2020.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYear2020.ForeColor = System.Drawing.Color.White
        Me.btnYear2020.Location = New System.Drawing.Point(693, 14)
        Me.btnYear2020.Name = "btnYear2020"
        Me.btnYear2020.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.btnYear2020.Size = New System.Drawing.Size(77, 63)
        Me.btnYear2020.TabIndex = 0
        Me.btnYear2020.Text = "2020"
        '
        'btnYear2021
        '
        Me.btnYear2021.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2021.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2021.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.btnYear2021.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnYear2021.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYear2021.ForeColor = System.Drawing.Color.White
        Me.btnYear2021.Location = New System.Drawing.Point(589, 14)
        Me.btnYear2021.Name = "btnYear2021"
        Me.btnYear2021.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.btnYear2021.Size = New System.Drawing.Size(77, 63)
        Me.btnYear2021.TabIndex = 0
        Me.btnYear2021.Text = "2021"
        '
        'btnYear2023
        '
        Me.btnYear2023.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2023.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2023.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.btnYear2023.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnYear2023.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYear2023.ForeColor = System.Drawing.Color.White
        Me.btnYear2023.Location = New System.Drawing.Point(386, 14)
        Me.btnYear2023.Name = "btnYear2023"
        Me.btnYear2023.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.btnYear2023.Size = New System.Drawing.Size(77, 63)
        Me.btnYear2023.TabIndex = 0
        Me.btnYear2023.Text = "2023"
        '
        'btnYear2022
        '
        Me.btnYear2022.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2022.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.btnYear2022.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.btnYear2022.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnYear2022.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYear2022.ForeColor = System.Drawing.Color.White
        Me.btnYear2022.Location = New System.Drawing.Point(491, 14)
        Me.btnYear2022.Name = "btnYear2022"
        Me.btnYear2022.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.btnYear2022.Size = New System.Drawing.Size(77, 63)
        Me.btnYear2022.TabIndex = 0
        Me.btnYear2022.Text = "2022"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(14, 256)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(1115, 253)
        Me.FlowLayoutPanel2.TabIndex = 2
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(14, 102)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1110, 148)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'StasticBranch_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1197, 747)
        Me.Controls.Add(Me.PanelControl1)
        Me.IconOptions.ShowIcon = False
        Me.Name = "StasticBranch_Form"
        Me.Text = "إحصائيات خفيفة"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnYear2024 As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents btnYear2023 As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents btnYear2022 As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents btnYear2021 As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents btnYear2020 As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents btnYear2019 As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Guna2NotificationPaint1 As Guna.UI2.WinForms.Guna2NotificationPaint
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
End Class
