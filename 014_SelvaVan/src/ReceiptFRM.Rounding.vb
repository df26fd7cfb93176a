''' <summary>
''' The ReceiptFRM member its load calls but that no piece held at the first commit; written from
''' that caller.
''' </summary>
Partial Public Class ReceiptFRM
    Inherits System.Windows.Forms.Form

    ''' <summary>Rounds to the given number of decimals, halves away from zero (2.345 gives 2.35).</summary>
    Private Function myRound(pValue As Decimal, pDigits As Integer) As Decimal
        Return Math.Round(pValue, pDigits, MidpointRounding.AwayFromZero)
    End Function

End Class
