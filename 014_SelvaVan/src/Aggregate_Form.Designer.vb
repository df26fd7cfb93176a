<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Aggregate_Form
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
        Dim TileItemElement1 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Aggregate_Form))
        Dim TileItemElement2 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement3 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement4 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement5 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement6 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement7 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement8 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement9 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemFrame1 As DevExpress.XtraEditors.TileItemFrame = New DevExpress.XtraEditors.TileItemFrame()
        Dim TileItemElement10 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemFrame2 As DevExpress.XtraEditors.TileItemFrame = New DevExpress.XtraEditors.TileItemFrame()
        Dim TileItemElement11 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement12 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement13 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement14 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement15 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement16 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement17 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement18 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement19 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement20 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement21 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement22 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement23 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement24 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Dim TileItemElement25 As DevExpress.XtraEditors.TileItemElement = New DevExpress.XtraEditors.TileItemElement()
        Me.TileControl1 = New DevExpress.XtraEditors.TileControl()
        Me.TileGroup5 = New DevExpress.XtraEditors.TileGroup()
        Me.TileItem5 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem4 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem1 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem2 = New DevExpress.XtraEditors.TileItem()
        Me.TileGroup2 = New DevExpress.XtraEditors.TileGroup()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.TileControl2 = New DevExpress.XtraEditors.TileControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.TileControl3 = New DevExpress.XtraEditors.TileControl()
        Me.TileGroup4 = New DevExpress.XtraEditors.TileGroup()
        Me.TileItem15 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem10 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem11 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem12 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem13 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem16 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem14 = New DevExpress.XtraEditors.TileItem()
        Me.TileItem9 = New DevExpress.XtraEditors.TileItem()
        Me.TileGroup1 = New DevExpress.XtraEditors.TileGroup()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TileControl1
        '
        Me.TileControl1.AllowItemHover = True
        Me.TileControl1.AllowSelectedItem = True
        Me.TileControl1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TileControl1.Groups.Add(Me.TileGroup5)
        Me.TileControl1.ItemCheckMode = DevExpress.XtraEditors.TileItemCheckMode.[Single]
        Me.TileControl1.ItemContentAnimation = DevExpress.XtraEditors.TileItemContentAnimationType.Fade
        Me.TileControl1.Location = New System.Drawing.Point(5, 5)
        Me.TileControl1.MaxId = 18
        Me.TileControl1.Name = "TileControl1"
        Me.TileControl1.Padding = New System.Windows.Forms.Padding(17, 18, 17, 18)
        Me.TileControl1.Size = New System.Drawing.Size(296, 318)
        Me.TileControl1.TabIndex = 0
        Me.TileControl1.Text = "TileControl1"
        '
        'TileGroup5
        '
        Me.TileGroup5.Items.Add(Me.TileItem5)
        Me.TileGroup5.Items.Add(Me.TileItem4)
        Me.TileGroup5.Items.Add(Me.TileItem1)
        Me.TileGroup5.Items.Add(Me.TileItem2)
        Me.TileGroup5.Name = "TileGroup5"
        '
        'TileItem5
        '
        TileItemElement1.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement1.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement1.Appearance.Normal.Options.UseFont = True
        TileItemElement1.Appearance.Normal.Options.UseForeColor = True
        TileItemElement1.ImageOptions.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        TileItemElement1.Text = "TileItem5"
        TileItemElement1.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement2.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement2.Appearance.Normal.Options.UseFont = True
        TileItemElement2.Text = "الصافي"
        TileItemElement2.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem5.Elements.Add(TileItemElement1)
        Me.TileItem5.Elements.Add(TileItemElement2)
        Me.TileItem5.Id = 14
        Me.TileItem5.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem5.Name = "TileItem5"
        '
        'TileItem4
        '
        TileItemElement3.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement3.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement3.Appearance.Normal.Options.UseFont = True
        TileItemElement3.Appearance.Normal.Options.UseForeColor = True
        TileItemElement3.ImageOptions.ImageUri.Uri = "arrows/movedown"
        TileItemElement3.Text = "TileItem4"
        TileItemElement3.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement4.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement4.Appearance.Normal.Options.UseFont = True
        TileItemElement4.Text = "مصروف"
        TileItemElement4.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem4.Elements.Add(TileItemElement3)
        Me.TileItem4.Elements.Add(TileItemElement4)
        Me.TileItem4.Id = 8
        Me.TileItem4.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem4.Name = "TileItem4"
        '
        'TileItem1
        '
        TileItemElement5.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement5.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement5.Appearance.Normal.Options.UseFont = True
        TileItemElement5.Appearance.Normal.Options.UseForeColor = True
        TileItemElement5.Text = "TileItem1"
        TileItemElement5.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement6.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement6.Appearance.Normal.Options.UseFont = True
        TileItemElement6.Text = "إيداع"
        TileItemElement6.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem1.Elements.Add(TileItemElement5)
        Me.TileItem1.Elements.Add(TileItemElement6)
        Me.TileItem1.Id = 12
        Me.TileItem1.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem1.Name = "TileItem1"
        '
        'TileItem2
        '
        TileItemElement7.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement7.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement7.Appearance.Normal.Options.UseFont = True
        TileItemElement7.Appearance.Normal.Options.UseForeColor = True
        TileItemElement7.Text = "TileItem2"
        TileItemElement7.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement8.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement8.Appearance.Normal.Options.UseFont = True
        TileItemElement8.Text = "شبكة"
        TileItemElement8.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem2.Elements.Add(TileItemElement7)
        Me.TileItem2.Elements.Add(TileItemElement8)
        Me.TileItem2.Id = 13
        Me.TileItem2.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem2.Name = "TileItem2"
        '
        'TileGroup2
        '
        Me.TileGroup2.Name = "TileGroup2"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Controls.Add(Me.TileControl1)
        Me.PanelControl1.Location = New System.Drawing.Point(416, 12)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(306, 333)
        Me.PanelControl1.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(124, 5)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(35, 20)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "اليوم "
        '
        'TileControl2
        '
        Me.TileControl2.AllowItemHover = True
        Me.TileControl2.AllowSelectedItem = True
        Me.TileControl2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TileControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TileControl2.Location = New System.Drawing.Point(0, 0)
        Me.TileControl2.Name = "TileControl2"
        Me.TileControl2.Size = New System.Drawing.Size(240, 150)
        Me.TileControl2.TabIndex = 0
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.LabelControl2)
        Me.PanelControl2.Controls.Add(Me.TileControl3)
        Me.PanelControl2.Location = New System.Drawing.Point(12, 12)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(296, 572)
        Me.PanelControl2.TabIndex = 2
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Location = New System.Drawing.Point(82, 2)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(114, 20)
        Me.LabelControl2.TabIndex = 3
        Me.LabelControl2.Text = "إجمالى  هذا الشهر"
        '
        'TileControl3
        '
        Me.TileControl3.AllowItemHover = True
        Me.TileControl3.AllowSelectedItem = True
        Me.TileControl3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TileControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TileControl3.Groups.Add(Me.TileGroup4)
        Me.TileControl3.ItemCheckMode = DevExpress.XtraEditors.TileItemCheckMode.[Single]
        Me.TileControl3.ItemContentAnimation = DevExpress.XtraEditors.TileItemContentAnimationType.Fade
        Me.TileControl3.Location = New System.Drawing.Point(3, 3)
        Me.TileControl3.MaxId = 28
        Me.TileControl3.Name = "TileControl3"
        Me.TileControl3.Padding = New System.Windows.Forms.Padding(17, 18, 17, 18)
        Me.TileControl3.Size = New System.Drawing.Size(290, 567)
        Me.TileControl3.TabIndex = 0
        Me.TileControl3.Text = "TileControl3"
        '
        'TileGroup4
        '
        Me.TileGroup4.Items.Add(Me.TileItem15)
        Me.TileGroup4.Items.Add(Me.TileItem10)
        Me.TileGroup4.Items.Add(Me.TileItem11)
        Me.TileGroup4.Items.Add(Me.TileItem12)
        Me.TileGroup4.Items.Add(Me.TileItem13)
        Me.TileGroup4.Items.Add(Me.TileItem16)
        Me.TileGroup4.Items.Add(Me.TileItem14)
        Me.TileGroup4.Name = "TileGroup4"
        '
        'TileItem15
        '
        Me.TileItem15.BackgroundImage = My.Resources.Resources.Heart_DarkOrange
        TileItemElement9.Appearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement9.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement9.Appearance.Normal.Options.UseBorderColor = True
        TileItemElement9.Appearance.Normal.Options.UseFont = True
        TileItemElement9.Appearance.Normal.Options.UseTextOptions = True
        TileItemElement9.Appearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TileItemElement9.ImageOptions.ImageAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement9.ImageOptions.SvgImage = CType(resources.GetObject("resource.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        TileItemElement9.Text = "شاشة الغرف"
        Me.TileItem15.Elements.Add(TileItemElement9)
        TileItemFrame1.BackgroundImage = My.Resources.Resources.Heart_DarkOrange
        TileItemElement10.Appearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement10.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement10.Appearance.Normal.Options.UseBorderColor = True
        TileItemElement10.Appearance.Normal.Options.UseFont = True
        TileItemElement10.Appearance.Normal.Options.UseTextOptions = True
        TileItemElement10.Appearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TileItemElement10.ImageOptions.ImageAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement10.ImageOptions.SvgImage = CType(resources.GetObject("resource.SvgImage1"), DevExpress.Utils.Svg.SvgImage)
        TileItemElement10.Text = "شاشة الغرف"
        TileItemFrame1.Elements.Add(TileItemElement10)
        TileItemElement11.Appearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement11.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement11.Appearance.Normal.Options.UseBorderColor = True
        TileItemElement11.Appearance.Normal.Options.UseFont = True
        TileItemElement11.Appearance.Normal.Options.UseTextOptions = True
        TileItemElement11.Appearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TileItemElement11.ImageOptions.ImageAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement11.ImageOptions.SvgImage = CType(resources.GetObject("resource.SvgImage2"), DevExpress.Utils.Svg.SvgImage)
        TileItemElement11.Text = "شاشة الغرف"
        TileItemFrame2.Elements.Add(TileItemElement11)
        Me.TileItem15.Frames.Add(TileItemFrame1)
        Me.TileItem15.Frames.Add(TileItemFrame2)
        Me.TileItem15.Id = 27
        Me.TileItem15.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem15.Name = "TileItem15"
        '
        'TileItem10
        '
        TileItemElement12.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement12.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement12.Appearance.Normal.Options.UseFont = True
        TileItemElement12.Appearance.Normal.Options.UseForeColor = True
        TileItemElement12.Text = "TileItem10"
        TileItemElement12.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement13.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement13.Appearance.Normal.Options.UseFont = True
        TileItemElement13.Text = "الصافي"
        TileItemElement13.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem10.Elements.Add(TileItemElement12)
        Me.TileItem10.Elements.Add(TileItemElement13)
        Me.TileItem10.Id = 18
        Me.TileItem10.Name = "TileItem10"
        '
        'TileItem11
        '
        TileItemElement14.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement14.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement14.Appearance.Normal.Options.UseFont = True
        TileItemElement14.Appearance.Normal.Options.UseForeColor = True
        TileItemElement14.Text = "TileItem11"
        TileItemElement14.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement15.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement15.Appearance.Normal.Options.UseFont = True
        TileItemElement15.Text = "الإيداع"
        TileItemElement15.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem11.Elements.Add(TileItemElement14)
        Me.TileItem11.Elements.Add(TileItemElement15)
        Me.TileItem11.Id = 19
        Me.TileItem11.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem11.Name = "TileItem11"
        '
        'TileItem12
        '
        TileItemElement16.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement16.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement16.Appearance.Normal.Options.UseFont = True
        TileItemElement16.Appearance.Normal.Options.UseForeColor = True
        TileItemElement16.Text = "TileItem12"
        TileItemElement16.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement17.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement17.Appearance.Normal.Options.UseFont = True
        TileItemElement17.Text = "المصروفات"
        TileItemElement17.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem12.Elements.Add(TileItemElement16)
        Me.TileItem12.Elements.Add(TileItemElement17)
        Me.TileItem12.Id = 20
        Me.TileItem12.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem12.Name = "TileItem12"
        '
        'TileItem13
        '
        TileItemElement18.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement18.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement18.Appearance.Normal.Options.UseFont = True
        TileItemElement18.Appearance.Normal.Options.UseForeColor = True
        TileItemElement18.Text = "TileItem13"
        TileItemElement18.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement19.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement19.Appearance.Normal.Options.UseFont = True
        TileItemElement19.Text = "الشبكة"
        TileItemElement19.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem13.Elements.Add(TileItemElement18)
        Me.TileItem13.Elements.Add(TileItemElement19)
        Me.TileItem13.Id = 21
        Me.TileItem13.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem13.Name = "TileItem13"
        '
        'TileItem16
        '
        TileItemElement20.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement20.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement20.Appearance.Normal.Options.UseFont = True
        TileItemElement20.Appearance.Normal.Options.UseForeColor = True
        TileItemElement20.Text = "TileItem16"
        TileItemElement20.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement21.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement21.Appearance.Normal.Options.UseFont = True
        TileItemElement21.Text = "بدون تأمين"
        TileItemElement21.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem16.Elements.Add(TileItemElement20)
        Me.TileItem16.Elements.Add(TileItemElement21)
        Me.TileItem16.Id = 24
        Me.TileItem16.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem16.Name = "TileItem16"
        '
        'TileItem14
        '
        TileItemElement22.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement22.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement22.Appearance.Normal.Options.UseFont = True
        TileItemElement22.Appearance.Normal.Options.UseForeColor = True
        TileItemElement22.Text = "TileItem14"
        TileItemElement22.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleLeft
        TileItemElement23.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement23.Appearance.Normal.Options.UseFont = True
        TileItemElement23.Text = "النقدي في اليد"
        Me.TileItem14.Elements.Add(TileItemElement22)
        Me.TileItem14.Elements.Add(TileItemElement23)
        Me.TileItem14.Id = 22
        Me.TileItem14.ItemSize = DevExpress.XtraEditors.TileItemSize.Large
        Me.TileItem14.Name = "TileItem14"
        '
        'TileItem9
        '
        TileItemElement24.AnchorOffset = New System.Drawing.Point(10, 10)
        TileItemElement24.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement24.Appearance.Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement24.Appearance.Normal.Options.UseFont = True
        TileItemElement24.Appearance.Normal.Options.UseForeColor = True
        TileItemElement24.Appearance.Pressed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        TileItemElement24.Appearance.Pressed.Options.UseForeColor = True
        TileItemElement24.ImageOptions.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        TileItemElement24.ImageOptions.ImageAlignment = DevExpress.XtraEditors.TileItemContentAlignment.BottomRight
        TileItemElement24.Text = "TileItem3"
        TileItemElement24.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter
        TileItemElement25.Appearance.Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TileItemElement25.Appearance.Normal.Options.UseFont = True
        TileItemElement25.Text = "إجمالى الأيراد"
        TileItemElement25.TextAlignment = DevExpress.XtraEditors.TileItemContentAlignment.TopCenter
        Me.TileItem9.Elements.Add(TileItemElement24)
        Me.TileItem9.Elements.Add(TileItemElement25)
        Me.TileItem9.Id = 7
        Me.TileItem9.ItemSize = DevExpress.XtraEditors.TileItemSize.Wide
        Me.TileItem9.Name = "TileItem9"
        '
        'TileGroup1
        '
        Me.TileGroup1.Name = "TileGroup1"
        '
        'Aggregate_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(756, 612)
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.PanelControl1)
        Me.IconOptions.ShowIcon = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Aggregate_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TileControl1 As DevExpress.XtraEditors.TileControl
    Friend WithEvents TileGroup2 As DevExpress.XtraEditors.TileGroup
    Friend WithEvents TileGroup5 As DevExpress.XtraEditors.TileGroup
    Friend WithEvents TileItem4 As DevExpress.XtraEditors.TileItem
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TileItem1 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem2 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem5 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileControl2 As DevExpress.XtraEditors.TileControl
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TileControl3 As DevExpress.XtraEditors.TileControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TileItem9 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileGroup1 As DevExpress.XtraEditors.TileGroup
    Friend WithEvents TileGroup4 As DevExpress.XtraEditors.TileGroup
    Friend WithEvents TileItem10 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem11 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem12 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem13 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem14 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem16 As DevExpress.XtraEditors.TileItem
    Friend WithEvents TileItem15 As DevExpress.XtraEditors.TileItem
End Class
