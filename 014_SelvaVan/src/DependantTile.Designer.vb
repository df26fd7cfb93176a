<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DependantTile
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DependantTile))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CrossPictureBox = New System.Windows.Forms.PictureBox()
        Me.RemovePictureBox = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CustomerPictureBox = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.CrossPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RemovePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CustomerPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.CrossPictureBox)
        Me.Panel1.Controls.Add(Me.RemovePictureBox)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.CustomerPictureBox)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(167, 56)
        Me.Panel1.TabIndex = 47
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(48, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 17)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "(Relation)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CrossPictureBox
        '
        Me.CrossPictureBox.BackgroundImage = CType(resources.GetObject("CrossPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.CrossPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CrossPictureBox.Location = New System.Drawing.Point(3, 29)
        Me.CrossPictureBox.Name = "CrossPictureBox"
        Me.CrossPictureBox.Size = New System.Drawing.Size(23, 24)
        Me.CrossPictureBox.TabIndex = 49
        Me.CrossPictureBox.TabStop = False
        '
        'RemovePictureBox
        '
        Me.RemovePictureBox.BackgroundImage = CType(resources.GetObject("RemovePictureBox.BackgroundImage"), System.Drawing.Image)
        Me.RemovePictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.RemovePictureBox.ErrorImage = CType(resources.GetObject("RemovePictureBox.ErrorImage"), System.Drawing.Image)
        Me.RemovePictureBox.Location = New System.Drawing.Point(138, 27)
        Me.RemovePictureBox.Name = "RemovePictureBox"
        Me.RemovePictureBox.Size = New System.Drawing.Size(26, 25)
        Me.RemovePictureBox.TabIndex = 48
        Me.RemovePictureBox.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(49, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 22)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Customer Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CustomerPictureBox
        '
        Me.CustomerPictureBox.BackgroundImage = CType(resources.GetObject("CustomerPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.CustomerPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CustomerPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomerPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.CustomerPictureBox.Name = "CustomerPictureBox"
        Me.CustomerPictureBox.Size = New System.Drawing.Size(23, 23)
        Me.CustomerPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CustomerPictureBox.TabIndex = 46
        Me.CustomerPictureBox.TabStop = False
        '
        'DependantTile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "DependantTile"
        Me.Size = New System.Drawing.Size(170, 59)
        Me.Panel1.ResumeLayout(False)
        CType(Me.CrossPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RemovePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CustomerPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CrossPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RemovePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CustomerPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
