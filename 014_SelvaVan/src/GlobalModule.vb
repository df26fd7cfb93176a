Imports System.Data.SqlClient
Imports System.Management

''' <summary>
''' The program's shared state: the one connection every form uses, the logged-in user and
''' branch, the branch settings read from config, and the helpers the forms call.
''' Written from its callers (it was missing at the first commit).
''' </summary>
Public Module GlobalModule

#Region "Connection"
    ''' <summary>Built from the X* settings, as frmConnectionDBData writes them.</summary>
    Public gConnString As String = BuildConnString(My.Settings.XDatabase)
    Public Conn As New SqlConnection(gConnString)
    Public dbName As String = My.Settings.XDatabase
    ''' <summary>Base address of the sync server's php pages, and the credentials it wants.</summary>
    Public Address_srvr As String = My.Settings.Address_srvr
    Public xmlUserPass As String = My.Settings.xmlUserPass
    Public gDataset As New DataSet
    ''' <summary>The bold font the grids' footers are drawn in: made once and shared, not made on every draw.</summary>
    Public ReadOnly gFooterFont As New Font("Tahoma", 8.25F, FontStyle.Bold)
#End Region

#Region "User, branch and period"
    Public gLang As String = My.Settings.Lang
    Public gVersion As String = Application.ProductVersion
    Public gIconFile As String = IO.Path.Combine(Application.StartupPath, "icon.ico")
    Public gLogin_id As Integer
    Public gLoginName As String = ""
    Public gU_ID As Integer
    Public gU_Name As String = ""
    Public gU_WH_ID As Integer
    Public grole_id As Integer
    Public gExit As Boolean
    Public gFlag1, gFlag2, gFlag3, gFlag4, gFlag5, gFlag6, gFlag7, gFlag8 As Integer
    Public gFlag9, gFlag10, gFlag11, gFlag12, gFlag13, gFlag14, gFlag15, gFlag16 As Integer
    Public gFinancial_name As String = ""
    Public gFinancial_shortname As String = ""
    Public gFromDate As Date
    Public gTodate As Date
    Public MyFloorID As Integer
#End Region

