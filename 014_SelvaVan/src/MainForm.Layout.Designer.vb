''' <summary>
''' MainForm's layout. The first commit kept only the field declarations of this form; this
''' layout is written from them and from the code that uses them: the ribbon with the items whose
''' handlers exist, the status bar, the floor bar, and the room board (a GridControl with a
''' TileView over gDataset's Apartments table).
''' </summary>
Partial Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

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

    Private Function NewTileElement(column As DevExpress.XtraGrid.Columns.TileViewColumn, alignment As DevExpress.XtraEditors.TileItemContentAlignment, size As Single, bold As Boolean) As DevExpress.XtraGrid.Views.Tile.TileViewItemElement
        Dim element As New DevExpress.XtraGrid.Views.Tile.TileViewItemElement()
        element.Column = column
        element.TextAlignment = alignment
        element.Appearance.Normal.Font = New System.Drawing.Font("Tahoma", size, If(bold, System.Drawing.FontStyle.Bold, System.Drawing.FontStyle.Regular))
        element.Appearance.Normal.Options.UseFont = True
        Return element
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SplashScreenManager2 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(Global.SelvaVan.MyWaitForm), True, True)
        Me.SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(Global.SelvaVan.MyWaitForm), True, True)
        Me.شموس = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPage3 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.Reports = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup4 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup5 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup6 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup7 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup8 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonStatusBar1 = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.PictureBox2 = New DevExpress.XtraBars.BarButtonItem()
        Me.CheckInOut_LBL = New DevExpress.XtraBars.BarButtonItem()
        Me.CheckOut_LBL = New DevExpress.XtraBars.BarButtonItem()
        Me.CheckIn_LBL = New DevExpress.XtraBars.BarButtonItem()
        Me.Maintenance_LBL = New DevExpress.XtraBars.BarButtonItem()
        Me.Cleaning_LBL = New DevExpress.XtraBars.BarButtonItem()
        Me.TodayCheckOut_LBL = New DevExpress.XtraBars.BarButtonItem()
        Me.NotPaid_LBL = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTempRoom = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem11 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem12 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem13 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem14 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem15 = New DevExpress.XtraBars.BarButtonItem()
        Me.btnOtherLogin = New DevExpress.XtraBars.BarButtonItem()
        Me.btnRoomArrang = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTarget = New DevExpress.XtraBars.BarButtonItem()
        Me.btnYawmia = New DevExpress.XtraBars.BarButtonItem()
        Me.btn7esabat = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem16 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem17 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem20 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem21 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem22 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem23 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem24 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem25 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem26 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem27 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem28 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem30 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem31 = New DevExpress.XtraBars.BarButtonItem()
        Me.UserName_LBL = New DevExpress.XtraBars.BarStaticItem()
        Me.txtType = New DevExpress.XtraBars.BarStaticItem()
        Me.txtVersion = New DevExpress.XtraBars.BarStaticItem()
        Me.CheckOutTime_LBL = New DevExpress.XtraBars.BarStaticItem()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnTime = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBookingOnline = New DevExpress.XtraEditors.SimpleButton()
        Me.chkColor = New DevExpress.XtraEditors.CheckEdit()
        Me.CMB_YEAR = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CheckedComboBoxEdit1 = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit2 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit3 = New DevExpress.XtraEditors.PictureEdit()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxAPARTMENTS = New System.Windows.Forms.ComboBox()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.TileView1 = New DevExpress.XtraGrid.Views.Tile.TileView()
        Me.TileViewColumn1 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn2 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn3 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn4 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn5 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn6 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn7 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn8 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn9 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn10 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn11 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn12 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.TileViewColumn13 = New DevExpress.XtraGrid.Columns.TileViewColumn()
        Me.CMS1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.V = New System.Windows.Forms.ToolStripMenuItem()
        Me.C = New System.Windows.Forms.ToolStripMenuItem()
        Me.M = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAddRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAddRefund = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRebooking = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCancelRoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDefaultColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRoomColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnChangeRoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTourism = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRoomBookingList = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAddService = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Clock_TMR = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TopPanel = New System.Windows.Forms.Panel()
        CType(Me.شموس, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TileView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMS1.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ribbon items
        '
        Me.PictureBox2.Caption = "تحديث"
        Me.PictureBox2.Id = 1
        Me.PictureBox2.Name = "PictureBox2"
        Me.CheckInOut_LBL.Caption = "الكل"
        Me.CheckInOut_LBL.Id = 2
        Me.CheckInOut_LBL.Name = "CheckInOut_LBL"
        Me.CheckOut_LBL.Caption = "مشغول"
        Me.CheckOut_LBL.Id = 3
        Me.CheckOut_LBL.Name = "CheckOut_LBL"
        Me.CheckIn_LBL.Caption = "شاغر"
        Me.CheckIn_LBL.Id = 4
        Me.CheckIn_LBL.Name = "CheckIn_LBL"
        Me.Maintenance_LBL.Caption = "صيانة"
        Me.Maintenance_LBL.Id = 5
        Me.Maintenance_LBL.Name = "Maintenance_LBL"
        Me.Cleaning_LBL.Caption = "تنظيف"
        Me.Cleaning_LBL.Id = 6
        Me.Cleaning_LBL.Name = "Cleaning_LBL"
        Me.TodayCheckOut_LBL.Caption = "مغادرة اليوم"
        Me.TodayCheckOut_LBL.Id = 7
        Me.TodayCheckOut_LBL.Name = "TodayCheckOut_LBL"
        Me.NotPaid_LBL.Caption = "غير مدفوع"
        Me.NotPaid_LBL.Id = 8
        Me.NotPaid_LBL.Name = "NotPaid_LBL"
        Me.btnTempRoom.Caption = "مؤقت"
        Me.btnTempRoom.Id = 9
        Me.btnTempRoom.Name = "btnTempRoom"
        Me.BarButtonItem1.Caption = "إيداع بنكي"
        Me.BarButtonItem1.Id = 10
        Me.BarButtonItem1.Name = "BarButtonItem1"
        Me.BarButtonItem2.Caption = "المصروفات"
        Me.BarButtonItem2.Id = 11
        Me.BarButtonItem2.Name = "BarButtonItem2"
        Me.BarButtonItem3.Caption = "رفع البيانات"
        Me.BarButtonItem3.Id = 12
        Me.BarButtonItem3.Name = "BarButtonItem3"
        Me.BarButtonItem6.Caption = "التقارير"
        Me.BarButtonItem6.Id = 13
        Me.BarButtonItem6.Name = "BarButtonItem6"
        Me.BarButtonItem7.Caption = "تقارير الفرع"
        Me.BarButtonItem7.Id = 14
        Me.BarButtonItem7.Name = "BarButtonItem7"
        Me.BarButtonItem8.Caption = "ترتيب الغرف"
        Me.BarButtonItem8.Id = 15
        Me.BarButtonItem8.Name = "BarButtonItem8"
        Me.BarButtonItem9.Caption = "سندات القبض"
        Me.BarButtonItem9.Id = 16
        Me.BarButtonItem9.Name = "BarButtonItem9"
        Me.BarButtonItem10.Caption = "المرتجعات"
        Me.BarButtonItem10.Id = 17
        Me.BarButtonItem10.Name = "BarButtonItem10"
        Me.BarButtonItem11.Caption = "الحجوزات اليومية"
        Me.BarButtonItem11.Id = 18
        Me.BarButtonItem11.Name = "BarButtonItem11"
        Me.BarButtonItem12.Caption = "بحث عن نزيل"
        Me.BarButtonItem12.Id = 19
        Me.BarButtonItem12.Name = "BarButtonItem12"
        Me.BarButtonItem13.Caption = "إضافة المستهدف"
        Me.BarButtonItem13.Id = 20
        Me.BarButtonItem13.Name = "BarButtonItem13"
        Me.BarButtonItem14.Caption = "المستهدف"
        Me.BarButtonItem14.Id = 21
        Me.BarButtonItem14.Name = "BarButtonItem14"
        Me.BarButtonItem15.Caption = "أسعار الغرف"
        Me.BarButtonItem15.Id = 22
        Me.BarButtonItem15.Name = "BarButtonItem15"
        Me.btnOtherLogin.Caption = "تبديل المستخدم"
        Me.btnOtherLogin.Id = 23
        Me.btnOtherLogin.Name = "btnOtherLogin"
        Me.btnRoomArrang.Caption = "ترتيب"
        Me.btnRoomArrang.Id = 24
        Me.btnRoomArrang.Name = "btnRoomArrang"
        Me.btnTarget.Caption = "المستهدف"
        Me.btnTarget.Id = 25
        Me.btnTarget.Name = "btnTarget"
        Me.btnYawmia.Caption = "اليومية"
        Me.btnYawmia.Id = 26
        Me.btnYawmia.Name = "btnYawmia"
        Me.btn7esabat.Caption = "تقرير الحسابات"
        Me.btn7esabat.Id = 31
        Me.btn7esabat.Name = "btn7esabat"
        'the numbered items: the branch screens, captioned with their own titles
        Me.BarButtonItem16.Caption = "عدد مرات الحجز لكل شقة"
        Me.BarButtonItem16.Id = 32
        Me.BarButtonItem16.Name = "BarButtonItem16"
        Me.BarButtonItem17.Caption = "شاشة المغادرين في فترة"
        Me.BarButtonItem17.Id = 33
        Me.BarButtonItem17.Name = "BarButtonItem17"
        Me.BarButtonItem20.Caption = "إحصائيات خفيفة"
        Me.BarButtonItem20.Id = 34
        Me.BarButtonItem20.Name = "BarButtonItem20"
        Me.BarButtonItem21.Caption = "إجمالى هذا الشهر"
        Me.BarButtonItem21.Id = 35
        Me.BarButtonItem21.Name = "BarButtonItem21"
        Me.BarButtonItem22.Caption = "شاشة الرصد السياحى"
        Me.BarButtonItem22.Id = 36
        Me.BarButtonItem22.Name = "BarButtonItem22"
        Me.BarButtonItem23.Caption = "شاشة المبيعات"
        Me.BarButtonItem23.Id = 37
        Me.BarButtonItem23.Name = "BarButtonItem23"
        Me.BarButtonItem24.Caption = "إضافة فاتورة مشتريات الغاز"
        Me.BarButtonItem24.Id = 38
        Me.BarButtonItem24.Name = "BarButtonItem24"
        Me.BarButtonItem25.Caption = "NTMP_Form"
        Me.BarButtonItem25.Id = 39
        Me.BarButtonItem25.Name = "BarButtonItem25"
        Me.BarButtonItem26.Caption = "fensatro"
        Me.BarButtonItem26.Id = 40
        Me.BarButtonItem26.Name = "BarButtonItem26"
        Me.BarButtonItem27.Caption = "إخفاء الغرفة"
        Me.BarButtonItem27.Id = 41
        Me.BarButtonItem27.Name = "BarButtonItem27"
        Me.BarButtonItem28.Caption = "سجل العمليات"
        Me.BarButtonItem28.Id = 42
        Me.BarButtonItem28.Name = "BarButtonItem28"
        Me.BarButtonItem30.Caption = "SyncUp"
        Me.BarButtonItem30.Id = 43
        Me.BarButtonItem30.Name = "BarButtonItem30"
        Me.BarButtonItem31.Caption = "FormConvert"
        Me.BarButtonItem31.Id = 44
        Me.BarButtonItem31.Name = "BarButtonItem31"
        Me.UserName_LBL.Id = 27
        Me.UserName_LBL.Name = "UserName_LBL"
        Me.txtType.Id = 28
        Me.txtType.Name = "txtType"
        Me.txtVersion.Id = 29
        Me.txtVersion.Name = "txtVersion"
        Me.CheckOutTime_LBL.Id = 30
        Me.CheckOutTime_LBL.Name = "CheckOutTime_LBL"
        '
        'شموس (the ribbon)
        '
        Me.شموس.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.PictureBox2, Me.CheckInOut_LBL, Me.CheckOut_LBL, Me.CheckIn_LBL, Me.Maintenance_LBL, Me.Cleaning_LBL, Me.TodayCheckOut_LBL, Me.NotPaid_LBL, Me.btnTempRoom, Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItem3, Me.BarButtonItem6, Me.BarButtonItem7, Me.BarButtonItem8, Me.BarButtonItem9, Me.BarButtonItem10, Me.BarButtonItem11, Me.BarButtonItem12, Me.BarButtonItem13, Me.BarButtonItem14, Me.BarButtonItem15, Me.btnOtherLogin, Me.btnRoomArrang, Me.btnTarget, Me.btnYawmia, Me.UserName_LBL, Me.txtType, Me.txtVersion, Me.CheckOutTime_LBL, Me.btn7esabat, Me.BarButtonItem16, Me.BarButtonItem17, Me.BarButtonItem20, Me.BarButtonItem21, Me.BarButtonItem22, Me.BarButtonItem23, Me.BarButtonItem24, Me.BarButtonItem25, Me.BarButtonItem26, Me.BarButtonItem27, Me.BarButtonItem28, Me.BarButtonItem30, Me.BarButtonItem31})
        Me.شموس.Location = New System.Drawing.Point(0, 0)
        Me.شموس.MaxItemId = 45
        Me.شموس.Name = "شموس"
        Me.شموس.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage2, Me.RibbonPage3, Me.Reports})
        Me.شموس.StatusBar = Me.RibbonStatusBar1
        '
        'RibbonPage1: the room board
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "الغرف"
        Me.RibbonPageGroup1.ItemLinks.Add(Me.PictureBox2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.btnTempRoom)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "اللوحة"
        Me.RibbonPageGroup2.ItemLinks.Add(Me.CheckInOut_LBL)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.CheckOut_LBL)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.CheckIn_LBL)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.Maintenance_LBL)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.Cleaning_LBL)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.TodayCheckOut_LBL)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.NotPaid_LBL)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "الحالة"
        '
        'RibbonPage2: money and guests
        '
        Me.RibbonPage2.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup3, Me.RibbonPageGroup4})
        Me.RibbonPage2.Name = "RibbonPage2"
        Me.RibbonPage2.Text = "الحسابات"
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem1)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem2)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem9)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem10)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem23)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.BarButtonItem24)
        Me.RibbonPageGroup3.Name = "RibbonPageGroup3"
        Me.RibbonPageGroup3.Text = "السندات"
        Me.RibbonPageGroup4.ItemLinks.Add(Me.BarButtonItem11)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.BarButtonItem12)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.BarButtonItem25)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.BarButtonItem26)
        Me.RibbonPageGroup4.Name = "RibbonPageGroup4"
        Me.RibbonPageGroup4.Text = "النزلاء"
        '
        'RibbonPage3: settings and targets
        '
        Me.RibbonPage3.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup5, Me.RibbonPageGroup6})
        Me.RibbonPage3.Name = "RibbonPage3"
        Me.RibbonPage3.Text = "الإعدادات"
        Me.RibbonPageGroup5.ItemLinks.Add(Me.BarButtonItem8)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.BarButtonItem15)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.BarButtonItem27)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.BarButtonItem13)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.BarButtonItem14)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.btnTarget)
        Me.RibbonPageGroup5.Name = "RibbonPageGroup5"
        Me.RibbonPageGroup5.Text = "الفرع"
        Me.RibbonPageGroup6.ItemLinks.Add(Me.BarButtonItem3)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.btnOtherLogin)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.BarButtonItem28)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.BarButtonItem30)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.BarButtonItem31)
        Me.RibbonPageGroup6.Name = "RibbonPageGroup6"
        Me.RibbonPageGroup6.Text = "النظام"
        '
        'Reports
        '
        Me.Reports.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup7, Me.RibbonPageGroup8})
        Me.Reports.Name = "Reports"
        Me.Reports.Text = "التقارير"
        Me.RibbonPageGroup7.ItemLinks.Add(Me.BarButtonItem6)
        Me.RibbonPageGroup7.ItemLinks.Add(Me.BarButtonItem7)
        Me.RibbonPageGroup7.ItemLinks.Add(Me.btn7esabat)
        Me.RibbonPageGroup7.Name = "RibbonPageGroup7"
        Me.RibbonPageGroup7.Text = "التقارير"
        'RibbonPageGroup8: the daily report and the branch's statistics, enabled by gFlag4 as btnYawmia is
        Me.RibbonPageGroup8.ItemLinks.Add(Me.btnYawmia)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarButtonItem16)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarButtonItem17)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarButtonItem20)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarButtonItem21)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarButtonItem22)
        Me.RibbonPageGroup8.Name = "RibbonPageGroup8"
        Me.RibbonPageGroup8.Text = "اليومية"
        '
        'RibbonStatusBar1
        '
        Me.RibbonStatusBar1.ItemLinks.Add(Me.UserName_LBL)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.txtType)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.txtVersion)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.CheckOutTime_LBL)
        Me.RibbonStatusBar1.Name = "RibbonStatusBar1"
        Me.RibbonStatusBar1.Ribbon = Me.شموس
        '
        'TopPanel: floors, year, clock, online bookings
        '
        Me.TopPanel.Controls.Add(Me.FlowLayoutPanel1)
        Me.TopPanel.Controls.Add(Me.CMB_YEAR)
        Me.TopPanel.Controls.Add(Me.btnBookingOnline)
        Me.TopPanel.Controls.Add(Me.btnTime)
        Me.TopPanel.Controls.Add(Me.chkColor)
        Me.TopPanel.Controls.Add(Me.Label2)
        Me.TopPanel.Controls.Add(Me.CheckedComboBoxEdit1)
        Me.TopPanel.Controls.Add(Me.PictureEdit1)
        Me.TopPanel.Controls.Add(Me.PictureEdit2)
        Me.TopPanel.Controls.Add(Me.PictureEdit3)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Height = 34
        Me.TopPanel.Name = "TopPanel"
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.CMB_YEAR.Dock = System.Windows.Forms.DockStyle.Left
        Me.CMB_YEAR.Name = "CMB_YEAR"
        Me.CMB_YEAR.Size = New System.Drawing.Size(90, 22)
        Me.btnBookingOnline.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBookingOnline.Name = "btnBookingOnline"
        Me.btnBookingOnline.Size = New System.Drawing.Size(50, 30)
        Me.btnTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(190, 30)
        Me.chkColor.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Properties.Caption = "ألوان الإيجار"
        Me.chkColor.Size = New System.Drawing.Size(110, 30)
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 30)
        'the branch filter (fillcomboxEdit) and the platforms' pictures: NTMP (shown on its staging), the tourism monitoring platform, Shomoos
        Me.CheckedComboBoxEdit1.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckedComboBoxEdit1.Name = "CheckedComboBoxEdit1"
        Me.CheckedComboBoxEdit1.Size = New System.Drawing.Size(160, 22)
        Me.PictureEdit1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Size = New System.Drawing.Size(34, 30)
        Me.PictureEdit1.Visible = False
        Me.PictureEdit2.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureEdit2.Name = "PictureEdit2"
        Me.PictureEdit2.Size = New System.Drawing.Size(34, 30)
        Me.PictureEdit3.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureEdit3.Name = "PictureEdit3"
        Me.PictureEdit3.Size = New System.Drawing.Size(34, 30)
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureEdit2.Properties.Appearance.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PictureEdit3.Properties.Appearance.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label1.Name = "Label1"
        Me.Label1.Visible = False
        Me.cbxAPARTMENTS.Name = "cbxAPARTMENTS"
        Me.cbxAPARTMENTS.Visible = False
        '
        'TileView1 columns (the fields of the Apartments table the tiles and handlers read)
        '
        Me.TileViewColumn1.FieldName = "a_name"
        Me.TileViewColumn1.Name = "TileViewColumn1"
        Me.TileViewColumn1.Visible = True
        Me.TileViewColumn2.FieldName = "atype_name"
        Me.TileViewColumn2.Name = "TileViewColumn2"
        Me.TileViewColumn2.Visible = True
        Me.TileViewColumn3.FieldName = "ch_name"
        Me.TileViewColumn3.Name = "TileViewColumn3"
        Me.TileViewColumn3.Visible = True
        Me.TileViewColumn4.FieldName = "GToDate"
        Me.TileViewColumn4.Name = "TileViewColumn4"
        Me.TileViewColumn4.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TileViewColumn4.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.TileViewColumn4.Visible = True
        Me.TileViewColumn5.FieldName = "NET"
        Me.TileViewColumn5.Name = "TileViewColumn5"
        Me.TileViewColumn5.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.TileViewColumn5.DisplayFormat.FormatString = "n2"
        Me.TileViewColumn5.Visible = True
        Me.TileViewColumn6.FieldName = "a_status"
        Me.TileViewColumn6.Name = "TileViewColumn6"
        Me.TileViewColumn6.Visible = True
        Me.TileViewColumn7.FieldName = "a_id"
        Me.TileViewColumn7.Name = "TileViewColumn7"
        Me.TileViewColumn8.FieldName = "Booking_id"
        Me.TileViewColumn8.Name = "TileViewColumn8"
        Me.TileViewColumn9.FieldName = "Customer_id"
        Me.TileViewColumn9.Name = "TileViewColumn9"
        Me.TileViewColumn10.FieldName = "fromdate"
        Me.TileViewColumn10.Name = "TileViewColumn10"
        Me.TileViewColumn11.FieldName = "rental_n"
        Me.TileViewColumn11.Name = "TileViewColumn11"
        Me.TileViewColumn12.FieldName = "atype_id"
        Me.TileViewColumn12.Name = "TileViewColumn12"
        Me.TileViewColumn13.FieldName = "a_floorId"
        Me.TileViewColumn13.Name = "TileViewColumn13"
        '
        'TileView1: one tile a room; element 0 is the room name and element 5 its status
        '
        Me.TileView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.TileViewColumn1, Me.TileViewColumn2, Me.TileViewColumn3, Me.TileViewColumn4, Me.TileViewColumn5, Me.TileViewColumn6, Me.TileViewColumn7, Me.TileViewColumn8, Me.TileViewColumn9, Me.TileViewColumn10, Me.TileViewColumn11, Me.TileViewColumn12, Me.TileViewColumn13})
        Me.TileView1.GridControl = Me.GridControl1
        Me.TileView1.Name = "TileView1"
        Me.TileView1.OptionsTiles.ItemSize = New System.Drawing.Size(150, 100)
        Me.TileView1.TileTemplate.Add(NewTileElement(Me.TileViewColumn1, DevExpress.XtraEditors.TileItemContentAlignment.TopRight, 14.0F, True))
        Me.TileView1.TileTemplate.Add(NewTileElement(Me.TileViewColumn2, DevExpress.XtraEditors.TileItemContentAlignment.TopLeft, 8.0F, False))
        Me.TileView1.TileTemplate.Add(NewTileElement(Me.TileViewColumn3, DevExpress.XtraEditors.TileItemContentAlignment.MiddleCenter, 9.0F, False))
        Me.TileView1.TileTemplate.Add(NewTileElement(Me.TileViewColumn4, DevExpress.XtraEditors.TileItemContentAlignment.BottomRight, 8.0F, False))
        Me.TileView1.TileTemplate.Add(NewTileElement(Me.TileViewColumn5, DevExpress.XtraEditors.TileItemContentAlignment.BottomLeft, 8.0F, True))
        Me.TileView1.TileTemplate.Add(NewTileElement(Me.TileViewColumn6, DevExpress.XtraEditors.TileItemContentAlignment.BottomCenter, 8.0F, False))
        '
        'GridControl1: the room board
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.MainView = Me.TileView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.TileView1})
        '
        'CMS1: the room menu (right-click on a tile)
        '
        Me.CMS1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.V, Me.C, Me.M, Me.btn, Me.btnAddRec, Me.btnAddRefund, Me.btnRebooking, Me.btnChangeRoom, Me.btnCancelRoom, Me.btnDefaultColor, Me.btnRoomColor, Me.btnTourism, Me.btnRoomBookingList, Me.btnAddService})
        Me.CMS1.Name = "CMS1"
        Me.CMS1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.V.Name = "V"
        Me.V.Text = "شاغر"
        Me.C.Name = "C"
        Me.C.Text = "تنظيف"
        Me.M.Name = "M"
        Me.M.Text = "صيانة"
        Me.btn.Name = "btn"
        Me.btn.Text = "مؤقت"
        Me.btnAddRec.Name = "btnAddRec"
        Me.btnAddRec.Text = "سند قبض"
        Me.btnAddRefund.Name = "btnAddRefund"
        Me.btnAddRefund.Text = "سند صرف"
        Me.btnRebooking.Name = "btnRebooking"
        Me.btnRebooking.Text = "نقل النزيل"
        Me.btnChangeRoom.Name = "btnChangeRoom"
        Me.btnChangeRoom.Text = "تحويل حساب غرفة"
        Me.btnCancelRoom.Name = "btnCancelRoom"
        Me.btnCancelRoom.Text = "تسجيل المغادرة"
        Me.btnDefaultColor.Name = "btnDefaultColor"
        Me.btnDefaultColor.Text = "اللون الافتراضي"
        Me.btnRoomColor.Name = "btnRoomColor"
        Me.btnRoomColor.Text = "لون الغرفة"
        Me.btnTourism.Name = "btnTourism"
        Me.btnTourism.Text = "السياحة"
        Me.btnRoomBookingList.Name = "btnRoomBookingList"
        Me.btnRoomBookingList.Text = "حجوزات الغرفة"
        Me.btnAddService.Name = "btnAddService"
        Me.btnAddService.Text = "إضافة خدمة"
        '
        'timers: Timer1 drives the clock; Clock_TMR is stopped by Load
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        Me.Clock_TMR.Interval = 60000
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0F, 13.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.RibbonStatusBar1)
        Me.Controls.Add(Me.شموس)
        Me.Name = "MainForm"
        Me.Ribbon = Me.شموس
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusBar = Me.RibbonStatusBar1
        Me.Text = "SelvaVan"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.شموس, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TileView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMS1.ResumeLayout(False)
        Me.TopPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TopPanel As System.Windows.Forms.Panel
End Class
