''' <summary>
''' Lists the escorts (dependants) of the guest picked in the Shomoos list; the caller fills
''' GridControl1. Missing from the first commit; written from its caller (fensatroForm).
''' </summary>
Public Class EscortForm

    Private Sub EscortForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If gLang <> "ar" Then
            Text = "Escorts"
            Close_BTN.Text = "Close"
        End If
    End Sub

    Private Sub Close_BTN_Click(sender As Object, e As EventArgs) Handles Close_BTN.Click
        Close()
    End Sub

End Class
