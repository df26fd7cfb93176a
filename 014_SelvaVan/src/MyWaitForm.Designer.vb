Partial Class MyWaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm

    Private progressPanel1 As DevExpress.XtraWaitForm.ProgressPanel

    Private Sub InitializeComponent()
        Me.progressPanel1 = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.SuspendLayout()

        ' Customize default background and foreground colors
        Me.progressPanel1.Appearance.BackColor = Color.FromArgb(128, 128, 128) ' Set to a darker gray/black for better transparency effect
        Me.progressPanel1.Appearance.ForeColor = Color.White
        Me.progressPanel1.Appearance.Options.UseBackColor = True
        Me.progressPanel1.Appearance.Options.UseForeColor = True

        ' Customize font properties for the caption and description
        Me.progressPanel1.AppearanceCaption.Font = New Font("Segoe UI", 14, FontStyle.Bold)
        Me.progressPanel1.AppearanceCaption.Options.UseFont = True

        Me.progressPanel1.AppearanceDescription.Font = New Font("Segoe UI", 10, FontStyle.Regular)
        Me.progressPanel1.AppearanceDescription.Options.UseFont = True

        ' Set additional properties
        Me.progressPanel1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.progressPanel1.Caption = "Please Wait..."
        Me.progressPanel1.Description = ""
        Me.progressPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressPanel1.Name = "progressPanel1"
        Me.progressPanel1.Size = New System.Drawing.Size(300, 100)
        Me.progressPanel1.TabIndex = 0

        ' Form settings
        Me.ClientSize = New System.Drawing.Size(300, 100)
        Me.Controls.Add(Me.progressPanel1)
        Me.Name = "MyWaitForm"
        Me.ResumeLayout(False)
    End Sub

End Class
