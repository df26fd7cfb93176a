' Edits the company billing details (company name, VAT number and address parts) held on one
' h_bookings row. On load, the booking number comes from GlobalModule.getBookingNO unless
' mopenFromOut is set, and EditRecord fills the text boxes from that row. Saving writes the boxes
' back through the parameterised ExecuteNonQuery. That update is keyed by
' GlobalModule.getBookingNO rather than by the label, and afterwards the global is cleared and the
' form closes. Both ExecuteNonQuery overloads run their commands on the shared Conn.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Public Class CompanyInfoForm

    ''' <summary>
    ''' When True, the load handler leaves lblBookingId as the caller set it instead of copying the
    ''' global booking number into it.
    ''' </summary>
    Public mopenFromOut As Boolean = False
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Dispose()
        Close()
    End Sub
    Sub inputboxes() '<=== ÏÇáå ÊÎÒíä ãÚÇáæãÇÊ ÇáÔÑßÉ ÈÞÇÚÏÉ ÇáÈíÇäÇÊ 
        ' Every column is sent as text, and the booking number is concatenated onto an empty
        ' string, so a Nothing value becomes "" rather than a null parameter.
        ExecuteNonQuery("Update h_bookings Set ch_name_company = @ch_name_company ,vat_number = @vat_number, city_name=@city_name, street_name=@street_name,  postal_code=@postal_code, building_no= @building_no   Where B_no = @B_no",
                        New SqlParameter() {
                            New SqlParameter("@ch_name_company", txtCompany.Text.ToString()),
                            New SqlParameter("@vat_number", txtvat.Text.ToString()),
                            New SqlParameter("@city_name", txtCity.Text.ToString()),
                            New SqlParameter("@street_name", txtStreet.Text.ToString()),
                            New SqlParameter("@postal_code", txtPostal.Text.ToString()),
                            New SqlParameter("@building_no", txtBulding.Text.ToString()),
                            New SqlParameter("@B_no", "" & getBookingNO)})

    End Sub

    ''' <summary>
    ''' Returns the affected-row count. A failure while executing is only written to the console and
    ''' leaves the result at 0, while -1 is returned only when creating the command itself throws.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal pQ As String) As Int16

        Try
            Using sqlcmd As New SqlCommand(pQ, Conn)
                Try
                    ExecuteNonQuery = sqlcmd.ExecuteNonQuery

                Catch ex As Exception
                    Console.WriteLine("Error in ExecuteNonQuery: " & ex.Message)
                End Try
            End Using
        Catch ex As Exception
            Console.WriteLine("Error in ExecuteNonQuery (Outer Try): " & ex.Message)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Same behaviour as the overload above, with the given parameters attached to the command
    ''' before it runs.
    ''' </summary>
    Private Function ExecuteNonQuery(ByVal pQ As String, ByVal pParams() As SqlParameter) As Int16

        Try
            Using sqlcmd As New SqlCommand(pQ, Conn)
                sqlcmd.Parameters.AddRange(pParams)
                Try
                    ExecuteNonQuery = sqlcmd.ExecuteNonQuery

                Catch ex As Exception
                    Console.WriteLine("Error in ExecuteNonQuery: " & ex.Message)
                End Try
            End Using
        Catch ex As Exception
            Console.WriteLine("Error in ExecuteNonQuery (Outer Try): " & ex.Message)
            Return -1
        End Try

    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        '  ************* ÏÇáå ÊÎÒíä ãÚÇáæãÇÊ ÇáÔÑßÉ ÈÞÇÚÏÉ ÇáÈíÇäÇÊ 
        inputboxes()
        ' The confirmation is shown whatever ExecuteNonQuery returned, since inputboxes discards
        ' the result.
        XtraMessageBox.Show("تم الحفظ بنجاح")
        ' Cleared after the save so the global no longer holds this booking number.
        GlobalModule.getBookingNO = ""

        Me.Close()

    End Sub

    Private Sub CompanyInfoForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mopenFromOut = False Then
            lblBookingId.Text = GlobalModule.getBookingNO
        End If

        EditRecord()

    End Sub
    Private Sub EditRecord()
        ' With no booking number, no query runs and the boxes keep their current contents.
        If lblBookingId.Text.Length <= 0 Then Exit Sub
        Using SQLCmd As New SqlCommand

            ' The reader needs an open connection, so it is opened here when Conn is in any other
            ' state.
            If Conn.State <> ConnectionState.Open Then Call OpenConn()
            SQLCmd.Connection = Conn
            Dim rs As SqlDataReader
            Dim sql As String = "Select ch_name_company,vat_number,building_no,street_name,city_name,postal_code From h_bookings where B_No = @B_No"
            SQLCmd.Parameters.AddWithValue("@B_No", lblBookingId.Text)

            SQLCmd.CommandText = sql
            rs = SQLCmd.ExecuteReader
            ' Only the first row matching the booking number is read, and all six boxes below are
            ' filled from it.
            rs.Read()

            txtCompany.Text = rs("ch_name_company").ToString

            txtvat.Text = rs("vat_number").ToString
            txtBulding.Text = rs("building_no").ToString
            txtStreet.Text = rs("street_name").ToString
            txtCity.Text = rs("city_name").ToString
            txtPostal.Text = rs("postal_code").ToString


            rs.Close()

            SQLCmd.Parameters.Clear()
            SQLCmd.CommandText = ""
        End Using
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub txtvat_Leave(sender As Object, e As EventArgs) Handles txtvat.Leave


        ' An empty VAT box becomes "0" when focus leaves it, so the save writes "0" rather than an
        ' empty string.
        If txtvat.Text = "" Then
            txtvat.Text = "0"
        End If


    End Sub
End Class
