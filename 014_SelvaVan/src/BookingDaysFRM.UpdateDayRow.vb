Imports System.Data.SqlClient
Imports System.Globalization

''' <summary>
''' The BookingDaysFRM member its Save button calls for every row but that no piece held at the
''' first commit; written from that caller.
''' </summary>
Partial Public Class BookingDaysFRM

    ''' <summary>
    ''' Writes one day row back (price, lodging tax, VAT, total, received, remarks and the user who
    ''' edited it). The grid holds the amounts as formatted text (e.g. "1,250.00").
    ''' </summary>
    Private Sub UpdateRowIn_h_bookingdays(pPrice As Object, pLodgingTax As Object, pVat As Object, pTotal As Object, pReceived As Object, pRemarks As String, pUserName As String, pDvId As Object)
        Using cmd As New SqlCommand("UPDATE h_bookingdays SET dv_price = @dv_price, dv_lodgingtax = @dv_lodgingtax, dv_vat = @dv_vat, dv_total = @dv_total, dv_received = @dv_received, dv_remarks = @dv_remarks, bdUserName = @bdUserName, b_uploaded = 0 WHERE dv_id = @dv_id", Conn)
            cmd.Parameters.AddWithValue("@dv_price", ToAmount(pPrice))
            cmd.Parameters.AddWithValue("@dv_lodgingtax", ToAmount(pLodgingTax))
            cmd.Parameters.AddWithValue("@dv_vat", ToAmount(pVat))
            cmd.Parameters.AddWithValue("@dv_total", ToAmount(pTotal))
            cmd.Parameters.AddWithValue("@dv_received", ToAmount(pReceived))
            cmd.Parameters.AddWithValue("@dv_remarks", pRemarks)
            cmd.Parameters.AddWithValue("@bdUserName", pUserName)
            cmd.Parameters.AddWithValue("@dv_id", pDvId)
            If Conn.State = ConnectionState.Closed Then Conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function ToAmount(value As Object) As Decimal
        If value Is Nothing OrElse IsDBNull(value) Then Return 0D
        Dim amount As Decimal
        If Decimal.TryParse(value.ToString, NumberStyles.Number, CultureInfo.CurrentCulture, amount) Then Return amount
        Return CDec(Val(value.ToString))
    End Function

End Class
