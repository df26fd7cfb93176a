<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransList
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.DGV1 = New System.Windows.Forms.DataGridView
        Me.OK = New System.Windows.Forms.DataGridViewImageColumn
        Me.Close_BTN = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.IReceived_LBL = New System.Windows.Forms.Label
        Me.RReceived_LBL = New System.Windows.Forms.Label
        Me.Service_LBL = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Refund_LBL = New System.Windows.Forms.Label
        Me.Received_LBL = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OReceived_LBL = New System.Windows.Forms.Label
        Me.Other_LBL = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.IRefund_LBL = New System.Windows.Forms.Label
        Me.RRefund_LBL = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.RoomNum_LBL = New System.Windows.Forms.Label
        Me.BalanceValue_LBL = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToOrderColumns = True
        Me.DGV1.AllowUserToResizeRows = False
        Me.DGV1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OK})
        Me.DGV1.Location = New System.Drawing.Point(-2, 117)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.ReadOnly = True
        Me.DGV1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DGV1.RowHeadersVisible = False
        Me.DGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV1.Size = New System.Drawing.Size(1106, 337)
        Me.DGV1.TabIndex = 0
        '
        'OK
        '
        Me.OK.HeaderText = "طباعة"
        Me.OK.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.OK.Name = "OK"
        Me.OK.ReadOnly = True
        Me.OK.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OK.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.OK.Width = 76
        '
        'Close_BTN
        '
        Me.Close_BTN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_BTN.BackColor = System.Drawing.SystemColors.Control
        Me.Close_BTN.Location = New System.Drawing.Point(917, 486)
        Me.Close_BTN.Name = "Close_BTN"
        Me.Close_BTN.Size = New System.Drawing.Size(178, 27)
        Me.Close_BTN.TabIndex = 0
        Me.Close_BTN.Text = "Close"
        Me.Close_BTN.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(19, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Rent"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(19, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Insurance"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IReceived_LBL
        '
        Me.IReceived_LBL.BackColor = System.Drawing.Color.Transparent
        Me.IReceived_LBL.Location = New System.Drawing.Point(104, 65)
        Me.IReceived_LBL.Name = "IReceived_LBL"
        Me.IReceived_LBL.Size = New System.Drawing.Size(75, 13)
        Me.IReceived_LBL.TabIndex = 6
        Me.IReceived_LBL.Text = "Total Receipts (Insurance)"
        '
        'RReceived_LBL
        '
        Me.RReceived_LBL.BackColor = System.Drawing.Color.Transparent
        Me.RReceived_LBL.Location = New System.Drawing.Point(104, 46)
        Me.RReceived_LBL.Name = "RReceived_LBL"
        Me.RReceived_LBL.Size = New System.Drawing.Size(75, 13)
        Me.RReceived_LBL.TabIndex = 5
        Me.RReceived_LBL.Text = "Total Receits (Rent)"
        '
        'Service_LBL
        '
        Me.Service_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.Service_LBL.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Service_LBL.Location = New System.Drawing.Point(9, 15)
        Me.Service_LBL.Name = "Service_LBL"
        Me.Service_LBL.Size = New System.Drawing.Size(181, 32)
        Me.Service_LBL.TabIndex = 12
        Me.Service_LBL.Text = "Total Services"
        Me.Service_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(12, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Insurance"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(12, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 13)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Rent"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Refund_LBL
        '
        Me.Refund_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.Refund_LBL.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Refund_LBL.Location = New System.Drawing.Point(8, 15)
        Me.Refund_LBL.Name = "Refund_LBL"
        Me.Refund_LBL.Size = New System.Drawing.Size(170, 32)
        Me.Refund_LBL.TabIndex = 8
        Me.Refund_LBL.Text = "Total Refunds"
        Me.Refund_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Received_LBL
        '
        Me.Received_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.Received_LBL.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Received_LBL.Location = New System.Drawing.Point(13, 15)
        Me.Received_LBL.Name = "Received_LBL"
        Me.Received_LBL.Size = New System.Drawing.Size(170, 32)
        Me.Received_LBL.TabIndex = 14
        Me.Received_LBL.Text = "Total Receipts : "
        Me.Received_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OReceived_LBL)
        Me.GroupBox1.Controls.Add(Me.Other_LBL)
        Me.GroupBox1.Controls.Add(Me.IReceived_LBL)
        Me.GroupBox1.Controls.Add(Me.RReceived_LBL)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Received_LBL)
        Me.GroupBox1.Location = New System.Drawing.Point(127, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(195, 108)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "مجموع سندات القبض"
        '
        'OReceived_LBL
        '
        Me.OReceived_LBL.BackColor = System.Drawing.Color.Transparent
        Me.OReceived_LBL.Location = New System.Drawing.Point(104, 88)
        Me.OReceived_LBL.Name = "OReceived_LBL"
        Me.OReceived_LBL.Size = New System.Drawing.Size(75, 13)
        Me.OReceived_LBL.TabIndex = 16
        Me.OReceived_LBL.Text = "Total Receipts (Insurance)"
        '
        'Other_LBL
        '
        Me.Other_LBL.BackColor = System.Drawing.Color.Transparent
        Me.Other_LBL.Location = New System.Drawing.Point(19, 88)
        Me.Other_LBL.Name = "Other_LBL"
        Me.Other_LBL.Size = New System.Drawing.Size(79, 13)
        Me.Other_LBL.TabIndex = 15
        Me.Other_LBL.Text = "Other"
        Me.Other_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.IRefund_LBL)
        Me.GroupBox2.Controls.Add(Me.RRefund_LBL)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Refund_LBL)
        Me.GroupBox2.Location = New System.Drawing.Point(335, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(195, 108)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "مجموع سندات الصرف"
        '
        'IRefund_LBL
        '
        Me.IRefund_LBL.BackColor = System.Drawing.Color.Transparent
        Me.IRefund_LBL.Location = New System.Drawing.Point(97, 72)
        Me.IRefund_LBL.Name = "IRefund_LBL"
        Me.IRefund_LBL.Size = New System.Drawing.Size(75, 13)
        Me.IRefund_LBL.TabIndex = 12
        Me.IRefund_LBL.Text = "Insurance"
        '
        'RRefund_LBL
        '
        Me.RRefund_LBL.BackColor = System.Drawing.Color.Transparent
        Me.RRefund_LBL.Location = New System.Drawing.Point(97, 53)
        Me.RRefund_LBL.Name = "RRefund_LBL"
        Me.RRefund_LBL.Size = New System.Drawing.Size(75, 13)
        Me.RRefund_LBL.TabIndex = 11
        Me.RRefund_LBL.Text = "Rent"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Service_LBL)
        Me.GroupBox3.Location = New System.Drawing.Point(543, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(195, 108)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "مجموع سندات الخدمات"
        '
        'Button1
        '
        Me.Button1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(-1, 496)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(357, 23)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'RoomNum_LBL
        '
        Me.RoomNum_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.RoomNum_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RoomNum_LBL.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RoomNum_LBL.Location = New System.Drawing.Point(744, 40)
        Me.RoomNum_LBL.Name = "RoomNum_LBL"
        Me.RoomNum_LBL.Size = New System.Drawing.Size(92, 27)
        Me.RoomNum_LBL.TabIndex = 12
        Me.RoomNum_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BalanceValue_LBL
        '
        Me.BalanceValue_LBL.BackColor = System.Drawing.SystemColors.Control
        Me.BalanceValue_LBL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BalanceValue_LBL.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BalanceValue_LBL.Location = New System.Drawing.Point(744, 73)
        Me.BalanceValue_LBL.Name = "BalanceValue_LBL"
        Me.BalanceValue_LBL.Size = New System.Drawing.Size(93, 27)
        Me.BalanceValue_LBL.TabIndex = 12
        Me.BalanceValue_LBL.Text = "Net"
        Me.BalanceValue_LBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Location = New System.Drawing.Point(4, 484)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(152, 27)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "طباعة المدفوعات"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCustomerName.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomerName.Location = New System.Drawing.Point(819, 10)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.ReadOnly = True
        Me.txtCustomerName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtCustomerName.Size = New System.Drawing.Size(254, 22)
        Me.txtCustomerName.TabIndex = 21
        Me.txtCustomerName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(565, 457)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 18)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Label4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(565, 486)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label5.Size = New System.Drawing.Size(125, 24)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Label5"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(628, 457)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 18)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(690, 486)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 24)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "الصافي"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(690, 457)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 18)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "الإجمالي"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(837, 73)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 27)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = " + / -"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(836, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 27)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "غرفة"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(11, 492)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 29
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'TransList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1107, 519)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtCustomerName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.BalanceValue_LBL)
        Me.Controls.Add(Me.RoomNum_LBL)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DGV1)
        Me.Controls.Add(Me.Close_BTN)
        Me.MaximizeBox = False
        Me.Name = "TransList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TransList"
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGV1 As System.Windows.Forms.DataGridView
    Friend WithEvents Close_BTN As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents IReceived_LBL As System.Windows.Forms.Label
    Friend WithEvents RReceived_LBL As System.Windows.Forms.Label
    Friend WithEvents Service_LBL As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Refund_LBL As System.Windows.Forms.Label
    Friend WithEvents Received_LBL As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents IRefund_LBL As System.Windows.Forms.Label
    Friend WithEvents RRefund_LBL As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OReceived_LBL As System.Windows.Forms.Label
    Friend WithEvents Other_LBL As System.Windows.Forms.Label
    Friend WithEvents RoomNum_LBL As System.Windows.Forms.Label
    Friend WithEvents BalanceValue_LBL As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
