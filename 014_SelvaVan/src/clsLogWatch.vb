' Writes audit rows into tblLogWatch over the shared Conn connection, purges old rows, and reads
' rows back through a filtered query, alongside a Code 128 barcode renderer that needs no
' database. Each row stores its day both as a date and as a whole-number OLE Automation day serial
' in LogDateVal. The purge and PobulateAllLogs both filter on that serial, so callers pass day
' serials rather than dates. The three fields are scratch objects that each method replaces before
' use. Writes open Conn only when it is closed and leave it open; only DeleteallLogWatch closes
' it.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Public Class clsLogWatch

    ''' <summary>
    ''' Every query method assigns a fresh DataTable here before filling it, so a table handed back
    ''' earlier is never refilled by a later call.
    ''' </summary>
    Dim Logdt As New DataTable
    Dim Logda As New SqlDataAdapter
    Dim Logcmd As New SqlCommand

    ''' <summary>
    ''' Optional arguments fall back to shared state: an empty LogUser becomes My.Settings.UserName
    ''' and a wh_id of 0 becomes the global gWh_ID.
    ''' </summary>
    Sub AddLogWatch(logForm As String, LogState As String, LogNotes As String, Optional LogDetails As String = "", Optional LogUser As String = "", Optional wh_id As Integer = 0)
        If LogUser = "" Then LogUser = My.Settings.UserName
        Dim logsql As String = "INSERT INTO tblLogWatch(LogDate, LogDateVal, LogTime, UserName, LogForm, LogState, LogNotes, LogDetails, wh_id)" &
            "VALUES(@LogDate, @LogDateVal, @LogTime, @UserName, @LogForm, @LogState, @LogNotes, @LogDetails, @wh_id)"
        Logcmd = New SqlCommand(logsql, Conn)
        With Logcmd.Parameters
            ' Now is read separately for each of the three time values: LogDate keeps the date
            ' part, LogDateVal turns that midnight date into a whole OA day serial (for example
            ' 45000.0), and LogTime keeps the full timestamp.
            .AddWithValue("@LogDate", Now.Date)
            .AddWithValue("@LogDateVal", Now.Date.ToOADate)
            .AddWithValue("@LogTime", Now)
            .AddWithValue("@UserName", LogUser)
            .AddWithValue("@LogForm", logForm)
            .AddWithValue("@LogState", LogState)
            .AddWithValue("@LogNotes", LogNotes)
            .AddWithValue("@LogDetails", LogDetails)
            ' The warehouse id is sent as text, and SQL Server converts it to the column's type.
            .AddWithValue("@wh_id", If(wh_id <> 0, wh_id.ToString, gWh_ID.ToString))
        End With

        ' Both opening the connection and the insert are inside the Try with an empty Catch, so a
        ' failed log write never raises an error to the caller and no row is written. The
        ' connection is left open afterwards.
        Try
            If Conn.State = ConnectionState.Closed Then Conn.Open()
            Logcmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs two deletes with no error handling, so an exception propagates to the caller and may
    ''' stop before the second delete runs.
    ''' </summary>
    Sub DeletePerLogWatch()

        Logcmd = New SqlCommand
        Dim twoMonthsAgo = Now.AddMonths(-2)
        ' ToOADate of Now carries the time of day as a fraction, and CInt rounds to the nearest
        ' whole number. At 15:00 the fraction is .625, which rounds up, so the cutoff becomes the
        ' next day serial and rows from that day are also treated as older.
        Dim twoMonthsAgoDay As Integer = CInt(twoMonthsAgo.ToOADate)
        ' The serial is an Integer concatenated straight into the SQL. Rows with LogDateVal
        ' strictly below the cutoff are removed, whatever their state.
        Logcmd = New SqlCommand("DELETE FROM tblLogWatch WHERE LogDateVal < " & twoMonthsAgoDay, Conn)
        If Conn.State = ConnectionState.Closed Then Conn.Open()
        Logcmd.ExecuteNonQuery()


        Dim twoDaysAgo = Now.AddDays(-2)
        Dim twoDaysAgoDay As Integer = CInt(twoDaysAgo.ToOADate)
        ' The shorter two-day window applies only to rows whose LogState equals this exact
        ' literal. Rows with other states stay until the two-month purge above removes them.
        Logcmd = New SqlCommand("DELETE FROM tblLogWatch WHERE LogDateVal < " & twoDaysAgoDay & " AND LogState='تسجيل الدخول' AND (LogState)<>' إعادة تسكين  '", Conn)
        If Conn.State = ConnectionState.Closed Then Conn.Open()
        Logcmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Clears the whole table, then closes the shared Conn. Other methods here reopen it because
    ''' they check for a closed state first. The isdone flag is changed in memory only; nothing here
    ''' saves My.Settings.
    ''' </summary>
    Sub DeleteallLogWatch()
        Logcmd = New SqlCommand("DELETE FROM tblLogWatch", Conn)
        If Conn.State = ConnectionState.Closed Then Conn.Open()
        Logcmd.ExecuteNonQuery()
        Conn.Close()
        My.Settings.isdone = True

    End Sub

    ''' <summary>
    ''' Fdate and Tdate are OA day serials compared inclusively through BETWEEN. For example, Fdate
    ''' = Tdate = 45000 returns just that day.
    ''' </summary>
    Function PobulateAllLogs(Fdate As Integer, Tdate As Integer, UserName As String, LogState As String, LogForm As String) As DataTable
        Dim LogWhere As String = " WHERE (LogDateVal BETWEEN " & Fdate & " AND " & Tdate & ")"
        ' Each text filter is wrapped as '%' + value + '%', so an empty value matches any non-null
        ' column. Only the day range is concatenated into the SQL; the text filters go in as
        ' parameters.
        LogWhere = LogWhere & " AND a.UserName LIKE '%' + @UserName + '%' AND LogState LIKE '%' + @LogState + '%' AND LogForm LIKE '%' + @LogForm + '%'"
        Dim LogSQLstr As String = "SELECT a.UserName, a.LogDate, a.LogDateVal, a.LogTime, LogForm, a.LogState, a.LogNotes, LogDetails FROM tblLogWatch AS a" &
           LogWhere & "  ORDER BY a.LogDateVal, a.LogTime "
        Logdt = New DataTable
        Logda = New SqlDataAdapter(LogSQLstr, Conn)
        With Logda.SelectCommand.Parameters
            ' If() turns a Nothing argument into an empty string, which means no filtering on that
            ' column.
            .AddWithValue("@UserName", If(UserName, ""))
            .AddWithValue("@LogState", If(LogState, ""))
            .AddWithValue("@LogForm", If(LogForm, ""))
        End With
        ' Fill opens Conn itself when it is closed and returns it to that state afterwards, so
        ' this method does not need the open check the write methods use.
        Logda.Fill(Logdt)
        Return Logdt
    End Function

    Function GetAllUsers() As DataTable
        Logdt = New DataTable
        ' Returns the distinct values of one of the columns that PobulateAllLogs filters on. The
        ' two methods below do the same for LogState and LogForm.
        Logda = New SqlDataAdapter("SELECT DISTINCT UserName FROM tblLogWatch", Conn)
        Logda.Fill(Logdt)
        Return Logdt
    End Function

    Function GetAllStates() As DataTable
        Logdt = New DataTable
        Logda = New SqlDataAdapter("SELECT DISTINCT LogState FROM tblLogWatch", Conn)
        Logda.Fill(Logdt)
        Return Logdt
    End Function

    Function GetAllForms() As DataTable
        Logdt = New DataTable
        Logda = New SqlDataAdapter("SELECT DISTINCT LogForm FROM tblLogWatch", Conn)
        Logda.Fill(Logdt)
        Return Logdt
    End Function

    ''' <summary>
    ''' Builds the barcode as a string of '0' and '1' modules, one pixel column each: a start
    ''' pattern, one pattern per character, a checksum pattern and a stop pattern. It then paints
    ''' that string into a 60-pixel-high bitmap with the text printed underneath. The caller
    ''' receives the Bitmap undisposed and owns it.
    ''' </summary>
    Function Code128(ByVal TheText As String, Optional ByVal CodeLetter As String = "B") As System.Drawing.Image
        ' TheText : the text you wanna encode
        ' CodeLetter : could be A,B or C
        ' A : numbers 0 to 9 - punctuations   - keys A to Z - some function keys
        ' B : numbers 0 to 9 - punctuations   - keys A to Z - little a to z  - some function keys
        ' C : 00 to 99 (for numbers list) - keys codes up to 99
        Dim Line As String = "" : Dim Val As Integer
        Dim I As Integer

        ' The choice sets both the checksum's starting value (103, 104 or 105) and the first
        ' 11-module pattern. Any other letter leaves Val at 0 and Line empty.
        If CodeLetter = "A" Or CodeLetter = "a" Then
            Val = 103 : Line = "00101111011"
        End If
        If CodeLetter = "B" Or CodeLetter = "b" Then
            Val = 104 : Line = "00101101111"
        End If
        If CodeLetter = "C" Or CodeLetter = "c" Then
            Val = 105 : Line = "00101100011"
        End If
        For I = 1 To Len(TheText)
            ' Each character adds (character code − 32) × position to the checksum. For "AB" in
            ' set B: 104 + 33×1 + 34×2 = 205.
            Val = Val + ((Asc(Mid(TheText, I, 1)) - 32) * I)
            ' The pattern is looked up by character code. A code in this table gets the same
            ' pattern that the checksum table below gives to code − 32; for example, 32 here and 0
            ' there share one pattern. A code outside 32–138 still counts toward the checksum but
            ' adds no pattern.
            Select Case Asc(Mid(TheText, I, 1))
                Case 32 : Line = Line & "00100110011"
                Case 33 : Line = Line & "00110010011"
                Case 34 : Line = Line & "00110011001"
                Case 35 : Line = Line & "01101100111"
                Case 36 : Line = Line & "01101110011"
                Case 37 : Line = Line & "01110110011"
                Case 38 : Line = Line & "01100110111"
                Case 39 : Line = Line & "01100111011"
                Case 40 : Line = Line & "01110011011"
                Case 41 : Line = Line & "00110110111"
                Case 42 : Line = Line & "00110111011"
                Case 43 : Line = Line & "00111011011"
                Case 44 : Line = Line & "01001100011"
                Case 45 : Line = Line & "01100100011"
                Case 46 : Line = Line & "01100110001"
                Case 47 : Line = Line & "01000110011"
                Case 48 : Line = Line & "01100010011"
                Case 49 : Line = Line & "01100011001"
                Case 50 : Line = Line & "00110001101"
                Case 51 : Line = Line & "00110100011"
                Case 52 : Line = Line & "00110110001"
                Case 53 : Line = Line & "00100011011"
                Case 54 : Line = Line & "00110001011"
                Case 55 : Line = Line & "00010010001"
                Case 56 : Line = Line & "00010110011"
                Case 57 : Line = Line & "00011010011"
                Case 58 : Line = Line & "00011011001"
                Case 59 : Line = Line & "00010011011"
                Case 60 : Line = Line & "00011001011"
                Case 61 : Line = Line & "00011001101"
                Case 62 : Line = Line & "00100100111"
                Case 63 : Line = Line & "00100111001"
                Case 64 : Line = Line & "00111001001"
                Case 65 : Line = Line & "01011100111"
                Case 66 : Line = Line & "01110100111"
                Case 67 : Line = Line & "01110111001"
                Case 68 : Line = Line & "01001110111"
                Case 69 : Line = Line & "01110010111"
                Case 70 : Line = Line & "01110011101"
                Case 71 : Line = Line & "00101110111"
                Case 72 : Line = Line & "00111010111"
                Case 73 : Line = Line & "00111011101"
                Case 74 : Line = Line & "01001000111"
                Case 75 : Line = Line & "01001110001"
                Case 76 : Line = Line & "01110010001"
                Case 77 : Line = Line & "01000100111"
                Case 78 : Line = Line & "01000111001"
                Case 79 : Line = Line & "01110001001"
                Case 80 : Line = Line & "00010001001"
                Case 81 : Line = Line & "00101110001"
                Case 82 : Line = Line & "00111010001"
                Case 83 : Line = Line & "00100010111"
                Case 84 : Line = Line & "00100011101"
                Case 85 : Line = Line & "00100010001"
                Case 86 : Line = Line & "00010100111"
                Case 87 : Line = Line & "00010111001"
                Case 88 : Line = Line & "00011101001"
                Case 89 : Line = Line & "00010010111"
                Case 90 : Line = Line & "00010011101"
                Case 91 : Line = Line & "00011100101"
                Case 92 : Line = Line & "00010000101"
                Case 93 : Line = Line & "00110111101"
                Case 94 : Line = Line & "00001110101"
                Case 95 : Line = Line & "01011001111"
                Case 96 : Line = Line & "01011110011"
                Case 97 : Line = Line & "01101001111"
                Case 98 : Line = Line & "01101111001"
                Case 99 : Line = Line & "01111010011"
                Case 100 : Line = Line & "01111011001"
                Case 101 : Line = Line & "01001101111"
                Case 102 : Line = Line & "01001111011"
                Case 103 : Line = Line & "01100101111"
                Case 104 : Line = Line & "01100111101"
                Case 105 : Line = Line & "01111001011"
                Case 106 : Line = Line & "01111001101"
                Case 107 : Line = Line & "00111101101"
                Case 108 : Line = Line & "00110101111"
                Case 109 : Line = Line & "00001000101"
                Case 110 : Line = Line & "00111101011"
                Case 111 : Line = Line & "01110000101"
                Case 112 : Line = Line & "01011000011"
                Case 113 : Line = Line & "01101000011"
                Case 114 : Line = Line & "01101100001"
                Case 115 : Line = Line & "01000011011"
                Case 116 : Line = Line & "01100001011"
                Case 117 : Line = Line & "01100001101"
                Case 118 : Line = Line & "00001011011"
                Case 119 : Line = Line & "00001101011"
                Case 120 : Line = Line & "00001101101"
                Case 121 : Line = Line & "00100100001"
                Case 122 : Line = Line & "00100001001"
                Case 123 : Line = Line & "00001001001"
                Case 124 : Line = Line & "01010000111"
                Case 125 : Line = Line & "01011100001"
                Case 126 : Line = Line & "01110100001"
                Case 127 : Line = Line & "01000010111"
                Case 128 : Line = Line & "01000011101"
                Case 129 : Line = Line & "00001010111"
                Case 130 : Line = Line & "00001011101"
                Case 131 : Line = Line & "01000100001"
                Case 132 : Line = Line & "01000010001"
                Case 133 : Line = Line & "00010100001"
                Case 134 : Line = Line & "00001010001"
                ' These three patterns repeat the start patterns used for A, B and C above.
                Case 135 : Line = Line & "00101111011"
                Case 136 : Line = Line & "00101101111"
                Case 137 : Line = Line & "00101100011"
                ' Unlike the other entries, this pattern is 13 modules long, the same length as
                ' the stop pattern added after the checksum.
                Case 138 : Line = Line & "0011100010100"
            End Select
        Next
        ' Reduces the weighted sum to 0–102. For "AB": 205 Mod 103 = 102, which selects the last
        ' case below.
        Val = Val Mod 103
        Select Case Val
            Case 0 : Line = Line & "00100110011"
            Case 1 : Line = Line & "00110010011"
            Case 2 : Line = Line & "00110011001"
            Case 3 : Line = Line & "01101100111"
            Case 4 : Line = Line & "01101110011"
            Case 5 : Line = Line & "01110110011"
            Case 6 : Line = Line & "01100110111"
            Case 7 : Line = Line & "01100111011"
            Case 8 : Line = Line & "01110011011"
            Case 9 : Line = Line & "00110110111"
            Case 10 : Line = Line & "00110111011"
            Case 11 : Line = Line & "00111011011"
            Case 12 : Line = Line & "01001100011"
            Case 13 : Line = Line & "01100100011"
            Case 14 : Line = Line & "01100110001"
            Case 15 : Line = Line & "01000110011"
            Case 16 : Line = Line & "01100010011"
            Case 17 : Line = Line & "01100011001"
            Case 18 : Line = Line & "00110001101"
            Case 19 : Line = Line & "00110100011"
            Case 20 : Line = Line & "00110110001"
            Case 21 : Line = Line & "00100011011"
            Case 22 : Line = Line & "00110001011"
            Case 23 : Line = Line & "00010010001"
            Case 24 : Line = Line & "00010110011"
            Case 25 : Line = Line & "00011010011"
            Case 26 : Line = Line & "00011011001"
            Case 27 : Line = Line & "00010011011"
            Case 28 : Line = Line & "00011001011"
            Case 29 : Line = Line & "00011001101"
            Case 30 : Line = Line & "00100100111"
            Case 31 : Line = Line & "00100111001"
            Case 32 : Line = Line & "00111001001"
            Case 33 : Line = Line & "01011100111"
            Case 34 : Line = Line & "01110100111"
            Case 35 : Line = Line & "01110111001"
            Case 36 : Line = Line & "01001110111"
            Case 37 : Line = Line & "01110010111"
            Case 38 : Line = Line & "01110011101"
            Case 39 : Line = Line & "00101110111"
            Case 40 : Line = Line & "00111010111"
            Case 41 : Line = Line & "00111011101"
            Case 42 : Line = Line & "01001000111"
            Case 43 : Line = Line & "01001110001"
            Case 44 : Line = Line & "01110010001"
            Case 45 : Line = Line & "01000100111"
            Case 46 : Line = Line & "01000111001"
            Case 47 : Line = Line & "01110001001"
            Case 48 : Line = Line & "00010001001"
            Case 49 : Line = Line & "00101110001"
            Case 50 : Line = Line & "00111010001"
            Case 51 : Line = Line & "00100010111"
            Case 52 : Line = Line & "00100011101"
            Case 53 : Line = Line & "00100010001"
            Case 54 : Line = Line & "00010100111"
            Case 55 : Line = Line & "00010111001"
            Case 56 : Line = Line & "00011101001"
            Case 57 : Line = Line & "00010010111"
            Case 58 : Line = Line & "00010011101"
            Case 59 : Line = Line & "00011100101"
            Case 60 : Line = Line & "00010000101"
            Case 61 : Line = Line & "00110111101"
            Case 62 : Line = Line & "00001110101"
            Case 63 : Line = Line & "01011001111"
            Case 64 : Line = Line & "01011110011"
            Case 65 : Line = Line & "01101001111"
            Case 66 : Line = Line & "01101111001"
            Case 67 : Line = Line & "01111010011"
            Case 68 : Line = Line & "01111011001"
            Case 69 : Line = Line & "01001101111"
            Case 70 : Line = Line & "01001111011"
            Case 71 : Line = Line & "01100101111"
            Case 72 : Line = Line & "01100111101"
            Case 73 : Line = Line & "01111001011"
            Case 74 : Line = Line & "01111001101"
            Case 75 : Line = Line & "00111101101"
            Case 76 : Line = Line & "00110101111"
            Case 77 : Line = Line & "00001000101"
            Case 78 : Line = Line & "00111101011"
            Case 79 : Line = Line & "01110000101"
            Case 80 : Line = Line & "01011000011"
            Case 81 : Line = Line & "01101000011"
            Case 82 : Line = Line & "01101100001"
            Case 83 : Line = Line & "01000011011"
            Case 84 : Line = Line & "01100001011"
            Case 85 : Line = Line & "01100001101"
            Case 86 : Line = Line & "00001011011"
            Case 87 : Line = Line & "00001101011"
            Case 88 : Line = Line & "00001101101"
            Case 89 : Line = Line & "00100100001"
            Case 90 : Line = Line & "00100001001"
            Case 91 : Line = Line & "00001001001"
            Case 92 : Line = Line & "01010000111"
            Case 93 : Line = Line & "01011100001"
            Case 94 : Line = Line & "01110100001"
            Case 95 : Line = Line & "01000010111"
            Case 96 : Line = Line & "01000011101"
            Case 97 : Line = Line & "00001010111"
            Case 98 : Line = Line & "00001011101"
            Case 99 : Line = Line & "01000100001"
            Case 100 : Line = Line & "01000010001"
            Case 101 : Line = Line & "00010100001"
            Case 102 : Line = Line & "00001010001"
        End Select
        ' Bitmap width equals the module count: 11 for the start, 11 per character, 11 for the
        ' checksum and 13 for the stop. One character gives 11 + 11 + 11 + 13 = 46 pixels.
        Line = Line & "0011100010100" : Dim BC As Bitmap = New Bitmap(Len(Line), 60, Imaging.PixelFormat.Format24bppRgb)
        Dim G As Graphics = Graphics.FromImage(BC) : Dim R As New Rectangle(0, 0, BC.Width, BC.Height)
        ' Both gradient colours are white, so this fills the whole image with white before any
        ' bars are drawn.
        Dim GB As Brush = New Drawing2D.LinearGradientBrush(R, Color.White, Color.White, Drawing2D.LinearGradientMode.ForwardDiagonal)
        G.FillRectangle(GB, R) : Dim ValUnite As String : Dim PN As Pen
        Dim PA, PB As Point
        For I = 1 To Len(Line)
            ValUnite = Mid$(Line, I, 1)
            ' A '0' module draws a black line and a '1' draws a white one. Each line runs from y =
            ' 0 to 40, which leaves the lower 20 pixels for the text.
            If ValUnite = "0" Then
                PN = New Pen(Color.Black, 1)
                PA = New Point(I - 1, 0)
                PB = New Point(I - 1, 40)
                G.DrawLine(PN, PA, PB)
                PN.Dispose()
            Else
                PN = New Pen(Color.White, 1)
                PA = New Point(I - 1, 0)
                PB = New Point(I - 1, 40)
                G.DrawLine(PN, PA, PB)
                PN.Dispose()
            End If
        Next
        Using F As New Font("times new roman", 12, FontStyle.Bold), SB As New SolidBrush(Color.DarkBlue)
            ' The text starts at x = 20, y = 40, under the bars. A short barcode may be narrower
            ' than the text, which is then cut off at the image edge.
            G.DrawString(TheText, F, SB, 20, 40)
        End Using
        ' The graphics objects are released here, but the bitmap is returned to the caller
        ' undisposed.
        GB.Dispose() : G.Dispose()
        Return BC
    End Function


End Class
