Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Card
Imports System.Net.Mail
Imports DevExpress.XtraScheduler.Native
Imports DevExpress.XtraEditors.Controls
Imports System.Drawing.Imaging

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Date.Now is read once so the date and time parts shown come from the same instant.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim mTime As Date = Date.Now
        Dim Second As Integer = mTime.Second

        ' "hh" is a 12-hour clock and "tt" adds the AM/PM designator, so 14:05:09 shows as
        ' "02:05:09 PM" in an English culture. The "/" and ":" are replaced by the current
        ' culture's separators, and "tt" can be empty in cultures with no AM/PM designator. The
        ' text is overwritten on every tick, so how often it updates depends on the timer's
        ' interval.
        btnTime.Text = mTime.ToString("dd/MM/yyyy - hh:mm:ss tt")
        ' Until the day's closing has come (SetDailyTimer waits for 18:00); then the day's backup and the
        ' check-out reminders run in BackgroundWorker1, which turns both timers on again when done.
        If Not CloseDailyDone Then
            SetDailyTimer()
            If CloseDailyDone Then
                Timer1.Enabled = False
                Clock_TMR.Enabled = False
                BackgroundWorker1.RunWorkerAsync()
            End If
        End If
    End Sub

End Class
