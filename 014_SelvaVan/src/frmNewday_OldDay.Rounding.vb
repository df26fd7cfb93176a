''' <summary>
''' The frmNewday_OldDay member its grid colouring calls but that no piece held at the first commit;
''' written from that caller.
''' </summary>
Partial Public Class frmNewday_OldDay

    ''' <summary>Rounds a grid value to the given decimals, halves away from zero; empty cells give 0.</summary>
    Private Function SRound(pValue As Object, pDigits As Integer) As Decimal
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return 0D
        Return Math.Round(CDec(Val(Convert.ToString(pValue, System.Globalization.CultureInfo.InvariantCulture))), pDigits, MidpointRounding.AwayFromZero)
    End Function

End Class
