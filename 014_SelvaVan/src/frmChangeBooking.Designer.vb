<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeBooking
    Inherits System.Windows.Forms.Form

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
        Me.NewRoom_CMB = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOldApp = New System.Windows.Forms.TextBox()
        Me.txtB_ID = New System.Windows.Forms.TextBox()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtToB_ID = New System.Windows.Forms.TextBox()
        Me.txtApartmentId = New System.Windows.Forms.TextBox()
        Me.GToDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.ToDate_LBL = New System.Windows.Forms.Label()
        Me.GFromDate_DTP = New System.Windows.Forms.DateTimePicker()
        Me.Days_TXT = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.FromDate_LBL = New System.Windows.Forms.Label()
        Me.RentalAmount_TXT = New System.Windows.Forms.TextBox()
        Me.A1 = New System.Windows.Forms.Label()
        Me.txtPaied = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNet = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'NewRoom_CMB
        '
        Me.NewRoom_CMB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewRoom_CMB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NewRoom_CMB.FormattingEnabled = True
        Me.NewRoom_CMB.Location = New System.Drawing.Point(4, 42)
        Me.NewRoom_CMB.Name = "NewRoom_CMB"
        Me.NewRoom_CMB.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.NewRoom_CMB.Size = New System.Drawing.Size(316, 21)
        Me.NewRoom_CMB.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(322, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "إلى غرفة"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(325, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "من غرفة"
        '
        'txtOldApp
        '
        Me.txtOldApp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOldApp.Location = New System.Drawing.Point(4, 9)
        Me.txtOldApp.Name = "txtOldApp"
        Me.txtOldApp.ReadOnly = True
        Me.txtOldApp.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtOldApp.Size = New System.Drawing.Size(316, 20)
        Me.txtOldApp.TabIndex = 8
        '
        'txtB_ID
        '
        Me.txtB_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtB_ID.Location = New System.Drawing.Point(100, 2)
        Me.txtB_ID.Name = "txtB_ID"
        Me.txtB_ID.ReadOnly = True
        Me.txtB_ID.Size = New System.Drawing.Size(100, 20)
        Me.txtB_ID.TabIndex = 9
        Me.txtB_ID.Visible = False
        '
        'btnChange
        '
        Me.btnChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnChange.Location = New System.Drawing.Point(93, 151)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(75, 23)
        Me.btnChange.TabIndex = 10
        Me.btnChange.Text = "تحويل"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(12, 151)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "إغلاق"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtToB_ID
        '
        Me.txtToB_ID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtToB_ID.Location = New System.Drawing.Point(204, 2)
        Me.txtToB_ID.Name = "txtToB_ID"
        Me.txtToB_ID.ReadOnly = True
        Me.txtToB_ID.Size = New System.Drawing.Size(100, 20)
        Me.txtToB_ID.TabIndex = 12
        Me.txtToB_ID.Visible = False
        '
        'txtApartmentId
        '
        Me.txtApartmentId.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtApartmentId.Location = New System.Drawing.Point(100, 28)
        Me.txtApartmentId.Name = "txtApartmentId"
        Me.txtApartmentId.ReadOnly = True
        Me.txtApartmentId.Size = New System.Drawing.Size(100, 20)
        Me.txtApartmentId.TabIndex = 13
        Me.txtApartmentId.Visible = False
        '
        'GToDate_DTP
        '
        Me.GToDate_DTP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GToDate_DTP.Enabled = False
        Me.GToDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.GToDate_DTP.Location = New System.Drawing.Point(4, 69)
        Me.GToDate_DTP.Name = "GToDate_DTP"
        Me.GToDate_DTP.Size = New System.Drawing.Size(136, 20)
        Me.GToDate_DTP.TabIndex = 42
        '
        'ToDate_LBL
        '
        Me.ToDate_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToDate_LBL.AutoSize = True
        Me.ToDate_LBL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToDate_LBL.Location = New System.Drawing.Point(146, 72)
        Me.ToDate_LBL.Name = "ToDate_LBL"
        Me.ToDate_LBL.Size = New System.Drawing.Size(23, 13)
        Me.ToDate_LBL.TabIndex = 46
        Me.ToDate_LBL.Text = "الى"
        Me.ToDate_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GFromDate_DTP
        '
        Me.GFromDate_DTP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GFromDate_DTP.Enabled = False
        Me.GFromDate_DTP.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.GFromDate_DTP.Location = New System.Drawing.Point(198, 69)
        Me.GFromDate_DTP.Name = "GFromDate_DTP"
        Me.GFromDate_DTP.Size = New System.Drawing.Size(122, 20)
        Me.GFromDate_DTP.TabIndex = 41
        '
        'Days_TXT
        '
        Me.Days_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Days_TXT.Enabled = False
        Me.Days_TXT.Location = New System.Drawing.Point(198, 96)
        Me.Days_TXT.Name = "Days_TXT"
        Me.Days_TXT.Size = New System.Drawing.Size(122, 20)
        Me.Days_TXT.TabIndex = 43
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(321, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "عدد الايام"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FromDate_LBL
        '
        Me.FromDate_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FromDate_LBL.AutoSize = True
        Me.FromDate_LBL.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromDate_LBL.Location = New System.Drawing.Point(352, 69)
        Me.FromDate_LBL.Name = "FromDate_LBL"
        Me.FromDate_LBL.Size = New System.Drawing.Size(20, 13)
        Me.FromDate_LBL.TabIndex = 45
        Me.FromDate_LBL.Text = "من"
        Me.FromDate_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RentalAmount_TXT
        '
        Me.RentalAmount_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RentalAmount_TXT.Enabled = False
        Me.RentalAmount_TXT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RentalAmount_TXT.Location = New System.Drawing.Point(4, 93)
        Me.RentalAmount_TXT.Name = "RentalAmount_TXT"
        Me.RentalAmount_TXT.Size = New System.Drawing.Size(136, 25)
        Me.RentalAmount_TXT.TabIndex = 89
        Me.RentalAmount_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'A1
        '
        Me.A1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.A1.AutoSize = True
        Me.A1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.A1.Location = New System.Drawing.Point(143, 98)
        Me.A1.Name = "A1"
        Me.A1.Size = New System.Drawing.Size(49, 15)
        Me.A1.TabIndex = 88
        Me.A1.Text = "اجر اليوم"
        '
        'txtPaied
        '
        Me.txtPaied.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPaied.Enabled = False
        Me.txtPaied.Location = New System.Drawing.Point(198, 122)
        Me.txtPaied.Name = "txtPaied"
        Me.txtPaied.Size = New System.Drawing.Size(122, 20)
        Me.txtPaied.TabIndex = 90
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(321, 125)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 91
        Me.Label2.Text = "المدفوعات"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNet
        '
        Me.txtNet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNet.Location = New System.Drawing.Point(4, 122)
        Me.txtNet.Name = "txtNet"
        Me.txtNet.Size = New System.Drawing.Size(136, 20)
        Me.txtNet.TabIndex = 92
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(141, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 93
        Me.Label4.Text = "الصافي"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmChangeBooking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 182)
        Me.Controls.Add(Me.txtNet)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPaied)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RentalAmount_TXT)
        Me.Controls.Add(Me.A1)
        Me.Controls.Add(Me.GToDate_DTP)
        Me.Controls.Add(Me.ToDate_LBL)
        Me.Controls.Add(Me.GFromDate_DTP)
        Me.Controls.Add(Me.Days_TXT)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.FromDate_LBL)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.txtOldApp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NewRoom_CMB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtApartmentId)
        Me.Controls.Add(Me.txtToB_ID)
        Me.Controls.Add(Me.txtB_ID)
        Me.Name = "frmChangeBooking"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "تحويل حساب غرفة"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NewRoom_CMB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOldApp As System.Windows.Forms.TextBox
    Friend WithEvents txtB_ID As System.Windows.Forms.TextBox
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtToB_ID As System.Windows.Forms.TextBox
    Friend WithEvents txtApartmentId As System.Windows.Forms.TextBox
    Friend WithEvents GToDate_DTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToDate_LBL As Label
    Friend WithEvents GFromDate_DTP As DateTimePicker
    Friend WithEvents Days_TXT As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents FromDate_LBL As Label
    Friend WithEvents RentalAmount_TXT As TextBox
    Friend WithEvents A1 As Label
    Friend WithEvents txtPaied As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtNet As TextBox
    Friend WithEvents Label4 As Label
End Class
