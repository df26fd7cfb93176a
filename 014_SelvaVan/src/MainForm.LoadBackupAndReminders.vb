' Sends checkout-day chat messages to customers, runs a once-a-day database backup, and sets up
' the main form when it loads. MakeRemoteBackup reads the stored last-backup day from the config
' table and calls Backup_SQL only when that day is missing or differs from today. Backup_SQL then
' writes today back, so a second call on the same day does nothing. The load handler sets ribbon
' buttons from role, branch and flag globals and fills the financial-year combo through
' FillDatatable; choosing a year sets the shared period globals. The database methods share Conn
' and open it when needed.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports System.Data.Sql
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraBars.Ribbon
Imports System.Math
Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' For each open booking whose ToDate is today, posts a form-encoded chat message to the
    ''' customer's mobile number. A failed send is written to the console, and the loop moves on to
    ''' the next row.
    ''' </summary>
    Private Sub SendScheduledMessage()

        If Not Conn.State = ConnectionState.Open Then OpenConn()

        Dim y As String
        ' The date is formatted as MM/dd/yyyy with the invariant culture, so the text compared
        ' with ToDate does not depend on the machine's locale.
        Dim str As String = "SELECT c.ch_mobileno, b.BookingClosed, c.ch_name" & " FROM (h_customer AS " &
                            "c INNER JOIN h_bookings AS b ON c.ch_id = b.customer_id) " & " WHERE b.BookingClos" &
                            "ed='False' and b.ToDate='" & Now.Date.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "'"
        Using cmd As SqlCommand = New SqlCommand(str, Conn)
            Using reader As SqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    Dim request As HttpWebRequest = DirectCast(WebRequest.Create(My.Settings.UltraMsgApi & "YOUR_INSTANCE_ID/messages/chat"), HttpWebRequest)
                    Dim postData As String = "token=YOUR_ULTRAMSG_TOKEN&to=" & reader("ch_mobileno") & "&body=" & "عزيزي السيد/ " & reader("ch_name") & " نتمني لكم اقامة سعيدة مع مجموعة الواحة للوحدات السكنية ونحطيكم علماً بان موعد المغادرة فى تمام الساعه 3 عصرا  اليوم وفى حالة رغبتكم بالتجديد الرجاء التوجه الى موظف خدمة العملاء للتجديد ولكم التحية والتقدير "
                    Dim utf8 As UTF8Encoding = New UTF8Encoding()
                    ' UTF-8 keeps the Arabic body intact; byteData.Length counts bytes, not
                    ' characters, which is what Write needs.
                    Dim byteData As Byte() = utf8.GetBytes(postData)
                    request.Method = "POST"
                    request.ContentType = "application/x-www-form-urlencoded"
                    Try

                        Using postReqStream As Stream = request.GetRequestStream()
                            postReqStream.Write(byteData, 0, byteData.Length)
                        End Using

                        ' The response is read in full and only logged; its content has no effect
                        ' on later rows.
                        Using sr As New StreamReader(request.GetResponse().GetResponseStream())
                            y = sr.ReadToEnd()
                        End Using
                        Console.WriteLine(y)
                    Catch ex As Exception
                        Console.WriteLine(ex.ToString())
                    End Try

                End While
            End Using

        End Using

        ' This sleep blocks the calling thread, so messageSent turns True only 50 seconds after
        ' the last row is handled.
        Threading.Thread.Sleep(50000)
        messageSent = True

    End Sub

    ''' <summary>
    ''' Any error is swallowed, so cfg_lastbackupdate stays unchanged and the next call tries the
    ''' backup again.
    ''' </summary>
    Sub MakeRemoteBackup()
        Try
            If Not Conn.State = ConnectionState.Open Then OpenConn()
            Dim myret As Boolean = False
            Using cmd As SqlCommand = New SqlCommand("select top 1 * from config", Conn)
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' Only the first config row is read; if the table is empty, myret stays False
                    ' and no backup is made.
                    While reader.Read()
                        If IsDBNull(reader("cfg_lastbackupdate")) Then
                            myret = True
                        ElseIf reader("cfg_lastbackupdate") <> Now.Date Then
                            myret = True
                        End If
                    End While
                End Using
            End Using
            If myret = True Then
                Call Backup_SQL()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Sub Backup_SQL()

        ' Each date part after the year is padded to two digits; for example, 9:05 on branch 22
        ' gives a name ending in 0905-22-.
        mZipFileName = "backup-" & Now.Year.ToString & Now.Month.ToString("D2") & Now.Day.ToString("D2") & Now.Hour.ToString("D2") & Now.Minute.ToString("D2")
        mZipFileName = mZipFileName & "-" & gWh_ID.ToString & "-"

        Try

            If Not Conn.State = ConnectionState.Open Then Conn.Open()
            Using cmd As SqlCommand = New SqlCommand("Backup Database @db to Disk=@disk", Conn)
                cmd.Parameters.AddWithValue("@db", My.Settings.XDatabase)
                ' The SQL Server instance interprets the path, so the file is written on the
                ' server's machine.
                cmd.Parameters.AddWithValue("@disk", mZipFileName & ".zip")
                cmd.ExecuteNonQuery()
            End Using
            ' The day of the backup, which MakeRemoteBackup compares with today.
            Using cmd As SqlCommand = New SqlCommand("update config set cfg_lastbackupdate = @date", Conn)
                cmd.Parameters.AddWithValue("@date", Now.Date)
                cmd.ExecuteNonQuery()
            End Using

            ' This changes the setting in memory only; nothing here saves it.
            My.Settings.isdone = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        Clock_TMR.Stop()

        SplashScreenManager2.ShowWaitForm()

        ' Only a role-1 user on first open gets buttons, the left bar and captions; otherwise the
        ' grid is emptied.
        If isOpenedFirstTime = True And grole_id = 1 Then
            ' The flag sets the button first, then the listed branch IDs force it on whatever the
            ' flag says.
            btnTarget.Enabled = (gFlag14 = 1)
            Select Case gWh_ID
                Case 5 : btnTarget.Enabled = True
                Case 22 : btnTarget.Enabled = True
                Case 30 : btnTarget.Enabled = True
                Case 31 : btnTarget.Enabled = True
                Case 36 : btnTarget.Enabled = True
                Case 38 : btnTarget.Enabled = True
                Case 74 : btnTarget.Enabled = True
                Case 84 : btnTarget.Enabled = True
            End Select

            PopulateLeftBar()
            RefreshDataSet()

            Me.Text = gWH_Name.ToString
            pBookingOnLine = GetNumbers("SELECT * FROM [Baha1].dbo.book")
            btnBookingOnline.Text = pBookingOnLine
            txtType.Caption = gwh_type.ToString

            txtVersion.Caption = "الإصدار:" & Space(1) & gVersion.ToString & Space(1) & "|"
        Else
            GridControl1.DataSource = ""
        End If
        btnYawmia.Enabled = (gFlag4 = 1)
        ' The branch's statistics beside it in the ribbon take the same flag.
        For Each link As DevExpress.XtraBars.BarItemLink In RibbonPageGroup8.ItemLinks : link.Item.Enabled = btnYawmia.Enabled : Next

        fillcomboxEdit()

        ' With gScreen set to 1, the calendar form replaces this one, but the rest of this handler
        ' still runs.
        If gScreen = 1 Then
            Try
                Dim frm As New CalendarForm()
                frm.WindowState = FormWindowState.Maximized
                frm.Show()
                Me.Close()
                frm.BringToFront()
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.Message)
            End Try
        End If
        ' The picture is shown when gStaging is "1" or empty.
        If gStaging = "1" Or gStaging = "" Then
            PictureEdit1.Visible = True
        Else
            PictureEdit1.Visible = False
        End If
        SetLang_Apartments(gLang)
        fillcombo_financial()
        SplashScreenManager2.CloseWaitForm()
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises SelectedIndexChanged, so the globals take the first period
    ''' in descending short-name order. An error leaves the combo as far as it was filled.
    ''' </summary>
    Sub fillcombo_financial()

        Try
            CMB_YEAR.Properties.Items.Clear()
            UserDt.Clear()

            UserDt = FillDatatable("SELECT period_id, period_name, period_shortname, period_fromdate, period_todate FROM h_financial ORDER BY period_shortname DESC")
            If UserDt.Rows.Count > 0 Then
                For i = 0 To UserDt.Rows.Count - 1
                    CMB_YEAR.Properties.Items.Add(UserDt.Rows(i)("period_name").ToString())
                Next
                CMB_YEAR.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Row n of UserDt matches item n because both were filled in the same order. If the item text
    ''' is not an integer, Convert throws after the two names are set, and the dates keep their old
    ''' values.
    ''' </summary>
    Private Sub CMB_YEAR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_YEAR.SelectedIndexChanged
        Try
            Dim n As Integer
            n = CMB_YEAR.SelectedIndex
            gFinancial_shortname = UserDt.Rows(n)("period_shortname").ToString()
            gFinancial_name = CMB_YEAR.SelectedItem.ToString()
            Dim selectedYear As Integer = Convert.ToInt32(CMB_YEAR.SelectedItem)
            gFromDate = New DateTime(selectedYear, 1, 1)
            ' December always has 31 days, so the range runs from 1 January to 31 December of the
            ' chosen year.
            gTodate = New DateTime(selectedYear, 12, DateTime.DaysInMonth(selectedYear, 12))

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fill opens Conn itself when it is closed and closes it again afterwards; errors reach the
    ''' caller.
    ''' </summary>
    Public Function FillDatatable(sqlstr As String) As System.Data.DataTable

        Dim dt As New System.Data.DataTable()
        Dim sda As New SqlDataAdapter
        sda = New SqlDataAdapter(sqlstr, Conn)
        sda.Fill(dt)
        Return dt
    End Function

End Class
