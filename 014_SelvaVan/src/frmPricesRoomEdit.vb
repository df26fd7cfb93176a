' Saves four prices for one apartment type to h_apartment when Save is pressed, reading them from
' the form's text boxes and showing either a confirmation or the error text.
Imports System.Data.SqlClient
Public Class frmPricesRoomEdit
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Sub Update_Prices_Table()
        Try

            ' The WHERE clause matches on atype_id, so every h_apartment row of that type gets the
            ' same four prices.
            Using cmd = New SqlCommand("UPDATE h_apartment SET a_price_d = @a_price_d, a_price_dm=@a_price_dm, a_price_m=@a_price_m, a_price_mm=@a_price_mm WHERE atype_id = @atype_id ", Conn)

                ' Val reads only the leading number, so "120abc" gives 120 and blank text gives 0.
                cmd.Parameters.AddWithValue("@a_price_d", IIf(IsDBNull(Val(txtMaxDay.Text)), 0, Val(txtMaxDay.Text)))
                cmd.Parameters.AddWithValue("@a_price_dm", IIf(IsDBNull(Val(txtMinDay.Text)), 0, Val(txtMinDay.Text)))
                cmd.Parameters.AddWithValue("@a_price_m", IIf(IsDBNull(Val(txtMaxMonth.Text)), 0, Val(txtMaxMonth.Text)))
                cmd.Parameters.AddWithValue("@a_price_mm", IIf(IsDBNull(Val(txtMinMonth.Text)), 0, Val(txtMinMonth.Text)))
                cmd.Parameters.AddWithValue("@atype_id", Val(txtID.Text))
                cmd.ExecuteNonQuery()
                DevExpress.XtraEditors.XtraMessageBox.Show("Update has been Done..")

            End Using

        Catch ex As Exception
            ' Errors are shown, not rethrown, so the form stays open.
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click


        Update_Prices_Table()


    End Sub
End Class
