' Holds one booking's details as string properties and loads shared settings from the database.
' LoadNTMP_info runs "select * from config" on the shared GlobalModule.Conn connection and copies
' each column into global variables for the rest of the program to read. Any failure is written to
' the log instead of being thrown.
Imports System.Data.SqlClient

Public Class JsonDataClass
    ''' <summary>
    ''' Every field is a String, so numbers and dates keep whatever text format the caller gives
    ''' them.
    ''' </summary>
    Public Property bookingNo As String
    Public Property nationalityCode As String
    Public Property checkInDate As String
    Public Property checkOutDate As String
    Public Property totalDurationDays As String
    Public Property allotedRoomNo As String
    Public Property roomRentType As String
    Public Property dailyRoomRate As String
    Public Property totalRoomRate As String
    Public Property vat As String
    Public Property municipalityTax As String
    Public Property discount As String
    Public Property grandTotal As String
    Public Property transactionTypeId As String
    Public Property gender As String
    Public Property transactionId As String
    Public Property checkInTime As String
    Public Property checkOutTime As String
    Public Property customerType As String
    Public Property noOfGuest As String
    Public Property roomType As String
    Public Property purposeOfVisit As String
    Public Property dateOfBirth As String
    Public Property paymentType As String
    Public Property noOfRooms As String
    Public Property cuFlag As String
    Public Property channel As String

    Sub LoadNTMP_info()
        Try
            Using cmd As SqlCommand = New SqlCommand("select * from config", GlobalModule.Conn)
                Using dr As SqlDataReader = cmd.ExecuteReader()

                    ' Each row overwrites the same globals, so the last row wins. An empty table
                    ' leaves them unchanged.
                    While dr.Read()

                        gDocPrefix = CStr(dr("wh_docprefix"))

                        ' Val reads only the leading numeric text, so "12abc" gives 12 and
                        ' non-numeric text gives 0 rather than an error.
                        gDefaultExpenseHead = CInt(Val(dr.Item("wh_defaultexpensehead").ToString))
                        gScreen = CInt(Val(dr.Item("wh_screen").ToString))
                        ' Invariant-culture text always uses "." as the decimal point, which is
                        ' the only separator Val accepts. A rate of 0.15 stays 0.15 rather than
                        ' being read as 0 from "0,15".
                        gVatRate = CDec(Val(Convert.ToString(dr.Item("cfg_vatrate"), System.Globalization.CultureInfo.InvariantCulture)))
                        gLodgingTaxRate = CDec(Val(Convert.ToString(dr.Item("cfg_lodgingtaxrate"), System.Globalization.CultureInfo.InvariantCulture)))

                        gWH_Name = dr.Item("wh_name").ToString
                        ' Unlike the Val lines, CUInt and CInt throw on empty or non-numeric text.
                        ' That jumps to the Catch and leaves the later globals unassigned.
                        gWh_ID = CUInt(dr.Item("wh_id").ToString)
                        gConfig_Active = CInt(dr.Item("wh_active").ToString)
                        gPhone = dr.Item("wh_phone").ToString
                        gAddress = dr.Item("wh_address").ToString
                        gemployee_phone = dr.Item("employee_phone").ToString
                        gemployee_name = dr.Item("employee_name").ToString
                        gwh_oclock_name = CInt(dr.Item("wh_oclock").ToString)

                    End While

                End Using
            End Using
        Catch ex As Exception
            WriteLog(ex.Message & "")
        End Try
    End Sub

End Class
