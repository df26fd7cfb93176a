<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCountAprtmentBookingAll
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
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.rbtnAsc = New System.Windows.Forms.RadioButton()
        Me.btnClose1 = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.rbtnDesc = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboSortBy = New System.Windows.Forms.ComboBox()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.grdBooking = New System.Windows.Forms.DataGridView()
        Me.btnShow = New System.Windows.Forms.ToolStripButton()
        Me.MySerial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.a_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CountB_Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SumDays = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingAmountPaid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BookingNet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BranchName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBranch = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.grdBooking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb
        '
        Me.pb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb.Location = New System.Drawing.Point(0, 83)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(1149, 10)
        Me.pb.TabIndex = 93
        Me.pb.Visible = False
        '
        'rbtnAsc
        '
        Me.rbtnAsc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbtnAsc.AutoSize = True
        Me.rbtnAsc.Location = New System.Drawing.Point(71, 59)
        Me.rbtnAsc.Name = "rbtnAsc"
        Me.rbtnAsc.Size = New System.Drawing.Size(63, 17)
        Me.rbtnAsc.TabIndex = 91
        Me.rbtnAsc.Text = "تصاعدي"
        Me.rbtnAsc.UseVisualStyleBackColor = True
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
        'rbtnDesc
        '
        Me.rbtnDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbtnDesc.AutoSize = True
        Me.rbtnDesc.Checked = True
        Me.rbtnDesc.Location = New System.Drawing.Point(12, 59)
        Me.rbtnDesc.Name = "rbtnDesc"
        Me.rbtnDesc.Size = New System.Drawing.Size(53, 17)
        Me.rbtnDesc.TabIndex = 92
        Me.rbtnDesc.TabStop = True
        Me.rbtnDesc.Text = "تنازلي"
        Me.rbtnDesc.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(322, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 89
        Me.Label3.Text = "فرز حسب"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1100, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 88
        Me.Label1.Text = "الشقة"
        '
        'cboSortBy
        '
        Me.cboSortBy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSortBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortBy.FormattingEnabled = True
        Me.cboSortBy.Items.AddRange(New Object() {"عدد مرات الحجز", "عدد الأيام", "مجموع المبالغ", "مجموع المدفوعات", "الباقي"})
        Me.cboSortBy.Location = New System.Drawing.Point(167, 58)
        Me.cboSortBy.Name = "cboSortBy"
        Me.cboSortBy.Size = New System.Drawing.Size(149, 21)
        Me.cboSortBy.TabIndex = 90
        '
        'txtCustomer
        '
        Me.txtCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomer.Location = New System.Drawing.Point(766, 60)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Size = New System.Drawing.Size(316, 20)
        Me.txtCustomer.TabIndex = 87
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(30, 30)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnShow, Me.ToolStripSeparator1, Me.btnPrint, Me.btnClose1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1150, 52)
        Me.ToolStrip1.TabIndex = 85
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.BackColor = System.Drawing.Color.Black
        Me.ToolStripSeparator1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 52)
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
        Me.grdBooking.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MySerial, Me.a_name, Me.CountB_Id, Me.SumDays, Me.BookingTotal, Me.BookingAmountPaid, Me.BookingNet, Me.BranchName})
        Me.grdBooking.Location = New System.Drawing.Point(0, 90)
        Me.grdBooking.Name = "grdBooking"
        Me.grdBooking.ReadOnly = True
        Me.grdBooking.Size = New System.Drawing.Size(1150, 334)
        Me.grdBooking.TabIndex = 86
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
        'MySerial
        '
        Me.MySerial.HeaderText = "م"
        Me.MySerial.Name = "MySerial"
        Me.MySerial.ReadOnly = True
        Me.MySerial.Width = 39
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
        '
        'BookingNet
        '
        Me.BookingNet.HeaderText = "الباقي"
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
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(723, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "العمارة"
        '
        'txtBranch
        '
        Me.txtBranch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBranch.Location = New System.Drawing.Point(389, 60)
        Me.txtBranch.Name = "txtBranch"
        Me.txtBranch.Size = New System.Drawing.Size(316, 20)
        Me.txtBranch.TabIndex = 94
        '
        'frmCountAprtmentBookingAll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1150, 424)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtBranch)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.rbtnAsc)
        Me.Controls.Add(Me.rbtnDesc)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboSortBy)
        Me.Controls.Add(Me.txtCustomer)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.grdBooking)
        Me.Name = "frmCountAprtmentBookingAll"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "عدد مرات الحجز لكل شقة"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.grdBooking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents rbtnAsc As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents rbtnDesc As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSortBy As System.Windows.Forms.ComboBox
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents grdBooking As System.Windows.Forms.DataGridView
    Friend WithEvents btnShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents MySerial As DataGridViewTextBoxColumn
    Friend WithEvents a_name As DataGridViewTextBoxColumn
    Friend WithEvents CountB_Id As DataGridViewTextBoxColumn
    Friend WithEvents SumDays As DataGridViewTextBoxColumn
    Friend WithEvents BookingTotal As DataGridViewTextBoxColumn
    Friend WithEvents BookingAmountPaid As DataGridViewTextBoxColumn
    Friend WithEvents BookingNet As DataGridViewTextBoxColumn
    Friend WithEvents BranchName As DataGridViewTextBoxColumn
    Friend WithEvents Label2 As Label
    Friend WithEvents txtBranch As TextBox
End Class
