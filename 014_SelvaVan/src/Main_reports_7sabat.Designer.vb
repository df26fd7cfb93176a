<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_reports_7sabat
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

    ' The accounts department's report hub: the period and the building (its database) above, the report buttons at the side, the viewer in the middle.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.PrintPreviewBarItem27 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.PrintPreviewRibbonPageGroup3 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup4 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup6 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup7 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.PrintPreviewRibbonPageGroup8 = New DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup()
        Me.RibbonStatusBar1 = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.From_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.ToDate_dtp = New DevExpress.XtraEditors.DateEdit()
        Me.cbDataBase = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.SearchLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.btnDaily_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnIncome_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnExpense_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBank_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnNetwork_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnLedger_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCMonth = New DevExpress.XtraEditors.SimpleButton()
        Me.btnMogha_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCheckOutCust = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCheckINCust = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBooking = New DevExpress.XtraEditors.SimpleButton()
        Me.btnRefund_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBaladi_rpt = New DevExpress.XtraEditors.SimpleButton()
        Me.DocumentViewer1 = New DevExpress.XtraPrinting.Preview.DocumentViewer()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        Me.GroupControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.PrintPreviewBarItem27})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 2
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RibbonControl1.Size = New System.Drawing.Size(1100, 110)
        Me.RibbonControl1.StatusBar = Me.RibbonStatusBar1
        '
        'PrintPreviewBarItem27
        '
        Me.PrintPreviewBarItem27.Caption = "إغلاق"
        Me.PrintPreviewBarItem27.Id = 1
        Me.PrintPreviewBarItem27.Name = "PrintPreviewBarItem27"
        Me.PrintPreviewBarItem27.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ClosePreview
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.PrintPreviewRibbonPageGroup3, Me.PrintPreviewRibbonPageGroup4, Me.PrintPreviewRibbonPageGroup6, Me.PrintPreviewRibbonPageGroup7, Me.PrintPreviewRibbonPageGroup8})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "معاينة الطباعة"
        '
        'PrintPreviewRibbonPageGroup3
        '
        Me.PrintPreviewRibbonPageGroup3.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.PageSetup
        Me.PrintPreviewRibbonPageGroup3.Name = "PrintPreviewRibbonPageGroup3"
        Me.PrintPreviewRibbonPageGroup3.Text = "إعداد الصفحة"
        '
        'PrintPreviewRibbonPageGroup4
        '
        Me.PrintPreviewRibbonPageGroup4.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.Navigation
        Me.PrintPreviewRibbonPageGroup4.Name = "PrintPreviewRibbonPageGroup4"
        Me.PrintPreviewRibbonPageGroup4.Text = "التنقل"
        '
        'PrintPreviewRibbonPageGroup6
        '
        Me.PrintPreviewRibbonPageGroup6.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.Background
        Me.PrintPreviewRibbonPageGroup6.Name = "PrintPreviewRibbonPageGroup6"
        Me.PrintPreviewRibbonPageGroup6.Text = "الخلفية"
        '
        'PrintPreviewRibbonPageGroup7
        '
        Me.PrintPreviewRibbonPageGroup7.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.Export
        Me.PrintPreviewRibbonPageGroup7.Name = "PrintPreviewRibbonPageGroup7"
        Me.PrintPreviewRibbonPageGroup7.Text = "تصدير"
        '
        'PrintPreviewRibbonPageGroup8
        '
        Me.PrintPreviewRibbonPageGroup8.ItemLinks.Add(Me.PrintPreviewBarItem27)
        Me.PrintPreviewRibbonPageGroup8.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.Close
        Me.PrintPreviewRibbonPageGroup8.Name = "PrintPreviewRibbonPageGroup8"
        Me.PrintPreviewRibbonPageGroup8.Text = "إغلاق"
        '
        'RibbonStatusBar1
        '
        Me.RibbonStatusBar1.Location = New System.Drawing.Point(0, 678)
        Me.RibbonStatusBar1.Name = "RibbonStatusBar1"
        Me.RibbonStatusBar1.Ribbon = Me.RibbonControl1
        Me.RibbonStatusBar1.Size = New System.Drawing.Size(1100, 22)
        '
        'GroupControl2
        '
        Me.GroupControl2.Controls.Add(Me.cbDataBase)
        Me.GroupControl2.Controls.Add(Me.ToDate_dtp)
        Me.GroupControl2.Controls.Add(Me.LabelControl2)
        Me.GroupControl2.Controls.Add(Me.From_dtp)
        Me.GroupControl2.Controls.Add(Me.LabelControl1)
        Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl2.Location = New System.Drawing.Point(0, 110)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupControl2.Size = New System.Drawing.Size(1100, 56)
        Me.GroupControl2.TabIndex = 1
        Me.GroupControl2.Text = "الفترة"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(1040, 27)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(40, 15)
        Me.LabelControl1.Text = "من"
        '
        'From_dtp
        '
        Me.From_dtp.EditValue = Nothing
        Me.From_dtp.Location = New System.Drawing.Point(930, 24)
        Me.From_dtp.Name = "From_dtp"
        Me.From_dtp.Size = New System.Drawing.Size(110, 22)
        Me.From_dtp.TabIndex = 0
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(880, 27)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(40, 15)
        Me.LabelControl2.Text = "إلى"
        '
        'ToDate_dtp
        '
        Me.ToDate_dtp.EditValue = Nothing
        Me.ToDate_dtp.Location = New System.Drawing.Point(770, 24)
        Me.ToDate_dtp.Name = "ToDate_dtp"
        Me.ToDate_dtp.Size = New System.Drawing.Size(110, 22)
        Me.ToDate_dtp.TabIndex = 1
        '
        'cbDataBase
        '
        Me.cbDataBase.EditValue = Nothing
        Me.cbDataBase.Location = New System.Drawing.Point(600, 24)
        Me.cbDataBase.Name = "cbDataBase"
        Me.cbDataBase.Properties.NullText = "[اختر العمارة]"
        Me.cbDataBase.Properties.PopupView = Me.SearchLookUpEdit1View
        Me.cbDataBase.Size = New System.Drawing.Size(160, 22)
        Me.cbDataBase.TabIndex = 2
        '
        'SearchLookUpEdit1View
        '
        Me.SearchLookUpEdit1View.Name = "SearchLookUpEdit1View"
        Me.SearchLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.SearchLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.btnBaladi_rpt)
        Me.GroupControl1.Controls.Add(Me.btnRefund_rpt)
        Me.GroupControl1.Controls.Add(Me.btnBooking)
        Me.GroupControl1.Controls.Add(Me.btnCheckINCust)
        Me.GroupControl1.Controls.Add(Me.btnCheckOutCust)
        Me.GroupControl1.Controls.Add(Me.btnMogha_rpt)
        Me.GroupControl1.Controls.Add(Me.btnCMonth)
        Me.GroupControl1.Controls.Add(Me.btnLedger_rpt)
        Me.GroupControl1.Controls.Add(Me.btnNetwork_rpt)
        Me.GroupControl1.Controls.Add(Me.btnBank_rpt)
        Me.GroupControl1.Controls.Add(Me.btnExpense_rpt)
        Me.GroupControl1.Controls.Add(Me.btnIncome_rpt)
        Me.GroupControl1.Controls.Add(Me.btnDaily_rpt)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupControl1.Location = New System.Drawing.Point(900, 166)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupControl1.Size = New System.Drawing.Size(200, 512)
        Me.GroupControl1.TabIndex = 2
        Me.GroupControl1.Text = "التقارير"
        '
        'btnDaily_rpt
        '
        Me.btnDaily_rpt.Location = New System.Drawing.Point(10, 26)
        Me.btnDaily_rpt.Name = "btnDaily_rpt"
        Me.btnDaily_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnDaily_rpt.TabIndex = 0
        Me.btnDaily_rpt.Text = "تقرير اليومية"
        '
        'btnIncome_rpt
        '
        Me.btnIncome_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnIncome_rpt.Name = "btnIncome_rpt"
        Me.btnIncome_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnIncome_rpt.TabIndex = 1
        Me.btnIncome_rpt.Text = "الإيرادات"
        '
        'btnExpense_rpt
        '
        Me.btnExpense_rpt.Location = New System.Drawing.Point(10, 82)
        Me.btnExpense_rpt.Name = "btnExpense_rpt"
        Me.btnExpense_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnExpense_rpt.TabIndex = 2
        Me.btnExpense_rpt.Text = "المصروفات"
        '
        'btnBank_rpt
        '
        Me.btnBank_rpt.Location = New System.Drawing.Point(10, 110)
        Me.btnBank_rpt.Name = "btnBank_rpt"
        Me.btnBank_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnBank_rpt.TabIndex = 3
        Me.btnBank_rpt.Text = "الإيداعات البنكية"
        '
        'btnNetwork_rpt
        '
        Me.btnNetwork_rpt.Location = New System.Drawing.Point(10, 138)
        Me.btnNetwork_rpt.Name = "btnNetwork_rpt"
        Me.btnNetwork_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnNetwork_rpt.TabIndex = 4
        Me.btnNetwork_rpt.Text = "الشبكة"
        '
        'btnLedger_rpt
        '
        Me.btnLedger_rpt.Location = New System.Drawing.Point(10, 166)
        Me.btnLedger_rpt.Name = "btnLedger_rpt"
        Me.btnLedger_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnLedger_rpt.TabIndex = 5
        Me.btnLedger_rpt.Text = "حساب النقدية"
        '
        'btnCMonth
        '
        Me.btnCMonth.Location = New System.Drawing.Point(10, 194)
        Me.btnCMonth.Name = "btnCMonth"
        Me.btnCMonth.Size = New System.Drawing.Size(180, 25)
        Me.btnCMonth.TabIndex = 6
        Me.btnCMonth.Text = "تقفيل الشهر"
        '
        'btnMogha_rpt
        '
        Me.btnMogha_rpt.Location = New System.Drawing.Point(10, 222)
        Me.btnMogha_rpt.Name = "btnMogha_rpt"
        Me.btnMogha_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnMogha_rpt.TabIndex = 7
        Me.btnMogha_rpt.Text = "المغادرون"
        '
        'btnCheckOutCust
        '
        Me.btnCheckOutCust.Location = New System.Drawing.Point(10, 250)
        Me.btnCheckOutCust.Name = "btnCheckOutCust"
        Me.btnCheckOutCust.Size = New System.Drawing.Size(180, 25)
        Me.btnCheckOutCust.TabIndex = 8
        Me.btnCheckOutCust.Text = "النزلاء المغادرون"
        '
        'btnCheckINCust
        '
        Me.btnCheckINCust.Location = New System.Drawing.Point(10, 278)
        Me.btnCheckINCust.Name = "btnCheckINCust"
        Me.btnCheckINCust.Size = New System.Drawing.Size(180, 25)
        Me.btnCheckINCust.TabIndex = 9
        Me.btnCheckINCust.Text = "النزلاء الساكنون"
        '
        'btnBooking
        '
        Me.btnBooking.Location = New System.Drawing.Point(10, 306)
        Me.btnBooking.Name = "btnBooking"
        Me.btnBooking.Size = New System.Drawing.Size(180, 25)
        Me.btnBooking.TabIndex = 10
        Me.btnBooking.Text = "البوكينج"
        '
        'btnRefund_rpt
        '
        Me.btnRefund_rpt.Location = New System.Drawing.Point(10, 334)
        Me.btnRefund_rpt.Name = "btnRefund_rpt"
        Me.btnRefund_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnRefund_rpt.TabIndex = 11
        Me.btnRefund_rpt.Text = "سندات الصرف"
        '
        'btnBaladi_rpt
        '
        Me.btnBaladi_rpt.Location = New System.Drawing.Point(10, 362)
        Me.btnBaladi_rpt.Name = "btnBaladi_rpt"
        Me.btnBaladi_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnBaladi_rpt.TabIndex = 12
        Me.btnBaladi_rpt.Text = "تقرير البلدية"
        '
        'DocumentViewer1
        '
        Me.DocumentViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentViewer1.Location = New System.Drawing.Point(0, 166)
        Me.DocumentViewer1.Name = "DocumentViewer1"
        Me.DocumentViewer1.Size = New System.Drawing.Size(900, 512)
        Me.DocumentViewer1.TabIndex = 3
        '
        'Main_reports_7sabat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.DocumentViewer1)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.RibbonStatusBar1)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Name = "Main_reports_7sabat"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تقارير العمائر"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents PrintPreviewBarItem27 As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
End Class