#Region "Branch settings (config)"
    Public gID As Integer
    Public gWh_ID As Integer
    Public gWH_Name As String = ""
    Public gwh_type As String = ""
    Public gcity_id As Integer
    Public gConfig_Active As Integer
    Public gwh_oclock_name As Integer
    Public gScreen As Integer
    Public gStaging As String = ""
    Public gDocPrefix As String = ""
    Public gDefaultExpenseHead As Integer
    Public gVatRate As Decimal
    Public gLodgingTaxRate As Decimal
    Public gPhone As String = ""
    Public gAddress As String = ""
    Public gemployee_name As String = ""
    Public gemployee_phone As String = ""
    ''' <summary>Daily closing (check-out) time, from config.wh_checkouttime in minutes.</summary>
    Public mHour As Date
    Public gRounding As Integer = 2
    Public gRoundingShow As Integer = 2
    Public gRoundingAdjustment As Decimal = 0
    Public gmb_active As Integer
    Public gIsActiveZatca As Boolean
    Public gPDFprint As Integer
#End Region

#Region "Values handed between forms"
    Public gReq_id As Long
    Public gBranchCode As String = ""
    Public gBranchSecret As String = ""
    Public gUserId As String = ""
    Public gNumToWord As String = ""
    Public gNumToWord2 As String = ""
    Public getPersonId As Integer
    Public getBookingNO As String = ""
    Public getCustomerFirstNameSTR As String = ""
    Public getWhatsApp_no As String = ""
    Public isNewReceiptOutside As Boolean
    Public isNewRefundOutside As Boolean
    Public isNewCancelOutside As Boolean
#End Region

    Private Function BuildConnString(database As String) As String
        Dim builder As New SqlConnectionStringBuilder()
        builder.DataSource = My.Settings.XServer
        builder.InitialCatalog = database
        builder.UserID = My.Settings.XUserID
        builder.Password = My.Settings.XPassword
        builder.MultipleActiveResultSets = True
        builder.IntegratedSecurity = False
        builder.Pooling = True
        Return builder.ConnectionString
    End Function

    ''' <summary>Opens the shared connection when it is not open.</summary>
    Public Sub OpenConn()
        If String.IsNullOrEmpty(Conn.ConnectionString) Then Conn.ConnectionString = gConnString
        If Conn.State = ConnectionState.Broken Then Conn.Close()
        If Conn.State <> ConnectionState.Open Then Conn.Open()
    End Sub

    ''' <summary>True when the database can be reached on the shared connection.</summary>
    Public Function CheckNetConnection_Public() As Boolean
        Try
            OpenConn()
            Using cmd As New SqlCommand("SELECT 1", Conn)
                cmd.ExecuteScalar()
            End Using
            Return True
        Catch ex As Exception
            WriteLog("CheckNetConnection_Public: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Appends a line to the day's log file under the program's Log folder.</summary>
    Public Sub WriteLog(ByVal strMessage As String)
        Try
            Dim folder As String = IO.Path.Combine(Application.StartupPath, "Log")
            IO.Directory.CreateDirectory(folder)
            Dim strFile As String = IO.Path.Combine(folder, Now.Year.ToString & "-" & Now.Month.ToString & "-" & Now.Day.ToString & "-Hotel" & gWh_ID & ".log")
            Using logFile As New IO.StreamWriter(strFile, True)
                logFile.WriteLine(Now.ToString & "   " & strMessage)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Reads the branch row of config into the globals.</summary>
    Public Sub LoadConfigSettings()
        Try
            OpenConn()
            Using cmd As New SqlCommand("SELECT * FROM config", Conn)
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        gID = CInt(Val(dr("id").ToString))
                        gWh_ID = CInt(Val(dr("wh_id").ToString))
                        gWH_Name = dr("wh_name").ToString
                        gcity_id = CInt(Val(dr("city_id").ToString))
                        gConfig_Active = CInt(Val(dr("wh_active").ToString))
                        gwh_oclock_name = CInt(Val(dr("wh_oclock").ToString))
                        gScreen = CInt(Val(dr("wh_screen").ToString))
                        gStaging = dr("wh_staging_ntmp").ToString
                        gDocPrefix = dr("wh_docprefix").ToString
                        gDefaultExpenseHead = CInt(Val(dr("wh_defaultexpensehead").ToString))
                        gVatRate = CDec(Val(Convert.ToString(dr("cfg_vatrate"), System.Globalization.CultureInfo.InvariantCulture)))
                        gLodgingTaxRate = CDec(Val(Convert.ToString(dr("cfg_lodgingtaxrate"), System.Globalization.CultureInfo.InvariantCulture)))
                        gPhone = dr("wh_phone").ToString
                        gAddress = dr("wh_address").ToString
                        gemployee_name = dr("employee_name").ToString
                        gemployee_phone = dr("employee_phone").ToString
                        mHour = Today.AddMinutes(Val(dr("wh_checkouttime").ToString))
                    End While
                End Using
            End Using
            ' The branch's ZATCA onboarding (InvoiceData): a branch with a certificate makes the e-invoice XML and QR.
            LoadDataFromDatabase()
            gIsActiveZatca = Not String.IsNullOrEmpty(Certificate)
        Catch ex As Exception
            WriteLog("LoadConfigSettings: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads this branch's settings and ends the program when the branch is not active.
    ''' </summary>
    Public Sub WhareHouse_Active()
        LoadConfigSettings()
        If gConfig_Active <> 1 Then
            XtraMessageBoxShow(IIf(gLang = "ar", "هذا الفرع غير مفعل، برجاء مراجعة المسئول", "This branch is not active. Please contact the administrator."))
            End
        End If
    End Sub

    Private Sub XtraMessageBoxShow(text As String)
        DevExpress.XtraEditors.XtraMessageBox.Show(text)
    End Sub

    Private Function ServerNow() As Date
        OpenConn()
        Using cmd As New SqlCommand("SELECT GETDATE()", Conn)
            Return CDate(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>True when this computer's clock is more than an hour away from the database server's.</summary>
    Public Function ChekDate() As Boolean
        Return Math.Abs((ServerNow() - Now).TotalMinutes) > 60
    End Function

    ''' <summary>Sets this computer's date and time to the database server's.</summary>
    Public Sub ChangeDateTime()
        Try
            Dim serverTime As Date = ServerNow()
            DateAndTime.Today = serverTime.Date
            DateAndTime.TimeOfDay = serverTime
        Catch ex As Exception
            WriteLog("ChangeDateTime: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The motherboard serial number of this computer ("" when it cannot be read).</summary>
    Public Function Chk_MB(pKind As String) As String
        Dim serial As String = ""
        Try
            Using searcher As New ManagementObjectSearcher("Select * From Win32_BaseBoard")
                For Each board As ManagementBaseObject In searcher.Get
                    serial = board("SerialNumber").ToString
                Next
            End Using
        Catch ex As Exception
            WriteLog("Chk_MB: " & ex.Message)
        End Try
        Return serial.Trim
    End Function

    ''' <summary>
    ''' The branch id the sync server holds for this computer's motherboard ('Cloud get_whid, SyncUp.DoIt):
    ''' -1 when the server cannot be reached, 0 when the computer is not registered or not enabled.
    ''' </summary>
    Public Function Get_WHID(pShowMessage As Boolean) As Short
        Try
            Dim web As New System.Net.WebClient
            web.Encoding = System.Text.Encoding.UTF8
            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.LoadXml(web.DownloadString(Address_srvr & "get_whid.php" & xmlUserPass & "&mb=" & Uri.EscapeDataString(Chk_MB("mb"))))
            Dim whId As Short = 0
            For Each node As Xml.XmlNode In doc.GetElementsByTagName("Data")
                whId = CShort(Val(node.SelectSingleNode("descendant::wh_id").InnerText))
            Next
            If whId <= 0 And pShowMessage Then MsgBox(IIf(gLang = "ar", "لم يتم تعيين المعرف لهذا الكمبيوتر", "ID has not been assigned to this computer."), MsgBoxStyle.Critical)
            Return whId
        Catch ex As Exception
            WriteLog("Get_WHID: " & ex.Message)
            Return -1
        End Try
    End Function

    ''' <summary>The next Shomoos request id of a branch (config.req_id + 1).</summary>
    Public Function SelectReqId(pWh_ID As Integer) As Long
        OpenConn()
        Using cmd As New SqlCommand("SELECT req_id FROM config WHERE wh_id=@wh_id", Conn)
            cmd.Parameters.AddWithValue("@wh_id", pWh_ID)
            Dim value As Object = cmd.ExecuteScalar()
            If value Is Nothing OrElse IsDBNull(value) Then Return 1
            Return CLng(value) + 1
        End Using
    End Function

    ''' <summary>Stores the request id last used by a branch; returns the rows changed.</summary>
    Public Function InsertReqId(pWh_ID As Integer, pReq_id As Long) As Integer
        OpenConn()
        Using cmd As New SqlCommand("UPDATE config SET req_id=@req_id WHERE wh_id=@wh_id", Conn)
            cmd.Parameters.AddWithValue("@req_id", pReq_id)
            cmd.Parameters.AddWithValue("@wh_id", pWh_ID)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function PaidForBooking(pBookingId As Long) As Decimal
        Using cmd As New SqlCommand("SELECT (SELECT COALESCE(SUM(total_received), 0) FROM h_receipts WHERE b_id=@b_id) - (SELECT COALESCE(SUM(total_received), 0) FROM h_refunds WHERE b_id=@b_id)", Conn)
            cmd.Parameters.AddWithValue("@b_id", pBookingId)
            Return CDec(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Recalculates a booking's balance: its day charges, plus the balances of accounts moved onto
    ''' it (tblMerge, frmChangeBooking) less its own balance moved away, less what was received
    ''' (receipts minus refunds), stored in h_bookings.b_calcbalance.
    ''' </summary>
    Public Sub FCalcRoomBalance(pBookingId As Long)
        Try
            OpenConn()
            Dim charged As Decimal
            Using cmd As New SqlCommand("SELECT COALESCE(SUM(dv_total), 0) + (SELECT COALESCE(SUM(totbalance), 0) FROM tblMerge WHERE tocontract=@b_id) - (SELECT COALESCE(SUM(totbalance), 0) FROM tblMerge WHERE mergedcontract=@b_id) FROM h_bookingdays WHERE b_id=@b_id", Conn)
                cmd.Parameters.AddWithValue("@b_id", pBookingId)
                charged = CDec(cmd.ExecuteScalar())
            End Using
            Using cmd As New SqlCommand("UPDATE h_bookings SET b_calcbalance=@balance WHERE b_id=@b_id", Conn)
                cmd.Parameters.AddWithValue("@balance", Math.Round(charged - PaidForBooking(pBookingId), gRounding))
                cmd.Parameters.AddWithValue("@b_id", pBookingId)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            WriteLog("FCalcRoomBalance: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Spreads what was paid on a booking over its days in date order, each day up to its
    ''' dv_total, into h_bookingdays.dv_received; later days get 0. What a day still lacks is its
    ''' dv_pending.
    ''' </summary>
    Public Sub SetDayValuePayment(pBookingId As Long)
        Try
            OpenConn()
            Dim rest As Decimal = PaidForBooking(pBookingId)
            Dim days As New DataTable
            Using da As New SqlDataAdapter("SELECT dv_id, dv_total FROM h_bookingdays WHERE b_id=@b_id ORDER BY dv_date", Conn)
                da.SelectCommand.Parameters.AddWithValue("@b_id", pBookingId)
                da.Fill(days)
            End Using
            For Each day As DataRow In days.Rows
                Dim total As Decimal = If(IsDBNull(day("dv_total")), 0D, CDec(day("dv_total")))
                Dim received As Decimal = Math.Max(0D, Math.Min(rest, total))
                rest -= received
                Using cmd As New SqlCommand("UPDATE h_bookingdays SET dv_received=@received, dv_pending=@pending WHERE dv_id=@dv_id", Conn)
                    cmd.Parameters.AddWithValue("@received", received)
                    cmd.Parameters.AddWithValue("@pending", total - received)
                    cmd.Parameters.AddWithValue("@dv_id", day("dv_id"))
                    cmd.ExecuteNonQuery()
                End Using
            Next
        Catch ex As Exception
            WriteLog("SetDayValuePayment: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The program's look for a DataGridView: read-only rows, right to left, banded.</summary>
    Public Sub Formatgrd(grd As DataGridView)
        grd.RightToLeft = RightToLeft.Yes
        grd.AllowUserToAddRows = False
        grd.ReadOnly = True
        grd.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grd.EnableHeadersVisualStyles = False
        grd.ColumnHeadersDefaultCellStyle.BackColor = Color.SteelBlue
        grd.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        grd.ColumnHeadersDefaultCellStyle.Font = New Font(grd.Font, FontStyle.Bold)
        grd.AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
        grd.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
    End Sub

    ''' <summary>Turns double buffering of a control on or off (the property is protected).</summary>
    Public Sub DoubleBufferedd(ctrl As Control, setting As Boolean)
        Dim prop = GetType(Control).GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        prop.SetValue(ctrl, setting, Nothing)
    End Sub

#Region "NumToWord"
    Private ReadOnly ArOnes() As String = {"", "واحد", "اثنان", "ثلاثة", "أربعة", "خمسة", "ستة", "سبعة", "ثمانية", "تسعة", "عشرة",
        "أحد عشر", "اثنا عشر", "ثلاثة عشر", "أربعة عشر", "خمسة عشر", "ستة عشر", "سبعة عشر", "ثمانية عشر", "تسعة عشر"}
    Private ReadOnly ArTens() As String = {"", "", "عشرون", "ثلاثون", "أربعون", "خمسون", "ستون", "سبعون", "ثمانون", "تسعون"}
    Private ReadOnly ArHundreds() As String = {"", "مائة", "مائتان", "ثلاثمائة", "أربعمائة", "خمسمائة", "ستمائة", "سبعمائة", "ثمانمائة", "تسعمائة"}
    Private ReadOnly EnOnes() As String = {"", "One", "Two", "Three", "Four", "Five", "Six", "Seven", "Eight", "Nine", "Ten",
        "Eleven", "Twelve", "Thirteen", "Fourteen", "Fifteen", "Sixteen", "Seventeen", "Eighteen", "Nineteen"}
    Private ReadOnly EnTens() As String = {"", "", "Twenty", "Thirty", "Forty", "Fifty", "Sixty", "Seventy", "Eighty", "Ninety"}

    Private Function ArBelowThousand(n As Integer) As String
        Dim parts As New List(Of String)
        If n >= 100 Then parts.Add(ArHundreds(n \ 100))
        Dim r As Integer = n Mod 100
        If r > 0 And r < 20 Then
            parts.Add(ArOnes(r))
        ElseIf r >= 20 Then
            If r Mod 10 > 0 Then parts.Add(ArOnes(r Mod 10))
            parts.Add(ArTens(r \ 10))
        End If
        Return String.Join(" و", parts)
    End Function

    Private Function ArScale(n As Integer, one As String, two As String, few As String, many As String) As String
        If n = 1 Then Return one
        If n = 2 Then Return two
        If n >= 3 And n <= 10 Then Return ArBelowThousand(n) & " " & few
        Return ArBelowThousand(n) & " " & many
    End Function

    Private Function ArWords(n As Long) As String
        If n = 0 Then Return "صفر"
        Dim parts As New List(Of String)
        Dim millions As Integer = CInt(n \ 1000000), thousands As Integer = CInt((n \ 1000) Mod 1000), rest As Integer = CInt(n Mod 1000)
        If millions > 0 Then parts.Add(ArScale(millions, "مليون", "مليونان", "ملايين", "مليون"))
        If thousands > 0 Then parts.Add(ArScale(thousands, "ألف", "ألفان", "آلاف", "ألف"))
        If rest > 0 Then parts.Add(ArBelowThousand(rest))
        Return String.Join(" و", parts)
    End Function

    Private Function EnBelowThousand(n As Integer) As String
        Dim parts As New List(Of String)
        If n >= 100 Then parts.Add(EnOnes(n \ 100) & " Hundred")
        Dim r As Integer = n Mod 100
        If r > 0 And r < 20 Then
            parts.Add(EnOnes(r))
        ElseIf r >= 20 Then
            parts.Add(EnTens(r \ 10) & If(r Mod 10 > 0, "-" & EnOnes(r Mod 10), ""))
        End If
        Return String.Join(" ", parts)
    End Function

    Private Function EnWords(n As Long) As String
        If n = 0 Then Return "Zero"
        Dim parts As New List(Of String)
        Dim millions As Integer = CInt(n \ 1000000), thousands As Integer = CInt((n \ 1000) Mod 1000), rest As Integer = CInt(n Mod 1000)
        If millions > 0 Then parts.Add(EnBelowThousand(millions) & " Million")
        If thousands > 0 Then parts.Add(EnBelowThousand(thousands) & " Thousand")
        If rest > 0 Then parts.Add(EnBelowThousand(rest))
        Return String.Join(" ", parts)
    End Function

    ''' <summary>
    ''' An amount of riyals in words: pLang 0 Arabic, 1 English; pDecimals is the number of
    ''' decimal places kept for the halalas.
    ''' </summary>
    Public Function NumToWord(ByVal pAmount As Decimal, ByVal pDecimals As Integer, ByVal pLang As Integer) As String
        Dim amount As Decimal = Math.Round(Math.Abs(pAmount), pDecimals)
        Dim whole As Long = CLng(Math.Truncate(amount))
        Dim fraction As Long = CLng((amount - whole) * CDec(Math.Pow(10, pDecimals)))
        If pLang = 0 Then
            Dim text As String = ArWords(whole) & " ريال"
            If fraction > 0 Then text &= " و" & ArWords(fraction) & " هللة"
            Return text & " فقط لا غير"
        End If
        Dim en As String = EnWords(whole) & " Riyals"
        If fraction > 0 Then en &= " and " & EnWords(fraction) & " Halalas"
        Return en & " Only"
    End Function
#End Region

End Module
