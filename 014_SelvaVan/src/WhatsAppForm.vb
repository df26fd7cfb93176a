''' <summary>
''' Asks for the WhatsApp number a PDF goes to (the receipts list and the month closing send their
''' PDFs through it). The number is left in getWhatsApp_no; an empty one means the customer's stored
''' mobile. Missing from the first commit; written from its callers.
''' </summary>
Public Class WhatsAppForm

    Private Sub WhatsAppForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If gLang <> "ar" Then
            Text = "WhatsApp number"
            LabelControl1.Text = "WhatsApp number (with country code)"
            OK_BTN.Text = "OK"
            Cancel_BTN.Text = "Cancel"
        End If
        Number_TXT.Text = getWhatsApp_no
    End Sub

    Private Sub Number_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Number_TXT.KeyPress
        If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
    End Sub

    Private Sub OK_BTN_Click(sender As Object, e As EventArgs) Handles OK_BTN.Click
        Dim number As String = Number_TXT.Text.Trim
        If number.Length < 9 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "رقم الواتس آب غير صحيح", "The WhatsApp number is not valid"))
            Number_TXT.Focus()
            Exit Sub
        End If
        getWhatsApp_no = number
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_BTN_Click(sender As Object, e As EventArgs) Handles Cancel_BTN.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
