<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCountAprtmentBooking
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
        Me.rbtnAsc = New System.Windows.Forms.RadioButton()
        Me.cboSortBy = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnShow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnClose1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExport = New System.Windows.Forms.ToolStripButton()
        Me.grdBooking = New System.Windows.Forms.DataGridView()
        Me.MySerial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ApartmentId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.a_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CountB_Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SumDays = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingAmountPaid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingNet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BranchName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.rbtnDesc = New System.Windows.Forms.RadioButton()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.grdBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbtnAsc
        '
        Me.rbtnAsc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbtnAsc.AutoSize = True
        Me.rbtnAsc.Location = New System.Drawing.Point(441, 61)
        Me.rbtnAsc.Name = "rbtnAsc"
        Me.rbtnAsc.Size = New System.Drawing.Size(63, 17)
        Me.rbtnAsc.TabIndex = 82
        Me.rbtnAsc.Text = "تصاعدي"
        Me.rbtnAsc.UseVisualStyleBackColor = True
        '
        'cboSortBy
        '
        Me.cboSortBy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSortBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortBy.FormattingEnabled = True
        Me.cboSortBy.Items.AddRange(New Object() {"عدد مرات الحجز", "عدد الأيام", "مجموع المبالغ", "مجموع المدفوعات", "الباقي"})
        Me.cboSortBy.Location = New System.Drawing.Point(537, 60)
        Me.cboSortBy.Name = "cboSortBy"
        Me.cboSortBy.Size = New System.Drawing.Size(149, 21)
        Me.cboSortBy.TabIndex = 81
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(692, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 80
        Me.Label3.Text = "فرز حسب"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1100, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "الشقة"
        '
        'txtCustomer
        '
        Me.txtCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomer.Location = New System.Drawing.Point(751, 60)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Size = New System.Drawing.Size(331, 20)
        Me.txtCustomer.TabIndex = 76
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(30, 30)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnShow, Me.ToolStripSeparator1, Me.btnPrint, Me.btnClose1, Me.ToolStripSeparator3, Me.ToolStripButton1, Me.ToolStripSeparator2, Me.btnExport})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1150, 52)
        Me.ToolStrip1.TabIndex = 73
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnShow
        '
        Me.btnShow.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShow.ForeColor = System.Drawing.Color.Maroon
        Me.btnShow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(38, 49)
        Me.btnShow.Text = "عرض"
        Me.btnShow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.BackColor = System.Drawing.Color.Black
        Me.ToolStripSeparator1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 52)
        '
        'btnPrint
        '
        Me.btnPrint.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ForeColor = System.Drawing.Color.Maroon
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(41, 49)
        Me.btnPrint.Text = "طباعة"
        Me.btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnClose1
        '
        Me.btnClose1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose1.ForeColor = System.Drawing.Color.Maroon
        Me.btnClose1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose1.Name = "btnClose1"
        Me.btnClose1.Size = New System.Drawing.Size(37, 49)
        Me.btnClose1.Text = "إغلاق"
        Me.btnClose1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(48, 49)
        Me.ToolStripButton1.Text = "تفاصيل"
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 52)
        '
        'btnExport
        '
        Me.btnExport.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.ForeColor = System.Drawing.Color.Maroon
        Me.btnExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(42, 49)
        Me.btnExport.Text = "تصدير"
        Me.btnExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'grdBooking
        '
        Me.grdBooking.AllowUserToAddRows = False
        Me.grdBooking.AllowUserToDeleteRows = False
        Me.grdBooking.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdBooking.BackgroundColor = System.Drawing.Color.CornflowerBlue
        Me.grdBooking.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBooking.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MySerial, Me.ApartmentId, Me.a_name, Me.CountB_Id, Me.SumDays, Me.BookingTotal, Me.BookingAmountPaid, Me.BookingNet, Me.BranchName})
        Me.grdBooking.Location = New System.Drawing.Point(0, 90)
        Me.grdBooking.Name = "grdBooking"
        Me.grdBooking.ReadOnly = True
        Me.grdBooking.Size = New System.Drawing.Size(1150, 334)
        Me.grdBooking.TabIndex = 74
        '
        'MySerial
        '
        Me.MySerial.HeaderText = "م"
        Me.MySerial.Name = "MySerial"
        Me.MySerial.ReadOnly = True
        Me.MySerial.Width = 39
        '
        'ApartmentId
        '
        Me.ApartmentId.HeaderText = "كود الشقة"
        Me.ApartmentId.Name = "ApartmentId"
        Me.ApartmentId.ReadOnly = True
        Me.ApartmentId.Visible = False
        Me.ApartmentId.Width = 80
        '
        'a_name
        '
        Me.a_name.HeaderText = "الشقة"
        Me.a_name.Name = "a_name"
        Me.a_name.ReadOnly = True
        '
        'CountB_Id
        '
        Me.CountB_Id.HeaderText = "عدد الحجوزات"
        Me.CountB_Id.Name = "CountB_Id"
        Me.CountB_Id.ReadOnly = True
        '
        'SumDays
        '
        Me.SumDays.HeaderText = "مجموع الأيام"
        Me.SumDays.Name = "SumDays"
        Me.SumDays.ReadOnly = True
        '
        'BookingTotal
        '
        Me.BookingTotal.HeaderText = "اجمالي المبالغ"
        Me.BookingTotal.Name = "BookingTotal"
        Me.BookingTotal.ReadOnly = True
        '
        'BookingAmountPaid
        '
        Me.BookingAmountPaid.HeaderText = "اجمالي المدفوعات"
        Me.BookingAmountPaid.Name = "BookingAmountPaid"
        Me.BookingAmountPaid.ReadOnly = True
        Me.BookingAmountPaid.Width = 140
        '
        'BookingNet
        '
        Me.BookingNet.HeaderText = "الرصيد"
        Me.BookingNet.Name = "BookingNet"
        Me.BookingNet.ReadOnly = True
        '
        'BranchName
        '
        Me.BranchName.HeaderText = "العمارة"
        Me.BranchName.Name = "BranchName"
        Me.BranchName.ReadOnly = True
        Me.BranchName.Width = 63
        '
        'rbtnDesc
        '
        Me.rbtnDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbtnDesc.AutoSize = True
        Me.rbtnDesc.Checked = True
        Me.rbtnDesc.Location = New System.Drawing.Point(382, 61)
        Me.rbtnDesc.Name = "rbtnDesc"
        Me.rbtnDesc.Size = New System.Drawing.Size(53, 17)
        Me.rbtnDesc.TabIndex = 83
        Me.rbtnDesc.TabStop = True
        Me.rbtnDesc.Text = "تنازلي"
        Me.rbtnDesc.UseVisualStyleBackColor = True
        '
        'pb
        '
        Me.pb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb.Location = New System.Drawing.Point(0, 83)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(1149, 10)
        Me.pb.TabIndex = 84
        Me.pb.Visible = False
        '
        'frmCountAprtmentBooking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1150, 424)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.rbtnAsc)
        Me.Controls.Add(Me.cboSortBy)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCustomer)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grdBooking)
        Me.Controls.Add(Me.rbtnDesc)
        Me.Name = "frmCountAprtmentBooking"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "عدد مرات الحجز لكل شقة"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.grdBooking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rbtnAsc As RadioButton
    Friend WithEvents cboSortBy As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtCustomer As TextBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnShow As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents btnClose1 As ToolStripButton
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents grdBooking As DataGridView
    Friend WithEvents rbtnDesc As RadioButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btnExport As ToolStripButton
    Friend WithEvents pb As ProgressBar
    Friend WithEvents MySerial As DataGridViewTextBoxColumn
    Friend WithEvents ApartmentId As DataGridViewTextBoxColumn
    Friend WithEvents a_name As DataGridViewTextBoxColumn
    Friend WithEvents CountB_Id As DataGridViewTextBoxColumn
    Friend WithEvents SumDays As DataGridViewTextBoxColumn
    Friend WithEvents BookingTotal As DataGridViewTextBoxColumn
    Friend WithEvents BookingAmountPaid As DataGridViewTextBoxColumn
    Friend WithEvents BookingNet As DataGridViewTextBoxColumn
    Friend WithEvents BranchName As DataGridViewTextBoxColumn
End Class
