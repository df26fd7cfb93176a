''' <summary>
''' The PersonForm member its number boxes (mobile, ID, family ID, iqama, GCC ID) call but that no
''' piece held at the first commit; written from those callers.
''' </summary>
Partial Public Class PersonForm
    Inherits System.Windows.Forms.Form

    ''' <summary>Lets only digits and the editing keys (backspace) through.</summary>
    Private Sub _Numbers_only(e As KeyPressEventArgs)
        If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
    End Sub

End Class
