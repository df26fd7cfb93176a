''' <summary>
''' Shows this computer's hardware id (the motherboard serial that sys_mb registers), so it can
''' be read out to the administrator. Opened from the login form's Hw_LBL; written from that
''' caller, it was missing at the first commit.
''' </summary>
Public Class hwshow
    Inherits System.Windows.Forms.Form

    Friend WithEvents MB_TXT As TextBox
    Friend WithEvents OK_BTN As Button

    Public Sub New()
        Dim caption As New Label With {.Text = IIf(gLang = "ar", "رقم اللوحة الأم لهذا الجهاز", "Motherboard serial of this computer"), .Dock = DockStyle.Top, .Height = 28, .TextAlign = ContentAlignment.MiddleCenter}
        MB_TXT = New TextBox With {.ReadOnly = True, .Dock = DockStyle.Top, .TextAlign = HorizontalAlignment.Center, .Font = New Font("Tahoma", 11.0F)}
        OK_BTN = New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom, .Height = 32}
        Controls.Add(OK_BTN)
        Controls.Add(MB_TXT)
        Controls.Add(caption)
        AcceptButton = OK_BTN
        ClientSize = New Size(360, 110)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "HW"
    End Sub

    Private Sub hwshow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MB_TXT.Text = Chk_MB("mb")
    End Sub
End Class
