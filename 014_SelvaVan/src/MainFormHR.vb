' Main HR window that opens each HR screen as a modal dialog from a toolbar button and confirms
' before closing. Each handler builds a new dialog, blocks until it closes, then disposes it.
' Closing this form either ends the whole process or is cancelled.
Imports DevExpress.XtraEditors

Public Class MainFormHR

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        ' The Using block disposes the dialog once ShowDialog returns, so each click starts from a
        ' fresh instance.
        Using frm = New frm_targetHR
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        Using frm = New frm_BookingHR
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        Using frm = New frm_CallHR
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem4_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        Using frm = New frm_GuardHR
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub MainFormHR_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Asks in Arabic whether to exit the program, offering Yes or No.
        Dim frm = XtraMessageBox.Show("الخروج من البرنامج ؟", "خروج", MessageBoxButtons.YesNo, MessageBoxIcon.Question, DevExpress.Utils.DefaultBoolean.True)
        If frm = DialogResult.Yes Then
            ' Kill ends the current process at once, skipping normal shutdown of any other open
            ' forms.
            Process.GetCurrentProcess.Kill()
            End
        Else
            ' Cancelling the close keeps the main window open when No is chosen.
            e.Cancel = True
        End If

    End Sub

    Private Sub BarButtonItem5_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        Using frm = New Backup_HardHR
            frm.ShowDialog()
        End Using

    End Sub

    Private Sub BarButtonItem6_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        Using frm = New frm_CallHR_Night
            frm.ShowDialog()
        End Using
    End Sub
End Class
