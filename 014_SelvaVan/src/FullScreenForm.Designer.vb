Partial Class FullScreenForm
    Inherits System.Windows.Forms.Form

    Private pictureBox As PictureBox

    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' FullScreenForm
        ' 
        ClientSize = New Size(284, 261)
        Name = "FullScreenForm"
        ShowIcon = False
        ResumeLayout(False)
    End Sub
End Class
