Imports DevExpress.XtraEditors

Public Class PictureLocated_Form
    ' Define an enum for rotation directions
    Public Enum RotationDirection
        Clockwise0
        Clockwise90
        Clockwise180
        Clockwise270
        Counterclockwise90
    End Enum

    Dim CurrentRotation As RotationDirection = RotationDirection.Clockwise0 ' Initial rotation state
    ''' <summary>
    ''' Call this paired with HandleMouseLeave, since each adds or removes 20 pixels.
    ''' </summary>
    Public Sub HandleHover()
        ' Enlarge the picture while hovering
        Attach_PIC.Width += 20
        Attach_PIC.Height += 20
    End Sub
    Public Sub HandleMouseLeave()
        ' Reset to the original size when the mouse leaves
        Attach_PIC.Width -= 20
        Attach_PIC.Height -= 20
    End Sub
    Private Sub PictureLocated_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub RotateImage(ByVal direction As RotationDirection)
        ' With no picture loaded, img is Nothing and the call throws, showing the message below.
        Try
            ' Get the current image from the PictureBox
            Dim img As Image = Attach_PIC.Image

            ' Determine the rotation direction based on the input parameter
            Select Case direction
                Case RotationDirection.Clockwise0
                    img.RotateFlip(RotateFlipType.RotateNoneFlipNone)
                Case RotationDirection.Clockwise90
                    img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case RotationDirection.Clockwise180
                    img.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case RotationDirection.Clockwise270, RotationDirection.Counterclockwise90
                    img.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select

            ' Update the image in the PictureBox with the rotated image
            Attach_PIC.Image = img
        Catch ex As Exception
            XtraMessageBox.Show("Error rotating the image.")
        End Try
    End Sub

    Private Sub RotateButton_Click(sender As Object, e As EventArgs) Handles RotateButton.Click
        ' Rotate the image when the button is clicked
        CurrentRotation = CType((CurrentRotation) + 1, RotationDirection) Mod 4
        RotateImage(RotationDirection.Clockwise90)
    End Sub
    Private Sub RotateClockwise180Button_Click(sender As Object, e As EventArgs)
        RotateImage(RotationDirection.Clockwise180)
    End Sub

    Private Sub RotateClockwise270Button_Click(sender As Object, e As EventArgs)
        RotateImage(RotationDirection.Clockwise270)
    End Sub
End Class
