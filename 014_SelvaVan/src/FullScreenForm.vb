Public Class FullScreenForm

    Public Sub New(ByVal image As Image)
        InitializeComponent()
        FormBorderStyle = FormBorderStyle.Sizable
        WindowState = FormWindowState.Maximized

        ' Zoom scales the picture to fit the form while keeping its aspect ratio.
        pictureBox = New PictureBox With {
            .Dock = DockStyle.Fill,
            .SizeMode = PictureBoxSizeMode.Zoom
        }
        Controls.Add(pictureBox)

        ' Set the image if provided
        If image IsNot Nothing Then
            pictureBox.Image = image
        End If

        ' Add a keydown event to close the form when the Escape key is pressed
        AddHandler Me.KeyDown, AddressOf FullScreenForm_KeyDown
    End Sub

    ''' <summary>
    ''' Escape is the only key that closes the form.
    ''' </summary>
    Private Sub FullScreenForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FullScreenForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
