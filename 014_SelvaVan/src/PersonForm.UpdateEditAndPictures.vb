' Loads, edits and saves one customer row of the h_customer table through the form's controls, and
' fills the form's lookup lists and picture boxes. UpdateRecord copies every control into
' parameters of a single UPDATE keyed on PersonId. EditRecord does the reverse with a SELECT on
' the same key. Both share the form's Conn, and PopulateCombobox uses it too; each opens it
' through OpenConn. Pictures are stored as JPEG bytes on save and decoded from bytes on load.
' LoadPicture puts files chosen by dialog or by drag and drop into a picture box, and the next
' save picks them up.
Imports System.Data.SqlClient
Imports System.IO
Imports DevExpress.XtraBars




Partial Public Class PersonForm
    Inherits System.Windows.Forms.Form


#Region "Update Record"

    ''' <summary>
    ''' Writes the whole form back to the row whose ch_id equals PersonId. PersonName, RecordSaved
    ''' and CloseForm are set only when execution reaches them, so an exception before
    ''' ExecuteNonQuery leaves the row and all three unchanged.
    ''' </summary>
    Private Sub UpdateRecord()

        Try

            ' Conn is opened only when it is not already open and is not closed here, so it stays
            ' open for later calls that share it.
            If Conn.State <> ConnectionState.Open Then OpenConn()

            Dim Sql As String



            ' Every listed column is overwritten from the form, so a control left blank clears its
            ' column. b_uploaded is reset to a literal 0 on each save rather than taken from a
            ' parameter.
            Sql = "update h_customer Set ch_name = @ch_name,gtype_id = @gtype_id,n_id = @n_id,id_type = @id_type,ch_idserial_id = @ch_idserial_id,ch_idserial_f = @ch_idserial_f,ch_idserial_i = @ch_idserial_i,ch_idserial_g = @ch_idserial_g,ch_visano_p = @ch_visano_p,ch_docnum_id = @ch_docnum_id,ch_docnum_p = @ch_docnum_p,ch_docnum_f = @ch_docnum_f,ch_docnum_i = @ch_docnum_i,ch_docnum_g = @ch_docnum_g,ch_issueplace_id = @ch_issueplace_id,ch_issueplace_p = @ch_issueplace_p,ch_issueplace_f = @ch_issueplace_f,ch_issueplace_i = @ch_issueplace_i,ch_issueplace_g = @ch_issueplace_g,ch_expdate_id = @ch_expdate_id,ch_expdate_p = @ch_expdate_p,ch_expdate_f = @ch_expdate_f,ch_expdate_i = @ch_expdate_i,ch_expdate_g = @ch_expdate_g,ch_note_id = @ch_note_id,ch_note_p = @ch_note_p,ch_note_f = @ch_note_f,ch_note_i = @ch_note_i,ch_note_g = @ch_note_g,ch_mobileno = @ch_mobileno,ch_workphone = @ch_workphone,ch_workplace = @ch_workplace,ch_email = @ch_email,ch_address = @ch_address,ch_commentsp = @ch_commentsp,ch_comments = @ch_comments,ch_block = @ch_block,cmp_id = @cmp_id,wh_id = @wh_id,ch_enteredby = @enteredby,ch_image = @ch_image,ch_attachment_id = @ch_attachment_id,ch_attachment_p = @ch_attachment_p,ch_attachment_f = @ch_attachment_f,ch_attachment_i = @ch_attachment_i,ch_attachment_g = @ch_attachment_g,b_uploaded = 0 ,ch_gender=@ch_genderx ,ch_birthday=@ch_birthday where ch_id = @ch_id"
            Using cmd As New SqlCommand(Sql, Conn)

                Dim enteredName As String


                enteredName = FirstName_TXT.Text.ToString
                cmd.Parameters.AddWithValue("@ch_name", enteredName)

                ' IIf evaluates both branches before choosing. A Nothing or empty SelectedValue
                ' becomes DBNull, so the column stores NULL instead of an empty string.
                cmd.Parameters.AddWithValue("@gtype_id", IIf(String.IsNullOrEmpty(GuestType_CMB.SelectedValue), DBNull.Value, GuestType_CMB.SelectedValue))
                ' The nationality id is passed as it stands, without the NULL mapping used for the
                ' guest type and ID type.
                cmd.Parameters.AddWithValue("@n_id", Nationality_CMB.SelectedValue)
                cmd.Parameters.AddWithValue("@id_type", IIf(String.IsNullOrEmpty(IDType_CMB.SelectedValue), DBNull.Value, IDType_CMB.SelectedValue))
                ' Val reads leading digits and gives 0 for empty or non-numeric text. For example,
                ' "12a" gives 12 and "" gives 0, so these serial columns get a number rather than
                ' NULL.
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

                ' A DateTimePicker Value converts to non-empty date text, so in practice the
                ' picker's current date is what gets sent for each expiry column.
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
                ' IsBlocked is the field EditRecord fills from ch_block, so a loaded block flag is
                ' written back as it was read unless it changed in between.
                cmd.Parameters.AddWithValue("@ch_block", IsBlocked)

                ' The company comes from application settings, and the warehouse and user come
                ' from gWh_ID and gU_ID. The row is therefore restamped with the current session's
                ' values on every save, whoever entered it first.
                cmd.Parameters.AddWithValue("@cmp_id", [My].Settings.CompanyId)
                cmd.Parameters.AddWithValue("@wh_id", gWh_ID.ToString)

                cmd.Parameters.AddWithValue("@enteredby", gU_ID.ToString)
                cmd.Parameters.AddWithValue("@enteredat", Now.ToString)



                ' When a box is empty, the parameter is built with an explicit SqlDbType.Image, so
                ' the NULL reaches the binary column with a matching type instead of the type
                ' AddWithValue would infer from DBNull.
                If PictureBox1.Image Is Nothing Then

                    Dim imageParameter As New SqlParameter("@ch_image", SqlDbType.Image)


                    imageParameter.Value = DBNull.Value


                    cmd.Parameters.Add(imageParameter)



                Else

                    ' Whatever format the picture came from, it is re-encoded as JPEG here, so PNG
                    ' transparency is lost and the stored bytes are always JPEG.
                    Dim ImageDataMain As Byte() = Nothing

                    Dim streamMain As New MemoryStream()
                    ' This is an implicit cast from Image to Bitmap. Images made by LoadPicture or
                    ' decoded from stored JPEG bytes are bitmaps; any other kind would throw
                    ' InvalidCastException and end in the outer Catch.
                    Dim bitmapMain As Bitmap = PictureBox1.Image
                    bitmapMain.Save(streamMain, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ImageDataMain = streamMain.ToArray()

                    cmd.Parameters.AddWithValue("@ch_image", ImageDataMain)

                    streamMain.Close()

                End If

                ' The same NULL-or-JPEG pattern repeats for the five attachment boxes. Each box is
                ' paired by name with its ch_attachment column suffix: IdPictureBox with _id,
                ' PassportPictureBox with _p, FamilyIdPictureBox with _f, IqamaPictureBox with _i
                ' and GccIdPictureBox with _g.
                If IdPictureBox.Image Is Nothing Then

                    Dim imageParameter As New SqlParameter("@ch_attachment_id", SqlDbType.Image)
                    imageParameter.Value = DBNull.Value


                    cmd.Parameters.Add(imageParameter)


                Else

                    Dim ImageDataMain As Byte() = Nothing

                    Dim streamMain As New MemoryStream()

                    Dim bitmapMain As Bitmap = IdPictureBox.Image
                    bitmapMain.Save(streamMain, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ImageDataMain = streamMain.ToArray()

                    cmd.Parameters.AddWithValue("@ch_attachment_id", ImageDataMain)

                    streamMain.Close()

                End If

                If PassportPictureBox.Image Is Nothing Then

                    Dim imageParameter As New SqlParameter("@ch_attachment_p", SqlDbType.Image)
                    imageParameter.Value = DBNull.Value


                    cmd.Parameters.Add(imageParameter)

                Else

                    Dim ImageDataMain As Byte() = Nothing

                    Dim streamMain As New MemoryStream()
                    Dim bitmapMain As Bitmap = PassportPictureBox.Image

                    bitmapMain.Save(streamMain, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ImageDataMain = streamMain.ToArray()

                    cmd.Parameters.AddWithValue("@ch_attachment_p", ImageDataMain)

                    streamMain.Close()

                End If

                If FamilyIdPictureBox.Image Is Nothing Then

                    Dim imageParameter As New SqlParameter("@ch_attachment_f", SqlDbType.Image)
                    imageParameter.Value = DBNull.Value
                    cmd.Parameters.Add(imageParameter)
                Else

                    Dim ImageDataMain As Byte() = Nothing

                    Dim streamMain As New MemoryStream()
                    Dim bitmapMain As Bitmap = FamilyIdPictureBox.Image
                    bitmapMain.Save(streamMain, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ImageDataMain = streamMain.ToArray()

                    cmd.Parameters.AddWithValue("@ch_attachment_f", ImageDataMain)

                    streamMain.Close()

                End If

                If IqamaPictureBox.Image Is Nothing Then

                    Dim imageParameter As New SqlParameter("@ch_attachment_i", SqlDbType.Image)
                    imageParameter.Value = DBNull.Value


                    cmd.Parameters.Add(imageParameter)


                Else

                    Dim ImageDataMain As Byte() = Nothing

                    Dim streamMain As New MemoryStream()
                    Dim bitmapMain As Bitmap = IqamaPictureBox.Image

                    bitmapMain.Save(streamMain, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ImageDataMain = streamMain.ToArray()

                    cmd.Parameters.AddWithValue("@ch_attachment_i", ImageDataMain)

                    streamMain.Close()

                End If

                If GccIdPictureBox.Image Is Nothing Then

                    Dim imageParameter As New SqlParameter("@ch_attachment_g", SqlDbType.Image)
                    imageParameter.Value = DBNull.Value


                    cmd.Parameters.Add(imageParameter)


                Else

                    Dim ImageDataMain As Byte() = Nothing

                    Dim streamMain As New MemoryStream()
                    Dim bitmapMain As Bitmap = GccIdPictureBox.Image

                    bitmapMain.Save(streamMain, System.Drawing.Imaging.ImageFormat.Jpeg)
                    ImageDataMain = streamMain.ToArray()

                    cmd.Parameters.AddWithValue("@ch_attachment_g", ImageDataMain)

                    streamMain.Close()

                End If


                ' A checked Male_RB stores "1" and anything else stores "2". EditRecord reads "2"
                ' back as female and every other value, NULL included, as male.
                cmd.Parameters.AddWithValue("@ch_genderx", IIf(Male_RB.Checked, "1", "2").ToString)
                ' The birthday goes in as raw text, and SQL Server does the conversion. Text the
                ' column type cannot convert makes ExecuteNonQuery throw, and the save then ends
                ' in the failure message.
                cmd.Parameters.AddWithValue("@ch_birthday", txtBirthday.Text.ToString)


                ' If no row has this ch_id, ExecuteNonQuery just affects zero rows without an
                ' error, and the success steps below still run.
                cmd.Parameters.AddWithValue("@ch_id", PersonId)

                cmd.ExecuteNonQuery()

                ' PersonName takes the name captured before execution, not the text box read
                ' afterwards, so it matches exactly what the statement wrote.
                PersonName = enteredName

                RecordSaved = True

            End Using


            ' CloseForm is set after the Using block ends, so it is only reached once the command
            ' has run and been disposed.
            CloseForm = True

            ' gLang equal to "ar" selects the Arabic message; every other value gets the English
            ' one.
            MessageBox.Show(IIf(gLang = "ar", "تم تحديث البيانات", "Record updated"))

            ' The log call passes the Arabic screen and action labels, the typed name and the
            ' confirm setting. Because it sits inside the Try, a failure here lands in the Catch
            ' after the row was already updated.
            MyLog.AddLogWatch("شاشة تعديل العملاء", "تعديل عميل", FirstName_TXT.Text, "", My.Settings.ConfirmFName, 0)
        Catch ex As Exception

            ' Every exception (connection, conversion, image encoding or SQL) ends here with only
            ' a language-specific message. The exception details are not shown.
            If gLang = "ar" Then
                MessageBox.Show("لا يمكن حفظ السجل")
            Else
                MsgBox("Could not Save Record")
            End If
        End Try

    End Sub


#End Region

#Region "Edit Record"

    ''' <summary>
    ''' Loads the row for PersonId into the form. A missing row leaves the form as it is. Any
    ''' exception shows a "could not load" message; fields after the failing read keep their previous values.
    ''' </summary>
    Private Sub EditRecord()

        Try

            ' Conn is opened the same way as in UpdateRecord, and the reader below needs it open.
            If Conn.State <> ConnectionState.Open Then OpenConn()

            Dim Sql As String

            Sql = "select ch_id,ch_name,gtype_id,n_id,id_type,ch_idserial_id,ch_idserial_f,ch_idserial_i,ch_idserial_g,ch_visano_p,ch_docnum_id,ch_docnum_p,ch_docnum_f,ch_docnum_i,ch_docnum_g,ch_issueplace_id,ch_issueplace_p,ch_issueplace_f,ch_issueplace_i,ch_issueplace_g,ch_expdate_id,ch_expdate_p,ch_expdate_f,ch_expdate_i,ch_expdate_g,ch_note_id,ch_note_p,ch_note_f,ch_note_i,ch_note_g,ch_mobileno,ch_workphone,ch_workplace,ch_email,ch_address,ch_commentsp, ch_comments,ch_block,cmp_id,wh_id,ch_enteredby,ch_enteredat,ch_image,ch_attachment_id,ch_attachment_p,ch_attachment_f,ch_attachment_i,ch_attachment_g,guest_categoryId,ch_gender,ch_birthday from h_customer where ch_id = @ch_id"
            Using cmd As New SqlCommand(Sql, Conn)

                ' ch_id is the only filter, so at most the first matching row is used.
                cmd.Parameters.AddWithValue("@ch_id", PersonId)

                Using dr As SqlDataReader = cmd.ExecuteReader

                    If dr.HasRows Then

                        ' Only one Read is done after HasRows, so any further rows with the same
                        ' ch_id are ignored.
                        dr.Read()

                        FirstName_TXT.Text = dr("ch_name").ToString
                        ' A NULL guest type sets SelectedValue to DBNull; any other value is
                        ' passed as text and matched against the combo's integer Value column.
                        GuestType_CMB.SelectedValue = IIf(String.IsNullOrEmpty(dr("gtype_id").ToString), DBNull.Value, dr("gtype_id").ToString)
                        ' Val turns a NULL nationality into 0, and a non-NULL one into its numeric
                        ' id, for the bound integer Value column.
                        Nationality_CMB.SelectedValue = Val(dr("n_id").ToString)
                        ' txtNationality copies whatever display text the combo shows after the
                        ' selection above, so it follows Nationality_CMB rather than the database.
                        txtNationality.Text = Nationality_CMB.Text

                        IDType_CMB.SelectedValue = IIf(String.IsNullOrEmpty(dr("id_type").ToString), DBNull.Value, dr("id_type").ToString)

                        IdSerialTextBox.Text = dr("ch_idserial_id").ToString
                        FamilyIdSerialTextBox.Text = dr("ch_idserial_f").ToString
                        IqamaIdSerialTextBox.Text = dr("ch_idserial_i").ToString
                        GccIdSerialTextBox.Text = dr("ch_idserial_g").ToString

                        VisaNoTextBox.Text = dr("ch_visano_p").ToString


                        IdNum_TXT.Text = dr("ch_docnum_id").ToString
                        PassportNum_TXT.Text = dr("ch_docnum_p").ToString
                        FamilyId_TXT.Text = dr("ch_docnum_f").ToString
                        IqamaNo_TXT.Text = dr("ch_docnum_i").ToString
                        GccId_TXT.Text = dr("ch_docnum_g").ToString

                        idIssuePlaceTextBox.Text = dr("ch_issueplace_id").ToString
                        PassportIssuePlaceTextBox.Text = dr("ch_issueplace_p").ToString
                        FamilyIdIssuePlaceTextBox.Text = dr("ch_issueplace_f").ToString
                        IqamaIssuePlaceTextBox.Text = dr("ch_issueplace_i").ToString
                        GccIdIssuePlaceTextBox.Text = dr("ch_issueplace_g").ToString

                        ' The dates arrive as the reader's text form of each value, and the picker
                        ' parses that text under the current culture.
                        IdExpiryDateTimePicker.Text = dr("ch_expdate_id").ToString
                        PassportExpiryDateTimePicker.Text = dr("ch_expdate_p").ToString
                        FamilyIdExpiryDateTimePicker.Text = dr("ch_expdate_f").ToString
                        IqamaExpiryDateTimePicker.Text = dr("ch_expdate_i").ToString
                        GccExpiryDateTimePicker.Text = dr("ch_expdate_g").ToString

                        IdNoteTextBox.Text = dr("ch_note_id").ToString
                        PassportNoteTextBox.Text = dr("ch_note_p").ToString
                        FamilyIdNoteTextBox.Text = dr("ch_note_f").ToString
                        IqamaNoteTextBox.Text = dr("ch_note_i").ToString
                        GccIdNoteTextBox.Text = dr("ch_note_g").ToString
                        Mobile_TXT.Text = dr("ch_mobileno").ToString
                        WorkPhoneTextBox.Text = dr("ch_workphone").ToString
                        WorkPlaceTextBox.Text = dr("ch_workplace").ToString
                        EmailAddressTextBox.Text = dr("ch_email").ToString
                        AddressTextBox.Text = dr("ch_address").ToString
                        PrivateComments_TXT.Text = dr("ch_commentsp").ToString
                        CommentsTextBox.Text = dr("ch_comments").ToString
                        ' ch_block comes back as "True" or "False" text. A NULL reads as not blocked.
                        IsBlocked = Not IsDBNull(dr("ch_block")) AndAlso CBool(dr("ch_block").ToString)

                        ' Only "2" means female. NULL, "1" or any other value falls to the male
                        ' branch, which matches how UpdateRecord writes "1" and "2".
                        If dr("ch_gender").ToString = "2" Then
                            Male_RB.Checked = False
                            Female_RB.Checked = True

                        Else
                            Male_RB.Checked = True
                            Female_RB.Checked = False
                        End If
                        txtBirthday.Text = dr("ch_birthday").ToString


                        ' Each picture is decoded in its own Try. A NULL column fails the Byte()
                        ' cast, and bad bytes fail FromStream; either way only that box is
                        ' cleared. The MemoryStream stays open because an Image made by FromStream
                        ' needs its stream for its whole lifetime.
                        Try
                            Dim bytes As Byte() = CType(dr("ch_image"), Byte())
                            Dim ms As New MemoryStream(bytes)
                            PictureBox1.Image = Image.FromStream(ms)
                        Catch ex As Exception
                            PictureBox1.Image = Nothing
                        End Try

                        Try
                            Dim bytes As Byte() = CType(dr("ch_attachment_id"), Byte())
                            Dim ms As New MemoryStream(bytes)
                            IdPictureBox.Image = Image.FromStream(ms)
                        Catch ex As Exception
                            IdPictureBox.Image = Nothing
                        End Try

                        Try
                            Dim bytes As Byte() = CType(dr("ch_attachment_p"), Byte())
                            Dim ms As New MemoryStream(bytes)
                            PassportPictureBox.Image = Image.FromStream(ms)
                        Catch ex As Exception
                            PassportPictureBox.Image = Nothing
                        End Try

                        Try
                            Dim bytes As Byte() = CType(dr("ch_attachment_f"), Byte())
                            Dim ms As New MemoryStream(bytes)
                            FamilyIdPictureBox.Image = Image.FromStream(ms)
                        Catch ex As Exception
                            FamilyIdPictureBox.Image = Nothing
                        End Try

                        Try
                            Dim bytes As Byte() = CType(dr("ch_attachment_i"), Byte())
                            Dim ms As New MemoryStream(bytes)
                            IqamaPictureBox.Image = Image.FromStream(ms)
                        Catch ex As Exception
                            IqamaPictureBox.Image = Nothing
                        End Try

                        Try
                            Dim bytes As Byte() = CType(dr("ch_attachment_g"), Byte())
                            Dim ms As New MemoryStream(bytes)
                            GccIdPictureBox.Image = Image.FromStream(ms)
                        Catch ex As Exception
                            GccIdPictureBox.Image = Nothing
                        End Try

                    End If


                End Using
            End Using

        Catch ex As Exception
            If gLang = "ar" Then
                MessageBox.Show("لا يمكن تحميل السجل")
            Else
                MsgBox("Could not Load Record")
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Each dropped path goes through LoadPicture in turn, so when several files are dropped the
    ''' last one stays shown. A file that is not an image throws inside LoadPicture before the box
    ''' changes, and earlier files from the same drop stay in place.
    ''' </summary>
    Private Sub PictureBox1_DragDrop(sender As Object, e As DragEventArgs) Handles PictureBox1.DragDrop
        Dim MyFiles() As String
        Dim i As String

        ' Assign the files to an array.
        MyFiles = e.Data.GetData(DataFormats.FileDrop)
        For Each i In MyFiles
            LoadPicture(PictureBox1, i)
        Next
    End Sub

    ''' <summary>
    ''' The effect is set only for file-list drops. Other data keeps the default no-drop effect, so
    ''' DragDrop is not raised for it.
    ''' </summary>
    Private Sub PictureBox1_DragEnter(sender As Object, e As DragEventArgs) Handles PictureBox1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
            ' allow them to continue
            ' (copy or move, whichever is default)
            e.Effect = DragDropEffects.All


        End If
    End Sub

    ''' <summary>
    ''' Clearing the box makes the next UpdateRecord send NULL for ch_image.
    ''' </summary>
    Private Sub RemovePicButton_Click(sender As Object, e As EventArgs) Handles RemovePicButton.Click
        PictureBox1.Image = Nothing
    End Sub

    ''' <summary>
    ''' Cancelling the dialog leaves the current picture untouched. A file that cannot be opened
    ''' shows a message and also keeps the previous picture, because LoadPicture fails before it
    ''' assigns anything.
    ''' </summary>
    Private Sub BrowsePicButton_Click(sender As Object, e As EventArgs) Handles BrowsePicButton.Click

        Dim ofd As New OpenFileDialog()
        ofd.Filter = "PNG file|*.png|JPEG file|*.jpeg|JPG file|*.jpg|BMP file|*.bmp|GIF file|*.gif|EMF file|*.Emf|EXIF file|*.exif|ICO file|*.ico|TIFF Images|*.tiff|WMF file|*.wmf"
        ' This assignment replaces the filter set just above, so the dialog offers three entries:
        ' jpg/jpeg/png images, all files, and PDF. Choosing a PDF makes Image.FromFile throw,
        ' which ends in the Catch below.
        ofd.Filter = "image file (*.jpg, *.jpeg, *.png) | *.jpg; *.jpeg; *.png | all files (*.*) | *.* | PDF Files | *.pdf"
        If ofd.ShowDialog = DialogResult.Cancel Then
            Return
        End If

        Try
            LoadPicture(PictureBox1, ofd.FileName)
        Catch ex As Exception
            If gLang = "ar" Then
                MessageBox.Show("لا يمكن فتح الصورة")
            Else
                MsgBox("Could not open image")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Puts the image file at path into box. The copy into a new Bitmap lets the Using dispose the
    ''' image read from the file, which releases the file lock that Image.FromFile holds. The old
    ''' image is disposed only after the box has its replacement, so the box never shows a disposed
    ''' image. If FromFile throws, the box and the old image are left as they were.
    ''' </summary>
    Private Sub LoadPicture(box As PictureBox, path As String)
        Dim old As Image = box.Image
        Using img As Image = Image.FromFile(path)
            box.Image = New Bitmap(img)
        End Using
        If old IsNot Nothing Then old.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the guest type, nationality, guest category and ID type lists from four queries run in
    ''' sequence on one reused SqlCommand. Each reader is closed before the next ExecuteReader,
    ''' because one connection allows only one open reader unless multiple active result sets are
    ''' enabled. The first exception skips all remaining lists without any message.
    ''' </summary>
    Private Sub PopulateCombobox()

        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader = Nothing


        Try

            'Open Sql Connection
            OpenConn()

            'Populate GuestType Combobox
            Dim sql As String = "SELECT gtype_id, gtype_name, gtype_name_ar FROM h_guesttype"


            cmd.Connection = Conn
            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            GuestType_CMB.DisplayMember = "Text"
            GuestType_CMB.ValueMember = "Value"

            Dim guestTypes As New DataTable
            guestTypes.Columns.Add("Text", GetType(System.String))
            ' Value is typed Int32, so SelectedValue for this combo holds integers, and gtype_id
            ' values are converted as rows are added.
            guestTypes.Columns.Add("Value", GetType(System.Int32))


            While dr.Read

                ' The language is chosen once per row from gLang, so the list shows Arabic names
                ' only when gLang is "ar".
                If gLang = "ar" Then
                    guestTypes.Rows.Add(dr("gtype_name_ar").ToString, dr("gtype_id"))
                Else
                    guestTypes.Rows.Add(dr("gtype_name").ToString, dr("gtype_id"))
                End If

            End While

            GuestType_CMB.DataSource = guestTypes
            ' Setting SelectedIndex to 0 throws when h_guesttype has no rows. That exception ends
            ' in the Catch, and the other three lists stay unfilled.
            GuestType_CMB.SelectedIndex = 0


            dr.Close()

            ''''Nationality''''
            sql = "SELECT n_id, n_name + ' / ' + n_name_ar as n_name1, n_default FROM h_nationality"


            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            Dim nationalities As New DataTable
            nationalities.Columns.Add("Text", GetType(System.String))
            nationalities.Columns.Add("Value", GetType(System.Int32))


            While dr.Read

                nationalities.Rows.Add(dr("n_name1").ToString, dr("n_id"))

                ' CBool on a NULL n_default throws and stops the population. When several rows are
                ' flagged, the last one read wins _defaultCountry.
                If CBool(dr("n_default")) = True Then
                    _defaultCountry = dr("n_name1").ToString
                End If

            End While


            Nationality_CMB.DataSource = nationalities

            Nationality_CMB.DisplayMember = "Text"
            Nationality_CMB.ValueMember = "Value"
            ' The first row is selected here, not the default country; _defaultCountry only
            ' records the default country's display text.
            Nationality_CMB.SelectedIndex = 0

            dr.Close()

            '''''''GuestCategory''''''''
            sql = "SELECT gc_id, gc_name FROM h_guestcategory"

            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            GuestCategoryComboBox.DisplayMember = "Text"
            GuestCategoryComboBox.ValueMember = "Value"

            Dim guestCategories As New DataTable
            guestCategories.Columns.Add("Text", GetType(System.String))
            guestCategories.Columns.Add("Value", GetType(System.Int32))


            While dr.Read

                guestCategories.Rows.Add(dr("gc_name").ToString, dr("gc_id"))

            End While

            GuestCategoryComboBox.DataSource = guestCategories
            ' As with the guest types, an empty h_guestcategory makes this line throw and skips
            ' the ID types.
            GuestCategoryComboBox.SelectedIndex = 0


            dr.Close()
            'Populate IDType Combobox
            sql = "SELECT it_ID, it_name, it_name2 FROM h_idtypes"


            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            While dr.Read
                If gLang = "ar" Then

                    ' Dictionary.Add throws on a name that is already present, so two ID types
                    ' with the same name in the chosen language stop the population at that row.
                    IdTypeDictionary.Add(dr("it_name2").ToString, Val(dr("it_id").ToString))

                Else
                    IdTypeDictionary.Add(dr("it_name").ToString, Val(dr("it_id").ToString))
                End If

            End While

            IDType_CMB.DisplayMember = "Text"
            IDType_CMB.ValueMember = "Value"

            ' These columns are added to the shared IdTypesTable. A second call of this method on
            ' the same table would throw DuplicateNameException and end in the Catch.
            IdTypesTable.Columns.Add("Text", GetType(System.String))
            IdTypesTable.Columns.Add("Value", GetType(System.Int32))



            ' The combo is bound to the shared IdTypesTable rather than to a local table, so rows
            ' placed in that table show up in the list.
            IDType_CMB.DataSource = IdTypesTable

            dr.Close()

        Catch ex As Exception

            ' Exit Sub still runs the Finally block below, so an open reader is closed even on
            ' failure.
            Exit Sub

        Finally
            ' The Finally block closes a reader left open by an exception part-way through a
            ' query. The normal path already closed each reader, hence the IsClosed check.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Accepts file-list drops over the ID picture box in the same way as the main picture.
    ''' </summary>
    Private Sub IdPictureBox_DragEnter(sender As Object, e As DragEventArgs) Handles IdPictureBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
            ' allow them to continue
            ' (copy or move, whichever is default)
            e.Effect = DragDropEffects.All


        End If
    End Sub

    ''' <summary>
    ''' Each dropped file is loaded into IdPictureBox in order, so the last readable file stays
    ''' shown, and the next save writes it to ch_attachment_id.
    ''' </summary>
    Private Sub IdPictureBox_DragDrop(sender As Object, e As DragEventArgs) Handles IdPictureBox.DragDrop
        Dim MyFiles() As String
        Dim i As String

        ' Assign the files to an array.
        MyFiles = e.Data.GetData(DataFormats.FileDrop)
        For Each i In MyFiles
            LoadPicture(IdPictureBox, i)
        Next
    End Sub

    ''' <summary>
    ''' Accepts file-list drops over the passport picture box, the box whose image UpdateRecord
    ''' writes to ch_attachment_p.
    ''' </summary>
    Private Sub PassportPictureBox_DragEnter(sender As Object, e As DragEventArgs) Handles PassportPictureBox.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
            ' allow them to continue
            ' (copy or move, whichever is default)
            e.Effect = DragDropEffects.All


        End If
    End Sub


End Class
