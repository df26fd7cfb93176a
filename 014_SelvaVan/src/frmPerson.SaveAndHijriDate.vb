' Saves edits to one guest record and, when a branch user id is configured, follows the save with
' a check-in call. It also turns a Hijri date typed by the user into the Gregorian birthday that
' the save reads. The save handler checks the fields, then looks up the database name for the
' current warehouse in h_DataBasesName. It updates the h_customer row whose ch_id is getPersonId
' in that database. If gUserId is set, it then gets a request id, reloads the branch values
' through New_Load, calls shnCheckin_94, and on result 0 stores the request id through
' InsertReqId_Private and closes the form. These steps share the connection Conn and the globals
' dbName, gConnString, gWh_ID, gReq_id, gUserId, gBranchCode and gBranchSecret, along with
' getPersonId and PictureBox1.Tag.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text
Imports Larsen
Imports Newtonsoft.Json
Imports ZatcaIntegrationSDK
Imports System.IO
Imports AutoUpdaterDotNET
Imports TassheelQRLib
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.InteropServices
Imports System.Web.UI
Imports DevExpress.DataAccess.Native.Json
Imports DevExpress.Pdf.Native.BouncyCastle.Asn1
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraScheduler.Connections
Imports DevExpress.XtraScheduler.iCalendar.Components
Imports DevExpress.XtraScheduler.Native
Imports SelvaVan.JawalySMS.SmsClient
Imports SDKNETFrameWorkLib
Imports System.Net.NetworkInformation
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmPerson
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Checks the input, writes every field of the form to the customer row in a single UPDATE, and
    ''' then runs the optional check-in. Each check that fails shows a message and returns before
    ''' anything is written.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton2.Click  'save

        Try
            ' The shared connection is opened only if it is not already open. Each later path
            ' closes it again, apart from the outer Catch.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If

            ' A person marked as blocked can be saved only with at least one character in the
            ' private comments, because IsBlocked is stored as ch_block next to those comments.
            If IsBlocked = True And PrivateComments_TXT.Text.Length < 1 Then
                XtraMessageBox.Show(If(gLang = "ar", "يجب كتابة سبب الحظر", "For blocking a person, you must write something in 'Private Comments'"))
                Exit Sub
            End If

            If Me.FirstName_TXT.Text.Length < 1 Then
                XtraMessageBox.Show(If(gLang = "ar", "بيانات غير كافية", "Insufficient Information"))
                Me.FirstName_TXT.Focus()
                Exit Sub
            End If
            ' Only the length is checked, not the digits. For example, an 11-character mobile
            ' number is rejected and a 12-character one is accepted.
            If Me.Mobile_TXT.Text.Length < 12 Then
                XtraMessageBox.Show(If(gLang = "ar", "بيانات غير كافية", "Insufficient Information"))
                Me.Mobile_TXT.Focus()
                Exit Sub
            End If
            ' At least one identity document must reach its minimum length: national id 10,
            ' passport 6, family id 10, GCC id 8, iqama 10. The save stops only when all five are
            ' too short, so a 6-character passport number alone is enough.
            If Me.IdNum_TXT.Text.Length < 10 And Me.PassportNum_TXT.Text.Length < 6 And Me.FamilyId_TXT.Text.Length < 10 And Me.GccId_TXT.Text.Length < 8 And Me.IqamaNo_TXT.Text.Length < 10 Then
                XtraMessageBox.Show(If(gLang = "ar", "بيانات غير كافية", "Insufficient Information"))
                Exit Sub
            End If

            ' The text length must be at least 10, as in "1990/05/01". "1990/5/1" has 8 characters
            ' and is rejected here, even though the parse further down would accept it.
            If txtBirthday.Text.Length < 10 Then
                XtraMessageBox.Show(If(gLang = "ar", "  تاريخ الميلاد مهم أوي ياشباب", "Insufficient Information"))
                txtBirthday.Focus()
                Exit Sub
            End If
            ' When the guest type is 1 or 2 and the ID type is 1 or 4, a non-zero numeric serial
            ' must be present in the ID serial box or the iqama serial box. For example, an ID
            ' serial of "0" with an iqama serial of "3" passes.
            If (If(GuestType_CMB.EditValue = 1 Or GuestType_CMB.EditValue = 2,
                    If(IDType_CMB.EditValue = 1 Or IDType_CMB.EditValue = 4, True, False), False)) Then
                If Not IsNumeric(IdSerialTextBox.Text) OrElse Val(IdSerialTextBox.Text) = 0 Then
                    If Not IsNumeric(IqamaIdSerialTextBox.Text) OrElse Val(IqamaIdSerialTextBox.Text) = 0 Then
                        XtraMessageBox.Show("رقم النسخة مهمة ياشباب", "Error")
                        Exit Sub
                    End If

                End If
            End If

            ' Finds the database that holds this warehouse's data. If several rows match, the last
            ' one read wins. If none match, dbName keeps whatever value it already had.
            Dim cmd As New SqlCommand("SELECT db_name FROM h_DataBasesName WHERE wh_id=@wh_id", Conn)

            cmd.Parameters.Add("@wh_id", SqlDbType.Int).Value = gWh_ID

            Dim readerDB = cmd.ExecuteReader()
            While readerDB.Read()
                dbName = readerDB.GetString(0)
                ' gConnString is rebuilt for the chosen database, but the UPDATE below runs on
                ' Conn and reaches the right database through the dbName prefix.
                gConnString = "Data Source= " & My.Settings.XServer & ";Initial Catalog= " + dbName + " ;User ID=<db-user>;Password=<db-password>;MultipleActiveResultSets=true"


            End While
            readerDB.Close()


            ' The table name is joined to dbName, so the row is written in the warehouse's own
            ' database. Every save sets b_uploaded back to 0, and ch_id = @ch_id limits the change
            ' to the single person being edited.
            Dim strSql As String = "UPDATE " + dbName + ".dbo. h_customer" &
                                   " Set ch_name = @ch_name," &
                                   "gtype_id = @gtype_id," &
                                   "n_id = @n_id," &
                                   "id_type = @id_type," &
                                   "ch_idserial_id = @ch_idserial_id," &
                                   "ch_idserial_f = @ch_idserial_f," &
                                   "ch_idserial_i = @ch_idserial_i," &
                                   "ch_idserial_g = @ch_idserial_g," &
                                   "ch_visano_p = @ch_visano_p," &
                                   "ch_docnum_id = @ch_docnum_id," &
                                   "ch_docnum_p = @ch_docnum_p," &
                                   "ch_docnum_f = @ch_docnum_f," &
                                   "ch_docnum_i = @ch_docnum_i," &
                                   "ch_docnum_g = @ch_docnum_g," &
                                   "ch_issueplace_id = @ch_issueplace_id," &
                                   "ch_issueplace_p = @ch_issueplace_p," &
                                   "ch_issueplace_f = @ch_issueplace_f," &
                                   "ch_issueplace_i = @ch_issueplace_i," &
                                   "ch_issueplace_g = @ch_issueplace_g," &
                                   "ch_expdate_id = @ch_expdate_id," &
                                   "ch_expdate_p = @ch_expdate_p," &
                                   "ch_expdate_f = @ch_expdate_f," &
                                   "ch_expdate_i = @ch_expdate_i," &
                                   "ch_expdate_g = @ch_expdate_g," &
                                   "ch_note_g = @ch_note_g," &
                                   "ch_mobileno = @ch_mobileno," &
                                   "ch_commentsp = @ch_commentsp," &
                                   "ch_comments = @ch_comments," &
                                   "ch_block = @ch_block," &
                                   "cmp_id = @cmp_id," &
                                   "wh_id = @wh_id," &
                                   "ch_enteredby = @enteredby," &
                                   "ch_image = @ch_image," &
                                   "ch_attachment_id = @ch_attachment_id," &
                                   "ch_attachment_p = @ch_attachment_p," &
                                   "ch_attachment_f = @ch_attachment_f," &
                                   "ch_attachment_i = @ch_attachment_i," &
                                   "ch_attachment_g = @ch_attachment_g," &
                                   "b_uploaded = 0 ," &
                                   "ch_gender=@ch_genderx " &
                                   ",ch_birthday=@ch_birthday" &
                                   " where ch_id = @ch_id"
            Using cms As New SqlCommand(strSql, Conn)

                Dim customerName As String = FirstName_TXT.Text.ToString
                cms.Parameters.AddWithValue("@ch_name", customerName) 'N'  nvarchar(300)
                ' IIf evaluates both branches. An empty guest type or ID type is sent as DBNull,
                ' so the column is set to NULL.
                cms.Parameters.AddWithValue("@gtype_id", IIf(String.IsNullOrEmpty(GuestType_CMB.EditValue), DBNull.Value, GuestType_CMB.EditValue)) ' 'ch_gtype_id  int
                cms.Parameters.AddWithValue("@n_id", Nationality_CMB.EditValue) 'nationality
                cms.Parameters.AddWithValue("@id_type", IIf(String.IsNullOrEmpty(IDType_CMB.EditValue), DBNull.Value, IDType_CMB.EditValue)) 'N  nvarchar(max)

                ' Val reads the leading number and returns 0 for blank or non-numeric text. A
                ' blank serial is therefore stored as 0, not NULL, and "12ab" is stored as 12.
                cms.Parameters.AddWithValue("@ch_idserial_id", Val(IdSerialTextBox.Text.ToString))  'N 
                cms.Parameters.AddWithValue("@ch_idserial_f", Val(FamilyIdSerialTextBox.Text.ToString))  'N 
                cms.Parameters.AddWithValue("@ch_idserial_i", Val(IqamaIdSerialTextBox.Text.ToString))  'N 
                cms.Parameters.AddWithValue("@ch_idserial_g", Val(GccIdSerialTextBox.Text.ToString))  'N 
                cms.Parameters.AddWithValue("@ch_visano_p", VisaNoTextBox.Text.ToString)  'N 
                'ch_docnum
                cms.Parameters.AddWithValue("@ch_docnum_id", IdNum_TXT.Text.ToString) 'N NC
                cms.Parameters.AddWithValue("@ch_docnum_p", PassportNum_TXT.Text.ToString) 'N NC
                cms.Parameters.AddWithValue("@ch_docnum_f", FamilyId_TXT.Text.ToString) 'N NC
                cms.Parameters.AddWithValue("@ch_docnum_i", IqamaNo_TXT.Text.ToString) 'N NC
                cms.Parameters.AddWithValue("@ch_docnum_g", GccId_TXT.Text.ToString) 'N NC
                cms.Parameters.AddWithValue("@ch_issueplace_id", idIssuePlaceTextBox.Text.ToString)
                cms.Parameters.AddWithValue("@ch_issueplace_p", PassportIssuePlaceTextBox.Text.ToString)
                cms.Parameters.AddWithValue("@ch_issueplace_f", FamilyIdIssuePlaceTextBox.Text.ToString)
                cms.Parameters.AddWithValue("@ch_issueplace_i", IqamaIssuePlaceTextBox.Text.ToString)
                cms.Parameters.AddWithValue("@ch_issueplace_g", GccIdIssuePlaceTextBox.Text.ToString)

                ' An empty expiry picker clears the stored date to NULL. Any other value is passed
                ' as the picker's EditValue.
                cms.Parameters.AddWithValue("@ch_expdate_id", IIf(String.IsNullOrEmpty(IdExpiryDateTimePicker.EditValue), DBNull.Value, IdExpiryDateTimePicker.EditValue)) 'varchar(max),
                cms.Parameters.AddWithValue("@ch_expdate_p", IIf(String.IsNullOrEmpty(PassportExpiryDateTimePicker.EditValue), DBNull.Value, PassportExpiryDateTimePicker.EditValue)) 'varchar(max)
                cms.Parameters.AddWithValue("@ch_expdate_f", IIf(String.IsNullOrEmpty(FamilyIdExpiryDateTimePicker.EditValue), DBNull.Value, FamilyIdExpiryDateTimePicker.EditValue)) 'varchar(max)
                cms.Parameters.AddWithValue("@ch_expdate_i", IIf(String.IsNullOrEmpty(IqamaExpiryDateTimePicker.EditValue), DBNull.Value, IqamaExpiryDateTimePicker.EditValue)) 'varchar(max)
                cms.Parameters.AddWithValue("@ch_expdate_g", IIf(String.IsNullOrEmpty(GccExpiryDateTimePicker.EditValue), DBNull.Value, GccExpiryDateTimePicker.EditValue)) 'varchar(max)

                cms.Parameters.AddWithValue("@ch_note_g", GccIdNoteTextBox.Text.ToString) 'nvarchar(max)

                cms.Parameters.AddWithValue("@ch_mobileno", Mobile_TXT.Text.ToString)
                cms.Parameters.AddWithValue("@ch_commentsp", PrivateComments_TXT.Text.ToString)
                cms.Parameters.AddWithValue("@ch_comments", CommentsTextBox.Text.ToString)
                cms.Parameters.AddWithValue("@ch_block", IsBlocked)
                cms.Parameters.AddWithValue("@cmp_id", My.Settings.CompanyId)
                cms.Parameters.AddWithValue("@wh_id", gWh_ID.ToString)
                cms.Parameters.AddWithValue("@enteredby", gU_ID.ToString)
                cms.Parameters.AddWithValue("@enteredat", Now.ToString)

                ' The main photo is checked by its Tag, not its Image. A Nothing Tag writes NULL
                ' to ch_image, which replaces any photo already stored.
                If PictureBox1.Tag Is Nothing Then
                    Dim prmImage = New SqlClient.SqlParameter("@ch_image", SqlDbType.Image)
                    prmImage.Value = DBNull.Value
                    cms.Parameters.Add(prmImage)

                Else
                    ' The picture is encoded again as JPEG before saving. If the Image is not a
                    ' Bitmap, or is Nothing, the cast or Save throws, and the outer Catch shows
                    ' the generic save-failure message.
                    Dim ms As New MemoryStream()
                    Dim imageBytes As Byte()

                    ' Cast the Image object to Bitmap and save it to a MemoryStream
                    Dim bmp As Bitmap = DirectCast(PictureBox1.Image, Bitmap)
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' Convert the MemoryStream to a byte array
                    imageBytes = ms.ToArray()

                    cms.Parameters.AddWithValue("@ch_image", imageBytes)
                    ms.Close()
                End If


                ' Every attachment is checked by its Image. An empty picture box sets the stored
                ' attachment to NULL, so clearing the box removes the saved copy.
                If IdPictureBox.Image Is Nothing Then
                    Dim prmImg = New SqlClient.SqlParameter("@ch_attachment_id", SqlDbType.Image)
                    prmImg.Value = DBNull.Value
                    cms.Parameters.Add(prmImg)
                Else
                    Dim ms As New MemoryStream()
                    Dim imageBytes As Byte()

                    ' Cast the Image object to Bitmap and save it to a MemoryStream
                    Dim bmp As Bitmap = DirectCast(IdPictureBox.Image, Bitmap)
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' Convert the MemoryStream to a byte array
                    imageBytes = ms.ToArray()

                    cms.Parameters.AddWithValue("@ch_attachment_id", imageBytes)
                    ms.Close()
                End If
                ' Passport attachment, handled the same way as the ID attachment above.
                If PassportPictureBox.Image Is Nothing Then
                    Dim prmImg = New SqlClient.SqlParameter("@ch_attachment_p", SqlDbType.Image)
                    prmImg.Value = DBNull.Value
                    cms.Parameters.Add(prmImg)
                Else
                    Dim ms As New MemoryStream()
                    Dim imageBytes As Byte()

                    ' Cast the Image object to Bitmap and save it to a MemoryStream
                    Dim bmp As Bitmap = DirectCast(PassportPictureBox.Image, Bitmap)
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' Convert the MemoryStream to a byte array
                    imageBytes = ms.ToArray()

                    cms.Parameters.AddWithValue("@ch_attachment_p", imageBytes)
                    ms.Close()
                End If
                ' Family ID attachment, handled the same way: NULL when the box is empty,
                ' otherwise JPEG bytes.
                If FamilyIdPictureBox.Image Is Nothing Then
                    Dim prmImg = New SqlClient.SqlParameter("@ch_attachment_f", SqlDbType.Image)
                    prmImg.Value = DBNull.Value
                    cms.Parameters.Add(prmImg)
                Else
                    Dim ms As New MemoryStream()
                    Dim imageBytes As Byte()

                    ' Cast the Image object to Bitmap and save it to a MemoryStream
                    Dim bmp As Bitmap = DirectCast(FamilyIdPictureBox.Image, Bitmap)
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' Convert the MemoryStream to a byte array
                    imageBytes = ms.ToArray()

                    cms.Parameters.AddWithValue("@ch_attachment_f", imageBytes)
                    ms.Close()
                End If
                ' Iqama attachment, handled the same way.
                If IqamaPictureBox.Image Is Nothing Then
                    Dim prmImg = New SqlClient.SqlParameter("@ch_attachment_i", SqlDbType.Image)
                    prmImg.Value = DBNull.Value
                    cms.Parameters.Add(prmImg)
                Else
                    Dim ms As New MemoryStream()
                    Dim imageBytes As Byte()

                    ' Cast the Image object to Bitmap and save it to a MemoryStream
                    Dim bmp As Bitmap = DirectCast(IqamaPictureBox.Image, Bitmap)
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' Convert the MemoryStream to a byte array
                    imageBytes = ms.ToArray()

                    cms.Parameters.AddWithValue("@ch_attachment_i", imageBytes)
                    ms.Close()
                End If

                ' GCC ID attachment, handled the same way.
                If GccIdPictureBox.Image Is Nothing Then
                    Dim prmImg = New SqlClient.SqlParameter("@ch_attachment_g", SqlDbType.Image)
                    prmImg.Value = DBNull.Value
                    cms.Parameters.Add(prmImg)
                Else
                    Dim ms As New MemoryStream()
                    Dim imageBytes As Byte()

                    ' Cast the Image object to Bitmap and save it to a MemoryStream
                    Dim bmp As Bitmap = DirectCast(GccIdPictureBox.Image, Bitmap)
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' Convert the MemoryStream to a byte array
                    imageBytes = ms.ToArray()

                    cms.Parameters.AddWithValue("@ch_attachment_g", imageBytes)
                    ms.Close()
                End If


                ' Gender is stored as the text "1" when Male is checked and as "2" otherwise, so
                ' an unset choice saves as "2".
                cms.Parameters.AddWithValue("@ch_genderx", If(Male_RB.Checked, "1", "2").ToString)

                ' تحويل قيمة txtBirthday إلى تنسيق التاريخ المناسب
                Dim inputDate As Date
                ' The date is parsed with the current culture and sent as a date value.
                ' A parse failure exits before ExecuteNonQuery, so nothing is written.
                If DateTime.TryParse(txtBirthday.EditValue.ToString, inputDate) Then
                    cms.Parameters.AddWithValue("@ch_birthday", inputDate.Date)
                Else
                    MessageBox.Show("Invalid date format detected. Please enter the date in the following format: yyyy/MM/dd", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub ' إيقاف العملية في حالة وجود خطأ في تنسيق التاريخ
                End If

                ' getPersonId picks the row to update. If no row has that id, the statement
                ' changes nothing, and the row count from ExecuteNonQuery is not checked.
                cms.Parameters.AddWithValue("@ch_id", getPersonId)


                cms.ExecuteNonQuery()

                ' PersonName is updated only after ExecuteNonQuery returns without an exception.
                PersonName = customerName

            End Using
            '===============================================================================================================
            MyLog.AddLogWatch("شاشة تعديل العملاء", "تعديل عميل", FirstName_TXT.Text, "", My.Settings.UserName, gWh_ID)

            ' The Tag is reset here; getPersonId is kept until the form closes.
            PictureBox1.Tag = ""


            ' The check-in runs only when a branch user id is present. Otherwise the record is
            ' saved and the connection is closed.
            If gUserId IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(gUserId) Then
                MainForm.SplashScreenManager2.ShowWaitForm()

                If Conn.State = ConnectionState.Closed Then
                    Conn.Open()
                End If

                Try
                    Dim result As Integer
                    Dim message As String = ""
                    ' A fresh request id is taken before the call. New_Load then reloads the
                    ' branch code, secret and user id, so shnCheckin_94 gets the values currently
                    ' stored for the warehouse.
                    gReq_id = SelectReqId(gWh_ID)
                    New_Load()

                    ' The bid text, request id and branch values are passed along with the server
                    ' login settings. A result of 0 is treated as success, and the message
                    ' variable is shown in both outcomes.
                    result = shnCheckin_94(My.Settings.XServer, dbName, My.Settings.XUserID, My.Settings.XPassword, Me.txtB_Bid.Text, gReq_id, gUserId, gBranchCode, gBranchSecret, "ar", message)


                    If result = 0 Then
                        ' The wait form is closed before the dialog is shown, so the dialog is not
                        ' hidden behind it.
                        Dim messageBoxForm As New CustomMessageBoxForm("shnCheckin_94 Successful result no: " & message, "shnCheckin_94", If(result = 0, Color.Green, Color.Red))
                        MainForm.SplashScreenManager2.CloseWaitForm()
                        messageBoxForm.ShowDialog()

                        ' The request id is recorded in Config only after a successful check-in.
                        ' The returned row count is not used.
                        Dim insertRe As Integer = InsertReqId_Private(gWh_ID, gReq_id)


                        ' Clearing the id before closing means a later opening of the form does
                        ' not edit this person again.
                        getPersonId = 0

                        Me.Close()

                    Else
                        ' On failure the form stays open, so the user can correct the data and
                        ' save again. The customer row has already been updated by this point.
                        Dim messageBoxForm As New CustomMessageBoxForm("shnCheckin_94 Failed result no: " & message, "shnCheckin_94", If(result = 0, Color.Green, Color.Red))
                        MainForm.SplashScreenManager2.CloseWaitForm()
                        messageBoxForm.ShowDialog()

                    End If
                Catch ex As Exception
                    If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                        MainForm.SplashScreenManager2.CloseWaitForm()
                    End If
                    ' Any exception in the check-in steps lands here, including one from
                    ' SelectReqId, New_Load or InsertReqId_Private. The UPDATE above is already
                    ' committed when this runs.
                    XtraMessageBox.Show("Can't load DLL" + vbCrLf + ex.Message)
                    Conn.Close()
                End Try

            Else
                Conn.Close()
            End If


        Catch ex As Exception
            ' Any exception from the checks or the UPDATE ends up here. Only a generic message is
            ' shown, the exception text is dropped, and the connection is left as it was.
            If gLang = "ar" Then
                XtraMessageBox.Show("لا يمكن حفظ السجل")
            Else
                XtraMessageBox.Show("Could not Save Record")
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the warehouse's database again and writes gReq_id into that database's Config row
    ''' for the warehouse. The parameters hide the globals with the same names. It returns the
    ''' number of rows changed: 0 if no Config row matches or if the update throws.
    ''' </summary>
    Function InsertReqId_Private(gWh_ID As String, gReq_id As Long) As Integer
        Dim cmd As New SqlCommand("SELECT db_name FROM h_DataBasesName WHERE wh_id=@wh_id", Conn)
        ' Convert.ToInt32 throws on a non-numeric warehouse id. This happens outside the Try, so
        ' the exception goes back to the caller, whose Catch handles it.
        cmd.Parameters.Add("@wh_id", SqlDbType.Int).Value = Convert.ToInt32(gWh_ID)
        Dim readerDB = cmd.ExecuteReader()

        While readerDB.Read()
            dbName = readerDB.GetString(0)
            gConnString = "Data Source= " & My.Settings.XServer & ";Initial Catalog= " + dbName + " ;User ID=<db-user>;Password=<db-password>;MultipleActiveResultSets=true"
        End While
        readerDB.Close()

        Dim affectedRows As Integer = 0
        Try
            ' This updates an existing Config row and never inserts one, so a warehouse without a
            ' Config row is left unchanged.
            Using insertCommand = New SqlCommand("UPDATE " + dbName + ".dbo. Config SET Req_id = @ReqId WHERE wh_id = @WhId", Conn)
                ' Add Parameters
                insertCommand.Parameters.AddWithValue("@ReqId", gReq_id)
                insertCommand.Parameters.AddWithValue("@WhId", gWh_ID)

                ' Execute the command and return the affected rows
                affectedRows = insertCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Handle any errors
            XtraMessageBox.Show("Error: " & ex.Message)
        Finally
        End Try

        ' A value of 0 can mean either that no row matched or that an error already reported by
        ' the message box occurred.
        Return affectedRows
    End Function


    ''' <summary>
    ''' Refreshes the warehouse id, branch secret, branch code and user id from the combined config
    ''' view in a fixed database. If several rows match, the last one in wh_delivery order wins. If
    ''' none match, the globals keep their old values. Errors are shown and swallowed, so the caller
    ''' carries on with whatever values were already set.
    ''' </summary>
    Private Sub New_Load()
        Try

            Dim sqlquery As SqlCommand = New SqlCommand("SELECT  * FROM [Oblalin1].[dbo].[vCombinedConfig] where wh_id=@wh_id" & " ORDER BY wh_delivery", Conn)
            sqlquery.Parameters.AddWithValue("@wh_id", CStr(gWh_ID))

            Using ds_reader As SqlDataReader = sqlquery.ExecuteReader()
                While ds_reader.Read()
                    ' CType to UInteger throws on text that is negative or not a number. The Catch
                    ' below takes that case.
                    gWh_ID = CType(ds_reader("wh_id").ToString, UInteger)

                    gBranchSecret = ds_reader("BranchSecret").ToString
                    gBranchCode = ds_reader("BranchCode").ToString
                    gUserId = ds_reader("UserId").ToString

                End While
            End Using
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every way of closing the form clears the edited person id and the photo Tag, so the next
    ''' opening starts without them.
    ''' </summary>
    Private Sub frmPerson_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        getPersonId = 0
        PictureBox1.Tag = ""
    End Sub

    ''' <summary>
    ''' Cancel button. It clears the same state as FormClosing before closing the form, and
    ''' FormClosing then clears it a second time.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        getPersonId = 0
        PictureBox1.Tag = ""
        Me.Close()
    End Sub

    Private Sub txtHijriDate_TextChanged(sender As Object, e As EventArgs) Handles txtHijriDate.TextChanged
        ' Turns a Hijri date into a Gregorian yyyy/MM/dd text in txtBirthday on every keystroke.
        ' Text only enters the conversion when it is at least 8 characters long with "/" at
        ' positions 4 and 7. "1410/5/15" fails that test, and it, any other unconverted input and
        ' Gregorian text typed here are copied to txtBirthday unchanged.
        Dim inputDate As String = txtHijriDate.Text.Trim()

        ' Ensure at least 8 characters for the date validation (yyyy/MM/dd)
        If inputDate.Length >= 8 AndAlso inputDate(4) = "/" AndAlso inputDate(7) = "/" Then
            ' Because of the two slash checks, Split gives at least three parts. Extra slashes
            ' give more, and those inputs can only fall through to the raw copy.
            Dim parts As String() = inputDate.Split("/"c)

            ' Try to parse each part of the Hijri date
            Dim year As Integer
            Dim month As Integer
            Dim day As Integer

            ' The year must be between 1318 and 1500, the range UmAlQuraCalendar supports, so the
            ' conversions below receive a supported year. A date on the 29th of month 2 is
            ' converted at once from the parsed numbers, for example 1410/02/29.
            If Integer.TryParse(parts(0), year) AndAlso
               Integer.TryParse(parts(1), month) AndAlso
               Integer.TryParse(parts(2), day) Then

                ' Validate the Hijri year and date range
                If year >= 1318 AndAlso year <= 1500 Then
                    ' Handle Hijri to Gregorian conversion
                    If month = 2 AndAlso day = 29 Then
                        ' Convert using the UmAlQuraCalendar method
                        Dim gregorianDate As DateTime = UmAlQuraCalendarToGregorian(year, month, day)
                        ' The output always has the 10-character yyyy/MM/dd form, so it passes the
                        ' save's birthday length check.
                        txtBirthday.EditValue = gregorianDate.ToString("yyyy/MM/dd") ' Set Gregorian date format
                        Exit Sub
                    End If

                    ' Convert Hijri to Gregorian using UmAlQuraCalendar
                    Dim hijriCalendar As New UmAlQuraCalendar()
                    ' TryParseExact reads the text with invariant culture Gregorian rules only to
                    ' split it into year, month and day. The day is then checked against the Um
                    ' al-Qura length of that month. For example, "1410/05/15" parses to 1410, 5,
                    ' 15 and is then converted as a Hijri date.
                    Dim date1 As DateTime

                    If DateTime.TryParseExact(inputDate, {
                                          "yyyy/MM/dd",
                                          "dd/MM/yyyy",
                                          "MM/dd/yyyy",
                                          "yyyy-MM-dd",
                                          "dd-MM-yyyy",
                                          "MM-dd-yyyy",
                                          "d/M/yyyy",   ' Single-digit month
                                          "yyyy/M/d",   ' Single-digit month
                                          "M/d/yyyy",   ' Single-digit month
                                          "dd-M-yyyy",  ' Single-digit month
                                          "d-MM-yyyy",  ' Single-digit day
                                          "d-M-yyyy",   ' Both single digits
                                          "yyyy-M-d",   ' Single-digit month and day
                                          "yyyy/M/d",   ' Single-digit month and day
                                          "dd/MM/yyyy", ' Forward slash, central zeros
                                          "dd\MM\yyyy", ' Backward slash, central zeros
                                          "d\M\yyyy",   ' Single-digit day and month with backslash
                                          "yyyy\MM\dd", ' Backward slash, central zeros
                                          "yyyy\M\d",   ' Backward slash with single digits
                                          "dd.MM.yyyy", ' Dot as separator, central zeros
                                          "dd.MM.yyyy", ' Added to handle dot separator, if needed
                                          "d.M.yyyy",   ' Dot as separator, single digits for day and month
                                          "yyyy.MM.dd", ' Dot as separator, central zeros
                                          "yyyy.M.d"    ' Dot as separator, single digits
                                      }, CultureInfo.InvariantCulture, DateTimeStyles.None, date1) AndAlso date1.Day <= hijriCalendar.GetDaysInMonth(date1.Year, date1.Month) Then

                        ' Converts the parsed fields, read as a Hijri date, to the Gregorian date
                        ' at midnight.
                        Dim gregorianDate As DateTime = hijriCalendar.ToDateTime(date1.Year, date1.Month, date1.Day, 0, 0, 0, 0)
                        txtBirthday.EditValue = gregorianDate.ToString("yyyy/MM/dd") ' Set Gregorian date format
                        Exit Sub
                    ElseIf parts.Length = 3 AndAlso month >= 1 AndAlso month <= 12 AndAlso day >= 1 AndAlso day <= hijriCalendar.GetDaysInMonth(year, month) Then
                        ' A Hijri day that the Gregorian rules reject is converted from the parsed numbers.
                        txtBirthday.EditValue = hijriCalendar.ToDateTime(year, month, day, 0, 0, 0, 0).ToString("yyyy/MM/dd")
                        ' This branch covers days valid in Hijri but not in the Gregorian month,
                        ' such as 1410/02/30 when that month has 30 days. Gregorian February has
                        ' no 30th, so TryParseExact fails, and the numbers are converted directly.
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' If the date is not valid, set txtBirthday normally
        txtBirthday.EditValue = txtHijriDate.Text
    End Sub

    ''' <summary>
    ''' Converts the given Hijri year, month and day to the Gregorian date at midnight. It throws if
    ''' the day does not exist in that Um al-Qura month.
    ''' </summary>
    Private Function UmAlQuraCalendarToGregorian(hijriYear As Integer, hijriMonth As Integer, hijriDay As Integer) As DateTime
        Dim hijriCalendar As New UmAlQuraCalendar()
        Return hijriCalendar.ToDateTime(hijriYear, hijriMonth, hijriDay, 0, 0, 0, 0)
    End Function
End Class
