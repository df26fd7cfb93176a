Imports DevExpress.XtraEditors

Public Class Main_Login
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' With a role id of 1 this form is disposed before MainForm opens modally, so the form is
        ' not left behind; any other role keeps it open underneath.
        If grole_id = 1 Then
            Me.Dispose()
            MainForm.ShowDialog()
        Else
            MainForm.ShowDialog()
        End If

    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        MainForm_7sabat.ShowDialog()
    End Sub

    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        ' Same pattern as SimpleButton1: role id 5 disposes this form before the booking dialog
        ' opens.
        If grole_id = 5 Then
            Me.Dispose()
            frm_booking.ShowDialog()
        Else
            frm_booking.ShowDialog()
        End If

    End Sub

    Private Sub Main_Login_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The Yes/No confirmation decides whether the close goes ahead.
        Dim Execute = XtraMessageBox.Show("الخروج من البرنامج ؟", "خروج", MessageBoxButtons.YesNo, MessageBoxIcon.Question, DevExpress.Utils.DefaultBoolean.True)
        If Execute = DialogResult.Yes Then
            ' Yes kills the current process at once, ending the whole application.
            System.Diagnostics.Process.GetCurrentProcess().Kill()
            End
        Else
            ' No cancels the close, so the form stays open.
            e.Cancel = True
        End If
    End Sub

    Private Sub SimpleButton4_Click(sender As Object, e As EventArgs) Handles SimpleButton4.Click
        ' A fresh MainFormHR instance is created each time and disposed when its dialog closes.
        Using frm As New MainFormHR()
            frm.ShowDialog()
        End Using
    End Sub
End Class
