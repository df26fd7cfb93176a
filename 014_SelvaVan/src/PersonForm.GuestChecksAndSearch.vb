' Handles the guest form's input side: dropping image files onto the document picture boxes,
' toggling a guest's blocked state, checking typed phone and document numbers for an existing
' h_customer match, a type-ahead nationality picker, and per-field keyboard filtering. When a
' mobile or document field loses focus, its text goes to CheckRec, which queries only while
' PersonId is below 1 and can switch the form to editing the match. PersonId is the shared state:
' both the duplicate prompt and the search dialog set it and then call DoOnLoad to refill the
' form. The nationality text box, grdSearch and Nationality_CMB work as one unit: typing filters
' the grid, and picking a row writes both the display text and the combo value.
Imports System.Data.SqlClient

Partial Public Class PersonForm
    Inherits System.Windows.Forms.Form

#Region "Drag"
    ''' <summary>
    ''' Every dropped file is loaded in turn, so only the last one stays displayed. For example,
    ''' dropping three files loads three images and disposes the first two. Each previous image is
    ''' disposed only after the new one is assigned, so the box never holds a disposed image.
    ''' </summary>
    Private Sub PassportPictureBox_DragDrop(sender As Object, e As DragEventArgs) Handles PassportPictureBox.DragDrop
        Dim MyFiles() As String
        ' Assign the files to an array.
        MyFiles = e.Data.GetData(DataFormats.FileDrop)
        For Each MyFile In MyFiles
            Dim _oldImage As Image = PassportPictureBox.Image
            PassportPictureBox.Image = Image.FromFile(MyFile)
            If _oldImage IsNot Nothing Then _oldImage.Dispose()
        Next
    End Sub

    Private Sub FamilyIdPictureBox_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles FamilyIdPictureBox.DragEnter
        ' The effect is set only when the drag carries files. Otherwise it stays at its default
        ' and the drop is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub FamilyIdPictureBox_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles FamilyIdPictureBox.DragDrop
        Dim MyFiles() As String
        ' Assign the files to an array.
        MyFiles = e.Data.GetData(DataFormats.FileDrop)
        For Each MyFile In MyFiles
            Dim _oldImage As Image = FamilyIdPictureBox.Image
            FamilyIdPictureBox.Image = Image.FromFile(MyFile)
            If _oldImage IsNot Nothing Then _oldImage.Dispose()
        Next
    End Sub

    Private Sub IqamaPictureBox_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles IqamaPictureBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub IqamaPictureBox_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles IqamaPictureBox.DragDrop
        Dim MyFiles() As String
        ' Assign the files to an array.
        MyFiles = e.Data.GetData(DataFormats.FileDrop)
        For Each MyFile In MyFiles
            Dim _oldImage As Image = IqamaPictureBox.Image
            IqamaPictureBox.Image = Image.FromFile(MyFile)
            If _oldImage IsNot Nothing Then _oldImage.Dispose()
        Next
    End Sub

    Private Sub GccIdPictureBox_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles GccIdPictureBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub GccIdPictureBox_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles GccIdPictureBox.DragDrop
        Dim MyFiles() As String
        ' Assign the files to an array.
        MyFiles = e.Data.GetData(DataFormats.FileDrop)
        For Each MyFile In MyFiles
            Dim _oldImage As Image = GccIdPictureBox.Image
            GccIdPictureBox.Image = Image.FromFile(MyFile)
            If _oldImage IsNot Nothing Then _oldImage.Dispose()
        Next
    End Sub
#End Region

#Region "Blocking"
    Private Sub Blocked_PIC_Click(sender As Object, e As EventArgs) Handles Blocked_PIC.Click
        Try
            ' Clicking toggles the state. Unblocking restores the green tick, resets the comments
            ' box colour and erases its text. Blocking shows the blocked image, shows a prompt in
            ' the label and highlights the comments box.
            If IsBlocked = True Then '  الغاء الحظر
                IsBlocked = False
                Blocked_PIC.Image = My.Resources.greentick
                PrivateComments_TXT.BackColor = Color.White
                PrivateComments_TXT.Clear()
            Else
                IsBlocked = True
                Blocked_PIC.Image = My.Resources.blocked
                Blocked_LBL.Text = "هل تريد حظر العميل؟"
                PrivateComments_TXT.BackColor = Color.GreenYellow
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Check"
    ''' <summary>
    ''' Looks up an existing customer by one identifier. pOption picks the column ("cellnum", "id",
    ''' "i", "p", "f" or "g"), and pValue is passed as a parameter, so only fixed column fragments
    ''' are joined into the SQL. Any exception, including a database or conversion error, is
    ''' swallowed and leaves the form as it was.
    ''' </summary>
    Private Sub CheckRec(pOption As String, pValue As String)
        Try
            ' Runs only for a new record; once PersonId is 1 or more, every LostFocus check is
            ' skipped.
            If PersonId < 1 Then
                Dim _Condition As String = ""
                If pOption = "cellnum" Then
                    ' Each condition also requires the stored column to be non-empty, so only rows
                    ' that actually hold that identifier are compared.
                    _Condition = "  len(ch_mobileno) > 0 and " & "ch_mobileno = @pValue"
                ElseIf pOption = "id" Then
                    _Condition = "  len(ch_docnum_id) > 0 and " & "ch_docnum_id = @pValue"
                ElseIf pOption = "i" Then
                    _Condition = " len(ch_docnum_i) > 0 and " & " ch_docnum_i = @pValue"
                ElseIf pOption = "p" Then
                    _Condition = "  len(ch_docnum_p) > 0 and " & "ch_docnum_p = @pValue"
                ElseIf pOption = "f" Then
                    _Condition = " len(ch_docnum_f) > 0 and " & " ch_docnum_f = @pValue"
                ElseIf pOption = "g" Then
                    _Condition = " len(ch_docnum_g) > 0 and " & "ch_docnum_g = @pValue"
                End If

                ' Top 1 means that when several customers share the value, only one of them is
                ' offered.
                Using cmd As New SqlCommand("select top 1 ch_id ,ch_docnum_id, ch_name, ch_mobileno from h_customer where " & _Condition, Conn)
                    cmd.Parameters.AddWithValue("@pValue", pValue)
                    Using odr As SqlDataReader = cmd.ExecuteReader
                        If odr.Read Then
                            Dim msgFont As New Font("TimesNewRoman", 20, FontStyle.Bold)
                            PersonName = odr("ch_name")
                            PersonPhone = odr("ch_mobileno")
                            ' The prompt is in Arabic when gLang is "ar" and in English otherwise.
                            ' The Arabic text includes the found name and phone.
                            Dim _ansr = MsgBox(IIf(gLang = "ar", " هذه البيانات موجودة من قبل  للعميل" & vbNewLine &
                                PersonName & vbNewLine &
                                PersonPhone & vbNewLine &
                                "هل تريد استعادة بياناته ؟", "Already exists. Do you want to edit ?"), MsgBoxStyle.YesNo)
                            If _ansr = vbYes Then
                                EditModeLabel.Text = "Edit"
                                ' Taking the found id switches the form to that customer. DoOnLoad
                                ' then refills the fields, and later CheckRec calls stop querying
                                ' as long as the id is 1 or more.
                                PersonId = odr("ch_id")
                                DoOnLoad()
                                FirstName_TXT.Enabled = True
                                If _ansr = vbNo Then
                                    SaveRecord()
                                End If
                            End If
                        End If
                    End Using
                End Using
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Mobile"

    Private Sub Mobile_TXT_LostFocus(sender As Object, e As EventArgs) Handles Mobile_TXT.LostFocus
        If Mobile_TXT.Text.Length > 0 Then
            ' A leading zero becomes "966" before the check, so "0501234567" is looked up as
            ' "966501234567". Text that starts with any other digit is checked unchanged.
            If Mobile_TXT.Text.Substring(0, 1) = "0" Then
                Mobile_TXT.Text = "966" & Mobile_TXT.Text.Substring(1, Mobile_TXT.Text.Length - 1)
            End If
            CheckRec("cellnum", Mobile_TXT.Text)
        End If
    End Sub
#End Region

#Region "Id No"
    Private Sub IdNum_TXT_LostFocus(sender As Object, e As EventArgs) Handles IdNum_TXT.LostFocus
        If IdNum_TXT.Text.Length > 0 Then
            CheckRec("id", IdNum_TXT.Text)
        End If
    End Sub
#End Region

#Region "Passport No"
    Private Sub PassportNum_TXT_LostFocus(sender As Object, e As EventArgs) Handles PassportNum_TXT.LostFocus
        If PassportNum_TXT.Text.Length > 0 Then
            CheckRec("p", PassportNum_TXT.Text)
        End If
    End Sub
#End Region

#Region "Family ID No"
    Private Sub FamilyId_TXT_LostFocus(sender As Object, e As EventArgs) Handles FamilyId_TXT.LostFocus
        If FamilyId_TXT.Text.Length > 0 Then
            CheckRec("f", FamilyId_TXT.Text)
        End If
    End Sub
#End Region

#Region "Iqama No"
    Private Sub IqamaNo_TXT_LostFocus(sender As Object, e As EventArgs) Handles IqamaNo_TXT.LostFocus
        If IqamaNo_TXT.Text.Length > 0 Then
            CheckRec("i", IqamaNo_TXT.Text)
        End If
    End Sub

    Private Sub IqamaNo_TXT_TextChanged(sender As Object, e As EventArgs) Handles IqamaNo_TXT.TextChanged

    End Sub
#End Region

#Region "GCC ID No"
    Private Sub GccId_TXT_LocationChanged(sender As Object, e As EventArgs) Handles GccId_TXT.LocationChanged

    End Sub

    Private Sub GccId_TXT_LostFocus(sender As Object, e As EventArgs) Handles GccId_TXT.LostFocus
        If GccId_TXT.Text.Length > 0 Then
            CheckRec("g", GccId_TXT.Text)
        End If
    End Sub
#End Region

    Private Sub Search_BTN_Click(sender As Object, e As EventArgs) Handles Search_BTN.Click
        ' The id is read after the dialog closes, however it was closed, and the form always goes
        ' into edit mode and reloads with that id.
        Dim frmSearch As New PersonSearchForm
        frmSearch.ShowDialog()
        EditModeLabel.Text = "Edit"
        PersonId = frmSearch.PersonId
        DoOnLoad()
    End Sub
    Private Sub txtNationality_Enter(sender As Object, e As EventArgs) Handles txtNationality.Enter

        Dim adp As SqlDataAdapter = New SqlDataAdapter
        ' Entering the box lists every nationality. Column 0 is the id, which is hidden, and
        ' column 1 joins the English and Arabic names with " / ". The grid is shown even when the
        ' table is empty.
        Dim sql As String = "SELECT DISTINCT n_id, n_name + ' / ' + n_name_ar AS n_name1 FROM h_nationality"
        Dim dt As DataTable = New DataTable
        adp = New SqlDataAdapter(sql, Conn)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            grdSearch.DataSource = dt
            grdSearch.Visible = True
            grdSearch.Columns(0).Visible = False
        Else
            grdSearch.Visible = True
        End If
    End Sub
    Private Sub txtNationality_TextChanged(sender As Object, e As EventArgs) Handles txtNationality.TextChanged
        ' Only typing by the user filters the list. Text assigned while the box lacks focus, as by
        ' the EnabledChanged handler, does not query.
        If txtNationality.Focused = False Then Return
        ' Clears the combo so a partly typed filter never sits beside a stale selection.
        Nationality_CMB.SelectedIndex = -1

        Dim adp As SqlDataAdapter = New SqlDataAdapter
        ' Substring match on the joined name: typing "an" keeps every row whose English or Arabic
        ' part contains "an". No match hides and unbinds the grid.
        Dim sql As String = "SELECT DISTINCT n_id, n_name + ' / ' + n_name_ar AS n_name1 FROM h_nationality WHERE (n_name + ' / ' + n_name_ar LIKE '%' + @search + '%')"
        Dim dt As DataTable = New DataTable
        adp = New SqlDataAdapter(sql, Conn)
        adp.SelectCommand.Parameters.AddWithValue("@search", txtNationality.Text)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            grdSearch.DataSource = dt
            grdSearch.Visible = True
            grdSearch.Columns(0).Visible = False
        Else
            grdSearch.DataSource = Nothing
            grdSearch.Visible = False
        End If
    End Sub
    Private Sub txtNationality_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNationality.KeyDown
        If grdSearch.Rows.Count > 0 Then
            If e.KeyCode = Keys.Enter Then
                ' Enter takes the first grid row, not the highlighted one. Setting Text here
                ' raises TextChanged while the box has focus, which re-filters the grid, so the
                ' unbind and hide must come after it.
                txtNationality.Text = grdSearch.Rows(0).Cells(1).Value.ToString
                Nationality_CMB.SelectedValue = grdSearch.Rows(0).Cells(0).Value.ToString
                grdSearch.DataSource = Nothing
                grdSearch.Rows.Clear()
                grdSearch.Visible = False
            End If

            ' Down moves focus into the grid so a row can be picked with the keyboard.
            If e.KeyCode = Keys.Down Then
                grdSearch.Focus()
            End If
        Else
            Return
        End If
    End Sub
    Private Sub grdSearch_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdSearch.CellDoubleClick

    End Sub
    Private Sub grdSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles grdSearch.KeyDown
        ' Enter in the grid is routed to the double-click handler with no sender or arguments.
        If e.KeyCode = Keys.Enter Then grdSearch_CellDoubleClick(Nothing, Nothing)

    End Sub
    Private Sub Nationality_CMB_EnabledChanged(sender As Object, e As EventArgs) Handles Nationality_CMB.EnabledChanged
        ' The text box follows the combo's enabled state. When the combo is disabled, the box
        ' shows the combo's current text in place of any typed filter.
        txtNationality.Enabled = Nationality_CMB.Enabled
        If Nationality_CMB.Enabled = False Then txtNationality.Text = Nationality_CMB.Text
    End Sub
    Private Sub CommentsTextBox_GotFocus(sender As Object, e As EventArgs) Handles CommentsTextBox.GotFocus
        ' Focus switches typing to the first installed input language, whatever layout was active
        ' before.
        InputLanguage.CurrentInputLanguage =
            InputLanguage.InstalledInputLanguages.Item(0)
    End Sub
    Private Sub CommentsTextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles CommentsTextBox.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+A does not select all.
        If e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then 'Select All ----------------------------------------------
            Me.CommentsTextBox.Select()
            Me.CommentsTextBox.SelectAll()
        End If
    End Sub
    Private Sub FirstName_TXT_KeyDown(sender As Object, e As KeyEventArgs) Handles FirstName_TXT.KeyDown, txtCompany.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then 'Select All ----------------------------------------------
            ' Shared by FirstName_TXT and txtCompany, so the target box is taken from sender.
            Dim _box As TextBoxBase = DirectCast(sender, TextBoxBase)
            _box.Select()
            _box.SelectAll()
        End If
    End Sub
    Private Sub Mobile_TXT_KeyDown(sender As Object, e As KeyEventArgs) Handles Mobile_TXT.KeyDown
        If e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then 'Select All ----------------------------------------------
            Me.Mobile_TXT.Select()
            Me.Mobile_TXT.SelectAll()
        End If
    End Sub
    Private Sub FirstName_TXT_GotFocus(sender As Object, e As EventArgs) Handles FirstName_TXT.GotFocus, txtCompany.GotFocus
        InputLanguage.CurrentInputLanguage =
            InputLanguage.InstalledInputLanguages.Item(0)
    End Sub
    Private Sub txtNationality_GotFocus(sender As Object, e As EventArgs) Handles txtNationality.GotFocus
        InputLanguage.CurrentInputLanguage =
            InputLanguage.InstalledInputLanguages.Item(0)
    End Sub
    Private Sub grdSearch_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdSearch.CellClick

        ' Picks the clicked (current) row: column 1 fills the text box and column 0 sets the combo
        ' value. Clearing and hiding the grid afterwards ends the lookup.
        If (grdSearch.Rows.Count > 0) Then
            txtNationality.Text = grdSearch.CurrentRow.Cells(1).Value.ToString()
            Nationality_CMB.SelectedValue = grdSearch.CurrentRow.Cells(0).Value.ToString
            grdSearch.DataSource = Nothing
            grdSearch.Rows.Clear()
            grdSearch.Visible = False
        Else
            ' With no rows, the combo value is set to -1.
            Nationality_CMB.SelectedValue = -1
        End If
    End Sub
    Private Sub Mobile_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Mobile_TXT.KeyPress
        ' Digit filtering for the mobile and document-number fields is left to the shared
        ' _Numbers_only helper.
        _Numbers_only(e)
    End Sub
    Private Sub IdNum_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles IdNum_TXT.KeyPress
        _Numbers_only(e)
    End Sub
    Private Sub FamilyId_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FamilyId_TXT.KeyPress
        _Numbers_only(e)
    End Sub
    Private Sub IqamaNo_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles IqamaNo_TXT.KeyPress
        _Numbers_only(e)
    End Sub
    Private Sub GccId_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles GccId_TXT.KeyPress
        _Numbers_only(e)
    End Sub
    Private Sub FirstName_TXT_keypress(sender As Object, e As EventArgs) Handles FirstName_TXT.KeyPress
        Dim _allowedkeys As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ ةأإابتثجحخدذرزسشصضطظعغفقكلمنهوىي-_/ ؤءئ"
        ' The handler is declared with EventArgs, so it casts to reach KeyChar.
        Dim _kp As KeyPressEventArgs = DirectCast(e, KeyPressEventArgs)
        ' Typed characters outside the allowed set (Latin and Arabic letters, space, '-', '_' and
        ' '/') are rejected. Control characters such as backspace always pass.
        If Not Char.IsControl(_kp.KeyChar) AndAlso Not _allowedkeys.Contains(_kp.KeyChar) Then _kp.Handled = True
        ' Scans the whole current text on each key press. For every disallowed character found,
        ' that character is removed and the caret moves to the end.
        For Each _c As Char In FirstName_TXT.Text
            ' KeyPress runs before the typed key is inserted, so this scan sees the text as it
            ' was, including anything pasted. The loop walks the string captured when it started,
            ' so replacing Text inside it does not disturb it.
            If Not _allowedkeys.Contains(_c) Then
                FirstName_TXT.Text = FirstName_TXT.Text.Replace(_c.ToString, "")
                FirstName_TXT.Select(FirstName_TXT.Text.Count, 0)
            End If
        Next
    End Sub
End Class
