' The parts of the booking dialog that XtraForm1 adds to HBookingFrm's layout: the guest tab control
' (the guest and payment panels of the booking form), the receipts / new receipt / refunds tab
' control, and the room type and check-out labels of the top bar.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class XtraForm1
    Inherits HBookingFrm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.XtraTabControl2 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage4 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage3 = New DevExpress.XtraTab.XtraTabPage()
        Me.lblTypeName = New DevExpress.XtraEditors.LabelControl()
        Me.Label31 = New DevExpress.XtraEditors.LabelControl()
        Me.Label32 = New DevExpress.XtraEditors.LabelControl()
        Me.txtCh_no = New System.Windows.Forms.TextBox()
        Me.LabelR1 = New System.Windows.Forms.Label()
        Me.RcptType_CMB = New System.Windows.Forms.ComboBox()
        Me.LabelR2 = New System.Windows.Forms.Label()
        Me.FromDate_DTP_1 = New System.Windows.Forms.DateTimePicker()
        Me.LabelR3 = New System.Windows.Forms.Label()
        Me.ToDate_DTP_1 = New System.Windows.Forms.DateTimePicker()
        Me.LBLdays = New System.Windows.Forms.Label()
        Me.LabelR4 = New System.Windows.Forms.Label()
        Me.AmtRcvd_TXT = New System.Windows.Forms.TextBox()
        Me.LabelR5 = New System.Windows.Forms.Label()
        Me.RcptMode_CMB = New System.Windows.Forms.ComboBox()
        Me.LabelR6 = New System.Windows.Forms.Label()
        Me.TransNo_TXT = New System.Windows.Forms.TextBox()
        Me.LabelR7 = New System.Windows.Forms.Label()
        Me.VatValue_LBL = New System.Windows.Forms.Label()
        Me.LabelR8 = New System.Windows.Forms.Label()
        Me.LodgingValue_LBL = New System.Windows.Forms.Label()
        Me.LabelR9 = New System.Windows.Forms.Label()
        Me.InvoiceTotal_LBL = New System.Windows.Forms.Label()
        Me.LabelR10 = New System.Windows.Forms.Label()
        Me.ReceivedFromTextBox = New System.Windows.Forms.TextBox()
        Me.LabelR11 = New System.Windows.Forms.Label()
        Me.PurposeTextBox = New System.Windows.Forms.TextBox()
        Me.LabelR12 = New System.Windows.Forms.Label()
        Me.RcptComments_TXT = New System.Windows.Forms.TextBox()
        Me.SaveReceipt_BTN = New System.Windows.Forms.Button()
        Me.NewRefund_BTN = New System.Windows.Forms.Button()
        Me.XtraTabControl2.SuspendLayout()
        Me.XtraTabPage4.SuspendLayout()
        Me.XtraTabControl1.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        Me.XtraTabPage2.SuspendLayout()
        Me.XtraTabPage3.SuspendLayout()
        CType(Me.XtraTabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTypeName
        '
        Me.Panel1.Controls.Add(Me.lblTypeName)
        Me.lblTypeName.Location = New System.Drawing.Point(655, 32)
        Me.lblTypeName.Name = "lblTypeName"
        Me.lblTypeName.Size = New System.Drawing.Size(150, 18)
        Me.lblTypeName.TabIndex = 0
        '
        'Label31
        '
        Me.Label31.Visible = False
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Label31.Location = New System.Drawing.Point(810, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(60, 18)
        Me.Label31.TabIndex = 1
        '
        'Label32
        '
        Me.Label32.Visible = False
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Label32.Location = New System.Drawing.Point(872, 32)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(60, 18)
        Me.Label32.TabIndex = 2
        '
        'txtCh_no
        '
        Me.txtCh_no.Multiline = True
        Me.txtCh_no.ReadOnly = True
        Me.txtCh_no.Visible = False
        Me.Panel1.Controls.Add(Me.txtCh_no)
        Me.txtCh_no.BringToFront()
        Me.txtCh_no.Location = New System.Drawing.Point(1000, 4)
        Me.txtCh_no.Name = "txtCh_no"
        Me.txtCh_no.Size = New System.Drawing.Size(95, 50)
        Me.txtCh_no.TabIndex = 3
        '
        'XtraTabControl2
        '
        Me.XtraTabControl2.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage4})
        Me.XtraTabControl2.Location = New System.Drawing.Point(560, 62)
        Me.XtraTabControl2.Name = "XtraTabControl2"
        Me.XtraTabControl2.Size = New System.Drawing.Size(535, 335)
        Me.XtraTabControl2.TabIndex = 0
        '
        'XtraTabPage4
        '
        Me.XtraTabPage4.Controls.Add(Me.Panel4)
        Me.XtraTabPage4.Controls.Add(Me.Panel14)
        Me.XtraTabPage4.Name = "XtraTabPage4"
        Me.XtraTabPage4.Size = New System.Drawing.Size(527, 309)
        Me.XtraTabPage4.Text = "النزيل"
        '
        'Panel4
        '
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Size = New System.Drawing.Size(527, 212)
        '
        'Panel14
        '
        Me.Panel14.Location = New System.Drawing.Point(0, 214)
        Me.Panel14.Size = New System.Drawing.Size(527, 95)
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2, Me.XtraTabPage3})
        Me.XtraTabControl1.Location = New System.Drawing.Point(560, 400)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.Size = New System.Drawing.Size(535, 345)
        Me.XtraTabControl1.TabIndex = 1
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.Panel7)
        Me.XtraTabPage1.Controls.Add(Me.BPayment_GB)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(527, 319)
        Me.XtraTabPage1.Text = "سندات القبض"
        '
        'Panel7
        '
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Size = New System.Drawing.Size(527, 205)
        '
        'BPayment_GB
        '
        Me.BPayment_GB.Location = New System.Drawing.Point(0, 208)
        Me.BPayment_GB.Size = New System.Drawing.Size(527, 108)
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Controls.Add(Me.LabelR1)
        Me.XtraTabPage2.Controls.Add(Me.RcptType_CMB)
        Me.XtraTabPage2.Controls.Add(Me.LabelR2)
        Me.XtraTabPage2.Controls.Add(Me.FromDate_DTP_1)
        Me.XtraTabPage2.Controls.Add(Me.LabelR3)
        Me.XtraTabPage2.Controls.Add(Me.ToDate_DTP_1)
        Me.XtraTabPage2.Controls.Add(Me.LBLdays)
        Me.XtraTabPage2.Controls.Add(Me.LabelR4)
        Me.XtraTabPage2.Controls.Add(Me.AmtRcvd_TXT)
        Me.XtraTabPage2.Controls.Add(Me.LabelR5)
        Me.XtraTabPage2.Controls.Add(Me.RcptMode_CMB)
        Me.XtraTabPage2.Controls.Add(Me.LabelR6)
        Me.XtraTabPage2.Controls.Add(Me.TransNo_TXT)
        Me.XtraTabPage2.Controls.Add(Me.LabelR7)
        Me.XtraTabPage2.Controls.Add(Me.VatValue_LBL)
        Me.XtraTabPage2.Controls.Add(Me.LabelR8)
        Me.XtraTabPage2.Controls.Add(Me.LodgingValue_LBL)
        Me.XtraTabPage2.Controls.Add(Me.LabelR9)
        Me.XtraTabPage2.Controls.Add(Me.InvoiceTotal_LBL)
        Me.XtraTabPage2.Controls.Add(Me.LabelR10)
        Me.XtraTabPage2.Controls.Add(Me.ReceivedFromTextBox)
        Me.XtraTabPage2.Controls.Add(Me.LabelR11)
        Me.XtraTabPage2.Controls.Add(Me.PurposeTextBox)
        Me.XtraTabPage2.Controls.Add(Me.LabelR12)
        Me.XtraTabPage2.Controls.Add(Me.RcptComments_TXT)
        Me.XtraTabPage2.Controls.Add(Me.SaveReceipt_BTN)
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(527, 319)
        Me.XtraTabPage2.Text = "سند قبض جديد"
        '
        'LabelR1
        '
        Me.LabelR1.Location = New System.Drawing.Point(8, 11)
        Me.LabelR1.Name = "LabelR1"
        Me.LabelR1.Size = New System.Drawing.Size(95, 17)
        Me.LabelR1.TabIndex = 0
        Me.LabelR1.Text = "النوع"
        '
        'RcptType_CMB
        '
        Me.RcptType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RcptType_CMB.Items.AddRange(New Object() {"إيجار  Rent", "تأمين  Insurance", "آخر  Other"})
        Me.RcptType_CMB.Location = New System.Drawing.Point(105, 8)
        Me.RcptType_CMB.Name = "RcptType_CMB"
        Me.RcptType_CMB.Size = New System.Drawing.Size(180, 21)
        Me.RcptType_CMB.TabIndex = 1
        '
        'LabelR2
        '
        Me.LabelR2.Location = New System.Drawing.Point(8, 38)
        Me.LabelR2.Name = "LabelR2"
        Me.LabelR2.Size = New System.Drawing.Size(95, 17)
        Me.LabelR2.TabIndex = 2
        Me.LabelR2.Text = "من"
        '
        'FromDate_DTP_1
        '
        Me.FromDate_DTP_1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.FromDate_DTP_1.Location = New System.Drawing.Point(105, 35)
        Me.FromDate_DTP_1.Name = "FromDate_DTP_1"
        Me.FromDate_DTP_1.Size = New System.Drawing.Size(110, 20)
        Me.FromDate_DTP_1.TabIndex = 3
        '
        'LabelR3
        '
        Me.LabelR3.Location = New System.Drawing.Point(225, 38)
        Me.LabelR3.Name = "LabelR3"
        Me.LabelR3.Size = New System.Drawing.Size(30, 17)
        Me.LabelR3.TabIndex = 4
        Me.LabelR3.Text = "إلى"
        '
        'ToDate_DTP_1
        '
        Me.ToDate_DTP_1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.ToDate_DTP_1.Location = New System.Drawing.Point(258, 35)
        Me.ToDate_DTP_1.Name = "ToDate_DTP_1"
        Me.ToDate_DTP_1.Size = New System.Drawing.Size(110, 20)
        Me.ToDate_DTP_1.TabIndex = 5
        '
        'LBLdays
        '
        Me.LBLdays.Location = New System.Drawing.Point(375, 38)
        Me.LBLdays.Name = "LBLdays"
        Me.LBLdays.Size = New System.Drawing.Size(60, 17)
        Me.LBLdays.TabIndex = 6
        Me.LBLdays.Text = "0"
        '
        'LabelR4
        '
        Me.LabelR4.Location = New System.Drawing.Point(8, 65)
        Me.LabelR4.Name = "LabelR4"
        Me.LabelR4.Size = New System.Drawing.Size(95, 17)
        Me.LabelR4.TabIndex = 7
        Me.LabelR4.Text = "المبلغ"
        '
        'AmtRcvd_TXT
        '
        Me.AmtRcvd_TXT.Location = New System.Drawing.Point(105, 62)
        Me.AmtRcvd_TXT.Name = "AmtRcvd_TXT"
        Me.AmtRcvd_TXT.Size = New System.Drawing.Size(110, 20)
        Me.AmtRcvd_TXT.TabIndex = 8
        Me.AmtRcvd_TXT.Text = "0"
        '
        'LabelR5
        '
        Me.LabelR5.Location = New System.Drawing.Point(225, 65)
        Me.LabelR5.Name = "LabelR5"
        Me.LabelR5.Size = New System.Drawing.Size(70, 17)
        Me.LabelR5.TabIndex = 9
        Me.LabelR5.Text = "طريقة الدفع"
        '
        'RcptMode_CMB
        '
        Me.RcptMode_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RcptMode_CMB.Items.AddRange(New Object() {"نقدي", "شبكة من العمارة", "حجوزات مدفوعة مسبقا", "تحويل بنكي"})
        Me.RcptMode_CMB.Location = New System.Drawing.Point(298, 62)
        Me.RcptMode_CMB.Name = "RcptMode_CMB"
        Me.RcptMode_CMB.Size = New System.Drawing.Size(220, 21)
        Me.RcptMode_CMB.TabIndex = 10
        '
        'LabelR6
        '
        Me.LabelR6.Location = New System.Drawing.Point(8, 92)
        Me.LabelR6.Name = "LabelR6"
        Me.LabelR6.Size = New System.Drawing.Size(95, 17)
        Me.LabelR6.TabIndex = 11
        Me.LabelR6.Text = "رقم العملية"
        '
        'TransNo_TXT
        '
        Me.TransNo_TXT.Location = New System.Drawing.Point(105, 89)
        Me.TransNo_TXT.Name = "TransNo_TXT"
        Me.TransNo_TXT.Size = New System.Drawing.Size(110, 20)
        Me.TransNo_TXT.TabIndex = 12
        '
        'LabelR7
        '
        Me.LabelR7.Location = New System.Drawing.Point(8, 119)
        Me.LabelR7.Name = "LabelR7"
        Me.LabelR7.Size = New System.Drawing.Size(95, 17)
        Me.LabelR7.TabIndex = 13
        Me.LabelR7.Text = "القيمة المضافة"
        '
        'VatValue_LBL
        '
        Me.VatValue_LBL.Location = New System.Drawing.Point(105, 119)
        Me.VatValue_LBL.Name = "VatValue_LBL"
        Me.VatValue_LBL.Size = New System.Drawing.Size(70, 17)
        Me.VatValue_LBL.TabIndex = 14
        Me.VatValue_LBL.Text = "0"
        '
        'LabelR8
        '
        Me.LabelR8.Location = New System.Drawing.Point(180, 119)
        Me.LabelR8.Name = "LabelR8"
        Me.LabelR8.Size = New System.Drawing.Size(80, 17)
        Me.LabelR8.TabIndex = 15
        Me.LabelR8.Text = "رسوم الاشغال"
        '
        'LodgingValue_LBL
        '
        Me.LodgingValue_LBL.Location = New System.Drawing.Point(262, 119)
        Me.LodgingValue_LBL.Name = "LodgingValue_LBL"
        Me.LodgingValue_LBL.Size = New System.Drawing.Size(70, 17)
        Me.LodgingValue_LBL.TabIndex = 16
        Me.LodgingValue_LBL.Text = "0"
        '
        'LabelR9
        '
        Me.LabelR9.Location = New System.Drawing.Point(335, 119)
        Me.LabelR9.Name = "LabelR9"
        Me.LabelR9.Size = New System.Drawing.Size(60, 17)
        Me.LabelR9.TabIndex = 17
        Me.LabelR9.Text = "الإجمالي"
        '
        'InvoiceTotal_LBL
        '
        Me.InvoiceTotal_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InvoiceTotal_LBL.Location = New System.Drawing.Point(398, 119)
        Me.InvoiceTotal_LBL.Name = "InvoiceTotal_LBL"
        Me.InvoiceTotal_LBL.Size = New System.Drawing.Size(100, 17)
        Me.InvoiceTotal_LBL.TabIndex = 18
        Me.InvoiceTotal_LBL.Text = "0"
        '
        'LabelR10
        '
        Me.LabelR10.Location = New System.Drawing.Point(8, 146)
        Me.LabelR10.Name = "LabelR10"
        Me.LabelR10.Size = New System.Drawing.Size(95, 17)
        Me.LabelR10.TabIndex = 19
        Me.LabelR10.Text = "إسم العميل"
        '
        'ReceivedFromTextBox
        '
        Me.ReceivedFromTextBox.Location = New System.Drawing.Point(105, 143)
        Me.ReceivedFromTextBox.Name = "ReceivedFromTextBox"
        Me.ReceivedFromTextBox.Size = New System.Drawing.Size(413, 20)
        Me.ReceivedFromTextBox.TabIndex = 20
        '
        'LabelR11
        '
        Me.LabelR11.Location = New System.Drawing.Point(8, 173)
        Me.LabelR11.Name = "LabelR11"
        Me.LabelR11.Size = New System.Drawing.Size(95, 17)
        Me.LabelR11.TabIndex = 21
        Me.LabelR11.Text = "من أجل"
        '
        'PurposeTextBox
        '
        Me.PurposeTextBox.Multiline = True
        Me.PurposeTextBox.Location = New System.Drawing.Point(105, 170)
        Me.PurposeTextBox.Name = "PurposeTextBox"
        Me.PurposeTextBox.Size = New System.Drawing.Size(413, 45)
        Me.PurposeTextBox.TabIndex = 22
        '
        'LabelR12
        '
        Me.LabelR12.Location = New System.Drawing.Point(8, 224)
        Me.LabelR12.Name = "LabelR12"
        Me.LabelR12.Size = New System.Drawing.Size(95, 17)
        Me.LabelR12.TabIndex = 23
        Me.LabelR12.Text = "ملاحظات"
        '
        'RcptComments_TXT
        '
        Me.RcptComments_TXT.Multiline = True
        Me.RcptComments_TXT.Location = New System.Drawing.Point(105, 221)
        Me.RcptComments_TXT.Name = "RcptComments_TXT"
        Me.RcptComments_TXT.Size = New System.Drawing.Size(413, 35)
        Me.RcptComments_TXT.TabIndex = 24
        '
        'SaveReceipt_BTN
        '
        Me.SaveReceipt_BTN.Location = New System.Drawing.Point(105, 263)
        Me.SaveReceipt_BTN.Name = "SaveReceipt_BTN"
        Me.SaveReceipt_BTN.Size = New System.Drawing.Size(140, 30)
        Me.SaveReceipt_BTN.TabIndex = 25
        Me.SaveReceipt_BTN.Text = "حفظ السند"
        '
        'XtraTabPage3
        '
        Me.XtraTabPage3.Controls.Add(Me.NewRefund_BTN)
        Me.XtraTabPage3.Controls.Add(Me.Panel12)
        Me.XtraTabPage3.Name = "XtraTabPage3"
        Me.XtraTabPage3.Size = New System.Drawing.Size(527, 319)
        Me.XtraTabPage3.Text = "سندات الصرف"
        '
        'NewRefund_BTN
        '
        Me.NewRefund_BTN.Location = New System.Drawing.Point(4, 4)
        Me.NewRefund_BTN.Name = "NewRefund_BTN"
        Me.NewRefund_BTN.Size = New System.Drawing.Size(140, 28)
        Me.NewRefund_BTN.TabIndex = 0
        Me.NewRefund_BTN.Text = "سند صرف جديد"
        '
        'Panel12
        '
        Me.Panel12.Location = New System.Drawing.Point(0, 36)
        Me.Panel12.Size = New System.Drawing.Size(527, 283)
        '
        'Form
        '
        Me.ClientSize = New System.Drawing.Size(1100, 800)
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Controls.Add(Me.XtraTabControl2)
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage3.ResumeLayout(False)
        Me.XtraTabPage2.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        Me.XtraTabControl1.ResumeLayout(False)
        Me.XtraTabPage4.ResumeLayout(False)
        Me.XtraTabControl2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents XtraTabControl2 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage4 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lblTypeName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label31 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label32 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCh_no As System.Windows.Forms.TextBox
    Friend WithEvents LabelR1 As System.Windows.Forms.Label
    Friend WithEvents RcptType_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents LabelR2 As System.Windows.Forms.Label
    Friend WithEvents FromDate_DTP_1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelR3 As System.Windows.Forms.Label
    Friend WithEvents ToDate_DTP_1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LBLdays As System.Windows.Forms.Label
    Friend WithEvents LabelR4 As System.Windows.Forms.Label
    Friend WithEvents AmtRcvd_TXT As System.Windows.Forms.TextBox
    Friend WithEvents LabelR5 As System.Windows.Forms.Label
    Friend WithEvents RcptMode_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents LabelR6 As System.Windows.Forms.Label
    Friend WithEvents TransNo_TXT As System.Windows.Forms.TextBox
    Friend WithEvents LabelR7 As System.Windows.Forms.Label
    Friend WithEvents VatValue_LBL As System.Windows.Forms.Label
    Friend WithEvents LabelR8 As System.Windows.Forms.Label
    Friend WithEvents LodgingValue_LBL As System.Windows.Forms.Label
    Friend WithEvents LabelR9 As System.Windows.Forms.Label
    Friend WithEvents InvoiceTotal_LBL As System.Windows.Forms.Label
    Friend WithEvents LabelR10 As System.Windows.Forms.Label
    Friend WithEvents ReceivedFromTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelR11 As System.Windows.Forms.Label
    Friend WithEvents PurposeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelR12 As System.Windows.Forms.Label
    Friend WithEvents RcptComments_TXT As System.Windows.Forms.TextBox
    Friend WithEvents SaveReceipt_BTN As System.Windows.Forms.Button
    Friend WithEvents NewRefund_BTN As System.Windows.Forms.Button
End Class
