' Records bank deposits as rows of h_expense and attaches a receipt picture to each. Load fills
' the category list and the day's grid. It then starts a one-second clipboard poll that takes the
' first copied bitmap, and shows a QR code of the portal upload page for this wh_id. The picture
' can also come from a file dialog, a drag-drop or a server folder listing. Save_BTN_Click
' validates the input and calls SaveIt, which inserts or updates depending on whether Exp_ID holds
' text. SaveImageToDatabase then writes the JPEG and its name, and Upload_Expense pushes every
' pending row to the server.
Imports System.Net
Imports System.Security.Policy
Imports System.Text.RegularExpressions
Imports Zatca.EInvoice.SDK.Contracts
Imports ZXing
Imports ZXing.QrCode
Imports ZXing.QrCode.Internal

Public Class BankForm
    Dim LogPreVal As String = ""
    Dim LogNewVal As String = ""
    ''' <summary>
    ''' Receives the audit entries SaveIt writes after an edit and after each successful save.
    ''' </summary>
    Dim MyLog As New clsLogWatch
    ''' <summary>
    ''' Holds the SQL text of the command being built. SaveIt and PopulateExpCat both overwrite it.
    ''' </summary>
    Dim mQ As String = ""
    Dim OldImage As System.Drawing.Image = Nothing
    Public ImageFileStream As System.IO.FileStream
    ''' <summary>
    ''' Minutes since midnight, taken when the form object is created rather than when it loads. For
    ''' example, 04:30 gives 4*60+30 = 270.
    ''' </summary>
    Dim MySystem_Hour As Integer = (Now.Hour * 60) + Now.Minute
    ''' <summary>
    ''' Set once the clipboard poll has taken a bitmap, and read by the Shown handler.
    ''' </summary>
    Dim imagePasted As Boolean = False
    ''' <summary>
    ''' The document number: gDocPrefix followed by mExp_NoN. SaveIt sets it for a new row and
    ''' SaveImageToDatabase rebuilds it for an edited one, and the image file name is built from it.
    ''' </summary>
    Dim mExp_No As String
    Dim mExp_NoN As Integer
    Private mImagePath As String = ""
    Dim mLastID As Integer = 0


    ''' <summary>
    ''' Renders the given text as a 200 by 200 pixel QR bitmap using ZXing's BarcodeWriter. Width
    ''' and Height are set through QrCodeEncodingOptions.
    ''' </summary>
    Private Function GenerateQRCode(ByVal data As String) As Image
        Dim qrCodeWriter As New ZXing.BarcodeWriter()
        qrCodeWriter.Format = ZXing.BarcodeFormat.QR_CODE
        qrCodeWriter.Options = New ZXing.QrCode.QrCodeEncodingOptions With {
            .Width = 200,
            .Height = 200
        }
        Return qrCodeWriter.Write(data)
    End Function
    ''' <summary>
    ''' The steps run in order. The category list must be filled before CheckBox1 is checked,
    ''' because that check selects list index 3. Any change to Date_DTP.EditValue, including the
    ''' back-dating below, also reloads the grid through Date_DTP_EditValueChanged.
    ''' </summary>
    Private Sub BankForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Date_DTP.EditValue = Date.Now
        PopulateExpCat()
        PopulateGrid()
        ' The tag starts as an empty string because SaveIt writes the tag into exp_image. A file
        ' pick, a drop or an edit later replaces it with a path or address.
        Attach_PIC.Tag = ""
        Attach_PIC.AllowDrop = True

        Try
            ' If the icon file cannot be read, the form keeps its default icon and loading goes
            ' on.
            Me.Icon = New Icon(gIconFile)
        Catch ex As Exception
        End Try
        ' Checking CheckBox1 runs its handler, which selects category index 3 and unchecks the
        ' other three boxes. This makes it the default bank for a new deposit.
        CheckBox1.Checked = True
        ' The date can be edited only when gFlag3 is 1, and grid column 9 only when gFlag2 is 1.
        Date_DTP.Enabled = (gFlag3 = 1)
        GridColumn9.OptionsColumn.AllowEdit = (gFlag2 = 1)
        Try
            ' For gWh_ID 104, a form created at or before minute 300 (05:00) books deposits on the
            ' previous day. At 04:30 the value is 270, so the date moves back one day; at 05:01 it
            ' is 301 and the date stays. Any failure here leaves today's date.
            If gWh_ID = 104 Then
                If MySystem_Hour <= 300 Then
                    Date_DTP.EditValue = Date_DTP.EditValue.AddDays(-1)
                End If
            End If
        Catch ex As Exception

        End Try
        ' The poll runs until a bitmap is found. Only Load starts the timer, so after the first
        ' paste nothing more is taken from the clipboard.
        clipboardTimer.Interval = 1000 ' Check every second
        clipboardTimer.Start()
        Dim wh_id As String = gWh_ID
        ' The QR code encodes the portal's upload.html address with this gWh_ID as the wh_id query
        ' value.
        Dim fileName As String = String.Format(My.Settings.HotelPortalAddress & "upload.html?wh_id={0}", wh_id)

        Dim qrCodeImage As Image = GenerateQRCode(fileName)
        PictureBox1.Image = qrCodeImage

    End Sub
    ''' <summary>
    ''' Returns a 14-digit local timestamp followed by the 32 hex digits of a GUID in "N" format (no
    ''' hyphens), 46 characters in all.
    ''' </summary>
    Private Function GenerateInvoiceId() As String
        ' Generate a unique ID based on current date and time
        Return DateTime.Now.ToString("yyyyMMddHHmmss") & Guid.NewGuid().ToString("N")
    End Function
    ''' <summary>
    ''' Blocks on .Result until the portal's get_photo.php replies, and returns the body as text. A
    ''' non-success status makes EnsureSuccessStatusCode throw. Every failure is rethrown as one
    ''' Exception whose message starts with the fixed prefix.
    ''' </summary>
    Private Function GetPhoto(wh_id As String) As String
        Try
            Dim httpClient As New System.Net.Http.HttpClient()
            Dim response As System.Net.Http.HttpResponseMessage = httpClient.GetAsync($"{My.Settings.HotelPortalAddress}get_photo.php?wh_id={wh_id}").Result
            response.EnsureSuccessStatusCode()
            Return response.Content.ReadAsStringAsync().Result
        Catch ex As Exception
            Throw New Exception("Failed to retrieve image filename: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Attached to each thumbnail in BrowseImagesButton_Click's popup. The thumbnail's parent is
    ''' the FlowLayoutPanel and its grandparent is the popup form, so closing that form ends the
    ''' popup's ShowDialog call.
    ''' </summary>
    Private Sub PictureBox_Click(sender As Object, e As EventArgs)
        ' Get the clicked PictureBox
        Dim clickedPictureBox As PictureBox = DirectCast(sender, PictureBox)

        ' Set the image of Attach_PIC to the clicked PictureBox's image
        Attach_PIC.Image = clickedPictureBox.Image

        ' Close the parent form of the clickedPictureBox
        CType(clickedPictureBox.Parent.Parent, Form).Close()
    End Sub

    ''' <summary>
    ''' Shows the current attachment in a modal FullScreenForm. A click with no image does nothing.
    ''' </summary>
    Private Sub Attach_PIC_Click(sender As Object, e As EventArgs) Handles Attach_PIC.Click
        ' Check if there is an image in the PictureBox
        If Attach_PIC.Image IsNot Nothing Then
            ' Open the full-screen form and pass the image to it
            Dim fullScreenForm As New FullScreenForm(Attach_PIC.Image)
            fullScreenForm.ShowIcon = False
            ' Show the full-screen form
            fullScreenForm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Each tick checks the clipboard for a bitmap. The first one found becomes the attachment and
    ''' the timer stops. The clipboard is then overwritten with the amount text, or cleared, so the
    ''' same picture is not picked up again. If an amount is typed, it is left ready to paste
    ''' elsewhere.
    ''' </summary>
    Private Sub clipboardTimer_Tick(sender As Object, e As EventArgs) Handles clipboardTimer.Tick
        Try
            ' Fetch the image from the clipboard
            Dim data As System.Windows.Forms.IDataObject = Clipboard.GetDataObject()
            If data IsNot Nothing AndAlso data.GetDataPresent(DataFormats.Bitmap) Then
                Dim image As Bitmap = CType(data.GetData(DataFormats.Bitmap), Bitmap)

                ' Show the image in the PictureBox
                Attach_PIC.Image = image

                ' Stop the timer
                clipboardTimer.Stop()

                imagePasted = True
                If Amt_TXT.Text.Length > 0 Then
                    Clipboard.SetText(Amt_TXT.Text)
                Else
                    Clipboard.Clear()
                End If
            End If
        Catch ex As Exception
            ' The timer keeps running after an error, so a clipboard that keeps failing shows this
            ' message on every tick.
            XtraMessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The tick already stops the timer when it takes an image, so this stop only repeats it.
    ''' </summary>
    Private Sub ExpensesFRM_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Check if the image was pasted during form load
        If imagePasted Then
            ' Stop the timer
            clipboardTimer.Stop()
        End If
    End Sub


    ''' <summary>
    ''' A non-empty Exp_ID means the row shown for editing is updated; an empty one means a new row
    ''' is inserted. Conn must already be open, because neither branch opens it. Any exception here
    ''' is shown at the end. Upload_Expense runs after every attempt, successful or not, and sends
    ''' all pending rows.
    ''' </summary>
    Private Sub SaveIt()
        Try

            Dim rowsAffected As Integer = 0
            Dim wh_id_ext As Integer = 0
            ' Always 0 here. The update joins it into the SQL text and the insert passes it as
            ' @exp_receipt.
            Dim receipt As Integer = 0

            If Exp_ID.Text.Length > 0 Then
                mQ = "Update h_expense Set exp_date=@exp_date, exp_amt=@exp_amt, expcat_id=@expcat_id, expcat_id2=@expcat_id2, " & _
                " exp_desc=@exp_desc, exp_image=@exp_image, wh_id_external=@wh_id_external, exp_withvat=@exp_withvat, b_uploaded=@b_uploaded," & _
                " floor_id=@floor_id, exp_receipt=" & receipt & " where exp_id=@exp_id"
                Using cmd As New SqlClient.SqlCommand(mQ, Conn)
                    ' The SqlDbType passed to AddWithValue only becomes the parameter's first
                    ' value. Assigning .Value replaces it, so the sent type follows the assigned
                    ' value. For example, @exp_amt goes as the amount text and @wh_id_external as
                    ' an integer.
                    cmd.Parameters.AddWithValue("@exp_date", SqlDbType.Date).Value = Date_DTP.EditValue
                    cmd.Parameters.AddWithValue("@exp_amt", SqlDbType.Int).Value = Amt_TXT.Text
                    cmd.Parameters.AddWithValue("@expcat_id", SqlDbType.Text).Value = Category_CMB.SelectedValue
                    cmd.Parameters.AddWithValue("@expcat_id2", SqlDbType.Text).Value = 0
                    cmd.Parameters.AddWithValue("@exp_desc", SqlDbType.Text).Value = Desc_TXT.Text
                    cmd.Parameters.AddWithValue("@exp_image", SqlDbType.Text).Value = Attach_PIC.Tag
                    cmd.Parameters.AddWithValue("@wh_id_external", SqlDbType.Date).Value = wh_id_ext
                    cmd.Parameters.AddWithValue("@exp_withvat", SqlDbType.Text).Value = 0
                    cmd.Parameters.AddWithValue("@exp_vatpercent", SqlDbType.Text).Value = gVatRate.ToString
                    cmd.Parameters.AddWithValue("@b_uploaded", 0)
                    ' For gWh_ID 860, Save_BTN_Click has already required a non-zero MyFloorID.
                    ' Other values store floor 0.
                    If gWh_ID = 860 Then
                        cmd.Parameters.AddWithValue("@floor_id", MyFloorID.ToString)
                    Else
                        cmd.Parameters.AddWithValue("@floor_id", 0)
                    End If
                    cmd.Parameters.AddWithValue("@exp_id", Exp_ID.Text)
                    rowsAffected = cmd.ExecuteNonQuery()
                    ' An edit is logged only when LogNewVal holds text.
                    If LogNewVal.Length > 0 Then
                        MyLog.AddLogWatch("شاشة الإيداعات", "تعديل ايداع بنكي", "السند رقم : " & Exp_no.Text & " / البنك : " & CheckBox1.Checked, _
                        LogNewVal, My.Settings.UserName, gWh_ID.ToString)
                    End If
                End Using
                ' Runs after the update even when no row matched. It re-reads exp_non to rebuild
                ' the document number used for the file name.
                SaveImageToDatabase()
            Else
                ' The next number is the highest exp_non in the whole table plus one. On an empty
                ' table MAX returns NULL, its text is empty and Val gives 0, so numbering starts
                ' at 1. If the highest is 41, mExp_NoN becomes 42.
                Using mycom = New SqlClient.SqlCommand("select max(exp_non) as x from h_expense", Conn)
                    mExp_NoN = (Val(mycom.ExecuteScalar.ToString) + 1)
                End Using
                If IsDBNull(mExp_NoN) Then
                    mExp_No = gDocPrefix + "1"
                Else
                    ' Continuing the example, mExp_No is gDocPrefix followed by "42".
                    mExp_No = gDocPrefix + mExp_NoN.ToString
                End If

                ' b_uploaded is written as a literal 0 so that Upload_Expense picks the new row
                ' up.
                mQ = "insert into h_expense (exp_no, exp_non, exp_date, exp_amt, expcat_id, expcat_id2, exp_desc, wh_id, u_id, u_name, u_datetime," & _
                " b_uploaded, wh_id_external, exp_withvat, exp_vatpercent, exp_receipt, city_id, floor_id)" & _
                " values (@exp_no, @exp_non, @exp_date, @exp_amt, @expcat_id, @expcat_id2, @exp_desc, @wh_id, @u_id, @u_name, @u_datetime," & _
                " 0, @wh_id_external, @exp_withvat, @exp_vatpercent, @exp_receipt, @city_id, @floor_id)"
                ' An insert error is swallowed here. rowsAffected then stays 0, so the "could not
                ' be saved" message appears and no image is written.
                Try
                    Using cmd As New SqlClient.SqlCommand(mQ, Conn)
                        cmd.Parameters.AddWithValue("@exp_no", SqlDbType.Text).Value = mExp_No.ToString
                        cmd.Parameters.AddWithValue("@exp_non", SqlDbType.Int).Value = mExp_NoN
                        cmd.Parameters.AddWithValue("@exp_date", SqlDbType.Date).Value = Date_DTP.EditValue
                        cmd.Parameters.AddWithValue("@exp_amt", SqlDbType.Int).Value = Amt_TXT.Text
                        cmd.Parameters.AddWithValue("@expcat_id", SqlDbType.Text).Value = Category_CMB.SelectedValue
                        cmd.Parameters.AddWithValue("@expcat_id2", SqlDbType.Text).Value = 0
                        cmd.Parameters.AddWithValue("@exp_desc", SqlDbType.Text).Value = Desc_TXT.Text
                        cmd.Parameters.AddWithValue("@wh_id", SqlDbType.Int).Value = gWh_ID.ToString
                        cmd.Parameters.AddWithValue("@u_id", SqlDbType.Text).Value = gU_ID.ToString
                        cmd.Parameters.AddWithValue("@u_name", SqlDbType.Text).Value = My.Settings.UserName
                        cmd.Parameters.AddWithValue("@u_datetime", SqlDbType.Date).Value = Date.Now

                        cmd.Parameters.AddWithValue("@wh_id_external", SqlDbType.Int).Value = wh_id_ext
                        cmd.Parameters.AddWithValue("@exp_withvat", SqlDbType.Text).Value = 0
                        cmd.Parameters.AddWithValue("@exp_vatpercent", gVatRate)
                        cmd.Parameters.AddWithValue("@exp_receipt", SqlDbType.Text).Value = receipt
                        cmd.Parameters.AddWithValue("@city_id", SqlDbType.Text).Value = gcity_id.ToString
                        If gWh_ID = 860 Then
                            cmd.Parameters.AddWithValue("@floor_id", MyFloorID.ToString)
                        Else
                            cmd.Parameters.AddWithValue("@floor_id", 0)
                        End If
                        rowsAffected = cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception

                End Try
                ' Called only after a successful insert, so the @@IDENTITY read in
                ' SaveImageToDatabase refers to this row.
                If rowsAffected = 1 Then SaveImageToDatabase()
            End If
            ' On success from either branch, the form logs the description and amount, confirms
            ' the save, clears back to new-record mode and reloads the day's rows.
            If rowsAffected = 1 Then
                MyLog.AddLogWatch("شاشة الايداعات ", "إيداع بنكي", "الوصف : " & Desc_TXT.Text, _
                        "المبلغ : " & Amt_TXT.Text, My.Settings.UserName, gWh_ID.ToString)
                XtraMessageBox.Show(IIf(gLang = "ar", "تم الحفظ", "Saved"))
                ClearForm()
                PopulateGrid()
            Else
                XtraMessageBox.Show(IIf(gLang = "ar", "لا يمكن حفظها", "Could not be Saved"))
            End If
            Upload_Expense()
        Catch ex As Exception
            XtraMessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the attached image as image\exp_&lt;exp_no&gt;.jpeg under the startup folder and
    ''' stores that file name in exp_image. For an edit, mExp_No comes from the edited row's
    ''' exp_non. For a new row it keeps the value SaveIt built.
    ''' </summary>
    Private Sub SaveImageToDatabase()
        Try
            ' With no picture, exp_image keeps whatever SaveIt wrote from Attach_PIC.Tag.
            If Attach_PIC.Image Is Nothing Then Exit Sub
            ' An edit has not computed a document number, so it is rebuilt from the stored exp_non
            ' of the edited row.
            If Exp_ID.Text.Length > 0 Then
                Using mycom = New SqlClient.SqlCommand("select exp_non as x from h_expense where exp_id=@exp_id", Conn)
                    mycom.Parameters.AddWithValue("@exp_id", Exp_ID.Text)
                    mExp_NoN = Val(mycom.ExecuteScalar.ToString)
                End Using
                If IsDBNull(mExp_NoN) Then
                    mExp_No = gDocPrefix + "1"
                Else
                    mExp_No = gDocPrefix + mExp_NoN.ToString
                End If
            Else
                ' SQL Server's @@IDENTITY is the last identity value produced on this connection.
                ' It must run on the same Conn, straight after SaveIt's insert. A NULL result
                ' makes CInt throw, and that is reported by the message below.
                Using command As New SqlClient.SqlCommand("SELECT @@IDENTITY", Conn)

                    mLastID = CInt(command.ExecuteScalar())
                End Using
            End If

            ' With prefix P and number 42, the file is exp_P42.jpeg in the "image" folder under
            ' the startup folder, the same path Upload_Expense later uploads from.
            Dim imageName As String = "exp_" & mExp_No & ".jpeg"
            Dim imagePath As String = IO.Path.Combine(Application.StartupPath, "image", imageName)
            ' When editing, any older file with the same name is removed before the new one is
            ' written.
            If Exp_ID.Text.Length > 0 Then
                If IO.File.Exists(imagePath) Then
                    IO.File.Delete(imagePath)
                End If
            End If


            ' CreateDirectory does nothing when the folder already exists, so the first save on a
            ' machine creates it.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(imagePath))
            ' Always re-encoded as JPEG, whatever format the picture came from (pasted bitmap, PNG
            ' file or downloaded image).
            Attach_PIC.Image.Save(imagePath, Imaging.ImageFormat.Jpeg)


            Using cmd As New SqlClient.SqlCommand("UPDATE h_expense SET exp_image = @image WHERE exp_id = @id", Conn)
                cmd.Parameters.AddWithValue("@image", imageName)
                If Exp_ID.Text.Length > 0 Then
                    cmd.Parameters.AddWithValue("@id", Exp_ID.Text)
                Else
                    cmd.Parameters.AddWithValue("@id", mLastID)
                End If
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads only the rows whose category has ch_id_bank = 1 and whose exp_date equals the picker's
    ''' day. They are ordered by date, then by exp_id descending. The date is written as an
    ''' invariant yyyy/MM/dd literal, and Format with an empty style returns it unchanged. On any
    ''' error the grid keeps its previous data.
    ''' </summary>
    Private Sub PopulateGrid()
        Try
            Dim aSql As String = ""
            aSql = "select b_uploaded, exp_id, exp_date, exp_no, exp_amt, ec.expcat_name, exp_desc, u_name, ec.expcat_id, exp_image from h_expense as e 
                   left outer join h_expcat as ec on e.expcat_id = ec.expcat_id  WHERE ec.ch_id_bank=1
                   and  exp_date = '" & Format((CDate(Date_DTP.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)), "") & "' " & " order by exp_date , exp_id DESC"

            Using cmd As New SqlClient.SqlCommand(aSql, Conn)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Using ds As New DataSet
                        da.Fill(ds)

                        GridControl1.DataSource = ds.Tables(0)
                    End Using
                End Using
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lists the categories with ch_rcpt = 0, sorted by name ("order by 2" is expcat_name). The
    ''' four check boxes select by position in this list, so which category each box picks depends
    ''' on this sort. On an empty result, setting SelectedIndex to 0 throws and the error is
    ''' swallowed.
    ''' </summary>
    Private Sub PopulateExpCat()
        Try
            mQ = "select expcat_id, expcat_name from h_expcat where ch_rcpt = 0 order by 2"
            Dim da As New SqlClient.SqlDataAdapter
            Dim ds As New DataSet
            Using cmd As New SqlClient.SqlCommand(mQ, Conn)
                da.SelectCommand = cmd
                da.Fill(ds)
                With Category_CMB
                    .DataSource = ds.Tables(0)
                    .ValueMember = "expcat_id"
                    .DisplayMember = "expcat_name"
                End With
                da.Dispose()
            End Using
            With Category_CMB
                ' The combo accepts typing and suggests matches taken from the bound item list.
                .DropDownStyle = ComboBoxStyle.DropDown
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .SelectedIndex = 0
            End With
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns the form to new-record mode. The empty Exp_ID makes the next SaveIt insert. Checking
    ''' CheckBox1 reselects category index 3 through its handler.
    ''' </summary>
    Private Sub ClearForm()
        Amt_TXT.Text = ""
        Desc_TXT.Text = ""
        Exp_ID.Text = ""
        Attach_PIC.Image = Nothing
        Attach_PIC.Tag = ""
        CheckBox1.Checked = True
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        Save_BTN.Enabled = (gFlag3 = 1)
    End Sub

    ''' <summary>
    ''' Checks run in order: a floor for gWh_ID 860, a picture unless gFlag2 is 1, a description,
    ''' then a positive amount. The floor check exits before the button is disabled. Each later exit
    ''' turns the button back on.
    ''' </summary>
    Private Sub Save_BTN_Click(sender As Object, e As EventArgs) Handles Save_BTN.Click
        Try
            If gWh_ID = 860 Then
                If MyFloorID = 0 Then
                    MsgBox("يجب اختيارالعمارة التابع لها المحلات")
                    Exit Sub
                End If
            End If

        Catch ex As Exception

        End Try
        ' Disabled while saving so that a second click cannot start another save.
        Save_BTN.Enabled = False
        If gFlag2 <> 1 Then
            If IsNothing(Attach_PIC.Image) Then
                XtraMessageBox.Show(IIf(gLang = "ar", "يجب إرفاق صورة الإيداع", "Picture of the bill must be attached "))
                Save_BTN.Enabled = True
                Exit Sub
            End If
        End If
        If Desc_TXT.Text.ToString.Length < 1 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب أن يكون هناك وصف الإيداع", "There must be some description"))
            Desc_TXT.Focus()
            Save_BTN.Enabled = True
            Exit Sub
        End If
        ' Val reads the leading number of the text: "150" and "150abc" both give 150, while "" or
        ' "abc" give 0 and are rejected.
        If (Val(Amt_TXT.Text.ToString) > 0) Then
            SaveIt()
        Else
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب عليك تسجيل مبلغ الإيداع", "There must be some amount"))
        End If
        Save_BTN.Enabled = True
    End Sub

    ''' <summary>
    ''' Accepts only files of at most 1048576 bytes (1 MiB). A larger file shows a message and
    ''' leaves the attachment unchanged.
    ''' </summary>
    Private Sub SelectFile()
        ' Using OpenFileDialog to choose file
        Try
            Dim openFileDialog As New OpenFileDialog()
            openFileDialog.Filter = "image file (*.jpg, *.jpeg, *.png) | *.jpg; *.jpeg; *.png"

            If openFileDialog.ShowDialog() <> DialogResult.Cancel Then
                Dim fi As New System.IO.FileInfo(openFileDialog.FileName)
                If fi.Length > 1048576 Then
                    MsgBox(IIf(gLang = "ar", "يمكن أن يكون الحد الأقصى لحجم الملف 1 ميغابايت", "Maximum file size can be 1 Mb"))
                Else
                    ' ImageLocation loads the picture from disk. The tag keeps the path, which
                    ' SaveIt stores until SaveImageToDatabase replaces it with the generated file
                    ' name.
                    Attach_PIC.ImageLocation = openFileDialog.FileName
                    Attach_PIC.Tag = openFileDialog.FileName
                End If

            Else ' No file picture
                ' Cancelling the dialog removes the current attachment.
                Attach_PIC.Image = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Bitmap data is used before a file list. For a file drop only the first file is read, and it
    ''' is shown zoomed.
    ''' </summary>
    Private Sub Attach_PIC_DragDrop(sender As Object, e As DragEventArgs) Handles Attach_PIC.DragDrop
        Try
            If e.Data.GetDataPresent(DataFormats.Bitmap) Then
                Dim ImageCopyFromBuffer As Bitmap = e.Data.GetData(DataFormats.Bitmap)
                Attach_PIC.Image = ImageCopyFromBuffer
            ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' Handle file drop
                Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
                If files.Length > 0 Then
                    Dim imagePath As String = files(0)

                    ' Try to load the image
                    Dim image As Image = Image.FromFile(imagePath)

                    ' Set the image to the PictureBox
                    Attach_PIC.SizeMode = PictureBoxSizeMode.Zoom
                    Attach_PIC.Image = image

                    mImagePath = imagePath
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Only a file drag whose first file's extension exactly matches one of these lowercase strings
    ''' gets the Copy effect. Otherwise the effect stays None, so ".JPG" is refused. The tag is set
    ''' to the file path before the extension is checked.
    ''' </summary>
    Private Sub Attach_PIC_DragEnter(sender As Object, e As DragEventArgs) Handles Attach_PIC.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
                Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
                Dim oFileInfo As System.IO.FileInfo
                oFileInfo = New System.IO.FileInfo(files(0))
                Attach_PIC.Tag = oFileInfo.FullName
                If oFileInfo.Extension = ".gif" Or oFileInfo.Extension = ".bmp" Or oFileInfo.Extension = ".jpg" Or oFileInfo.Extension = ".jpeg" Or oFileInfo.Extension = ".png" Then
                    e.Effect = DragDropEffects.Copy
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every change to the amount rewrites the description through SetPurpose, replacing anything
    ''' typed there.
    ''' </summary>
    Private Sub Amt_TXT_TextChanged(sender As Object, e As EventArgs) Handles Amt_TXT.TextChanged
        SetPurpose()
    End Sub

    ''' <summary>
    ''' The four boxes act as a radio group. Checking one selects its category position and unchecks
    ''' the others; unchecking a box does nothing, so all four can end up unchecked. The mapping is
    ''' CheckBox1 to 3, CheckBox2 to 1, CheckBox3 to 0 and CheckBox4 to 2.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            Category_CMB.SelectedIndex = 3
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            Category_CMB.SelectedIndex = 1
            CheckBox1.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Category_CMB.SelectedIndex = 0
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox4.Checked = False
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            Category_CMB.SelectedIndex = 2
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox1.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Runs only when gLang is "ar". It builds the Arabic deposit phrase, the amount, the currency
    ''' word with "#", and the caption of the box mapped to the selected position. For example,
    ''' position 1 and amount 500 end in "500", then the currency word and "#", then CheckBox2's
    ''' caption. Changing the box alone does not rerun it.
    ''' </summary>
    Private Sub SetPurpose()
        Dim myStr As String = ""
        If gLang = "ar" Then 'Arabic
            If Category_CMB.SelectedIndex = 1 Then ' Albilad

                myStr = "ايداع بنكي بمبلغ"
                Desc_TXT.Text = myStr & Amt_TXT.Text & "ريال #" & CheckBox2.Text

            ElseIf Category_CMB.SelectedIndex = 2 Then ' Al-Rajhi

                myStr = "ايداع بنكي بمبلغ"
                Desc_TXT.Text = myStr & Amt_TXT.Text & "ريال #" & CheckBox4.Text

            ElseIf Category_CMB.SelectedIndex = 3 Then ' Alriyadh

                myStr = "ايداع بنكي بمبلغ"
                Desc_TXT.Text = myStr & Amt_TXT.Text & "ريال #" & CheckBox1.Text

            ElseIf Category_CMB.SelectedIndex = 0 Then ' Ahly

                myStr = "ايداع بنكي بمبلغ"
                Desc_TXT.Text = myStr & Amt_TXT.Text & "ريال #" & CheckBox3.Text

            End If
        End If

    End Sub

    ''' <summary>
    ''' Each date change reloads the grid for the new day.
    ''' </summary>
    Private Sub Date_DTP_EditValueChanged(sender As Object, e As EventArgs) Handles Date_DTP.EditValueChanged
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Copies the focused row into the editors. Filling Exp_ID switches the next save to an update.
    ''' The category is matched by id: checking a box sets a list position, then SelectedValue
    ''' selects the exact id. The picture is downloaded from the portal's hotel/upload/files folder.
    ''' Save stays enabled only when gFlag2 is 1.
    ''' </summary>
    Sub EditRecord()
        Try

            Dim rowIndex As Integer = DGV1.FocusedRowHandle
            If Not (rowIndex < 0) Then
                Exp_ID.Text = DGV1.GetFocusedRowCellValue("exp_id")
                Date_DTP.EditValue = Format(CDate(DGV1.GetRowCellValue(rowIndex, "exp_date")).ToString("yyyy/MM/dd"), "")
                Amt_TXT.Text = Val(DGV1.GetRowCellValue(rowIndex, "exp_amt").ToString)

                ' The cell text is compared with a number, so VB converts it: "712" equals 712.
                If DGV1.GetRowCellValue(rowIndex, "expcat_id").ToString = 712 Then 'Ahly
                    CheckBox3.Checked = True
                    Category_CMB.SelectedValue = 712
                End If

                If DGV1.GetRowCellValue(rowIndex, "expcat_id").ToString = 713 Then 'Al-Rajhi
                    CheckBox4.Checked = True
                    Category_CMB.SelectedValue = 713
                End If

                If DGV1.GetRowCellValue(rowIndex, "expcat_id").ToString = 714 Then 'Albilad
                    CheckBox2.Checked = True
                    Category_CMB.SelectedValue = 714
                End If

                If DGV1.GetRowCellValue(rowIndex, "expcat_id").ToString = 715 Then 'Alriyadh
                    CheckBox1.Checked = True
                    Category_CMB.SelectedValue = 715
                End If
                Desc_TXT.Text = DGV1.GetRowCellValue(rowIndex, "exp_desc").ToString
                ' Exp_no shows the document number and is used in the edit log text. It is a
                ' different control from Exp_ID.
                Exp_no.Text = DGV1.GetRowCellValue(rowIndex, "exp_no").ToString

                Try
                    Dim exp_img As String = DGV1.GetRowCellValue(rowIndex, "exp_image").ToString
                    Dim id As String = My.Settings.HotelPortalAddress & "hotel/upload/files/" & exp_img
                    Dim wc As New WebClient()
                    Dim bytes As Byte() = wc.DownloadData(id)
                    Dim ms As New IO.MemoryStream(bytes)
                    Attach_PIC.Image = System.Drawing.Image.FromStream(ms)
                    ' The tag holds the download address. SaveIt writes it to exp_image and
                    ' SaveImageToDatabase then replaces it with the local file name.
                    Attach_PIC.Tag = id

                Catch ex As Exception
                    XtraMessageBox.Show("لم يتم العثور على الصورة في المكان المحدد")
                    Attach_PIC.Image = Nothing

                End Try
            End If
            Exp_no.Visible = True
            If gFlag2 = 1 Then
                Save_BTN.Enabled = True
            Else
                Save_BTN.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' EditRecord catches its own errors, so this catch only deals with failures of the wait form
    ''' itself, closing it if it is still visible.
    ''' </summary>
    Private Sub DGV1_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles DGV1.RowClick
        Try
            MainForm.SplashScreenManager2.ShowWaitForm()
            EditRecord()
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
        End Try
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Close()
    End Sub

    ''' <summary>
    ''' Deletes the focused row after a Yes answer. Conn is opened only if it was closed, and the
    ''' grid row is removed without reloading.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        If DGV1.RowCount <= 0 Then
            Exit Sub
        End If
        Dim result As DialogResult = XtraMessageBox.Show("هل أنت متأكد من حذف السجل؟ ", "تنبيه", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, DevExpress.Utils.DefaultBoolean.True)
        If result = DialogResult.Yes Then

            Try
                Dim cmd As New SqlClient.SqlCommand("DELETE  FROM h_expense WHERE exp_id=@exp_id", Conn)
                cmd.Parameters.AddWithValue("@exp_id", DGV1.GetRowCellValue(DGV1.FocusedRowHandle, "exp_id").ToString)
                Dim wasClosed As Boolean = (Conn.State = ConnectionState.Closed)
                If wasClosed Then
                    Conn.Open()
                End If
                cmd.ExecuteNonQuery()
                ' Conn is returned to the state it had before the delete.
                If wasClosed Then Conn.Close()
                DGV1.DeleteRow(DGV1.FocusedRowHandle)
            Catch ex As Exception
                XtraMessageBox.Show("خطأ في الحذف")
            End Try
        Else
            Exit Sub
        End If

    End Sub

    Private Sub SearchPersonPictureBox_Click(sender As Object, e As EventArgs) Handles SearchPersonPictureBox.Click
        SelectFile()
    End Sub

    ''' <summary>
    ''' Posts the file to uploadimage.php on Address_srvr. It returns False after logging any error.
    ''' After a success it waits 500 ms and pumps window messages before returning True.
    ''' </summary>
    Private Function UploadPic(ByVal p_SourceFile As String) As Boolean
        Try
            My.Computer.Network.UploadFile(p_SourceFile, Address_srvr & "uploadimage.php")
        Catch ex As Exception
            WriteLog(ex.Message)
            Return False
        End Try
        System.Threading.Thread.Sleep(500)
        System.Windows.Forms.Application.DoEvents()
        Return True

    End Function
    ''' <summary>
    ''' Sends each row with b_uploaded 0 or NULL as one GET query string to expense_xmladd.php. A
    ''' row is marked uploaded only when the reply's expense node reads "success" and its picture, if
    ''' any, was sent; otherwise it is left for the next run.
    ''' </summary>
    Private Sub Upload_Expense()

        Dim sql As String
        '============================= exp ==============================================================
        Try
            Dim xml_exp_ID As String = ""
            Dim xml_rec_ID As String = ""

            ' Opens the shared connection if it is closed, and leaves it open afterwards.
            If Conn.State = ConnectionState.Open Then
            Else
                Conn.Open()
            End If
            Dim mCount As UInteger = 0

            Try
                ' Count Number of Records mCount
                Using cmd As New SqlClient.SqlCommand("Select count(*) from h_expense where  b_uploaded=0 or b_uploaded is null", Conn)
                    ' mCount stays 0 on error, so no rows are sent in that run.
                    mCount = cmd.ExecuteScalar
                End Using
            Catch ex As Exception
            End Try

            If mCount > 0 Then ' If Count Exp mCount > 0
                sql = "Select * from h_expense where  b_uploaded=0 or b_uploaded is null order by exp_id "
                Dim cmd As New SqlClient.SqlCommand(sql, Conn)
                Dim cnn As String = Conn.ConnectionString
                ' The update at the end of each row runs on Conn while this reader is still open.
                ' SQL Server allows this only when the connection string enables
                ' MultipleActiveResultSets.
                Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                If dr.HasRows Then
                    While dr.Read()
                        Try
                            Dim exp_id2 As String = IIf(IsDBNull(dr("exp_id")) = True, "", dr("exp_id"))
                            Dim exp_vatpercent As String = IIf(IsDBNull(dr("exp_vatpercent")) = True, "", dr("exp_vatpercent"))
                            Dim exp_no As String = IIf(IsDBNull(dr("exp_no")) = True, "", dr("exp_no"))
                            Dim exp_non As String = IIf(IsDBNull(dr("exp_Non")) = True, "", dr("exp_Non"))
                            ' Dates are sent as yyyy-MM-dd; month 3 and day 7 give "-03-07".
                            Dim exp_date_str As String = CDate(dr("exp_date")).Year.ToString & "-" & Format(CDate(dr("exp_date")).Month, "00") & "-" & Format(CDate(dr("exp_date")).Day, "00")
                            Dim exp_nokey_str As String = "exp_id2=" & exp_id2 & "&exp_vatpercent=" & exp_vatpercent & "&exp_no=" & exp_no & "&exp_non=" & exp_non & "&exp_date=" & exp_date_str
                            Dim exp_desc As String = IIf(IsDBNull(dr("exp_desc")) = True, "", dr("exp_desc"))
                            Dim expcat_id As String = IIf(IsDBNull(dr("expcat_id")) = True, "", dr("expcat_id"))
                            Dim expcat_id2 As String = IIf(IsDBNull(dr("expcat_id2")) = True, "", dr("expcat_id2"))
                            Dim exp_amt As String = IIf(IsDBNull(dr("exp_amt")) = True, "", dr("exp_amt"))
                            Dim exp_vatamt As String = IIf(IsDBNull(dr("exp_vatamt")) = True, "", dr("exp_vatamt"))
                            Dim wh_id As String = IIf(IsDBNull(dr("wh_id")) = True, "", dr("wh_id"))
                            ' Free text such as the description and names is escaped with
                            ' Uri.EscapeDataString, while ids and amounts go in as they are.
                            Dim exp_data_str As String = "&exp_desc=" & Uri.EscapeDataString(exp_desc) & "&expcat_id=" & expcat_id & "&exp_amt=" & exp_amt & "&exp_vatamt=" & exp_vatamt & "&wh_id=" & wh_id
                            Dim u_id As String = IIf(IsDBNull(dr("u_ID")) = True, "", dr("u_ID"))
                            Dim u_name As String = IIf(IsDBNull(dr("u_Name")) = True, "", dr("u_Name"))
                            Dim exp_receipt As String = IIf(IsDBNull(dr("exp_receipt")) = True, "", dr("exp_receipt"))
                            Dim b_uploaded As String = IIf(IsDBNull(dr("b_uploaded")) = True, "0", dr("b_uploaded"))
                            ' The word "Null" is sent when no creation time is stored. A missing
                            ' edit time becomes the all-zero date text.
                            Dim u_datetime As String = "Null"
                            If IsDBNull(dr("u_datetime")) = False Then
                                u_datetime = CDate(dr("u_datetime")).Year.ToString & "-" & Format(CDate(dr("u_datetime")).Month, "00") & "-" & Format(CDate(dr("u_datetime")).Day, "00") & " " & _
                                    Format(CDate(dr("u_datetime")).Hour, "00") & ":" & Format(CDate(dr("u_datetime")).Minute, "00") & ":" & Format(CDate(dr("u_datetime")).Second, "00")
                            End If

                            Dim ue_id As String = IIf(IsDBNull(dr("uE_ID")) = True, "0", dr("uE_ID"))
                            Dim user_str = "&u_id=" & u_id & "&u_name=" & Uri.EscapeDataString(u_name) & "&u_datetime=" & u_datetime & "&ue_id=" & ue_id
                            Dim ue_name As String = IIf(IsDBNull(dr("ue_Name")) = True, "", dr("ue_Name"))
                            Dim ue_datetime As String = "0000-00-00 00:00:00"
                            If IsDBNull(dr("ue_datetime")) = False Then
                                ue_datetime = CDate(dr("ue_datetime")).Year.ToString & "-" & Format(CDate(dr("ue_datetime")).Month, "00") & "-" & Format(CDate(dr("ue_datetime")).Day, "00") & " " & _
                                         Format(CDate(dr("ue_datetime")).Hour, "00") & ":" & Format(CDate(dr("ue_datetime")).Minute, "00") & ":" & Format(CDate(dr("ue_datetime")).Second, "00")
                            End If
                            Dim user_update_str As String = "&ue_name=" + Uri.EscapeDataString(ue_name.Trim) + "&ue_datetime=" + ue_datetime + "&exp_image=" + dr("exp_image") + "&wh_id_external=" + dr("wh_id_external").ToString + "&expcat_id2=" + dr("expcat_id2").ToString
                            Dim exp_withvat As String = IIf(IsDBNull(dr("exp_withvat")) = True, "", dr("exp_withvat"))
                            Dim Exp_sup_name As String = IIf(IsDBNull(dr("Exp_sup_name")) = True, "", dr("Exp_sup_name"))
                            Dim exp_invno As String = IIf(IsDBNull(dr("exp_invno")) = True, "", dr("exp_invno"))
                            Dim exp_vatnum As String = IIf(IsDBNull(dr("exp_vatnum")) = True, "", dr("exp_vatnum"))
                            Dim supplier_str = "&exp_withvat=" & exp_withvat.ToString & "&exp_sup_name=" & Uri.EscapeDataString(Exp_sup_name.ToString) & "&exp_invno=" & Uri.EscapeDataString(exp_invno.ToString) & "&exp_vatnum=" & Uri.EscapeDataString(exp_vatnum.ToString)
                            Dim receipt_str As String = "&exp_receipt=" & exp_receipt & "&gversion=" & gVersion.ToString & "&b_uploaded=" & b_uploaded
                            Dim TotalStr As String = exp_nokey_str & exp_data_str & user_str & user_update_str & supplier_str & receipt_str
                            ' An unescaped '#' would start a URL fragment and cut off the rest of
                            ' the query, so any '#' left in the joined string is encoded.
                            TotalStr = TotalStr.Replace("#", "%23")
                            Dim webClient As New System.Net.WebClient
                            Dim replyXml As New System.Xml.XmlDocument
                            Dim url As String = Address_srvr & "expense_xmladd.php?" & TotalStr
                            ' A plain GET request. A reply that is not XML throws, and that row is
                            ' reported and skipped.
                            replyXml.LoadXml(webClient.DownloadString(url))
                            Dim expenseNodes As System.Xml.XmlNodeList = replyXml.GetElementsByTagName("expenses")
                            Dim picUploaded As Boolean = True
                            ' The picture, if the row names one, is uploaded before the reply is
                            ' examined. Its path matches the one SaveImageToDatabase writes.
                            If dr("exp_image").ToString.Length > 0 Then picUploaded = UploadPic(Application.StartupPath + "\image\" & dr("exp_image"))
                            ' Loop over all results
                            For Each expenseNode As System.Xml.XmlNode In expenseNodes
                                ' Each "expenses" element must contain an "expense" descendant.
                                ' Without one, SelectSingleNode gives Nothing, InnerText throws
                                ' and the row is handled by the catch below.
                                Dim Result As String = expenseNode.SelectSingleNode("descendant::expense").InnerText
                                If Result = "success" AndAlso picUploaded Then
                                    Dim str2 As String = "update h_expense set b_uploaded=1, exp_uploadedat=@exp_uploadedat " &
                        " where exp_id=@exp_id"
                                    Dim cmd2 As New SqlClient.SqlCommand(str2, Conn)
                                    cmd2.Parameters.AddWithValue("@exp_uploadedat", SqlDbType.Int).Value = Date.Now
                                    cmd2.Parameters.AddWithValue("@exp_id", exp_id2.ToString)
                                    Dim rows As Integer = cmd2.ExecuteNonQuery 'Updating the rec
                                ElseIf Result = "fail" Then

                                End If
                            Next
                        Catch ex As Exception
                            ' A failure on one row shows the full exception text, and the loop
                            ' moves on to the next row.
                            System.Windows.Forms.MessageBox.Show(ex.ToString)
                        End Try
                        ' A 500 ms pause after every row, so ten pending rows take at least five
                        ' seconds. DoEvents keeps the form repainting meanwhile.
                        Threading.Thread.Sleep(500)
                        System.Windows.Forms.Application.DoEvents()
                    End While
                End If
                dr.Close()
            Else
            End If

        Catch ex As Exception
            ' Continue without Exit
        End Try
    End Sub

    Private Sub BankForm_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown

    End Sub

    ''' <summary>
    ''' Downloads the HTML listing of the portal's upload_photos folder and keeps the ".jpg" links
    ''' (any case). A name split on "_" needs at least four parts: part 2 must be an integer equal
    ''' to gWh_ID, and part 3 must parse exactly as today's yyyyMMdd. Part 3 must be followed by
    ''' another "_" part, because with only four parts it ends in ".jpg" and fails the exact parse.
    ''' </summary>
    Private Async Sub BrowseImagesButton_Click(sender As Object, e As EventArgs) Handles BrowseImagesButton.Click
        Dim baseUrl As String = My.Settings.HotelPortalAddress & "upload_photos/"

        Try
            ' Retrieve the list of images
            Dim imageFiles As New List(Of String)
            Dim web As New System.Net.WebClient()
            Dim folderContents As String = Await web.DownloadStringTaskAsync(baseUrl)
            Dim regex As New Regex("<a href=""(.*?\.jpg)""", RegexOptions.IgnoreCase)
            Dim matches As MatchCollection = regex.Matches(folderContents)

            For Each match As Match In matches
                Dim fileName As String = match.Groups(1).Value
                Dim fileNameOnly As String = IO.Path.GetFileName(fileName)

                ' Extract file name information
                Dim fileNameParts As String() = fileNameOnly.Split("_"c)
                If fileNameParts.Length >= 4 Then

                    Dim today As Date = Date.Now
                    Dim wh_id As Integer
                    Dim fileDate As Date
                    If Integer.TryParse(fileNameParts(2), wh_id) AndAlso Date.TryParseExact(fileNameParts(3), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fileDate) Then
                        If wh_id = gWh_ID AndAlso fileDate.Date = today.Date Then
                            imageFiles.Add(baseUrl & fileNameOnly)
                        End If
                    End If
                End If
            Next

            ' With no match the method returns after an information message and opens no popup.
            If imageFiles.Count = 0 Then
                MessageBox.Show("No images found for your Hotel on server Today..", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' Builds a scrolling 800 by 600 popup of 300 by 200 thumbnails. Each loads from its
            ' URL and, when clicked, becomes the attachment through PictureBox_Click.
            Dim popupForm As New Form()
            popupForm.Text = "Select Image"
            popupForm.Size = New Size(800, 600)
            popupForm.ShowIcon = False

            Dim flowLayoutPanel As New FlowLayoutPanel()
            flowLayoutPanel.Dock = DockStyle.Fill
            flowLayoutPanel.AutoScroll = True

            For Each imageFile As String In imageFiles
                Dim pictureBox As New PictureBox()
                pictureBox.SizeMode = PictureBoxSizeMode.Zoom
                pictureBox.ImageLocation = imageFile
                pictureBox.Width = 300
                pictureBox.Height = 200
                AddHandler pictureBox.Click, AddressOf PictureBox_Click
                flowLayoutPanel.Controls.Add(pictureBox)
            Next

            popupForm.Controls.Add(flowLayoutPanel)
            Dim attachPICLocation As Point = Me.Attach_PIC.PointToScreen(Point.Empty)
            ' The position is 800 pixels (the popup's width) left of Attach_PIC's top-left screen
            ' corner, at the same height.
            popupForm.Location = New Point(attachPICLocation.X - popupForm.Width, attachPICLocation.Y)

            popupForm.ShowDialog()
        Catch ex As Exception
            XtraMessageBox.Show("Failed to retrieve image filenames: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Reruns the whole load sequence: date, categories, grid, default bank, clipboard poll and QR
    ''' code. Form fields such as imagePasted keep their values.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        BankForm_Load(Nothing, Nothing)
    End Sub
End Class
