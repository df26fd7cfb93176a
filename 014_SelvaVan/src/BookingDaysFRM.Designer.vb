<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BookingDaysFRM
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
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BookingDaysFRM))
        Me.CloseBPayment_BTN = New System.Windows.Forms.Button()
        Me.RefreshBPayment_BTN = New System.Windows.Forms.Button()
        Me.BDays_DGV = New System.Windows.Forms.DataGridView()
        Me.Price_LBL = New System.Windows.Forms.Label()
        Me.Discount_LBL = New System.Windows.Forms.Label()
        Me.LodgingTax_LBL = New System.Windows.Forms.Label()
        Me.Vat_LBL = New System.Windows.Forms.Label()
        Me.Total_LBL = New System.Windows.Forms.Label()
        Me.Received_LBL = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Net_LBL = New System.Windows.Forms.Label()
        Me.NetV_LBL = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dv_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.b_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.room_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.booking_no = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_datetime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.a_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_lodgingtax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_vat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_received = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_pending = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dv_approved = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dv_remarks = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LoginName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Delete = New System.Windows.Forms.DataGridViewImageColumn()
        CType(Me.BDays_DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBPayment_BTN
        '
        Me.CloseBPayment_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBPayment_BTN.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBPayment_BTN.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.CloseBPayment_BTN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBPayment_BTN.Location = New System.Drawing.Point(770, 9)
        Me.CloseBPayment_BTN.Name = "CloseBPayment_BTN"
        Me.CloseBPayment_BTN.Size = New System.Drawing.Size(88, 37)
        Me.CloseBPayment_BTN.TabIndex = 2
        Me.CloseBPayment_BTN.Text = "Close"
        Me.CloseBPayment_BTN.UseVisualStyleBackColor = False
        '
        'RefreshBPayment_BTN
        '
        Me.RefreshBPayment_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RefreshBPayment_BTN.Location = New System.Drawing.Point(899, 20)
        Me.RefreshBPayment_BTN.Name = "RefreshBPayment_BTN"
        Me.RefreshBPayment_BTN.Size = New System.Drawing.Size(74, 28)
        Me.RefreshBPayment_BTN.TabIndex = 1
        Me.RefreshBPayment_BTN.Text = "Recalculate"
        Me.RefreshBPayment_BTN.UseVisualStyleBackColor = True
        Me.RefreshBPayment_BTN.Visible = False
        '
        'BDays_DGV
        '
        Me.BDays_DGV.AllowUserToAddRows = False
        Me.BDays_DGV.AllowUserToDeleteRows = False
        Me.BDays_DGV.AllowUserToResizeRows = False
        Me.BDays_DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BDays_DGV.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BDays_DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.BDays_DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dv_id, Me.b_id, Me.room_id, Me.booking_no, Me.dv_date, Me.dv_datetime, Me.a_name, Me.dv_price, Me.dv_lodgingtax, Me.dv_vat, Me.dv_total, Me.dv_received, Me.dv_pending, Me.dv_approved, Me.dv_remarks, Me.LoginName, Me.Delete})
        Me.BDays_DGV.Location = New System.Drawing.Point(-1, 46)
        Me.BDays_DGV.Name = "BDays_DGV"
        Me.BDays_DGV.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BDays_DGV.RowHeadersVisible = False
        Me.BDays_DGV.Size = New System.Drawing.Size(1109, 370)
        Me.BDays_DGV.TabIndex = 0
        '
        'Price_LBL
        '
        Me.Price_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Price_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Price_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Price_LBL.Location = New System.Drawing.Point(3, 449)
        Me.Price_LBL.Name = "Price_LBL"
        Me.Price_LBL.Size = New System.Drawing.Size(105, 24)
        Me.Price_LBL.TabIndex = 3
        Me.Price_LBL.Text = " "
        Me.Price_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Price_LBL.Visible = False
        '
        'Discount_LBL
        '
        Me.Discount_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Discount_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.Discount_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Discount_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Discount_LBL.Location = New System.Drawing.Point(188, 27)
        Me.Discount_LBL.Name = "Discount_LBL"
        Me.Discount_LBL.Size = New System.Drawing.Size(105, 24)
        Me.Discount_LBL.TabIndex = 4
        Me.Discount_LBL.Text = " "
        Me.Discount_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LodgingTax_LBL
        '
        Me.LodgingTax_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LodgingTax_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LodgingTax_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgingTax_LBL.Location = New System.Drawing.Point(3, 449)
        Me.LodgingTax_LBL.Name = "LodgingTax_LBL"
        Me.LodgingTax_LBL.Size = New System.Drawing.Size(105, 24)
        Me.LodgingTax_LBL.TabIndex = 6
        Me.LodgingTax_LBL.Text = " "
        Me.LodgingTax_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LodgingTax_LBL.Visible = False
        '
        'Vat_LBL
        '
        Me.Vat_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Vat_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Vat_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Vat_LBL.Location = New System.Drawing.Point(3, 449)
        Me.Vat_LBL.Name = "Vat_LBL"
        Me.Vat_LBL.Size = New System.Drawing.Size(105, 24)
        Me.Vat_LBL.TabIndex = 5
        Me.Vat_LBL.Text = " "
        Me.Vat_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Vat_LBL.Visible = False
        '
        'Total_LBL
        '
        Me.Total_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Total_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.Total_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Total_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Total_LBL.Location = New System.Drawing.Point(410, 27)
        Me.Total_LBL.Name = "Total_LBL"
        Me.Total_LBL.Size = New System.Drawing.Size(105, 24)
        Me.Total_LBL.TabIndex = 8
        Me.Total_LBL.Text = " "
        Me.Total_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Received_LBL
        '
        Me.Received_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Received_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.Received_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Received_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Received_LBL.Location = New System.Drawing.Point(299, 27)
        Me.Received_LBL.Name = "Received_LBL"
        Me.Received_LBL.Size = New System.Drawing.Size(105, 24)
        Me.Received_LBL.TabIndex = 7
        Me.Received_LBL.Text = " "
        Me.Received_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 429)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(105, 20)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Label7"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(188, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 20)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Discount"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 429)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(105, 20)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Lodging Tax"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 429)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(105, 20)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "VAT"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label10.Visible = False
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(410, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(105, 20)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Total"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(299, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(105, 20)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Received"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Net_LBL
        '
        Me.Net_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Net_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.Net_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Net_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Net_LBL.Location = New System.Drawing.Point(8, 7)
        Me.Net_LBL.Name = "Net_LBL"
        Me.Net_LBL.Size = New System.Drawing.Size(105, 20)
        Me.Net_LBL.TabIndex = 16
        Me.Net_LBL.Text = "Net"
        Me.Net_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NetV_LBL
        '
        Me.NetV_LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NetV_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.NetV_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NetV_LBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetV_LBL.Location = New System.Drawing.Point(8, 27)
        Me.NetV_LBL.Name = "NetV_LBL"
        Me.NetV_LBL.Size = New System.Drawing.Size(105, 24)
        Me.NetV_LBL.TabIndex = 15
        Me.NetV_LBL.Text = " "
        Me.NetV_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(74, 20)
        Me.TextBox1.TabIndex = 18
        Me.TextBox1.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(669, 11)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 37)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.CloseBPayment_BTN)
        Me.Panel1.Controls.Add(Me.Discount_LBL)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Received_LBL)
        Me.Panel1.Controls.Add(Me.Total_LBL)
        Me.Panel1.Controls.Add(Me.Net_LBL)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.NetV_LBL)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Location = New System.Drawing.Point(183, 418)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(891, 59)
        Me.Panel1.TabIndex = 22
        '
        'dv_id
        '
        Me.dv_id.HeaderText = "dv_id"
        Me.dv_id.Name = "dv_id"
        Me.dv_id.ReadOnly = True
        Me.dv_id.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'b_id
        '
        Me.b_id.HeaderText = "b_id"
        Me.b_id.Name = "b_id"
        Me.b_id.ReadOnly = True
        Me.b_id.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'room_id
        '
        Me.room_id.HeaderText = "room_id"
        Me.room_id.Name = "room_id"
        Me.room_id.ReadOnly = True
        Me.room_id.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'booking_no
        '
        Me.booking_no.HeaderText = "booking_no"
        Me.booking_no.Name = "booking_no"
        Me.booking_no.ReadOnly = True
        Me.booking_no.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dv_date
        '
        Me.dv_date.HeaderText = "dv_date"
        Me.dv_date.Name = "dv_date"
        Me.dv_date.ReadOnly = True
        Me.dv_date.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dv_date.Width = 110
        '
        'dv_datetime
        '
        Me.dv_datetime.HeaderText = "dv_datetime"
        Me.dv_datetime.Name = "dv_datetime"
        Me.dv_datetime.ReadOnly = True
        Me.dv_datetime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dv_datetime.Width = 110
        '
        'a_name
        '
        Me.a_name.HeaderText = "a_name"
        Me.a_name.Name = "a_name"
        Me.a_name.ReadOnly = True
        Me.a_name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dv_price
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dv_price.DefaultCellStyle = DataGridViewCellStyle17
        Me.dv_price.HeaderText = "dv_price"
        Me.dv_price.Name = "dv_price"
        Me.dv_price.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dv_lodgingtax
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dv_lodgingtax.DefaultCellStyle = DataGridViewCellStyle18
        Me.dv_lodgingtax.HeaderText = "dv_lodgingtax"
        Me.dv_lodgingtax.Name = "dv_lodgingtax"
        Me.dv_lodgingtax.ReadOnly = True
        Me.dv_lodgingtax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dv_vat
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dv_vat.DefaultCellStyle = DataGridViewCellStyle19
        Me.dv_vat.HeaderText = "dv_vat"
        Me.dv_vat.Name = "dv_vat"
        Me.dv_vat.ReadOnly = True
        Me.dv_vat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dv_total
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dv_total.DefaultCellStyle = DataGridViewCellStyle20
        Me.dv_total.HeaderText = "dv_total"
        Me.dv_total.Name = "dv_total"
        Me.dv_total.ReadOnly = True
        Me.dv_total.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dv_received
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dv_received.DefaultCellStyle = DataGridViewCellStyle21
        Me.dv_received.HeaderText = "dv_received"
        Me.dv_received.Name = "dv_received"
        Me.dv_received.ReadOnly = True
        Me.dv_received.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dv_received.Width = 5
        '
        'dv_pending
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.dv_pending.DefaultCellStyle = DataGridViewCellStyle22
        Me.dv_pending.HeaderText = "dv_pending"
        Me.dv_pending.Name = "dv_pending"
        Me.dv_pending.ReadOnly = True
        Me.dv_pending.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dv_pending.Width = 5
        '
        'dv_approved
        '
        Me.dv_approved.HeaderText = "dv_approved"
        Me.dv_approved.Name = "dv_approved"
        Me.dv_approved.ReadOnly = True
        Me.dv_approved.Width = 70
        '
        'dv_remarks
        '
        Me.dv_remarks.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dv_remarks.HeaderText = "dv_remarks"
        Me.dv_remarks.Name = "dv_remarks"
        Me.dv_remarks.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LoginName
        '
        Me.LoginName.HeaderText = "UserName"
        Me.LoginName.Name = "LoginName"
        Me.LoginName.ReadOnly = True
        '
        'Delete
        '
        Me.Delete.HeaderText = "Delete"
        Me.Delete.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.Delete.Name = "Delete"
        Me.Delete.ReadOnly = True
        Me.Delete.Width = 50
        '
        'BookingDaysFRM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1108, 478)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.LodgingTax_LBL)
        Me.Controls.Add(Me.Vat_LBL)
        Me.Controls.Add(Me.Price_LBL)
        Me.Controls.Add(Me.BDays_DGV)
        Me.Controls.Add(Me.RefreshBPayment_BTN)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BookingDaysFRM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Booking Days"
        CType(Me.BDays_DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CloseBPayment_BTN As System.Windows.Forms.Button
    Friend WithEvents RefreshBPayment_BTN As System.Windows.Forms.Button
    Friend WithEvents BDays_DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Price_LBL As System.Windows.Forms.Label
    Friend WithEvents Discount_LBL As System.Windows.Forms.Label
    Friend WithEvents LodgingTax_LBL As System.Windows.Forms.Label
    Friend WithEvents Vat_LBL As System.Windows.Forms.Label
    Friend WithEvents Total_LBL As System.Windows.Forms.Label
    Friend WithEvents Received_LBL As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Net_LBL As System.Windows.Forms.Label
    Friend WithEvents NetV_LBL As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dv_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents b_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents room_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents booking_no As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_date As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_datetime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents a_name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_price As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_lodgingtax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_vat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_received As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_pending As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dv_approved As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dv_remarks As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LoginName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Delete As System.Windows.Forms.DataGridViewImageColumn
End Class
