''' <summary>
''' A receipt (one row of h_receiptsView) with the amount in words, printed from the receipts
''' screens.
''' </summary>
Public Class rptRecSimple
    Inherits ListReport

    Public Sub New()
        MyBase.New("سند قبض")
        AddVoucherHeader()
        AddReceiptFields()
        AddWords()
    End Sub
End Class
