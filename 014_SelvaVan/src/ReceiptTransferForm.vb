' Moves an existing receipt onto a different booking. The booking lookup is refilled from
' h_bookings each time it opens. Picking a booking fills the text boxes with booking, apartment,
' customer and purpose details, taken from an existing receipt of that booking or else from the
' booking and its customer. The change button writes those boxes into the receipt named in
' txtOldReceiptName, and only a successful update sets My.Settings.isdone and closes the form.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Public Class ReceiptTransferForm
    Dim isDisplayed As Boolean = False
    Private Sub ReceiptTransferForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The transfer button works only when gFlag2 equals 1.
        btnChange.Enabled = gFlag2 = 1
        ' At load B_CMB has no value, so both queries run with a NULL id and match nothing; the
        ' fallback's error is swallowed and the boxes stay as they were.
        PopulateApartments_Numbers()
    End Sub
    Private Sub PopulateB_Numbers()
        Try
            ' The booking whose number is in txtOldBookingName is left out of the list, and the
            ' newest ids come first.
            Dim adapter As SqlDataAdapter = New SqlDataAdapter("SELECT B_No as 'رقم الحجز' , B_Id as Id from h_bookings where B_no <> @B_no ORDER BY Id Desc", Conn)
            adapter.SelectCommand.Parameters.AddWithValue("@B_no", txtOldBookingName.Text)
            Dim table As DataTable = New DataTable()
            adapter.Fill(table)
            B_CMB.Properties.DataSource = table
            B_CMB.Properties.ValueMember = "Id"
            B_CMB.Properties.DisplayMember = "رقم الحجز"
            ' Column 1 is the Id value member, hidden so that only the booking number shows.
            B_CMB.Properties.View.Columns(1).Visible = False
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub PopulateApartments_Numbers() ' تعبئة الشقق السابقة
        Try
            Dim adapter As SqlDataAdapter = New SqlDataAdapter("Select b_id, B_no, Apartment_id, ReceivedFrom_id, Received_From, Purpose from h_receipts where b_id=@b_id", Conn)
            adapter.SelectCommand.Parameters.AddWithValue("@b_id", If(B_CMB.EditValue, DBNull.Value))
            Dim table As DataTable = New DataTable()
            adapter.Fill(table)
            ' When the booking already has receipts, the first returned row supplies all five
            ' fields, purpose included.
            If table.Rows.Count > 0 Then
                txtB_id.Text = table(0)("b_id")
                txtApartment_id.Text = table(0)("Apartment_id")
                txtcustomer_id.Text = table(0)("ReceivedFrom_id")
                txtCustomerName.Text = table(0)("Received_From")
                txtPurpose.Text = table(0)("Purpose")
            Else
                Try
                    ' The booking has no receipt yet, so details come from the booking and its
                    ' customer. Purpose is not set here, so txtPurpose keeps its last value. A
                    ' missing booking makes B_table(0) throw, and the empty Catch leaves the boxes
                    ' untouched.
                    Dim B_adapter As SqlDataAdapter = New SqlDataAdapter("SELECT h_bookings.Customer_id, h_customer.ch_name, h_bookings.B_Id, h_bookings.B_No, h_bookings.ApartmentId
                         FROM h_bookings INNER JOIN
                         h_customer ON h_bookings.Customer_id = h_customer.ch_id where b_id=@b_id", Conn)
                    B_adapter.SelectCommand.Parameters.AddWithValue("@b_id", If(B_CMB.EditValue, DBNull.Value))
                    Dim B_table As DataTable = New DataTable()
                    B_adapter.Fill(B_table)
                    txtB_id.Text = B_table(0)("b_id")
                    txtApartment_id.Text = B_table(0)("ApartmentId")
                    txtcustomer_id.Text = B_table(0)("Customer_id")
                    txtCustomerName.Text = B_table(0)("ch_name")
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        isDisplayed = False
        Me.Close()
    End Sub

    Private Sub B_CMB_EditValueChanged(sender As Object, e As EventArgs) Handles B_CMB.EditValueChanged
        ' PopulateApartments_Numbers swallows its own exceptions, so CloseWaitForm is always
        ' reached.
        MainForm.SplashScreenManager2.ShowWaitForm()
        GroupControl2.Visible = True
        PopulateApartments_Numbers()
        MainForm.SplashScreenManager2.CloseWaitForm()
    End Sub

    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        Try
            Dim updatestring As String = ""
            updatestring = "update h_receipts set b_id = @b_id ,b_no = @b_no ,ReceivedFrom_id = @ReceivedFrom_id ,Received_From = @Received_From ,Apartment_id = @Apartment_id ,Purpose = @Purpose where receipt_no = @receipt_no"
            Using cmd As New SqlCommand(updatestring, Conn)
                cmd.Parameters.AddWithValue("@b_id", If(B_CMB.EditValue, DBNull.Value))
                ' B_CMB.Text is the display member, so b_no gets the booking number while b_id
                ' gets the hidden Id.
                cmd.Parameters.AddWithValue("@b_no", B_CMB.Text)
                cmd.Parameters.AddWithValue("@ReceivedFrom_id", txtcustomer_id.Text)
                cmd.Parameters.AddWithValue("@Received_From", txtCustomerName.Text)
                cmd.Parameters.AddWithValue("@Apartment_id", txtApartment_id.Text)
                cmd.Parameters.AddWithValue("@Purpose", txtPurpose.Text)
                ' Only the receipt whose receipt_no matches is changed. If none matches, no rows
                ' change but the success message still shows.
                cmd.Parameters.AddWithValue("@receipt_no", txtOldReceiptName.Text.ToString)
                cmd.ExecuteNonQuery()
                XtraMessageBox.Show("تم تحويل السند بنجاح", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Using
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returning here skips isdone and the close, so the form stays open for another try.
            Return
        End Try
        ' This runs after the Try, so it is set only when the update succeeded.
        My.Settings.isdone = True
        Me.Close()
    End Sub

    Private Sub B_CMB_QueryPopUp(sender As Object, e As CancelEventArgs) Handles B_CMB.QueryPopUp
        ' Refilling on each popup makes the list follow the current txtOldBookingName.
        PopulateB_Numbers()
    End Sub
End Class
