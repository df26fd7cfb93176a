''' <summary>
''' Placeholder for XtraForm1, the booking / receipt / refund / check-out screen that MainForm
''' opens but that is missing from the first commit. It holds only the members MainForm sets and
''' calls, so that MainForm compiles; the screen and its logic are written in issue 6, which
''' replaces this file. Until then its actions raise NotImplementedException.
''' </summary>
Public Class XtraForm1
    Inherits DevExpress.XtraEditors.XtraForm

    Public Property ApartmentId As Integer
    Public Property BookingId As Integer
    Public Property PersonId As Integer
    Friend WithEvents ApartmentName_LBL As New DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTypeName As New DevExpress.XtraEditors.LabelControl
    Friend WithEvents XtraTabControl1 As New DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabControl2 As New DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As New DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage2 As New DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage3 As New DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FromDate_DTP_1 As New DateTimePicker
    Friend WithEvents ToDate_DTP_1 As New DateTimePicker
    Friend WithEvents AmtRcvd_TXT As New TextBox
    Friend WithEvents ReceivedFromTextBox As New TextBox
    Friend WithEvents PurposeTextBox As New TextBox

    Public Sub New()
        Text = "XtraForm1"
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Public Sub Get_receipts()
        Throw New NotImplementedException("XtraForm1 is written in issue 6.")
    End Sub

    Public Sub AmtRcvd_TXT_TextChanged(sender As Object, e As EventArgs)
        Throw New NotImplementedException("XtraForm1 is written in issue 6.")
    End Sub

    Public Sub CloseBookingButton_Click(sender As Object, e As EventArgs)
        Throw New NotImplementedException("XtraForm1 is written in issue 6.")
    End Sub
End Class
