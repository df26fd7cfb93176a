Imports DevExpress.XtraEditors

''' <summary>
''' Login window: it fills the user and financial-period pickers, checks the typed name and password
''' against h_users, loads that user's permissions into globals, and then opens the main window that
''' matches the user's role. Download_user refreshes the local copy of one user from a web service.
''' </summary>
Public Class LoginForm

    ''' <summary>
    ''' Helper used only to fill the two combo boxes; the other queries in this form use the shared
    ''' Conn directly.
    ''' </summary>
    Private MDC As New clsWork
    ''' <summary>
    ''' DoLogin sets this to True after a successful LoginUser and to False after a failed one, so a
    ''' caller can read the outcome after the form is hidden.
    ''' </summary>
    Public Property Authenticated As Boolean


    Private Sub LoginForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The time-server check runs before anything else. It swallows its own errors, so the form
        ' still loads when the server can't be reached.
        ITimeX()
        ' Showing the form before the wait form opens keeps the login window visible behind it
        ' while the combos load.
        Me.Show()

        Try
            ' A missing or unreadable icon file is ignored, and the form keeps its default icon.
            Me.Icon = New Icon(gIconFile)
        Catch ex As Exception

        End Try


        ' The wait form belongs to MainForm, so MainForm must already exist. It stays open only
        ' while the two lookup queries run.
        MainForm.SplashScreenManager2.ShowWaitForm()
        fillcombo()
        fillcombo_financial()

        txtVersion.Text = "الإصدار:" & Space(1) & gVersion.ToString

        MainForm.SplashScreenManager2.CloseWaitForm()

    End Sub


    ''' <summary>
    ''' Lists only users whose u_disabled is 0, sorted by name. Typed names still go through
    ''' LoginUser, which rejects disabled users separately.
    ''' </summary>
    Sub fillcombo()
        cboUser.Properties.Items.Clear()
        Dim DTUSER As DataTable = New DataTable()
        DTUSER = MDC.FillDatatable("SELECT LoginName FROM h_users WHERE u_disabled=0 order by LoginName Asc ")
        If (DTUSER.Rows.Count > 0) Then
            For i As Integer = 0 To DTUSER.Rows.Count - 1
                cboUser.Properties.Items.Add(DTUSER(i)("LoginName"))
            Next
            ' Selecting index 0 raises cboUser_SelectedIndexChanged, which copies the first name
            ' into LoginName_TXT and moves focus to the password box. With no rows, nothing is
            ' selected and the name box keeps its text.
            cboUser.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Periods are sorted by period_shortname in descending order, so the first entry shown is the
    ''' one with the highest short name. Only period_name is listed, and LoadFinancial_Year later
    ''' looks the period up by that name.
    ''' </summary>
    Sub fillcombo_financial()
        CMB_YEAR.Properties.Items.Clear()
        Dim DTUSER As DataTable = New DataTable()
        DTUSER = MDC.FillDatatable("SELECT period_name ,period_shortname FROM h_financial order by period_shortname DESC ")
        If (DTUSER.Rows.Count > 0) Then
            For i As Integer = 0 To DTUSER.Rows.Count - 1
                CMB_YEAR.Properties.Items.Add(DTUSER(i)("period_name"))
            Next
            CMB_YEAR.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Copies the chosen period's short name, name and date range into globals. If several rows
    ''' share the name, the last row read wins. With no match, or on any error, the globals keep
    ''' their previous values.
    ''' </summary>
    Private Sub LoadFinancial_Year()
        Try

            ' Uses the shared Conn without opening it, so the connection must already be open at
            ' this point. Otherwise the error is swallowed below.
            Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("select * from h_financial WHERE period_name=@period_name", Conn)
                cmd.Parameters.AddWithValue("@period_name", CMB_YEAR.Text)
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        gFinancial_shortname = dr("period_shortname").ToString
                        gFinancial_name = dr("period_name").ToString
                        gFromDate = dr("period_fromdate")
                        gTodate = dr("period_todate")
                    End While
                End Using
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Asks the configured time server for the current UTC time over the daytime protocol on TCP
    ''' port 13. Any failure, such as no connection or a short reply, is caught and ignored.
    ''' </summary>
    Sub ITimeX()
        Try
            Dim serverResponseOffset As Integer = 2
            Dim client As New System.Net.Sockets.TcpClient(My.Settings.TimeServer, 13)
            Using reader As IO.StreamReader = New IO.StreamReader(client.GetStream)
                ' ReadToEnd returns once the server closes the connection, which a daytime server
                ' does after sending one line.
                Dim response As String = reader.ReadToEnd()
                ' Takes 17 characters starting at index 7. That is exactly the length of the
                ' "yy-MM-dd HH:mm:ss" pattern parsed on the next line, so a reply shorter than 24
                ' characters throws and is ignored.
                Dim utcDatePortion As String = response.Substring(7, 17)
                ' AssumeUniversal treats the parsed text as UTC, because the reply carries no zone
                ' marker of its own.
                Dim ITime As DateTime = DateTime.ParseExact(utcDatePortion, "yy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AssumeUniversal)
            End Using
        Catch ex As Exception

        End Try

        Return
    End Sub
    ''' <summary>
    ''' Callers disable the form before calling this, so repeated Enter presses or clicks can't
    ''' start a second attempt. Failure paths in LoginUser enable it again, and success hides the
    ''' form instead.
    ''' </summary>
    Private Sub DoLogin()

        Try
            ' Errors here are ignored, so the login continues even if this step fails.
            WhareHouse_Active()
        Catch ex As Exception

        End Try

        ' The financial period is loaded before the credentials are checked, so the globals
        ' describe the chosen period even if the login then fails.
        LoadFinancial_Year()

        Try
            ' When ChekDate reports a problem, a message asks the user to contact the
            ' administrator about a time or date fault. End then stops the whole application at
            ' once, not just this form.
            If (ChekDate()) Then
                Using f As New frmInterface
                    f.Label1.Text = "برجاء مراجعة المسئول" & vbCrLf & "يوجد هناك خلل في الوقت أو التاريخ"
                    f.ShowDialog()
                End Using
                End
            End If
        Catch ex As Exception

        End Try

        If (LoginUser() = True) Then
            Me.Authenticated = True

            gLoginName = Me.LoginName_TXT.Text
            ' Every successful login sets gLogin_id to 1, whoever the user is.
            gLogin_id = 1
            Me.Hide()
            ' If the form was shown with ShowDialog, assigning DialogResult ends that dialog with
            ' OK. Hide keeps the form instance alive either way.
            DialogResult = DialogResult.OK
            ' grole_id comes from the user's row in LoginUser. Role 1 opens MainForm, and every
            ' other value, including NULL mapped to 0, opens Main_Login.
            If grole_id = 1 Then
                MainForm.Show()
            Else
                Main_Login.Show()
            End If
        Else
            Me.Authenticated = False

        End If
    End Sub


    Public Sub CreateNewTables()
        Try

        Catch ex As Exception
            XtraMessageBox.Show("خطأ قي انشاء الجداول")
            End
        End Try

    End Sub
    ''' <summary>
    ''' Returns SHA-256 of the UTF-8 bytes as lowercase hex. BitConverter gives pairs like "AB-CD",
    ''' and removing dashes and lowering turns that into "abcd", 64 characters in all. This is not
    ''' the 40-character SHA-1 format that LoginUser compares against u_password.
    ''' </summary>
    Public Function HashPassword(ByVal password As String) As String
        Dim sha256 As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
        Dim hash As Byte() = sha256.ComputeHash(System.Text.Encoding.UTF8.GetBytes(password))
        Return BitConverter.ToString(hash).Replace("-", "").ToLower()
    End Function


    ''' <summary>
    ''' Returns True only if the name and password are filled in, a row exists for the name, the
    ''' user is not disabled, the stored hash matches, and the city check passes. Each failure shows
    ''' a message in Arabic or English depending on gLang and re-enables the form.
    ''' </summary>
    Function LoginUser() As Boolean
        If (String.IsNullOrEmpty(LoginName_TXT.Text.ToString())) Then

            If gLang = "ar" Then
                Using f As New frmInterface
                    f.Label1.Text = "اسم المستخدم مطلوب"
                    f.Button2.Visible = False
                    f.ShowDialog()
                    LoginName_TXT.Focus()
                    Me.Enabled = True
                End Using
            Else
                Using f As New frmInterface
                    f.Label1.Text = "  Login Name is empty"
                    f.Button2.Visible = False
                    f.ShowDialog()
                    LoginName_TXT.Focus()
                    Me.Enabled = True
                End Using
            End If
            Return False
        ElseIf (String.IsNullOrEmpty(Password_TXT.Text.ToString())) Then
            If gLang = "ar" Then
                Using f As New frmInterface

                    f.Label1.Text = "كلمة المرور مطلوبة"
                    f.Button2.Visible = False
                    f.ShowDialog()
                    LoginName_TXT.Focus()
                    Me.Enabled = True
                End Using
            Else
                Using f As New frmInterface
                    f.Label1.Text = "  Login Password is empty"
                    f.Button2.Visible = False
                    f.ShowDialog()
                    LoginName_TXT.Focus()
                    Me.Enabled = True
                End Using

            End If
            Return False
        Else

            ' The shared connection is opened here if needed and left open for later queries.
            If Not Conn.State = ConnectionState.Open Then
                Conn.Open()
            End If

            Dim str As String = "select * from h_users where LoginName = @LoginName"


            Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, Conn)

                cmd.Parameters.AddWithValue("@LoginName", LoginName_TXT.Text.ToString())
                Using myReader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    ' Read moves to the first matching row, and HasRows tells whether the name
                    ' matched at all. If several rows share the name, only the first is used.
                    myReader.Read()
                    ' This path shows a message but never sets the return value, so the function
                    ' falls through to its default of False. Unlike the other failures, it doesn't
                    ' call ClearLogin.
                    If Not (myReader.HasRows) Then
                        If gLang = "ar" Then
                            Using f As New frmInterface
                                f.Label1.Text = "  تسجيل الدخول غير صحيح   "
                                f.Button2.Visible = False
                                f.ShowDialog()
                                Password_TXT.Focus()
                                Me.Enabled = True
                            End Using
                        Else
                            Using f As New frmInterface
                                f.Label1.Text = "  Login is incorrect  "
                                f.Button2.Visible = False
                                f.ShowDialog()
                                Password_TXT.Focus()
                                Me.Enabled = True
                            End Using
                        End If

                    Else
                        ' A user disabled in the database is rejected here even when the name was
                        ' typed rather than picked from the list.
                        If (myReader("u_disabled") = 1) Then
                            If gLang = "ar" Then
                                Using f As New frmInterface
                                    f.Label1.Text = " هذا المستخدم تم تعطيله  "
                                    f.Button2.Visible = False
                                    f.ShowDialog()
                                    LoginName_TXT.Focus()
                                    Me.Enabled = True
                                End Using
                            Else
                                Using f As New frmInterface
                                    f.Label1.Text = "You are not allowed to work under this user "
                                    f.Button2.Visible = False
                                    f.ShowDialog()
                                    LoginName_TXT.Focus()
                                    Me.Enabled = True
                                End Using
                            End If
                            ClearLogin()
                            Return False
                        End If
                        Try
                            Dim PasswordString As String = myReader("u_password").ToString
                            ' The stored value must be the lowercase 40-character SHA-1 hex that
                            ' GetHashValue produces, which is also the format Download_user
                            ' writes. The comparison is case-sensitive.
                            If (PasswordString = GetHashValue(Password_TXT.Text.ToString())) Then
                                ' The saved settings keep the last successful user's name, ID and
                                ' full name across restarts. ClearLogin wipes them on later
                                ' failures.
                                My.Settings.LoginName = LoginName_TXT.Text.ToString()
                                ' Val turns the ID text into a number and yields 0 if the text
                                ' isn't numeric.
                                My.Settings.UserId = Val(myReader("u_ID").ToString)
                                My.Settings.UserName = myReader("FName").ToString & " " & myReader("LName").ToString

                                My.Settings.Save()

                                gU_ID = Val(myReader("u_ID").ToString)
                                gU_Name = myReader("FName").ToString & " " & myReader("LName").ToString
                                gU_WH_ID = Val(myReader("wh_id").ToString)


                                ' Each permission flag defaults to 0 when its column is NULL.
                                ' gFlag2 is read again by Label4_Click.
                                gFlag1 = IIf(IsDBNull(myReader("u_flag1")) = True, 0, myReader("u_flag1"))
                                gFlag2 = IIf(IsDBNull(myReader("u_flag2")) = True, 0, myReader("u_flag2"))
                                gFlag3 = IIf(IsDBNull(myReader("u_flag3")) = True, 0, myReader("u_flag3"))
                                gFlag4 = IIf(IsDBNull(myReader("u_flag4")) = True, 0, myReader("u_flag4"))
                                gFlag5 = IIf(IsDBNull(myReader("u_flag5")) = True, 0, myReader("u_flag5"))
                                gFlag6 = IIf(IsDBNull(myReader("u_flag6")) = True, 0, myReader("u_flag6"))
                                gFlag7 = IIf(IsDBNull(myReader("u_flag7")) = True, 0, myReader("u_flag7"))
                                gFlag8 = IIf(IsDBNull(myReader("u_flag8")) = True, 0, myReader("u_flag8"))
                                gFlag9 = IIf(IsDBNull(myReader("u_flag9")) = True, 0, myReader("u_flag9"))
                                gFlag10 = IIf(IsDBNull(myReader("u_flag10")) = True, 0, myReader("u_flag10"))
                                gFlag11 = IIf(IsDBNull(myReader("u_flag11")) = True, 0, myReader("u_flag11"))
                                gFlag12 = IIf(IsDBNull(myReader("u_flag12")) = True, 0, myReader("u_flag12"))
                                gFlag13 = IIf(IsDBNull(myReader("u_flag13")) = True, 0, myReader("u_flag13"))
                                gFlag14 = IIf(IsDBNull(myReader("u_flag14")) = True, 0, myReader("u_flag14"))
                                gFlag15 = IIf(IsDBNull(myReader("u_flag15")) = True, 0, myReader("u_flag15"))
                                gFlag16 = IIf(IsDBNull(myReader("u_flag16")) = True, 0, myReader("u_flag16"))
                                grole_id = IIf(IsDBNull(myReader("role_id")) = True, 0, myReader("role_id"))

                                ' This only sets the pending return value and doesn't leave the
                                ' function. The city check below still runs and can turn a
                                ' matching password into a False result.
                                LoginUser = True
                            Else
                                If gLang = "ar" Then
                                    XtraMessageBox.Show("اسم تسجيل الدخول أو كلمة المرور غير صالحة")
                                    Me.Enabled = True
                                Else
                                    XtraMessageBox.Show("Invalid Login name or password")
                                    Me.Enabled = True
                                End If
                                ClearLogin()
                            End If
                        Catch ex As Exception
                            XtraMessageBox.Show("Invalid Login name or password")
                            Me.Enabled = True
                            ClearLogin()
                        End Try

                        Try
                            ' A city_id of 0 lets the user work in any city. Any other value must
                            ' equal gcity_id, or the login is refused and the saved settings are
                            ' cleared. Errors in this check, such as a NULL city_id, are
                            ' swallowed.
                            If myReader("city_id") <> 0 Then
                                If myReader("city_id") <> gcity_id Then
                                    If gLang = "ar" Then
                                        Using f As New frmInterface
                                            f.Label1.Text = "  غير مسموح بالعمل في هذه المدينة"
                                            f.Button2.Visible = False
                                            f.ShowDialog()
                                            LoginName_TXT.Focus()
                                            Me.Enabled = True
                                        End Using
                                    Else
                                        Using f As New frmInterface
                                            f.Label1.Text = "You are not allowed to work in this City "
                                            f.Button2.Visible = False
                                            f.ShowDialog()
                                            LoginName_TXT.Focus()
                                            Me.Enabled = True
                                        End Using
                                    End If
                                    ClearLogin()
                                    Return False
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                    End If

                End Using

            End Using

        End If

    End Function
    ''' <summary>
    ''' Downloads the current definition of the typed user from the web service and replaces the
    ''' local h_users row with it, storing the typed password as a hash. It returns True in every
    ''' case.
    ''' </summary>
    Public Function Download_user()
        Try
            Dim con As SqlClient.SqlCommand
            If Not Conn.State = ConnectionState.Open Then
                Conn.Open()
            End If

            Dim total As Integer = 0
            Dim wcount As New System.Net.WebClient
            wcount.Encoding = System.Text.Encoding.UTF8
            Dim Xdoc As New Xml.XmlDocument
            ' With no resolver set, LoadXml does not fetch external DTDs or entities that the
            ' downloaded text might reference.
            Xdoc.XmlResolver = Nothing
            ' The user name and password are URL-escaped, so characters such as & or spaces stay
            ' inside their own query parameter.
            Dim Strlink = Address_srvr & "user_xmlreturn.php" & xmlUserPass & "&u=" & Uri.EscapeDataString(LoginName_TXT.Text) & "&p=" & Uri.EscapeDataString(Password_TXT.Text) & "&mb=" & Chk_MB("mb")
            Xdoc.LoadXml(wcount.DownloadString(Strlink))

            Dim xNodes As Xml.XmlNodeList = Xdoc.GetElementsByTagName("AllData")

            For Each xnode As Xml.XmlNode In xNodes
                ' The count comes from the first i_value descendant of each AllData node.
                ' Non-numeric text makes CInt throw, which jumps to the outer catch and is only
                ' logged.
                total = CInt(xnode.SelectSingleNode("descendant::i_value").InnerText)

                If total > 0 Then
                    ' Each child element of AllData is handled on its own. A child missing any of
                    ' the fields read below throws before the transaction starts, so it is skipped
                    ' and nothing is rolled back.
                    For Each xe As Xml.XmlElement In xnode
                        Dim tx As SqlClient.SqlTransaction = Nothing
                        Try
                            Dim xu_id As String = xe.SelectSingleNode("descendant::u_id").InnerText
                            Dim xu_Login As String = xe.SelectSingleNode("descendant::u_login").InnerText
                            Dim xu_name As String = xe.SelectSingleNode("descendant::u_name").InnerText
                            Dim xwh_id As String = xe.SelectSingleNode("descendant::wh_id").InnerText
                            Dim xu_disabled As String = xe.SelectSingleNode("descendant::u_disabled").InnerText
                            Dim xu_flag1 As String = xe.SelectSingleNode("descendant::u_flag1").InnerText
                            Dim xu_flag2 As String = xe.SelectSingleNode("descendant::u_flag2").InnerText
                            Dim xu_flag3 As String = xe.SelectSingleNode("descendant::u_flag3").InnerText
                            Dim xu_flag4 As String = xe.SelectSingleNode("descendant::u_flag4").InnerText
                            Dim xu_flag5 As String = xe.SelectSingleNode("descendant::u_flag5").InnerText
                            Dim xu_flag6 As String = xe.SelectSingleNode("descendant::u_flag6").InnerText
                            Dim xu_flag7 As String = xe.SelectSingleNode("descendant::u_flag7").InnerText
                            Dim xu_flag8 As String = xe.SelectSingleNode("descendant::u_flag8").InnerText
                            Dim xu_flag9 As String = xe.SelectSingleNode("descendant::u_flag9").InnerText
                            Dim xu_flag10 As String = xe.SelectSingleNode("descendant::u_flag10").InnerText
                            Dim xu_flag11 As String = xe.SelectSingleNode("descendant::u_flag11").InnerText
                            Dim xu_flag12 As String = xe.SelectSingleNode("descendant::u_flag12").InnerText
                            Dim xu_flag13 As String = xe.SelectSingleNode("descendant::u_flag13").InnerText
                            Dim xu_flag14 As String = xe.SelectSingleNode("descendant::u_flag14").InnerText
                            Dim xu_flag15 As String = xe.SelectSingleNode("descendant::u_flag15").InnerText
                            Dim xu_flag16 As String = xe.SelectSingleNode("descendant::u_flag16").InnerText
                            Dim xcity_id As String = xe.SelectSingleNode("descendant::city_id").InnerText

                            tx = Conn.BeginTransaction()
                            ' The delete and the insert share one transaction, so the old local
                            ' row is replaced all at once. If the insert fails, the rollback
                            ' restores the old row.
                            Using d As Data.SqlClient.SqlCommand = New Data.SqlClient.SqlCommand("delete from h_users where loginname=@loginname", Conn, tx)
                                d.Parameters.AddWithValue("@loginname", LoginName_TXT.Text)
                                d.ExecuteNonQuery()

                            End Using

                            con = New SqlClient.SqlCommand
                            con.Connection = Conn
                            con.Transaction = tx

                            con.CommandText = "Insert into h_users (u_id, wh_id, loginname, fname, u_disabled, u_password, u_flag1, u_flag2, u_flag3, u_flag4, u_flag5, u_flag6, u_flag7, u_flag8, u_flag9, u_flag10, u_flag11, u_flag12, u_flag13, u_flag14, u_flag15, u_flag16, city_id)  values(@u_Id, @wh_id ,@u_Login, @u_Name,@u_Disabled,@u_password, @u_flag1,@u_flag2,@u_flag3,@u_flag4,@u_flag5,@u_flag6,@u_flag7,@u_flag8,@u_flag9,@u_flag10,@u_flag11,@u_flag12,@u_flag13,@u_flag14,@u_flag15,@u_flag16,@city_id)"
                            con.Parameters.AddWithValue("@u_id", SqlDbType.Int).Value = xu_id
                            con.Parameters.AddWithValue("@wh_id", SqlDbType.Int).Value = xwh_id
                            con.Parameters.AddWithValue("@u_login", SqlDbType.Text).Value = xu_Login
                            con.Parameters.AddWithValue("@u_name", SqlDbType.Text).Value = xu_name
                            con.Parameters.AddWithValue("@u_disabled", SqlDbType.Text).Value = xu_disabled
                            ' The stored password is the SHA-1 hex of what was typed, not a value
                            ' from the server. Because of that, LoginUser's comparison succeeds
                            ' later for the same typed password.
                            con.Parameters.AddWithValue("@u_password", SqlDbType.Text).Value = GetHashValue(Password_TXT.Text)
                            con.Parameters.AddWithValue("@u_flag1", SqlDbType.Text).Value = xu_flag1
                            con.Parameters.AddWithValue("@u_flag2", SqlDbType.Text).Value = xu_flag2
                            con.Parameters.AddWithValue("@u_flag3", SqlDbType.Text).Value = xu_flag3
                            con.Parameters.AddWithValue("@u_flag4", SqlDbType.Text).Value = xu_flag4
                            con.Parameters.AddWithValue("@u_flag5", SqlDbType.Text).Value = xu_flag5
                            con.Parameters.AddWithValue("@u_flag6", SqlDbType.Text).Value = xu_flag6
                            con.Parameters.AddWithValue("@u_flag7", SqlDbType.Text).Value = xu_flag7
                            con.Parameters.AddWithValue("@u_flag8", SqlDbType.Text).Value = xu_flag8
                            con.Parameters.AddWithValue("@u_flag9", SqlDbType.Text).Value = xu_flag9
                            con.Parameters.AddWithValue("@u_flag10", SqlDbType.Text).Value = xu_flag10
                            con.Parameters.AddWithValue("@u_flag11", SqlDbType.Text).Value = xu_flag11
                            con.Parameters.AddWithValue("@u_flag12", SqlDbType.Text).Value = xu_flag12
                            con.Parameters.AddWithValue("@u_flag13", SqlDbType.Text).Value = xu_flag13
                            con.Parameters.AddWithValue("@u_flag14", SqlDbType.Text).Value = xu_flag14
                            con.Parameters.AddWithValue("@u_flag15", SqlDbType.Text).Value = xu_flag15
                            con.Parameters.AddWithValue("@u_flag16", SqlDbType.Text).Value = xu_flag16

                            con.Parameters.AddWithValue("@city_id", SqlDbType.Text).Value = xcity_id

                            Application.DoEvents()
                            If Not Conn.State = ConnectionState.Open Then
                                Conn.Open()
                            End If

                            Dim value As Integer = con.ExecuteNonQuery()
                            tx.Commit()
                            If (value <> -1) Then
                            End If
                            MainForm.SplashScreenManager2.CloseWaitForm()
                        Catch ex As Exception
                            ' After Commit, the transaction's Connection is Nothing, so an error
                            ' raised after the commit, such as closing the wait form, skips the
                            ' rollback.
                            If tx IsNot Nothing AndAlso tx.Connection IsNot Nothing Then tx.Rollback()
                        End Try
                        Application.DoEvents()
                    Next
                Else
                    ' When the server reports zero or fewer rows, the local row for this login
                    ' name is removed outside any transaction. Errors from that delete are
                    ' ignored.
                    Try
                        Using d As Data.SqlClient.SqlCommand = New Data.SqlClient.SqlCommand("delete from h_users where loginname = @loginname", Conn)
                            d.Parameters.AddWithValue("@loginname", LoginName_TXT.Text.ToString())
                            d.ExecuteNonQuery()

                        End Using
                    Catch ex As Exception

                    End Try

                End If
            Next

        Catch ex As Exception
            ' Any other failure, whether network, XML or SQL, is written to the log with the
            ' "du1:" prefix and goes no further.
            WriteLog("du1:   " & ex.Message)
        End Try
        ' The result is True whether or not anything was downloaded, so it can't tell callers
        ' about success.
        Return True
    End Function
    ''' <summary>
    ''' Hashes the ASCII bytes of the text with SHA-1 and writes each byte as two lowercase hex
    ''' digits ("x2"). The 20-byte hash becomes a 40-character string, the same format that
    ''' LoginUser compares and Download_user stores.
    ''' </summary>
    Private Function GetHashValue(ByVal str As String) As String
        Dim passValue As String = str
        Dim sha As System.Security.Cryptography.SHA1CryptoServiceProvider = New System.Security.Cryptography.SHA1CryptoServiceProvider()
        Dim buffer As Byte() = System.Text.Encoding.ASCII.GetBytes(passValue)

        buffer = sha.ComputeHash(buffer)

        Dim result As String = ""

        For Each temp As Byte In buffer
            result += temp.ToString("x2")
        Next

        Return result
    End Function
    ''' <summary>
    ''' Resets the three settings that a successful login saves, so a rejected attempt doesn't leave
    ''' the previous user's identity stored.
    ''' </summary>
    Private Sub ClearLogin()
        My.Settings.LoginName = Nothing
        My.Settings.UserId = Nothing
        My.Settings.UserName = Nothing
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Sets the title, labels and button captions for "en", "ar" or "ur". Any other code leaves the
    ''' designer text unchanged. The Arabic title uses gWH_Name instead of a fixed caption.
    ''' </summary>
    Private Sub SetLang(pLang As String)
        Try

            If pLang = "en" Then
                Me.Text = "Login"
                Label1.Text = "Username"
                Label2.Text = "Password"
                CloseButton.Text = "Close"
                LoginButton.Text = "Login"

            ElseIf pLang = "ar" Then
                Me.Text = gWH_Name
                Label1.Text = "إسم المستخدم"
                Label2.Text = "كلمة المرور"
                CloseButton.Text = "خروج"
                LoginButton.Text = "الدخول"

            End If
            If pLang = "ur" Then
                Me.Text = "لاگ ان کریں"
                Label1.Text = "صارف کا نام"
                Label2.Text = "پاس ورڈ"
                CloseButton.Text = "بند کریں"
                LoginButton.Text = "داخل"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Hw_LBL_Click(sender As Object, e As EventArgs) Handles Hw_LBL.Click
        hwshow.ShowDialog()
    End Sub

    Private Sub LoginName_TXT_KeyDown(sender As Object, e As KeyEventArgs) Handles LoginName_TXT.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the name box moves to the password box and selects its text, so typing
            ' replaces any old password.
            Password_TXT.Select()
            Password_TXT.SelectAll()
        End If
    End Sub

    Private Sub Password_TXT_KeyDown(sender As Object, e As KeyEventArgs) Handles Password_TXT.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the password box logs in the same way as the login button, with the form
            ' disabled first.
            Me.Enabled = False
            DoLogin()
        End If

    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click
        ' This runs the full credential check with its messages and global setup, but without the
        ' steps DoLogin adds. gFlag2 is only meaningful after LoginUser has succeeded.
        If Not LoginUser() Then Return

        If gFlag2 = 0 Then
            ' A value of 0 clears gExit. A value of 1 changes the date and time, reports
            ' completion, and ends the application. Any other value does nothing.
            gExit = False
        ElseIf gFlag2 = 1 Then
            ChangeDateTime()
            XtraMessageBox.Show("Done...")
            End
        End If
    End Sub

    Private Sub LoginName_TXT_GotFocus(sender As Object, e As EventArgs) Handles LoginName_TXT.GotFocus
        ' Focus on the name box switches the keyboard to the first installed input language, so
        ' names are typed in that layout whatever layout was active before.
        InputLanguage.CurrentInputLanguage = InputLanguage.InstalledInputLanguages(0)
    End Sub

    Private Sub cboUser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUser.SelectedIndexChanged
        ' SelectedItem is an Object holding the LoginName string added by fillcombo, and it is
        ' converted to text here.
        LoginName_TXT.Text = cboUser.SelectedItem
        Password_TXT.Focus()
        Password_TXT.Select()
        Password_TXT.SelectAll()
    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Synchronisation runs in a modal SyncForm only after the user confirms the download
        ' prompt, which is shown in Arabic or English depending on gLang.
        If MsgBox(IIf(gLang = "ar", "هل أنت متأكد من تنزيل البيانات؟", "Are you sure to download the data ?"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Using f As New SyncForm
                f.ShowDialog()
            End Using
        End If


    End Sub

    Private Sub LoginButton_Click(sender As Object, e As EventArgs) Handles LoginButton.Click
        Me.Enabled = False
        DoLogin()
    End Sub
End Class
