''' <summary>
''' Print options for a receipt: the receipt layouts (Crystal .rpt files in the program's folder)
''' and a Print button that shows the chosen one for the receipt. Missing from the first commit;
''' written from its callers (TokenTile, TransList, HBookingFrm's View Voucher).
''' </summary>
Public Class frmPrintOptions

    Private ReadOnly receiptId As Long

    Public Sub New(pReceiptId As Long)
        InitializeComponent()
        receiptId = pReceiptId
    End Sub

    Private Sub frmPrintOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If gLang = "ar" Then
            If Text = "" OrElse Text = "Print" Then Text = "طباعة السند"
            Layout_GB.Text = "شكل السند"
            Print_BTN.Text = "طباعة"
            Close_BTN.Text = "خروج"
        End If
    End Sub

    ''' <summary>The .rpt file of the ticked layout.</summary>
    Private Function ReportName() As String
        If arReceipt_RB.Checked Then Return "arReceipt.rpt"
        If arReceipt2_RB.Checked Then Return "arreceipt2.rpt"
        If Receipt_RB.Checked Then Return "Receipt.rpt"
        Return "NewarReceipt.rpt"
    End Function

    Private Sub Print_BTN_Click(sender As Object, e As EventArgs) Handles Print_BTN.Click
        Using rpt As New ReportForm(ReportName(), CInt(receiptId))
            rpt.Text = Text
            rpt.ShowDialog()
        End Using
    End Sub

    Private Sub Close_BTN_Click(sender As Object, e As EventArgs) Handles Close_BTN.Click
        Close()
    End Sub

End Class
