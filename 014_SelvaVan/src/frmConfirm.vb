Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text
Imports DevExpress.XtraEditors
''' <summary>
''' Asks a user to confirm their credentials; on a match it saves the confirmed user to application
''' settings, sets MyUserPrems and closes. On load it looks up the saved login name among enabled
''' users and, if found, fills the name box and focuses the password. Login, by button or Enter,
''' checks that both fields are filled, loads the user row by name, rejects disabled accounts, then
''' compares the stored password with a lowercase hex SHA-1 of the typed text. Callers read
''' MyUserPrems after the form closes; it stays False on cancel or any failed check.
''' </summary>
Public Class frmConfirm
    ''' <summary>
    ''' Becomes True only after a password match, just before Close, so the caller checks it once
    ''' the form has closed.
    ''' </summary>
    Public MyUserPrems As Boolean = False

    Private Sub frmConfirm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' NOT IN (1) leaves out disabled users, so a saved login that is disabled leaves the name
        ' box empty.
        Dim sqlstr As String = "select * from h_users where u_disabled NOT IN (1) AND LoginName=@LoginName order by LoginName ASC"

        Dim sAdapter As New SqlDataAdapter(sqlstr, Conn)
        ' A Nothing setting is sent as an empty string, which matches no row.
        sAdapter.SelectCommand.Parameters.AddWithValue("@LoginName", If(My.Settings.LoginName, String.Empty))
        Dim sDt As New DataTable
        sAdapter.Fill(sDt)
        If sDt.Rows.Count > 0 Then
            LoginName_TXT.Text = gLoginName.ToString()
            Me.Password_TXT.Select()
            Password_TXT.SelectAll()
        End If

    End Sub
    ''' <summary>
    ''' Not bound by Handles here; it fills the name, ID and full-name boxes from a button's Text,
    ''' Name and Tag.
    ''' </summary>
    Sub MyUserButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LoginName_TXT.Text = CType(sender, System.Windows.Forms.Button).Text
        txtID.Text = CType(sender, System.Windows.Forms.Button).Name
        txtFName.Text = CType(sender, System.Windows.Forms.Button).Tag
        Password_TXT.Select()
        Password_TXT.SelectAll()
    End Sub

    Private Sub LoginButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginButton.Click
        If String.IsNullOrEmpty(LoginName_TXT.Text.ToString()) Then
            If gLang = "ar" Then
                XtraMessageBox.Show("فارغة غير مسموح بها")
            Else
                XtraMessageBox.Show("Login Name is empty")
            End If

            Return
        End If


        If String.IsNullOrEmpty(Password_TXT.Text.ToString()) Then
            If gLang = "ar" Then
                XtraMessageBox.Show("فارغة غير مسموح بها")
            Else
                XtraMessageBox.Show("Password is empty")
            End If
            Return
        End If

        Dim sqlstr As String = "select * from h_users where LoginName = @LoginName"
        Dim sAdapter As New SqlDataAdapter(sqlstr, Conn)
        sAdapter.SelectCommand.Parameters.AddWithValue("@LoginName", Me.LoginName_TXT.Text)

        Dim sDt As New DataTable
        sAdapter.Fill(sDt)
        If sDt.Rows.Count > 0 Then

            ' This check runs before the password comparison, so a disabled user never learns
            ' whether the password was right.
            If sDt(0)("u_disabled") = 1 Then

                XtraMessageBox.Show(IIf(gLang = "ar", "المستخدم معطل", "User is diabled"))

                Return
            End If


            Dim sPass As String = sDt(0)("u_password")
            ' Plain case-sensitive equality, so stored hashes must be lowercase hex made by the
            ' same routine.
            If sPass = GetHashValue(Me.Password_TXT.Text.ToString()) Then
                My.Settings.ConfirmUser = Me.LoginName_TXT.Text
                My.Settings.ConfirmUserID = gU_ID.ToString()
                My.Settings.ConfirmFName = Me.txtFName.Text
                MyUserPrems = True
                Me.Close()
                Return
            Else
                XtraMessageBox.Show("كلمة المرور لا تخص هذا المستخدم")
                Return
            End If
        Else
            XtraMessageBox.Show("اسم المستخدم غير مسجل")
            Return

        End If


    End Sub


    Private Function GetHashValue(ByVal str As String) As String
        Dim input As String = str

        Dim algorithm As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider

        ' ASCII encoding writes each non-ASCII character as '?' before hashing.
        Dim hashedBytes As Byte() = Encoding.ASCII.GetBytes(input)
        hashedBytes = algorithm.ComputeHash(hashedBytes)

        Dim hash As String = ""
        For Each b As Byte In hashedBytes
            ' "x2" gives two lowercase hex digits per byte, so byte 10 becomes "0a" and SHA-1's 20
            ' bytes become 40 characters.
            hash = hash + b.ToString("x2")
        Next
        Return hash

    End Function

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub Password_TXT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Password_TXT.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Calls the login handler directly; it does not use sender or e, so Nothing is passed
            ' for both.
            LoginButton_Click(Nothing, Nothing)
        End If
    End Sub

End Class
