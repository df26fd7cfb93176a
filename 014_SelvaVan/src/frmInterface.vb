''' <summary>
''' The program's message dialog: Label1 holds the message, Button1 answers OK and Button2
''' (hidden by most callers) answers Cancel. Written from its callers (LoginForm,
''' frmNewday_OldDay); it was missing at the first commit.
''' </summary>
Public Class frmInterface
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    Public Sub New()
        Label1 = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Tahoma", 11.0F, FontStyle.Bold), .Padding = New Padding(12)}
        Button1 = New Button With {.Text = "موافق", .DialogResult = DialogResult.OK, .Size = New Size(100, 32)}
        Button2 = New Button With {.Text = "إلغاء", .DialogResult = DialogResult.Cancel, .Size = New Size(100, 32)}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 44, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(6)}
        buttons.Controls.AddRange(New Control() {Button1, Button2})
        Controls.Add(Label1)
        Controls.Add(buttons)
        AcceptButton = Button1
        CancelButton = Button2
        ClientSize = New Size(420, 170)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        RightToLeft = RightToLeft.Yes
        StartPosition = FormStartPosition.CenterScreen
        Text = gWH_Name
    End Sub
End Class
