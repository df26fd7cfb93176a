<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServiceFRM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ServiceFRM))
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Save_BTN = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TotalAmount_TXT = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DiscountAmtTextBox = New System.Windows.Forms.TextBox()
        Me.BalanceAmt_TXT = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.VatAmt_TXT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.VatEnableCheckBox = New System.Windows.Forms.CheckBox()
        Me.NetPrice_TXT = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BookingNo_TXT = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PostToBooking_GB = New System.Windows.Forms.GroupBox()
        Me.CustomerNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ApartmentNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RemoveBookingPictureBox = New System.Windows.Forms.PictureBox()
        Me.SearchBookingPictureBox = New System.Windows.Forms.PictureBox()
        Me.PostToBooking_CHK = New System.Windows.Forms.CheckBox()
        Me.Close_BTN = New System.Windows.Forms.Button()
        Me.DiscountRateTextBox = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ServiceTransNoTextBox = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DeleteColumn = New System.Windows.Forms.DataGridViewImageColumn()
        Me.TotalColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PriceColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.QntyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ServiceNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ServiceIdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PostToBooking_GB.SuspendLayout()
        CType(Me.RemoveBookingPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchBookingPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.FlowLayoutPanel1.Controls.Add(Me.PictureBox3)
        Me.FlowLayoutPanel1.Controls.Add(Me.PictureBox4)
        Me.FlowLayoutPanel1.Controls.Add(Me.PictureBox2)
        Me.FlowLayoutPanel1.Controls.Add(Me.PictureBox1)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 37)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(112, 463)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Location = New System.Drawing.Point(3, 89)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(3, 175)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(3, 261)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ServiceIdColumn, Me.DataGridViewCheckBoxColumn1, Me.ServiceNameColumn, Me.QntyColumn, Me.PriceColumn, Me.TotalColumn, Me.DeleteColumn})
        Me.DataGridView2.Location = New System.Drawing.Point(144, 40)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(547, 189)
        Me.DataGridView2.TabIndex = 3
        '
        'Save_BTN
        '
        Me.Save_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Save_BTN.Enabled = False
        Me.Save_BTN.Location = New System.Drawing.Point(469, 451)
        Me.Save_BTN.Name = "Save_BTN"
        Me.Save_BTN.Size = New System.Drawing.Size(107, 49)
        Me.Save_BTN.TabIndex = 3
        Me.Save_BTN.Text = "Save"
        Me.Save_BTN.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(185, 255)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(103, 20)
        Me.DateTimePicker1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(149, 261)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Date"
        '
        'TotalAmount_TXT
        '
        Me.TotalAmount_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TotalAmount_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TotalAmount_TXT.Location = New System.Drawing.Point(620, 239)
        Me.TotalAmount_TXT.Name = "TotalAmount_TXT"
        Me.TotalAmount_TXT.Size = New System.Drawing.Size(71, 20)
        Me.TotalAmount_TXT.TabIndex = 7
        Me.TotalAmount_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(476, 246)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Total"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(14, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 25)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Service Category"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(144, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(547, 25)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Services"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(476, 268)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Discount"
        '
        'DiscountAmtTextBox
        '
        Me.DiscountAmtTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DiscountAmtTextBox.Location = New System.Drawing.Point(620, 265)
        Me.DiscountAmtTextBox.Name = "DiscountAmtTextBox"
        Me.DiscountAmtTextBox.Size = New System.Drawing.Size(71, 20)
        Me.DiscountAmtTextBox.TabIndex = 2
        Me.DiscountAmtTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BalanceAmt_TXT
        '
        Me.BalanceAmt_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BalanceAmt_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BalanceAmt_TXT.Location = New System.Drawing.Point(620, 291)
        Me.BalanceAmt_TXT.Name = "BalanceAmt_TXT"
        Me.BalanceAmt_TXT.Size = New System.Drawing.Size(71, 20)
        Me.BalanceAmt_TXT.TabIndex = 15
        Me.BalanceAmt_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(476, 294)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Total With Discount"
        '
        'VatAmt_TXT
        '
        Me.VatAmt_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.VatAmt_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.VatAmt_TXT.Location = New System.Drawing.Point(620, 317)
        Me.VatAmt_TXT.Name = "VatAmt_TXT"
        Me.VatAmt_TXT.Size = New System.Drawing.Size(71, 20)
        Me.VatAmt_TXT.TabIndex = 17
        Me.VatAmt_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(476, 320)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "VAT"
        '
        'VatEnableCheckBox
        '
        Me.VatEnableCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.VatEnableCheckBox.AutoSize = True
        Me.VatEnableCheckBox.Checked = True
        Me.VatEnableCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VatEnableCheckBox.Enabled = False
        Me.VatEnableCheckBox.Location = New System.Drawing.Point(479, 396)
        Me.VatEnableCheckBox.Name = "VatEnableCheckBox"
        Me.VatEnableCheckBox.Size = New System.Drawing.Size(80, 17)
        Me.VatEnableCheckBox.TabIndex = 18
        Me.VatEnableCheckBox.Text = "Enable VAT"
        Me.VatEnableCheckBox.UseVisualStyleBackColor = True
        '
        'NetPrice_TXT
        '
        Me.NetPrice_TXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NetPrice_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NetPrice_TXT.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NetPrice_TXT.Location = New System.Drawing.Point(620, 343)
        Me.NetPrice_TXT.Name = "NetPrice_TXT"
        Me.NetPrice_TXT.Size = New System.Drawing.Size(71, 29)
        Me.NetPrice_TXT.TabIndex = 20
        Me.NetPrice_TXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(476, 346)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Net Price"
        '
        'BookingNo_TXT
        '
        Me.BookingNo_TXT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BookingNo_TXT.Location = New System.Drawing.Point(92, 29)
        Me.BookingNo_TXT.Name = "BookingNo_TXT"
        Me.BookingNo_TXT.Size = New System.Drawing.Size(88, 20)
        Me.BookingNo_TXT.TabIndex = 51
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(11, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 13)
        Me.Label17.TabIndex = 50
        Me.Label17.Text = "Booking #"
        '
        'PostToBooking_GB
        '
        Me.PostToBooking_GB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PostToBooking_GB.Controls.Add(Me.CustomerNameTextBox)
        Me.PostToBooking_GB.Controls.Add(Me.Label10)
        Me.PostToBooking_GB.Controls.Add(Me.ApartmentNameTextBox)
        Me.PostToBooking_GB.Controls.Add(Me.Label5)
        Me.PostToBooking_GB.Controls.Add(Me.RemoveBookingPictureBox)
        Me.PostToBooking_GB.Controls.Add(Me.SearchBookingPictureBox)
        Me.PostToBooking_GB.Controls.Add(Me.BookingNo_TXT)
        Me.PostToBooking_GB.Controls.Add(Me.Label17)
        Me.PostToBooking_GB.Enabled = False
        Me.PostToBooking_GB.Location = New System.Drawing.Point(144, 307)
        Me.PostToBooking_GB.Name = "PostToBooking_GB"
        Me.PostToBooking_GB.Size = New System.Drawing.Size(255, 138)
        Me.PostToBooking_GB.TabIndex = 54
        Me.PostToBooking_GB.TabStop = False
        Me.PostToBooking_GB.Text = "Post to Booking"
        '
        'CustomerNameTextBox
        '
        Me.CustomerNameTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CustomerNameTextBox.Location = New System.Drawing.Point(92, 99)
        Me.CustomerNameTextBox.Name = "CustomerNameTextBox"
        Me.CustomerNameTextBox.Size = New System.Drawing.Size(150, 20)
        Me.CustomerNameTextBox.TabIndex = 57
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 102)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "Customer Name"
        '
        'ApartmentNameTextBox
        '
        Me.ApartmentNameTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ApartmentNameTextBox.Location = New System.Drawing.Point(92, 63)
        Me.ApartmentNameTextBox.Name = "ApartmentNameTextBox"
        Me.ApartmentNameTextBox.Size = New System.Drawing.Size(150, 20)
        Me.ApartmentNameTextBox.TabIndex = 55
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Appartment #"
        '
        'RemoveBookingPictureBox
        '
        Me.RemoveBookingPictureBox.BackgroundImage = CType(resources.GetObject("RemoveBookingPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.RemoveBookingPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.RemoveBookingPictureBox.ErrorImage = CType(resources.GetObject("RemoveBookingPictureBox.ErrorImage"), System.Drawing.Image)
        Me.RemoveBookingPictureBox.Location = New System.Drawing.Point(217, 24)
        Me.RemoveBookingPictureBox.Name = "RemoveBookingPictureBox"
        Me.RemoveBookingPictureBox.Size = New System.Drawing.Size(25, 25)
        Me.RemoveBookingPictureBox.TabIndex = 53
        Me.RemoveBookingPictureBox.TabStop = False
        Me.RemoveBookingPictureBox.Visible = False
        '
        'SearchBookingPictureBox
        '
        Me.SearchBookingPictureBox.BackgroundImage = CType(resources.GetObject("SearchBookingPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.SearchBookingPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SearchBookingPictureBox.Location = New System.Drawing.Point(186, 24)
        Me.SearchBookingPictureBox.Name = "SearchBookingPictureBox"
        Me.SearchBookingPictureBox.Size = New System.Drawing.Size(25, 25)
        Me.SearchBookingPictureBox.TabIndex = 52
        Me.SearchBookingPictureBox.TabStop = False
        Me.SearchBookingPictureBox.Visible = False
        '
        'PostToBooking_CHK
        '
        Me.PostToBooking_CHK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PostToBooking_CHK.AutoSize = True
        Me.PostToBooking_CHK.Checked = True
        Me.PostToBooking_CHK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PostToBooking_CHK.Enabled = False
        Me.PostToBooking_CHK.Location = New System.Drawing.Point(151, 284)
        Me.PostToBooking_CHK.Name = "PostToBooking_CHK"
        Me.PostToBooking_CHK.Size = New System.Drawing.Size(155, 17)
        Me.PostToBooking_CHK.TabIndex = 55
        Me.PostToBooking_CHK.Text = "Post to Booking/Apartment"
        Me.PostToBooking_CHK.UseVisualStyleBackColor = True
        '
        'Close_BTN
        '
        Me.Close_BTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Close_BTN.Location = New System.Drawing.Point(590, 451)
        Me.Close_BTN.Name = "Close_BTN"
        Me.Close_BTN.Size = New System.Drawing.Size(107, 49)
        Me.Close_BTN.TabIndex = 4
        Me.Close_BTN.Text = "Close"
        Me.Close_BTN.UseVisualStyleBackColor = True
        '
        'DiscountRateTextBox
        '
        Me.DiscountRateTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DiscountRateTextBox.Location = New System.Drawing.Point(531, 265)
        Me.DiscountRateTextBox.Name = "DiscountRateTextBox"
        Me.DiscountRateTextBox.Size = New System.Drawing.Size(46, 20)
        Me.DiscountRateTextBox.TabIndex = 57
        Me.DiscountRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DiscountRateTextBox.Visible = False
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(578, 268)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 58
        Me.Label11.Text = "(%)"
        Me.Label11.Visible = False
        '
        'ServiceTransNoTextBox
        '
        Me.ServiceTransNoTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ServiceTransNoTextBox.Location = New System.Drawing.Point(254, 229)
        Me.ServiceTransNoTextBox.Name = "ServiceTransNoTextBox"
        Me.ServiceTransNoTextBox.ReadOnly = True
        Me.ServiceTransNoTextBox.Size = New System.Drawing.Size(100, 20)
        Me.ServiceTransNoTextBox.TabIndex = 59
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(148, 232)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 13)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "Service Trans No"
        Me.Label12.Visible = False
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.HeaderText = "Delete"
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Stretch
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewImageColumn1.Width = 50
        '
        'DeleteColumn
        '
        Me.DeleteColumn.HeaderText = ""
        Me.DeleteColumn.Name = "DeleteColumn"
        Me.DeleteColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DeleteColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DeleteColumn.Width = 50
        '
        'TotalColumn
        '
        Me.TotalColumn.HeaderText = "Total"
        Me.TotalColumn.Name = "TotalColumn"
        Me.TotalColumn.ReadOnly = True
        Me.TotalColumn.Width = 75
        '
        'PriceColumn
        '
        Me.PriceColumn.HeaderText = "Price"
        Me.PriceColumn.Name = "PriceColumn"
        Me.PriceColumn.ReadOnly = True
        Me.PriceColumn.Width = 75
        '
        'QntyColumn
        '
        Me.QntyColumn.HeaderText = "Qty"
        Me.QntyColumn.Name = "QntyColumn"
        Me.QntyColumn.Width = 60
        '
        'ServiceNameColumn
        '
        Me.ServiceNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ServiceNameColumn.HeaderText = "Service"
        Me.ServiceNameColumn.Name = "ServiceNameColumn"
        Me.ServiceNameColumn.ReadOnly = True
        Me.ServiceNameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ServiceNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Select"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Visible = False
        Me.DataGridViewCheckBoxColumn1.Width = 40
        '
        'ServiceIdColumn
        '
        Me.ServiceIdColumn.HeaderText = "Service_id"
        Me.ServiceIdColumn.Name = "ServiceIdColumn"
        Me.ServiceIdColumn.ReadOnly = True
        Me.ServiceIdColumn.Visible = False
        '
        'ServiceFRM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 512)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ServiceTransNoTextBox)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.DiscountRateTextBox)
        Me.Controls.Add(Me.Close_BTN)
        Me.Controls.Add(Me.PostToBooking_CHK)
        Me.Controls.Add(Me.PostToBooking_GB)
        Me.Controls.Add(Me.NetPrice_TXT)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.VatEnableCheckBox)
        Me.Controls.Add(Me.VatAmt_TXT)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BalanceAmt_TXT)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.DiscountAmtTextBox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TotalAmount_TXT)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Save_BTN)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "ServiceFRM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Service"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PostToBooking_GB.ResumeLayout(False)
        Me.PostToBooking_GB.PerformLayout()
        CType(Me.RemoveBookingPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchBookingPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Save_BTN As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TotalAmount_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DiscountAmtTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BalanceAmt_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents VatAmt_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents VatEnableCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NetPrice_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RemoveBookingPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SearchBookingPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents BookingNo_TXT As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PostToBooking_GB As System.Windows.Forms.GroupBox
    Friend WithEvents CustomerNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ApartmentNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PostToBooking_CHK As System.Windows.Forms.CheckBox
    Friend WithEvents Close_BTN As System.Windows.Forms.Button
    Friend WithEvents DiscountRateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ServiceTransNoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ServiceIdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ServiceNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents QntyColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PriceColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeleteColumn As System.Windows.Forms.DataGridViewImageColumn
End Class
