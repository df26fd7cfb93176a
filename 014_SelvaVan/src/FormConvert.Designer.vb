<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConvert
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
        Me.config = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.history = New System.Windows.Forms.Button()
        Me.apartment = New System.Windows.Forms.Button()
        Me.apartfeature = New System.Windows.Forms.Button()
        Me.aparttype = New System.Windows.Forms.Button()
        Me.h_bookingdays = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'config
        '
        Me.config.Location = New System.Drawing.Point(622, 12)
        Me.config.Name = "config"
        Me.config.Size = New System.Drawing.Size(102, 22)
        Me.config.TabIndex = 0
        Me.config.Text = "config"
        Me.config.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 165)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(492, 81)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'history
        '
        Me.history.Location = New System.Drawing.Point(514, 12)
        Me.history.Name = "history"
        Me.history.Size = New System.Drawing.Size(102, 22)
        Me.history.TabIndex = 2
        Me.history.Text = "h_abhistory"
        Me.history.UseVisualStyleBackColor = True
        '
        'apartment
        '
        Me.apartment.Location = New System.Drawing.Point(406, 12)
        Me.apartment.Name = "apartment"
        Me.apartment.Size = New System.Drawing.Size(102, 22)
        Me.apartment.TabIndex = 2
        Me.apartment.Text = "h_apartment"
        Me.apartment.UseVisualStyleBackColor = True
        '
        'apartfeature
        '
        Me.apartfeature.Location = New System.Drawing.Point(298, 12)
        Me.apartfeature.Name = "apartfeature"
        Me.apartfeature.Size = New System.Drawing.Size(102, 22)
        Me.apartfeature.TabIndex = 2
        Me.apartfeature.Text = "h_apartmentFeature"
        Me.apartfeature.UseVisualStyleBackColor = True
        '
        'aparttype
        '
        Me.aparttype.Location = New System.Drawing.Point(190, 12)
        Me.aparttype.Name = "aparttype"
        Me.aparttype.Size = New System.Drawing.Size(102, 22)
        Me.aparttype.TabIndex = 2
        Me.aparttype.Text = "h_apartmenttype"
        Me.aparttype.UseVisualStyleBackColor = True
        '
        'h_bookingdays
        '
        Me.h_bookingdays.BackColor = System.Drawing.Color.Red
        Me.h_bookingdays.Location = New System.Drawing.Point(82, 12)
        Me.h_bookingdays.Name = "h_bookingdays"
        Me.h_bookingdays.Size = New System.Drawing.Size(102, 22)
        Me.h_bookingdays.TabIndex = 2
        Me.h_bookingdays.Text = "h_bookingdays"
        Me.h_bookingdays.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(622, 50)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(102, 22)
        Me.Button7.TabIndex = 2
        Me.Button7.Text = "Button2"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(514, 50)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(102, 22)
        Me.Button8.TabIndex = 2
        Me.Button8.Text = "Button2"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(406, 50)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(102, 22)
        Me.Button9.TabIndex = 2
        Me.Button9.Text = "Button2"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(298, 50)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(102, 22)
        Me.Button10.TabIndex = 2
        Me.Button10.Text = "Button2"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(190, 50)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(102, 22)
        Me.Button11.TabIndex = 2
        Me.Button11.Text = "Button2"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(82, 50)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(102, 22)
        Me.Button12.TabIndex = 2
        Me.Button12.Text = "Button2"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.Location = New System.Drawing.Point(501, 165)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(115, 81)
        Me.Button13.TabIndex = 6
        Me.Button13.Text = "Main"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(190, 86)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(102, 22)
        Me.Button14.TabIndex = 7
        Me.Button14.Text = "Button2"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(298, 86)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(102, 22)
        Me.Button15.TabIndex = 8
        Me.Button15.Text = "Button2"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(406, 86)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(102, 22)
        Me.Button16.TabIndex = 3
        Me.Button16.Text = "Button2"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(514, 86)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(102, 22)
        Me.Button17.TabIndex = 4
        Me.Button17.Text = "Button2"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(622, 86)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(102, 22)
        Me.Button18.TabIndex = 5
        Me.Button18.Text = "Button2"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'FormConvert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 286)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.h_bookingdays)
        Me.Controls.Add(Me.aparttype)
        Me.Controls.Add(Me.apartfeature)
        Me.Controls.Add(Me.apartment)
        Me.Controls.Add(Me.history)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.config)
        Me.Name = "FormConvert"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormConvert"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents config As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents history As Button
    Friend WithEvents apartment As Button
    Friend WithEvents apartfeature As Button
    Friend WithEvents aparttype As Button
    Friend WithEvents h_bookingdays As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Button17 As Button
    Friend WithEvents Button18 As Button
End Class
