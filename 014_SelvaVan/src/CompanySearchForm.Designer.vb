<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompanySearchForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CompanySearchForm))
        Me.SelectButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.CompanyIdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CompanyNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContactPersonColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PhoneColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EmailColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.addressColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CompayNameSearchTextBox = New System.Windows.Forms.TextBox()
        Me.ContactPersonSearchTextBox = New System.Windows.Forms.TextBox()
        Me.PhoneSearchTextBox = New System.Windows.Forms.TextBox()
        Me.EmailSearchTextBox = New System.Windows.Forms.TextBox()
        Me.AddressTextBox = New System.Windows.Forms.TextBox()
        Me.SearchButton = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SelectButton
        '
        Me.SelectButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectButton.Location = New System.Drawing.Point(763, 361)
        Me.SelectButton.Name = "SelectButton"
        Me.SelectButton.Size = New System.Drawing.Size(75, 37)
        Me.SelectButton.TabIndex = 7
        Me.SelectButton.Text = "Select"
        Me.SelectButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(844, 361)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 37)
        Me.CloseButton.TabIndex = 8
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CompanyIdColumn, Me.CompanyNameColumn, Me.ContactPersonColumn, Me.PhoneColumn, Me.EmailColumn, Me.addressColumn})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 72)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(907, 283)
        Me.DataGridView1.StandardTab = True
        Me.DataGridView1.TabIndex = 6
        '
        'CompanyIdColumn
        '
        Me.CompanyIdColumn.HeaderText = "CompanyId"
        Me.CompanyIdColumn.Name = "CompanyIdColumn"
        Me.CompanyIdColumn.ReadOnly = True
        Me.CompanyIdColumn.Visible = False
        '
        'CompanyNameColumn
        '
        Me.CompanyNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.CompanyNameColumn.HeaderText = "Company Name"
        Me.CompanyNameColumn.Name = "CompanyNameColumn"
        Me.CompanyNameColumn.ReadOnly = True
        '
        'ContactPersonColumn
        '
        Me.ContactPersonColumn.HeaderText = "Contact Person"
        Me.ContactPersonColumn.Name = "ContactPersonColumn"
        Me.ContactPersonColumn.ReadOnly = True
        Me.ContactPersonColumn.Width = 200
        '
        'PhoneColumn
        '
        Me.PhoneColumn.HeaderText = "Phone"
        Me.PhoneColumn.Name = "PhoneColumn"
        Me.PhoneColumn.ReadOnly = True
        Me.PhoneColumn.Width = 150
        '
        'EmailColumn
        '
        Me.EmailColumn.HeaderText = "Email"
        Me.EmailColumn.Name = "EmailColumn"
        Me.EmailColumn.ReadOnly = True
        Me.EmailColumn.Width = 150
        '
        'addressColumn
        '
        Me.addressColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.addressColumn.HeaderText = "Address"
        Me.addressColumn.Name = "addressColumn"
        Me.addressColumn.ReadOnly = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(357, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Companies"
        '
        'CompayNameSearchTextBox
        '
        Me.CompayNameSearchTextBox.Location = New System.Drawing.Point(23, 44)
        Me.CompayNameSearchTextBox.Name = "CompayNameSearchTextBox"
        Me.CompayNameSearchTextBox.Size = New System.Drawing.Size(193, 20)
        Me.CompayNameSearchTextBox.TabIndex = 0
        '
        'ContactPersonSearchTextBox
        '
        Me.ContactPersonSearchTextBox.Location = New System.Drawing.Point(222, 44)
        Me.ContactPersonSearchTextBox.Name = "ContactPersonSearchTextBox"
        Me.ContactPersonSearchTextBox.Size = New System.Drawing.Size(187, 20)
        Me.ContactPersonSearchTextBox.TabIndex = 1
        '
        'PhoneSearchTextBox
        '
        Me.PhoneSearchTextBox.Location = New System.Drawing.Point(415, 44)
        Me.PhoneSearchTextBox.Name = "PhoneSearchTextBox"
        Me.PhoneSearchTextBox.Size = New System.Drawing.Size(145, 20)
        Me.PhoneSearchTextBox.TabIndex = 2
        '
        'EmailSearchTextBox
        '
        Me.EmailSearchTextBox.Location = New System.Drawing.Point(566, 44)
        Me.EmailSearchTextBox.Name = "EmailSearchTextBox"
        Me.EmailSearchTextBox.Size = New System.Drawing.Size(142, 20)
        Me.EmailSearchTextBox.TabIndex = 3
        '
        'AddressTextBox
        '
        Me.AddressTextBox.Location = New System.Drawing.Point(714, 44)
        Me.AddressTextBox.Name = "AddressTextBox"
        Me.AddressTextBox.Size = New System.Drawing.Size(146, 20)
        Me.AddressTextBox.TabIndex = 4
        '
        'SearchButton
        '
        Me.SearchButton.Location = New System.Drawing.Point(866, 27)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(53, 39)
        Me.SearchButton.TabIndex = 5
        Me.SearchButton.Text = "Search"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'CompanySearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(931, 410)
        Me.Controls.Add(Me.SearchButton)
        Me.Controls.Add(Me.AddressTextBox)
        Me.Controls.Add(Me.EmailSearchTextBox)
        Me.Controls.Add(Me.PhoneSearchTextBox)
        Me.Controls.Add(Me.ContactPersonSearchTextBox)
        Me.Controls.Add(Me.CompayNameSearchTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SelectButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CompanySearchForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CompanyForm"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SelectButton As Button
    Friend WithEvents CloseButton As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents CompayNameSearchTextBox As TextBox
    Friend WithEvents ContactPersonSearchTextBox As TextBox
    Friend WithEvents PhoneSearchTextBox As TextBox
    Friend WithEvents EmailSearchTextBox As TextBox
    Friend WithEvents AddressTextBox As TextBox
    Friend WithEvents SearchButton As Button
    Friend WithEvents CompanyIdColumn As DataGridViewTextBoxColumn
    Friend WithEvents CompanyNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents ContactPersonColumn As DataGridViewTextBoxColumn
    Friend WithEvents PhoneColumn As DataGridViewTextBoxColumn
    Friend WithEvents EmailColumn As DataGridViewTextBoxColumn
    Friend WithEvents addressColumn As DataGridViewTextBoxColumn
End Class
