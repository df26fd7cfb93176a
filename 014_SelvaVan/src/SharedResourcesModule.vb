Imports System.Data.SqlClient

''' <summary>
''' Public module fields are shared by the whole application, so every caller sees the values from
''' the most recent load.
''' </summary>
Module SharedResourcesModule
    Public BaseURL As String
    Public OTP As String
    Public PrivateKey As String
    Public CSR_For_Portal As String
    Public Certificate As String
    Public CSID_RequestID As String
    Public CSID_BinarySecurityToken As String
    Public CSID_Secret As String
    Public PCSID_RequestID As String
    Public PCSID_BinarySecurityToken As String
    Public PCSID_Secret As String

    Public ICV As String
    Public pihContent As String = ""
    ''' <summary>
    ''' Reads only the newest InvoiceData row by CreatedDate. On an empty table the fields keep
    ''' whatever they held before, which is Nothing on first use.
    ''' </summary>
    Public Sub LoadDataFromDatabase()
        Dim query As String

        ' SQL query to get the most recent record (based on CreatedDate)
        query = "SELECT TOP 1 * FROM InvoiceData ORDER BY CreatedDate DESC"


        ' The shared connection is opened only when needed and is not closed here, so later calls
        ' reuse it.
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If


        Using cmd As New SqlCommand(query, Conn)

            Using reader As SqlDataReader = cmd.ExecuteReader()

                If reader.Read() Then
                    ' Assigning values from the database to variables
                    BaseURL = reader("BaseURL").ToString()
                    ' ToString turns a database NULL into an empty string, so a missing column
                    ' value reads as "" rather than Nothing.
                    OTP = reader("OTP").ToString()
                    PrivateKey = reader("PrivateKey").ToString()
                    CSR_For_Portal = reader("CSR_For_Portal").ToString()
                    Certificate = reader("Certificate").ToString()
                    CSID_RequestID = reader("CSID_RequestID").ToString()
                    CSID_BinarySecurityToken = reader("CSID_BinarySecurityToken").ToString()
                    CSID_Secret = reader("CSID_Secret").ToString()
                    PCSID_RequestID = reader("PCSID_RequestID").ToString()
                    PCSID_BinarySecurityToken = reader("PCSID_BinarySecurityToken").ToString()
                    PCSID_Secret = reader("PCSID_Secret").ToString()
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' This always adds a new row and never updates one, so earlier settings stay in the table.
    ''' LoadDataFromDatabase depends on CreatedDate to pick the latest row.
    ''' </summary>
    Public Sub SaveDataToDatabase(baseUrl As String, otp As String, privateKey As String, csrForPortal As String, certificate As String, csidRequestId As String, csidBinarySecurityToken As String, csidSecret As String, pcsidRequestId As String, pcsidBinarySecurityToken As String, pcsidSecret As String)
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If


        ' SQL query for inserting the data into the table
        Dim query As String = "INSERT INTO InvoiceData (BaseURL, OTP, PrivateKey, CSR_For_Portal, Certificate, CSID_RequestID, CSID_BinarySecurityToken, CSID_Secret, PCSID_RequestID, PCSID_BinarySecurityToken, PCSID_Secret, CreatedDate) VALUES (@BaseURL, @OTP, @PrivateKey, @CSR_For_Portal, @Certificate, @CSID_RequestID, @CSID_BinarySecurityToken, @CSID_Secret, @PCSID_RequestID, @PCSID_BinarySecurityToken, @PCSID_Secret, @CreatedDate)"

        Using cmd As New SqlCommand(query, Conn)

            ' Adding parameters to the command object to prevent SQL injection
            cmd.Parameters.AddWithValue("@BaseURL", baseUrl)
            cmd.Parameters.AddWithValue("@OTP", otp)
            cmd.Parameters.AddWithValue("@PrivateKey", privateKey)
            cmd.Parameters.AddWithValue("@CSR_For_Portal", csrForPortal)
            cmd.Parameters.AddWithValue("@Certificate", certificate)
            cmd.Parameters.AddWithValue("@CSID_RequestID", csidRequestId)
            cmd.Parameters.AddWithValue("@CSID_BinarySecurityToken", csidBinarySecurityToken)
            cmd.Parameters.AddWithValue("@CSID_Secret", csidSecret)
            cmd.Parameters.AddWithValue("@PCSID_RequestID", pcsidRequestId)
            cmd.Parameters.AddWithValue("@PCSID_BinarySecurityToken", pcsidBinarySecurityToken)
            cmd.Parameters.AddWithValue("@PCSID_Secret", pcsidSecret)
            ' DateTime.Now is the local machine time, and it decides which row counts as newest.
            cmd.Parameters.AddWithValue("@CreatedDate", DateTime.Now) ' Adding the current date and time

            ' Execute the command to insert the data into the table
            cmd.ExecuteNonQuery()

        End Using
    End Sub

    ' Function to get the previous invoice hash from the database
    Public Function GetPreviousInvoiceHash() As String
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If


        Dim invoiceHash As String = String.Empty
        ' Takes the Hash of the highest Serial, which is the most recently logged invoice.
        Dim query As String = "SELECT TOP 1 Hash FROM InvoiceLog order by Serial Desc"

        Using cmd As New SqlCommand(query, Conn)
            Using reader As SqlDataReader = cmd.ExecuteReader()

                ' With no log rows, the fixed fallback is returned so the first invoice still has
                ' a previous hash. A NULL Hash in a row comes back as "".
                If reader.Read() Then
                    invoiceHash = reader("Hash").ToString()
                Else
                    ' If no record is found, return a default hash
                    invoiceHash = "47DEQpj8HBSa+/TImW+5JCeuQeRkm5NMpJWZG3hSuFU="
                End If
            End Using

        End Using

        Return invoiceHash
    End Function

    ''' <summary>
    ''' Gives one past the largest logged ICV. For example, a highest ICV of 41 gives 42.
    ''' </summary>
    Public Function GetNextICV() As Integer
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If

        Dim nextIcv As Integer = 1 ' Default value for the first invoice
        Dim query As String = "SELECT MAX(ICV) AS LastICV FROM InvoiceLog"

        Using cmd As New SqlCommand(query, Conn)
            Dim result As Object = cmd.ExecuteScalar() ' ExecuteScalar gets a single value

            ' MAX over an empty table returns DBNull, not Nothing, so the DBNull test is what
            ' makes an empty log start at 1.
            If Not IsDBNull(result) AndAlso result IsNot Nothing Then
                nextIcv = Convert.ToInt32(result) + 1 ' Increment the last ICV by 1
            Else
                nextIcv = 1 ' If no records found, start from 1
            End If
        End Using

        Return nextIcv
    End Function


    ''' <summary>
    ''' The pihContent parameter hides the module field of the same name, so that field is neither
    ''' read nor changed here.
    ''' </summary>
    Public Sub InsertInvoiceLog(invoiceNumber As String, invoiceHash As String, uuid As String, pihContent As String, Icv As String, receiptType As String, xmlContent As String)

        ' Use the global Conn for database connection, as it exists already
        If Conn.State = ConnectionState.Closed Then Conn.Open()

        ' SQL query to insert data into the InvoiceLog table
        Dim query As String = "INSERT INTO InvoiceLog (InvoiceNumber, Hash, Uuid, PIH, ICV, Receipt_Type, XmlContent) " &
                          "VALUES (@InvoiceNumber, @Hash, @Uuid, @PIH, @ICV, @Receipt_Type, @XmlContent)"

        ' Prepare and execute the SQL command
        Using cmd As New SqlCommand(query, Conn)

            ' Add parameters to prevent SQL injection
            cmd.Parameters.AddWithValue("@InvoiceNumber", invoiceNumber)
            cmd.Parameters.AddWithValue("@Hash", invoiceHash)
            cmd.Parameters.AddWithValue("@Uuid", uuid)
            cmd.Parameters.AddWithValue("@PIH", pihContent)
            cmd.Parameters.AddWithValue("@ICV", Icv)
            cmd.Parameters.AddWithValue("@Receipt_Type", receiptType)
            cmd.Parameters.AddWithValue("@XmlContent", xmlContent)

            ' Execute the insert command
            Try
                ' Errors are shown in a message box and then rethrown, so the caller does not carry
                ' on as though the row was written.
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Error inserting data: " & ex.Message)
                Throw
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' Only the row with a matching Serial changes. An unknown serial updates nothing and raises no
    ''' error. Receipt_Type is overwritten as well.
    ''' </summary>
    Public Sub UpdateInvoiceLog(serial As Integer, reportFromZATCA As String, reportFromZATCA2 As String, isSent As Boolean, receiptType As String)
        ' Check if the connection is open, if not, open it
        If Conn.State = ConnectionState.Closed Then Conn.Open()

        ' SQL query to update data in the InvoiceLog table
        Dim query As String = "UPDATE InvoiceLog SET ReportFromZATCA = @ReportFromZATCA, ReportFromZATCA2 = @ReportFromZATCA2, " &
                          "isSent = @isSent, Receipt_Type = @Receipt_Type WHERE Serial = @Serial"

        ' Prepare and execute the SQL command
        Using cmd As New SqlCommand(query, Conn)

            ' Add parameters to prevent SQL injection
            cmd.Parameters.AddWithValue("@Serial", serial)
            cmd.Parameters.AddWithValue("@ReportFromZATCA", reportFromZATCA)
            cmd.Parameters.AddWithValue("@ReportFromZATCA2", reportFromZATCA2)
            cmd.Parameters.AddWithValue("@isSent", isSent)
            cmd.Parameters.AddWithValue("@Receipt_Type", receiptType)

            ' Execute the update command
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Error updating data: " & ex.Message)
            End Try
        End Using
    End Sub

End Module
