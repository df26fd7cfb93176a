<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reports_7esabat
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

    ' The accounts report: the period above, the report button at the side, the viewer in the middle. Only btnDaily_rpt has code in the form; its other buttons stay hidden.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.PrintPreviewBarItem27 = New DevExpress.XtraPrinting.Preview.PrintPreviewBarItem()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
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
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.PrintPreviewRibbonPageGroup4, Me.PrintPreviewRibbonPageGroup6, Me.PrintPreviewRibbonPageGroup7, Me.PrintPreviewRibbonPageGroup8})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "معاينة الطباعة"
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
        Me.btnIncome_rpt.Visible = False
        '
        'btnExpense_rpt
        '
        Me.btnExpense_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnExpense_rpt.Name = "btnExpense_rpt"
        Me.btnExpense_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnExpense_rpt.TabIndex = 2
        Me.btnExpense_rpt.Text = "المصروفات"
        Me.btnExpense_rpt.Visible = False
        '
        'btnBank_rpt
        '
        Me.btnBank_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnBank_rpt.Name = "btnBank_rpt"
        Me.btnBank_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnBank_rpt.TabIndex = 3
        Me.btnBank_rpt.Text = "الإيداعات البنكية"
        Me.btnBank_rpt.Visible = False
        '
        'btnNetwork_rpt
        '
        Me.btnNetwork_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnNetwork_rpt.Name = "btnNetwork_rpt"
        Me.btnNetwork_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnNetwork_rpt.TabIndex = 4
        Me.btnNetwork_rpt.Text = "الشبكة"
        Me.btnNetwork_rpt.Visible = False
        '
        'btnLedger_rpt
        '
        Me.btnLedger_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnLedger_rpt.Name = "btnLedger_rpt"
        Me.btnLedger_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnLedger_rpt.TabIndex = 5
        Me.btnLedger_rpt.Text = "حساب النقدية"
        Me.btnLedger_rpt.Visible = False
        '
        'btnCMonth
        '
        Me.btnCMonth.Location = New System.Drawing.Point(10, 54)
        Me.btnCMonth.Name = "btnCMonth"
        Me.btnCMonth.Size = New System.Drawing.Size(180, 25)
        Me.btnCMonth.TabIndex = 6
        Me.btnCMonth.Text = "تقفيل الشهر"
        Me.btnCMonth.Visible = False
        '
        'btnMogha_rpt
        '
        Me.btnMogha_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnMogha_rpt.Name = "btnMogha_rpt"
        Me.btnMogha_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnMogha_rpt.TabIndex = 7
        Me.btnMogha_rpt.Text = "المغادرون"
        Me.btnMogha_rpt.Visible = False
        '
        'btnCheckOutCust
        '
        Me.btnCheckOutCust.Location = New System.Drawing.Point(10, 54)
        Me.btnCheckOutCust.Name = "btnCheckOutCust"
        Me.btnCheckOutCust.Size = New System.Drawing.Size(180, 25)
        Me.btnCheckOutCust.TabIndex = 8
        Me.btnCheckOutCust.Text = "النزلاء المغادرون"
        Me.btnCheckOutCust.Visible = False
        '
        'btnCheckINCust
        '
        Me.btnCheckINCust.Location = New System.Drawing.Point(10, 54)
        Me.btnCheckINCust.Name = "btnCheckINCust"
        Me.btnCheckINCust.Size = New System.Drawing.Size(180, 25)
        Me.btnCheckINCust.TabIndex = 9
        Me.btnCheckINCust.Text = "النزلاء الساكنون"
        Me.btnCheckINCust.Visible = False
        '
        'btnBooking
        '
        Me.btnBooking.Location = New System.Drawing.Point(10, 54)
        Me.btnBooking.Name = "btnBooking"
        Me.btnBooking.Size = New System.Drawing.Size(180, 25)
        Me.btnBooking.TabIndex = 10
        Me.btnBooking.Text = "البوكينج"
        Me.btnBooking.Visible = False
        '
        'btnRefund_rpt
        '
        Me.btnRefund_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnRefund_rpt.Name = "btnRefund_rpt"
        Me.btnRefund_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnRefund_rpt.TabIndex = 11
        Me.btnRefund_rpt.Text = "سندات الصرف"
        Me.btnRefund_rpt.Visible = False
        '
        'btnBaladi_rpt
        '
        Me.btnBaladi_rpt.Location = New System.Drawing.Point(10, 54)
        Me.btnBaladi_rpt.Name = "btnBaladi_rpt"
        Me.btnBaladi_rpt.Size = New System.Drawing.Size(180, 25)
        Me.btnBaladi_rpt.TabIndex = 12
        Me.btnBaladi_rpt.Text = "تقرير البلدية"
        Me.btnBaladi_rpt.Visible = False
        '
        'DocumentViewer1
        '
        Me.DocumentViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentViewer1.Location = New System.Drawing.Point(0, 166)
        Me.DocumentViewer1.Name = "DocumentViewer1"
        Me.DocumentViewer1.Size = New System.Drawing.Size(900, 512)
        Me.DocumentViewer1.TabIndex = 3
        '
        'Reports_7esabat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.DocumentViewer1)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.RibbonStatusBar1)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Name = "Reports_7esabat"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تقرير الحسابات"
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
