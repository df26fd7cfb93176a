' Deletes the focused booking-day row from h_bookingdays and then from the grid, after a Yes/No
' confirmation, using the shared Conn.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Public Class frmBookingDetails
    Private Sub Delete_Click(sender As Object, e As EventArgs) Handles Delete.Click
        If gFlag2 = 1 Then

            ' At least two grid rows are needed, so a grid with one row or none is left alone
            ' without any message.
            If BDays_DGV.RowCount > 1 Then
                If XtraMessageBox.Show("هل أنت متأكد من حذف السجل؟ ", "تنبيه", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, DevExpress.Utils.DefaultBoolean.True) = System.Windows.Forms.DialogResult.Yes Then
                    Try
                        Dim str As String

                        str = "DELETE  FROM h_bookingdays WHERE dv_id=@dv_id"

                        Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, Conn)
                        ' The key is read from the focused row's dv_id cell and passed as a
                        ' parameter.
                        cmd.Parameters.AddWithValue("@dv_id", BDays_DGV.GetRowCellValue(BDays_DGV.FocusedRowHandle, "dv_id").ToString)

                        If Conn.State = ConnectionState.Closed Then
                            Conn.Open()
                        End If
                        cmd.ExecuteNonQuery()
                        Conn.Close()

                        ' The grid row is removed only after the database delete succeeds; if the
                        ' command throws, the grid stays unchanged and an error box appears.
                        BDays_DGV.DeleteRow(BDays_DGV.FocusedRowHandle)

                        XtraMessageBox.Show("تم الحذف بنجاح")
                    Catch ex As Exception
                        XtraMessageBox.Show("خطأ في الحذف")
                    End Try
                Else
                    Exit Sub
                End If

            End If
        End If
    End Sub
End Class
