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
    ''' All rates are Integer, so they can hold only whole amounts and any fraction cannot be
    ''' stored.
    ''' </summary>
    Public Property DayPeakPrice As Integer
    Public Property DayPeakPriceM As Integer
    Public Property a_price_mp As Integer
    Public Property a_price_mpm As Integer
    Public Property a_price_mdp As Integer
    Public Property a_price_mdpm As Integer
    Public Property DayPrice As Integer
    Public Property DayMinPrice As Integer
    Public Property MonthPrice As Integer
    Public Property MontyMinPric As Integer
    Public Property HourPrice As Integer
    Public Property HourMinPrice As Integer
    Public Property DailyPrice As Integer
    Public Property MonthlyPrice As Integer
    Public Property mRental As String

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
    End Sub

End Class
