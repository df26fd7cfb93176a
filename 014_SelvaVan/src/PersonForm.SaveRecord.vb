' Adds a new guest to the h_customer table through the shared connection Conn, in stages that can
' each stop the save. SaveRecord first checks the name and guest type. It then runs one count
' query per filled-in document number and stops with CloseForm set to False if any match exists.
' Only after those checks does it show frmConfirm, and only a positive answer leads to the next
' sequence number, the insert and reading back the new identity. Callers learn the outcome from
' PersonId, PersonName, RecordSaved and CloseForm, which are set only when the insert succeeds.
Partial Public Class PersonForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the form, rejects a document number already in h_customer, asks for confirmation,
    ''' inserts the guest under the next number and fills PersonId, PersonName and RecordSaved. Any
    ''' exception ends in the Catch, which shows the exception message.
    ''' </summary>
    Private Sub SaveRecord()
        ' One Try covers every query and image conversion, so any failure lands in the final Catch
        ' with RecordSaved and CloseForm left as they were.
        Try
            If String.IsNullOrEmpty(FirstName_TXT.Text) Then
                MsgBox("Can't save empty first name")
                Return
            End If

            ' A negative selected value stops the save before any database work. Like the
            ' empty-name case, this leaves CloseForm untouched.
            If GuestType_CMB.SelectedValue < 0 Then
                MsgBox("نوع العميل ")
                Return
            End If

            Dim cmd As New SqlClient.SqlCommand
            ' The command reuses the shared connection for every query below and opens it only if
            ' it is not already open. Nothing here closes it again.
            If Conn.State <> ConnectionState.Open Then OpenConn()
            cmd.Connection = Conn

            ' Each document check runs only when its box has text, so blank document numbers never
            ' block a save. Parameters are cleared first because the same command and the same
            ' @docnum name are reused for every check.
            If Not String.IsNullOrEmpty(PassportNum_TXT.Text.ToString) Then
                cmd.CommandText = "Select count(*) from h_customer where ch_docnum_p = @docnum"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@docnum", PassportNum_TXT.Text.ToString)
                ' ExecuteScalar returns the row count as an object, and late binding compares it
                ' with zero. Any existing row with this passport number aborts the save.
                If cmd.ExecuteScalar > 0 Then
                    MsgBox(IIf(gLang = "ar", "العميل الذي يحمل رقم جواز السفر هذا موجود بالفعل", "Passport Number Already exist"))
                    CloseForm = False
                    Exit Sub
                End If
            End If

            If Not String.IsNullOrEmpty(IdNum_TXT.Text.ToString) Then
                cmd.CommandText = "Select count(*) from h_customer where ch_docnum_id = @docnum"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@docnum", IdNum_TXT.Text.ToString)
                ' And evaluates both sides, so the count query always runs. A duplicate ID number
                ' blocks the save only when gFlag2 is not 1. When gFlag2 is 1, an existing ID
                ' number is accepted.
                If cmd.ExecuteScalar > 0 And gFlag2 <> 1 Then
                    MsgBox(IIf(gLang = "ar", " هناك بالفعل مواطن يحمل هذه الهوية في قاعدة البيانات", "Id Number Already exist"))
                    CloseForm = False
                    Exit Sub
                End If
            End If

            If Not String.IsNullOrEmpty(FamilyId_TXT.Text.ToString) Then
                cmd.CommandText = "Select count(*) from h_customer where ch_docnum_f = @docnum"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@docnum", FamilyId_TXT.Text.ToString)
                If cmd.ExecuteScalar > 0 Then
                    MsgBox(IIf(gLang = "ar", "هناك بالفعل مواطن يحمل هذه الهوية العائلية في قاعدة البيانات", "Family Id Already exist"))
                    CloseForm = False
                    Exit Sub
                End If
            End If


            If Not String.IsNullOrEmpty(IqamaNo_TXT.Text.ToString) Then
                cmd.CommandText = "Select count(*) from h_customer where ch_docnum_i = @docnum"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@docnum", IqamaNo_TXT.Text.ToString)
                If cmd.ExecuteScalar > 0 Then
                    MsgBox(IIf(gLang = "ar", "المقيم الذي يحمل رقم الإقامة موجود بالفعل في قاعدة البيانات", "Iqama Nuumber Already exist"))
                    CloseForm = False
                    Exit Sub
                End If
            End If

            If Not String.IsNullOrEmpty(GccId_TXT.Text.ToString) Then
                cmd.CommandText = "Select count(*) from h_customer where ch_docnum_g = @docnum"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@docnum", GccId_TXT.Text.ToString)
                If cmd.ExecuteScalar > 0 Then
                    MsgBox(IIf(gLang = "ar", "المواطن الخليجي الذي يحمل هذا الرقم موجود بالفعل في قاعدة البيانات", "Gcc Id Already exist"))
                    CloseForm = False
                    Exit Sub
                End If
            End If
            ' The parameters are cleared here so that no @docnum value is left on the command for
            ' the max query and the insert that follow.
            cmd.Parameters.Clear()


            ' The confirmation appears only after every duplicate check has passed. If MyUserPrems
            ' comes back False, nothing has been written and CloseForm is not changed.
            Dim FConfirm As New frmConfirm()
            FConfirm.ShowDialog()
            If FConfirm.MyUserPrems = False Then
                MsgBox("فشلت عملية الحفظ")
                Exit Sub
            End If


            ' The default of 1 survives when the query fails. On an empty table, max(ch_non)+1 is
            ' NULL, ExecuteScalar returns DBNull, and its ToString is an empty string. Converting
            ' that string to UInteger throws, and the empty inner Catch swallows the exception, so
            ' numbering starts at 1.
            Dim mNext_NoN As UInteger = 1  ' الترقيم
            Try
                cmd.CommandText = "Select max(ch_non) +1 as mNext_NoN   from h_customer "
                mNext_NoN = cmd.ExecuteScalar.ToString
            Catch ex As Exception

            End Try
            ' The visible number is the global prefix followed by the sequence. If the highest
            ' ch_non is 41 and the prefix is P, mNext_NoN is 42 and mNo is P42.
            Dim mNo As String = gDocPrefix & mNext_NoN

            cmd.Parameters.Clear()
            ' All columns are bound as parameters except gender, which is written into the SQL
            ' text as a quoted literal. A checked Male_RB gives '1'; any other state, including
            ' neither button checked, gives '2'.
            Dim sqlQurey As String = "insert into h_customer (ch_no, ch_non ,ch_name,gtype_id,n_id,id_type,ch_idserial_id,ch_idserial_f,ch_idserial_i,ch_idserial_g,ch_visano_p,ch_docnum_id,ch_docnum_p,ch_docnum_f,ch_docnum_i,ch_docnum_g,ch_issueplace_id,ch_issueplace_p,ch_issueplace_f,ch_issueplace_i,ch_issueplace_g,ch_expdate_id,ch_expdate_p,ch_expdate_f,ch_expdate_i,ch_expdate_g,ch_note_id,ch_note_p,ch_note_f,ch_note_i,ch_note_g,ch_mobileno,ch_workphone,ch_workplace,ch_email,ch_address,ch_commentsp,ch_comments,ch_block,cmp_id,wh_id,ch_enteredby,ch_enteredat, ch_birthday,ch_image,ch_gender) values (@ch_no,@ch_non,@ch_name,@gtype_id ,@n_id,@id_type,@ch_idserial_id, @ch_idserial_f,@ch_idserial_i ,@ch_idserial_g,@ch_visano_p ,@ch_docnum_id ,@ch_docnum_p ,@ch_docnum_f ,@ch_docnum_i ,@ch_docnum_g,@ch_issueplace_id ,@ch_issueplace_p ,@ch_issueplace_f ,@ch_issueplace_i ,@ch_issueplace_g,@ch_expdate_id ,@ch_expdate_p ,@ch_expdate_f ,@ch_expdate_i ,@ch_expdate_g,@ch_note_id ,@ch_note_p ,@ch_note_f ,@ch_note_i ,@ch_note_g,@ch_mobileno ,@ch_workphone ,@ch_workplace ,@ch_email ,@ch_address,@ch_commentsp ,@ch_comments ,@ch_block ,@cmp_id,@wh_id ,@enteredby ,@enteredat, @ch_birthday,@ch_image ,  '" & IIf(Male_RB.Checked, "1", "2").ToString() & "')"

            ' Parameter names must match the placeholders in sqlQurey, including @enteredby and
            ' @enteredat, whose names differ from their columns.
            cmd.Parameters.Clear()
            cmd.CommandText = sqlQurey
            cmd.Parameters.AddWithValue("@ch_no", mNo)
            ' The sequence number is sent as its text form, so the server converts it for the
            ' ch_non column.
            cmd.Parameters.AddWithValue("@ch_non", mNext_NoN.ToString)
            Dim mname = FirstName_TXT.Text.ToString
            cmd.Parameters.AddWithValue("@ch_name", mname)
            ' IIf evaluates both branches every time. The selected value is converted to a string
            ' only to test for Nothing or empty, which then becomes a database NULL.
            cmd.Parameters.AddWithValue("@gtype_id", IIf(String.IsNullOrEmpty(GuestType_CMB.SelectedValue), DBNull.Value, GuestType_CMB.SelectedValue))
            cmd.Parameters.AddWithValue("@n_id", Nationality_CMB.SelectedValue)
            cmd.Parameters.AddWithValue("@id_type", IIf(String.IsNullOrEmpty(IDType_CMB.SelectedValue), DBNull.Value, IDType_CMB.SelectedValue))
            ' Val turns the serial text into a number by reading leading digits and ignoring the
            ' rest. "12ab" gives 12, and empty or non-numeric text gives 0, so these columns
            ' always receive a number.
            cmd.Parameters.AddWithValue("@ch_idserial_id", Val(IdSerialTextBox.Text.ToString))
            cmd.Parameters.AddWithValue("@ch_idserial_f", Val(FamilyIdSerialTextBox.Text.ToString))
            cmd.Parameters.AddWithValue("@ch_idserial_i", Val(IqamaIdSerialTextBox.Text.ToString))
            cmd.Parameters.AddWithValue("@ch_idserial_g", Val(GccIdSerialTextBox.Text.ToString))

            cmd.Parameters.AddWithValue("@ch_visano_p", VisaNoTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_docnum_id", IdNum_TXT.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_docnum_p", PassportNum_TXT.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_docnum_f", FamilyId_TXT.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_docnum_i", IqamaNo_TXT.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_docnum_g", GccId_TXT.Text.ToString)

            cmd.Parameters.AddWithValue("@ch_issueplace_id", idIssuePlaceTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_issueplace_p", PassportIssuePlaceTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_issueplace_f", FamilyIdIssuePlaceTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_issueplace_i", IqamaIssuePlaceTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_issueplace_g", GccIdIssuePlaceTextBox.Text.ToString)

            cmd.Parameters.AddWithValue("@ch_expdate_id", IIf(String.IsNullOrEmpty(IdExpiryDateTimePicker.Value), DBNull.Value, IdExpiryDateTimePicker.Value))
            cmd.Parameters.AddWithValue("@ch_expdate_p", IIf(String.IsNullOrEmpty(PassportExpiryDateTimePicker.Value), DBNull.Value, PassportExpiryDateTimePicker.Value))
            cmd.Parameters.AddWithValue("@ch_expdate_f", IIf(String.IsNullOrEmpty(FamilyIdExpiryDateTimePicker.Value), DBNull.Value, FamilyIdExpiryDateTimePicker.Value))
            cmd.Parameters.AddWithValue("@ch_expdate_i", IIf(String.IsNullOrEmpty(IqamaExpiryDateTimePicker.Value), DBNull.Value, IqamaExpiryDateTimePicker.Value))
            cmd.Parameters.AddWithValue("@ch_expdate_g", IIf(String.IsNullOrEmpty(GccExpiryDateTimePicker.Value), DBNull.Value, GccExpiryDateTimePicker.Value))

            cmd.Parameters.AddWithValue("@ch_note_id", IdNoteTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_note_p", PassportNoteTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_note_f", FamilyIdNoteTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_note_i", IqamaNoteTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_note_g", GccIdNoteTextBox.Text.ToString)

            cmd.Parameters.AddWithValue("@ch_mobileno", Mobile_TXT.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_workphone", WorkPhoneTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_workplace", WorkPlaceTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_email", EmailAddressTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_address", AddressTextBox.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_commentsp", PrivateComments_TXT.Text.ToString)
            cmd.Parameters.AddWithValue("@ch_comments", CommentsTextBox.Text.ToString)

            cmd.Parameters.AddWithValue("@ch_block", IsBlocked)

            cmd.Parameters.AddWithValue("@cmp_id", 1)
            cmd.Parameters.AddWithValue("@wh_id", gWh_ID.ToString)
            cmd.Parameters.AddWithValue("@enteredby", gU_ID.ToString)
            ' Now is the client machine's local time, not the database server's clock.
            cmd.Parameters.AddWithValue("@enteredat", Now)
            ' The birthday goes over as the raw text of the box, so the server decides how to
            ' convert it for the column.
            cmd.Parameters.AddWithValue("@ch_birthday", txtBirthday.Text)
            ' An empty picture box becomes a parameter explicitly typed as Image and set to
            ' DBNull. The type lets the NULL match a binary column instead of taking a string type
            ' inferred from the value.
            If PictureBox1.Image Is Nothing Then
                Dim photo As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@ch_image", SqlDbType.Image)
                photo.Value = DBNull.Value
                cmd.Parameters.Add(photo)
            Else
                Dim Photo As Byte()
                Dim mstream As New System.IO.MemoryStream
                ' The implicit cast to Bitmap throws if the image is another Image type. That
                ' throw is caught by the outer Catch, which shows its message, and nothing is saved.
                Dim Bitmap1 As Bitmap = PictureBox1.Image
                ' Whatever format the picture was loaded in, it is re-encoded as JPEG before its
                ' bytes are bound.
                Bitmap1.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Photo = mstream.ToArray
                cmd.Parameters.AddWithValue("@ch_image", Photo)
                mstream.Close()
            End If

            ' The five document scans below follow the same pattern as the photo. An empty box
            ' gets an Image-typed NULL, and otherwise the bitmap is JPEG-encoded into a byte
            ' array, each under its own @ch_attachment name.
            If IdPictureBox.Image Is Nothing Then
                Dim photo As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@ch_attachment_id", SqlDbType.Image)
                photo.Value = DBNull.Value
                cmd.Parameters.Add(photo)
            Else
                Dim Photo As Byte()
                Dim mstream As New System.IO.MemoryStream
                Dim Bitmap1 As Bitmap = IdPictureBox.Image
                Bitmap1.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Photo = mstream.ToArray
                cmd.Parameters.AddWithValue("@ch_attachment_id", Photo)
                mstream.Close()
            End If

            If PassportPictureBox.Image Is Nothing Then
                Dim photo As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@ch_attachment_p", SqlDbType.Image)
                photo.Value = DBNull.Value
                cmd.Parameters.Add(photo)
            Else
                Dim Photo As Byte()
                Dim mstream As New System.IO.MemoryStream
                Dim Bitmap1 As Bitmap = PassportPictureBox.Image
                Bitmap1.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Photo = mstream.ToArray
                cmd.Parameters.AddWithValue("@ch_attachment_p", Photo)
                mstream.Close()
            End If

            If FamilyIdPictureBox.Image Is Nothing Then
                Dim photo As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@ch_attachment_f", SqlDbType.Image)
                photo.Value = DBNull.Value
                cmd.Parameters.Add(photo)
            Else
                Dim Photo As Byte()
                Dim mstream As New System.IO.MemoryStream
                Dim Bitmap1 As Bitmap = FamilyIdPictureBox.Image
                Bitmap1.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Photo = mstream.ToArray
                cmd.Parameters.AddWithValue("@ch_attachment_f", Photo)
                mstream.Close()
            End If

            If IqamaPictureBox.Image Is Nothing Then
                Dim photo As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@ch_attachment_i", SqlDbType.Image)
                photo.Value = DBNull.Value
                cmd.Parameters.Add(photo)
            Else
                Dim Photo As Byte()
                Dim mstream As New System.IO.MemoryStream
                Dim Bitmap1 As Bitmap = IqamaPictureBox.Image
                Bitmap1.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Photo = mstream.ToArray
                cmd.Parameters.AddWithValue("@ch_attachment_i", Photo)
                mstream.Close()
            End If

            If GccIdPictureBox.Image Is Nothing Then
                Dim photo As System.Data.SqlClient.SqlParameter = New System.Data.SqlClient.SqlParameter("@ch_attachment_g", SqlDbType.Image)
                photo.Value = DBNull.Value
                cmd.Parameters.Add(photo)
            Else
                Dim Photo As Byte()
                Dim mstream As New System.IO.MemoryStream
                Dim Bitmap1 As Bitmap = GccIdPictureBox.Image
                Bitmap1.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
                Photo = mstream.ToArray
                cmd.Parameters.AddWithValue("@ch_attachment_g", Photo)
                mstream.Close()
            End If

            ' If the insert throws, the Catch shows the message, and PersonId, PersonName and
            ' RecordSaved keep their previous values.
            cmd.ExecuteNonQuery()

            cmd.Parameters.Clear()
            ' @@Identity returns the last identity value created on this connection's session,
            ' including values created by triggers. It must run right after the insert on the same
            ' connection.
            cmd.CommandText = "Select @@Identity"
            ' ExecuteScalar returns the identity as an object, and late binding converts it to
            ' PersonId's type on assignment.
            PersonId = cmd.ExecuteScalar()
            PersonName = mname
            RecordSaved = True
            cmd.Parameters.Clear()


            ' The command text is cleared so that the insert statement is not left on the command
            ' object.
            cmd.CommandText = ""

            ' The log entry records the addition with the saved first name and the name kept in
            ' My.Settings.ConfirmFName.
            MyLog.AddLogWatch("شاشة العملاء", "إضافة عميل", FirstName_TXT.Text, "", My.Settings.ConfirmFName, 0)
            ' CloseForm becomes True only on this success path. Duplicate checks set it to False,
            ' and the other early exits leave it unchanged.
            CloseForm = True
            ' MessageBox.Show receives the IIf result as an object, and late binding converts it
            ' to the string it needs. The language test picks the message in the same way as the
            ' duplicate messages above.
            MessageBox.Show(IIf(gLang = "ar", "تم الحفظ", "Record added"))
        Catch ex As Exception
            ' Every failure in the body, including a picture box image that cannot be cast to
            ' Bitmap or a failed insert, ends here with only the exception message shown to the
            ' user.
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
