<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TokenTile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TokenTile))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Remove_PIC = New System.Windows.Forms.PictureBox()
        Me.Print_PIC = New System.Windows.Forms.PictureBox()
        CType(Me.Remove_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Print_PIC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(2, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "18-02-2021"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(2, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "18-02-2021"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(-1, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 15)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = " # 2848" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(2, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 15)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "SR 10 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Remove_PIC
        '
        Me.Remove_PIC.BackColor = System.Drawing.Color.Transparent
        Me.Remove_PIC.BackgroundImage = CType(resources.GetObject("Remove_PIC.BackgroundImage"), System.Drawing.Image)
        Me.Remove_PIC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Remove_PIC.ErrorImage = CType(resources.GetObject("Remove_PIC.ErrorImage"), System.Drawing.Image)
        Me.Remove_PIC.Location = New System.Drawing.Point(73, 35)
        Me.Remove_PIC.Name = "Remove_PIC"
        Me.Remove_PIC.Size = New System.Drawing.Size(30, 25)
        Me.Remove_PIC.TabIndex = 48
        Me.Remove_PIC.TabStop = False
        Me.Remove_PIC.Visible = False
        '
        'Print_PIC
        '
        Me.Print_PIC.BackColor = System.Drawing.Color.Transparent
        Me.Print_PIC.BackgroundImage = CType(resources.GetObject("Print_PIC.BackgroundImage"), System.Drawing.Image)
        Me.Print_PIC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Print_PIC.Location = New System.Drawing.Point(75, 3)
        Me.Print_PIC.Name = "Print_PIC"
        Me.Print_PIC.Size = New System.Drawing.Size(28, 30)
        Me.Print_PIC.TabIndex = 49
        Me.Print_PIC.TabStop = False
        '
        'TokenTile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Remove_PIC)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Print_PIC)
        Me.Controls.Add(Me.Label4)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "TokenTile"
        Me.Size = New System.Drawing.Size(105, 60)
        CType(Me.Remove_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Print_PIC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Remove_PIC As PictureBox
    Friend WithEvents Print_PIC As PictureBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
End Class
