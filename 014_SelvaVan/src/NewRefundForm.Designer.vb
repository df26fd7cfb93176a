<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NewRefundForm
    Inherits DevExpress.XtraEditors.XtraForm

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ReceiptNoTextBox = New System.Windows.Forms.TextBox()
        Me.ReceiptDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Time_DTP2 = New System.Windows.Forms.DateTimePicker()
        Me.BookingNoTextBox = New System.Windows.Forms.TextBox()
        Me.ApartmentNameTextBox = New System.Windows.Forms.TextBox()
        Me.ReceiptType_CMB = New System.Windows.Forms.ComboBox()
        Me.Receipt_CMB = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.Receipt_CMBView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Mode_CMB = New System.Windows.Forms.ComboBox()
        Me.AmtRcvd_TXT = New System.Windows.Forms.TextBox()
        Me.EnableVat_CHK = New System.Windows.Forms.CheckBox()
        Me.txtvat_total = New System.Windows.Forms.TextBox()
        Me.LodgingAmount_TXT = New System.Windows.Forms.TextBox()
        Me.txtinvoice_total = New System.Windows.Forms.TextBox()
        Me.ReceivedFromTextBox = New System.Windows.Forms.TextBox()
        Me.PurposeTextBox = New System.Windows.Forms.TextBox()
        Me.CommentsTextBox = New System.Windows.Forms.TextBox()
        Me.Save_BTN = New System.Windows.Forms.Button()
        Me.Exit_BTN = New System.Windows.Forms.Button()
        CType(Me.Receipt_CMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Receipt_CMBView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "رقم السند"
        '
        'ReceiptNoTextBox
        '
        Me.ReceiptNoTextBox.ReadOnly = True
        Me.ReceiptNoTextBox.Location = New System.Drawing.Point(115, 12)
        Me.ReceiptNoTextBox.Name = "ReceiptNoTextBox"
        Me.ReceiptNoTextBox.Size = New System.Drawing.Size(230, 20)
        Me.ReceiptNoTextBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "التاريخ"
        '
        'ReceiptDateTimePicker
        '
        Me.ReceiptDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.ReceiptDateTimePicker.Location = New System.Drawing.Point(115, 39)
        Me.ReceiptDateTimePicker.Name = "ReceiptDateTimePicker"
        Me.ReceiptDateTimePicker.Size = New System.Drawing.Size(230, 20)
        Me.ReceiptDateTimePicker.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "الوقت"
        '
        'Time_DTP2
        '
        Me.Time_DTP2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Time_DTP2.ShowUpDown = True
        Me.Time_DTP2.Location = New System.Drawing.Point(115, 66)
        Me.Time_DTP2.Name = "Time_DTP2"
        Me.Time_DTP2.Size = New System.Drawing.Size(230, 20)
        Me.Time_DTP2.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "رقم العقد"
        '
        'BookingNoTextBox
        '
        Me.BookingNoTextBox.ReadOnly = True
        Me.BookingNoTextBox.Location = New System.Drawing.Point(115, 93)
        Me.BookingNoTextBox.Name = "BookingNoTextBox"
        Me.BookingNoTextBox.Size = New System.Drawing.Size(230, 20)
        Me.BookingNoTextBox.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 17)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "رقم الغرفة"
        '
        'ApartmentNameTextBox
        '
        Me.ApartmentNameTextBox.ReadOnly = True
        Me.ApartmentNameTextBox.Location = New System.Drawing.Point(115, 120)
        Me.ApartmentNameTextBox.Name = "ApartmentNameTextBox"
        Me.ApartmentNameTextBox.Size = New System.Drawing.Size(230, 20)
        Me.ApartmentNameTextBox.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 17)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "النوع"
        '
        'ReceiptType_CMB
        '
        Me.ReceiptType_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ReceiptType_CMB.Items.AddRange(New Object() {"صرف إيجار  Rent", "صرف تأمين  Insurance"})
        Me.ReceiptType_CMB.Location = New System.Drawing.Point(115, 147)
        Me.ReceiptType_CMB.Name = "ReceiptType_CMB"
        Me.ReceiptType_CMB.Size = New System.Drawing.Size(230, 21)
        Me.ReceiptType_CMB.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 177)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 17)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "السند المسترد"
        '
        'Receipt_CMB
        '
        Me.Receipt_CMB.Properties.NullText = ""
        Me.Receipt_CMB.Properties.View = Me.Receipt_CMBView
        Me.Receipt_CMB.Location = New System.Drawing.Point(115, 174)
        Me.Receipt_CMB.Name = "Receipt_CMB"
        Me.Receipt_CMB.Size = New System.Drawing.Size(230, 21)
        Me.Receipt_CMB.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 204)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 17)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "طريقة الدفع"
        '
        'Mode_CMB
        '
        Me.Mode_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Mode_CMB.Items.AddRange(New Object() {"نقدي", "شبكة", "مدفوع مسبقا", "تحويل بنكي"})
        Me.Mode_CMB.Location = New System.Drawing.Point(115, 201)
        Me.Mode_CMB.Name = "Mode_CMB"
        Me.Mode_CMB.Size = New System.Drawing.Size(230, 21)
        Me.Mode_CMB.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 231)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 17)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "المبلغ"
        '
        'AmtRcvd_TXT
        '
        Me.AmtRcvd_TXT.Location = New System.Drawing.Point(115, 228)
        Me.AmtRcvd_TXT.Name = "AmtRcvd_TXT"
        Me.AmtRcvd_TXT.Size = New System.Drawing.Size(120, 20)
        Me.AmtRcvd_TXT.TabIndex = 17
        '
        'EnableVat_CHK
        '
        Me.EnableVat_CHK.Location = New System.Drawing.Point(245, 228)
        Me.EnableVat_CHK.Name = "EnableVat_CHK"
        Me.EnableVat_CHK.Size = New System.Drawing.Size(170, 20)
        Me.EnableVat_CHK.TabIndex = 18
        Me.EnableVat_CHK.Text = "تفعيل القيمة المضافة"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 258)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 17)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "القيمة المضافة"
        '
        'txtvat_total
        '
        Me.txtvat_total.ReadOnly = True
        Me.txtvat_total.Location = New System.Drawing.Point(115, 255)
        Me.txtvat_total.Name = "txtvat_total"
        Me.txtvat_total.Size = New System.Drawing.Size(230, 20)
        Me.txtvat_total.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 285)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 17)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "رسوم الاشغال"
        '
        'LodgingAmount_TXT
        '
        Me.LodgingAmount_TXT.ReadOnly = True
        Me.LodgingAmount_TXT.Location = New System.Drawing.Point(115, 282)
        Me.LodgingAmount_TXT.Name = "LodgingAmount_TXT"
        Me.LodgingAmount_TXT.Size = New System.Drawing.Size(230, 20)
        Me.LodgingAmount_TXT.TabIndex = 22
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 312)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 17)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "الإجمالي"
        '
        'txtinvoice_total
        '
        Me.txtinvoice_total.ReadOnly = True
        Me.txtinvoice_total.Location = New System.Drawing.Point(115, 309)
        Me.txtinvoice_total.Name = "txtinvoice_total"
        Me.txtinvoice_total.Size = New System.Drawing.Size(230, 20)
        Me.txtinvoice_total.TabIndex = 24
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 339)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 17)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "إسم العميل"
        '
        'ReceivedFromTextBox
        '
        Me.ReceivedFromTextBox.Location = New System.Drawing.Point(115, 336)
        Me.ReceivedFromTextBox.Name = "ReceivedFromTextBox"
        Me.ReceivedFromTextBox.Size = New System.Drawing.Size(230, 20)
        Me.ReceivedFromTextBox.TabIndex = 26
        '
        'Receipt_CMBView
        '
        Me.Receipt_CMBView.OptionsView.ShowGroupPanel = False
        Me.Receipt_CMBView.Name = "Receipt_CMBView"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(12, 366)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 17)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "البيان"
        '
        'PurposeTextBox
        '
        Me.PurposeTextBox.Multiline = True
        Me.PurposeTextBox.Location = New System.Drawing.Point(115, 363)
        Me.PurposeTextBox.Name = "PurposeTextBox"
        Me.PurposeTextBox.Size = New System.Drawing.Size(300, 40)
        Me.PurposeTextBox.TabIndex = 28
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(12, 412)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 17)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "ملاحظات"
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Multiline = True
        Me.CommentsTextBox.Location = New System.Drawing.Point(115, 409)
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(300, 40)
        Me.CommentsTextBox.TabIndex = 30
        '
        'Save_BTN
        '
        Me.Save_BTN.Location = New System.Drawing.Point(115, 459)
        Me.Save_BTN.Name = "Save_BTN"
        Me.Save_BTN.Size = New System.Drawing.Size(100, 30)
        Me.Save_BTN.TabIndex = 31
        Me.Save_BTN.Text = "حفظ"
        '
        'Exit_BTN
        '
        Me.Exit_BTN.Location = New System.Drawing.Point(225, 459)
        Me.Exit_BTN.Name = "Exit_BTN"
        Me.Exit_BTN.Size = New System.Drawing.Size(100, 30)
        Me.Exit_BTN.TabIndex = 32
        Me.Exit_BTN.Text = "خروج"
        '
        'Label18
        '
        Me.Label18.Visible = False
        Me.Label18.Location = New System.Drawing.Point(340, 466)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 17)
        Me.Label18.TabIndex = 33
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 504)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Exit_BTN)
        Me.Controls.Add(Me.Save_BTN)
        Me.Controls.Add(Me.CommentsTextBox)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.PurposeTextBox)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ReceivedFromTextBox)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtinvoice_total)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.LodgingAmount_TXT)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtvat_total)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.EnableVat_CHK)
        Me.Controls.Add(Me.AmtRcvd_TXT)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Mode_CMB)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Receipt_CMB)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ReceiptType_CMB)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ApartmentNameTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BookingNoTextBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Time_DTP2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ReceiptDateTimePicker)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ReceiptNoTextBox)
        Me.Controls.Add(Me.Label1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "سند صرف"
        CType(Me.Receipt_CMBView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Receipt_CMB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ReceiptNoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReceiptDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Time_DTP2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents BookingNoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ApartmentNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReceiptType_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents Receipt_CMB As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents Receipt_CMBView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Mode_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents AmtRcvd_TXT As System.Windows.Forms.TextBox
    Friend WithEvents EnableVat_CHK As System.Windows.Forms.CheckBox
    Friend WithEvents txtvat_total As System.Windows.Forms.TextBox
    Friend WithEvents LodgingAmount_TXT As System.Windows.Forms.TextBox
    Friend WithEvents txtinvoice_total As System.Windows.Forms.TextBox
    Friend WithEvents ReceivedFromTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PurposeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Save_BTN As System.Windows.Forms.Button
    Friend WithEvents Exit_BTN As System.Windows.Forms.Button
End Class
