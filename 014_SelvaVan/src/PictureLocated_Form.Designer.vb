<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PictureLocated_Form
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Attach_PIC = New System.Windows.Forms.PictureBox()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.RotateButton = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.Attach_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Attach_PIC
        '
        Me.Attach_PIC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Attach_PIC.Location = New System.Drawing.Point(0, 0)
        Me.Attach_PIC.Name = "Attach_PIC"
        Me.Attach_PIC.Size = New System.Drawing.Size(451, 436)
        Me.Attach_PIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Attach_PIC.TabIndex = 0
        Me.Attach_PIC.TabStop = False
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.RotateButton)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(451, 32)
        Me.GroupControl1.TabIndex = 1
        Me.GroupControl1.Text = "GroupControl1"
        '
        'RotateButton
        '
        Me.RotateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RotateButton.Location = New System.Drawing.Point(407, 5)
        Me.RotateButton.Name = "RotateButton"
        Me.RotateButton.Size = New System.Drawing.Size(32, 23)
        Me.RotateButton.TabIndex = 0
        Me.RotateButton.Text = "..."
        '
        'PictureLocated_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 436)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.Attach_PIC)
        Me.IconOptions.ShowIcon = False
        Me.Name = "PictureLocated_Form"
        Me.Text = "صورة الفاتورة"
        CType(Me.Attach_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Attach_PIC As PictureBox
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents RotateButton As DevExpress.XtraEditors.SimpleButton
End Class
