' Records expenses in the h_expense table, attaches a receipt image to each one, and then sends
' rows that are not yet uploaded to a web endpoint. On load the form fills the category list and
' the grid for the chosen day. It also starts polling the clipboard and shows a QR code for the
' portal upload page. Save_BTN_Click checks the input and calls SaveIt, which updates the row when
' Exp_ID holds text and inserts a new one otherwise. SaveImageToDatabase then writes the picture
' to the local image folder, and Upload_Expense pushes every pending row. These steps share the
' Conn connection, Attach_PIC's Image and Tag, and the mExp_No, mExp_NoN and mLastID fields, so
' SaveIt must run before SaveImageToDatabase.
Imports Microsoft.SqlServer
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports TassheelQRLib
Imports ZXing
Imports System.Xml
Imports System.Net
Imports System.Data
Imports System.Text
Imports System.Net.Mail
Imports DevExpress.XtraEditors

Public Class ExpensesFRM
    ''' <summary>
    ''' Only LogNewVal is read in the shown code. The edit log entry in SaveIt is written only when
    ''' it is non-empty, and the success log entry passes it on as it is.
    ''' </summary>
    Dim LogPreVal As String = "", LogNewVal As String = ""
    Dim MyLog As New clsLogWatch
    ''' <summary>
    ''' Holds the SQL text built by SaveIt. PopulateExpCat declares its own local mQ, which hides
    ''' this field inside that method.
    ''' </summary>
    Private mQ As String = ""
    Dim OldImage As Image = Nothing
    Public ImageFileStream As FileStream
    ''' <summary>
    ''' Minutes since midnight, taken when the form instance is created rather than in Load. For
    ''' example, 04:30 gives 4*60+30 = 270. Load compares this value with 300 to decide whether the
    ''' default expense date moves back a day.
    ''' </summary>
    Dim MySystem_Hour As Integer = Now.Hour * 60 + Now.Minute
    ''' <summary>
    ''' Set by clipboardTimer_Tick when a bitmap is taken from the clipboard, and read in
    ''' ExpensesFRM_Shown.
    ''' </summary>
    Dim imagePasted As Boolean = False
    ''' <summary>
    ''' mExp_No is the document number text (gDocPrefix followed by the counter) and mExp_NoN is its
    ''' numeric counter. SaveIt sets both on the insert path, and SaveImageToDatabase reuses them
    ''' there to name the image file. On the update path SaveImageToDatabase sets them again from
    ''' the edited row.
    ''' </summary>
    Dim mExp_No As String
    Dim mExp_NoN As Integer
    ''' <summary>
    ''' Encodes the given text as a 200x200 pixel QR code with the ZXing BarcodeWriter and returns
    ''' the image. Load uses it to show the upload link.
    ''' </summary>
    Private Function GenerateQRCode(data As String) As Image
        Dim writer As New BarcodeWriter()
        writer.Format = BarcodeFormat.QR_CODE
        writer.Options = New ZXing.QrCode.QrCodeEncodingOptions With {
            .Width = 200,
            .Height = 200
        }
        Return writer.Write(data)
    End Function
    Private Sub ExpensesFRM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Date_DTP sets both the date stored on new rows and the single day that PopulateGrid
        ' lists. The renewal start and end dates also default to today.
        Date_DTP.EditValue = System.DateTime.Now
        Dtp_start.EditValue = System.DateTime.Now
        Dtp_end.EditValue = System.DateTime.Now
        ' PopulateExpCat sets the category to 17. Through Category_CMB_EditValueChanged this hides
        ' GroupControl1, because 17 is not greater than 17.
        PopulateExpCat()
        PopulateGrid()
        ' Tag holds the source path or URL of the attached picture, and an empty string means
        ' none. SaveIt writes Tag into exp_image on update, and SaveImageToDatabase then replaces
        ' it with the saved file name when an image is present.
        Attach_PIC.Tag = ""
        Attach_PIC.AllowDrop = True
        Try
            ' A missing or unreadable icon file is ignored, so the form still opens.
            Me.Icon = New Icon(gIconFile)
        Catch ex As Exception

        End Try
        ' The expense date can be changed only when gFlag3 is 1. Grid column 9 can be edited only
        ' when gFlag2 is 1.
        Date_DTP.Enabled = gFlag3 = 1
        GridColumn9.OptionsColumn.AllowEdit = (gFlag2 = 1)
        Try
            ' When gWh_ID is 104, a form opened at or before 300 minutes past midnight (05:00)
            ' defaults to the previous day. For example, 02:15 gives 135, so the date becomes
            ' yesterday, while 06:00 gives 360 and the date stays today. A failure here is ignored
            ' and keeps today's date.
            If gWh_ID = 104 Then
                If MySystem_Hour > 300 Then

                Else
                    Date_DTP.EditValue = Date_DTP.EditValue.AddDays(-1)
                End If
            End If
        Catch ex As Exception

        End Try
        ' Checks the clipboard once a second until a bitmap turns up; the tick handler then stops
        ' the timer.
        clipboardTimer.Interval = 1000
        clipboardTimer.Start()

        ' The encoded link is PortalAddress followed by upload.html?wh_id= and the current gWh_ID.
        ' For example, a gWh_ID of 104 ends the link with upload.html?wh_id=104.
        Dim hotelID As String = CStr(gWh_ID)
        ' Format the URL with the hotel ID parameter
        Dim uploadLink As String = $"{My.Settings.PortalAddress}upload.html?wh_id={hotelID}"
        ' Generate the QR code
        Dim qrCodeImage As Image = GenerateQRCode(uploadLink)
        ' Display the QR code in the PictureBox
        PictureBox1.Image = qrCodeImage
    End Sub
    ''' <summary>
    ''' Builds an id from the local time as a 14-digit yyyyMMddHHmmss stamp, followed by a GUID in
    ''' "N" format (32 hex digits, no hyphens). The result is 46 characters long.
    ''' </summary>
    Private Function GenerateInvoiceId() As String
        Dim invoiceIdTimestamp = DateTime.Now.ToString("yyyyMMddHHmmss")
        Dim invoiceIdGuidPart = Guid.NewGuid().ToString("N")
        Return invoiceIdTimestamp + invoiceIdGuidPart
    End Function

    ''' <summary>
    ''' Sends a blocking GET to get_photo.php for the given id and returns the response body as
    ''' text. A non-success status, or any other failure, is rethrown as a new exception whose
    ''' message includes the original one.
    ''' </summary>
    Private Function GetPhoto(wh_id As String) As String
        Try
            Dim client As New System.Net.Http.HttpClient()
            Dim response As System.Net.Http.HttpResponseMessage = client.GetAsync($"{My.Settings.PortalAddress}get_photo.php?wh_id={wh_id}").Result
            response.EnsureSuccessStatusCode()
            Return response.Content.ReadAsStringAsync().Result
        Catch ex As Exception
            Throw New Exception("Failed to retrieve image filename: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Attached to each thumbnail built by BrowseImagesButton_Click. The thumbnail's parent is the
    ''' FlowLayoutPanel and that panel's parent is the thumbnails form. Closing that form ends its
    ''' ShowDialog call, so control returns to the browse handler.
    ''' </summary>
    Private Sub PictureBox_Click(sender As Object, e As EventArgs)
        ' Handle click event of images in the FlowLayoutPanel
        Dim clickedPictureBox As PictureBox = CType(sender, PictureBox)

        ' Display the clicked image in Attach_PIC
        Attach_PIC.Image = clickedPictureBox.Image

        ' Close the form that displays the images
        CType(clickedPictureBox.Parent.Parent, Form).Close()
    End Sub
    ''' <summary>
    ''' Opens a modal full-screen view of the attached picture, and does nothing when no picture is
    ''' attached.
    ''' </summary>
    Private Sub Attach_PIC_Click(sender As Object, e As EventArgs) Handles Attach_PIC.Click
        If Attach_PIC.Image IsNot Nothing Then
            Dim fullScreenForm As New FullScreenForm(Attach_PIC.Image)
            fullScreenForm.ShowIcon = False
            fullScreenForm.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' When the clipboard holds a bitmap, it becomes the attachment, the timer stops and
    ''' imagePasted is set. The clipboard is then overwritten with Amt_TXT's text, or cleared when
    ''' that text is empty, so the bitmap no longer sits on it.
    ''' </summary>
    Private Sub clipboardTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clipboardTimer.Tick
        Try
            Dim data As IDataObject = Clipboard.GetDataObject()
            ' Check if the clipboard contains an image
            If data IsNot Nothing AndAlso data.GetDataPresent(DataFormats.Bitmap) Then
                ' Get the image from the clipboard
                Dim img As Bitmap = CType(data.GetData(DataFormats.Bitmap), Bitmap)

                ' Display the image in the PictureBox
                Attach_PIC.Image = img

                ' Stop the timer after getting the image
                clipboardTimer.Stop()
                imagePasted = True
                If Amt_TXT.Text.Length > 0 Then
                    Clipboard.SetText(Amt_TXT.Text)
                Else
                    Clipboard.Clear()
                End If
            End If
        Catch ex As Exception
            ' Errors are shown in a message box. The timer is not stopped on this path, so it
            ' keeps polling.
            XtraMessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses between update and insert by whether Exp_ID holds text, which EditRecord fills and
    ''' ClearForm empties. MyStoreNo and MyRcptnum stay 0 and are written to wh_id_external and
    ''' exp_receipt. Only MyCount = 1 counts as success, which triggers the success message,
    ''' ClearForm and a grid reload. Upload_Expense runs after every attempt, whatever its result.
    ''' </summary>
    Private Sub SaveIt()

        Try
            Dim MyCount As Integer = 0
            Dim MyStoreNo As Integer = 0
            Dim MyRcptnum As Integer = 0
            ' Conn is shared across the form, and btnDelete_Click closes it after a delete, so it
            ' is reopened here when needed.
            If Conn.State = ConnectionState.Closed Then Conn.Open()
            If Exp_ID.Text.Length > 0 Then
                'update

                mQ = "Update h_expense Set " & _
                    "exp_date=@exp_date, " & _
                    "exp_amt=@exp_amt, " & _
                    "expcat_id=@expcat_id, " & _
                    "expcat_id2=@expcat_id2, " & _
                    " exp_desc=@exp_desc, " & _
                    "exp_image=@exp_image, " & _
                    "wh_id_external=@wh_id_external, " & _
                    "exp_withvat=@exp_withvat, " & _
                    "b_uploaded=@b_uploaded, " & _
                    "StartDate_renew=@StartDate_renew, " & _
                    "EndDate_renew=@EndDate_renew, " & _
                    "floor_id=@floor_id, " & _
                    "exp_receipt=" & MyRcptnum & " where exp_id=@exp_id"
                Using MyCom As New SqlClient.SqlCommand(mQ, Conn)
                    ' The SqlDbType passed to AddWithValue only becomes the parameter's first
                    ' value. The .Value assignment on the same line replaces it straight away with
                    ' the real value.
                    MyCom.Parameters.AddWithValue("@exp_date", SqlDbType.Date).Value = Date_DTP.EditValue
                    MyCom.Parameters.AddWithValue("@exp_amt", SqlDbType.Int).Value = Amt_TXT.Text
                    MyCom.Parameters.AddWithValue("@expcat_id", SqlDbType.Text).Value = Category_CMB.EditValue
                    MyCom.Parameters.AddWithValue("@expcat_id2", SqlDbType.Text).Value = 0
                    Dim NewexpDESC As String = Desc_TXT.Text
                    ' CRLF is replaced first so that a Windows line break turns into one slash.
                    ' For example, "a" CRLF "b" becomes "a/b"; replacing vbCr first would leave
                    ' "a//b". Lone CR or LF characters are then replaced separately.
                    NewexpDESC = NewexpDESC.Replace(vbCrLf, "/")
                    NewexpDESC = NewexpDESC.Replace(vbCr, "/")
                    NewexpDESC = NewexpDESC.Replace(vbLf, "/")
                    MyCom.Parameters.AddWithValue("@exp_desc", SqlDbType.Text).Value = NewexpDESC
                    ' Writes the source path or URL kept in Tag. After this command,
                    ' SaveImageToDatabase overwrites exp_image with the local file name when a
                    ' picture is attached.
                    MyCom.Parameters.AddWithValue("@exp_image", SqlDbType.Text).Value = Attach_PIC.Tag
                    MyCom.Parameters.AddWithValue("@wh_id_external", SqlDbType.Date).Value = MyStoreNo
                    MyCom.Parameters.AddWithValue("@exp_withvat", SqlDbType.Text).Value = 0
                    MyCom.Parameters.AddWithValue("@exp_vatpercent", SqlDbType.Text).Value = gVatRate.ToString
                    MyCom.Parameters.AddWithValue("@b_uploaded", 0)
                    ' Category 17 stores NULL renewal dates, and every other category stores the
                    ' Dtp_start and Dtp_end values. GroupControl1, shown only for ids above 17,
                    ' holds these date pickers for the user.
                    If Category_CMB.EditValue <> 17 Then
                        MyCom.Parameters.AddWithValue("@StartDate_renew", SqlDbType.Date).Value = Dtp_start.EditValue
                        MyCom.Parameters.AddWithValue("@EndDate_renew", SqlDbType.Date).Value = Dtp_end.EditValue
                    Else
                        MyCom.Parameters.AddWithValue("@StartDate_renew", SqlDbType.Date).Value = DBNull.Value
                        MyCom.Parameters.AddWithValue("@EndDate_renew", SqlDbType.Date).Value = DBNull.Value
                    End If
                    ' floor_id is taken from MyFloorID only when gWh_ID is 860, and is 0
                    ' otherwise. Save_BTN_Click refuses to save for 860 while MyFloorID is still
                    ' 0.
                    If gWh_ID = 860 Then
                        MyCom.Parameters.AddWithValue("@floor_id", MyFloorID.ToString)
                    Else
                        MyCom.Parameters.AddWithValue("@floor_id", 0)
                    End If
                    MyCom.Parameters.AddWithValue("@exp_id", Exp_ID.Text)
                    MyCount = MyCom.ExecuteNonQuery()
                    ' The edit log entry is written only when LogNewVal is non-empty. It runs
                    ' whether or not the update matched a row.
                    If LogNewVal.Length > 0 Then MyLog.AddLogWatch("شاشة المصروفات", "تعديل مصروف", "السند رقم : " & Exp_no.Text & " / الفئة : " & Category_CMB.Text, LogNewVal, My.Settings.UserName, gWh_ID.ToString)
                End Using
                ' On the update path the image step runs even when no row was updated, unlike the
                ' insert path below.
                SaveImageToDatabase()
            Else
                ' The next number is the largest exp_non in the whole table plus one, across all
                ' gWh_ID values. On an empty table MAX returns NULL, which becomes "" after
                ' ToString, then Val gives 0 and the counter becomes 1. If the current maximum is
                ' 57, the new row gets 58 and exp_no becomes gDocPrefix followed by 58.
                Using mycom As New SqlClient.SqlCommand("select max(exp_non) as x from h_expense", Conn)
                    mExp_NoN = Val(mycom.ExecuteScalar.ToString) + 1
                End Using
                If IsDBNull(mExp_NoN) Then
                    mExp_No = gDocPrefix + "1"
                Else
                    mExp_No = gDocPrefix + mExp_NoN.ToString
                End If
                 ' b_uploaded is written as the literal 0 so that Upload_Expense picks up the new
                 ' row.
                 mQ = "insert into h_expense (exp_no, exp_non, exp_date, exp_amt, expcat_id, expcat_id2, exp_desc, wh_id, u_id, u_name, u_datetime, b_uploaded, wh_id_external, exp_withvat, exp_vatpercent, exp_receipt, StartDate_renew, EndDate_renew, city_id, floor_id)  values (@exp_no, @exp_non, @exp_date, @exp_amt, @expcat_id, @expcat_id2, @exp_desc, @wh_id, @u_id, @u_name, @u_datetime, 0, @wh_id_external, @exp_withvat, @exp_vatpercent, @exp_receipt, @StartDate_renew, @EndDate_renew, @city_id, @floor_id)"
                ' Any insert error is swallowed here. MyCount then stays 0, so the user sees the
                ' "Could not be Saved" message.
                Try
                    Using mycom As New SqlClient.SqlCommand(mQ, Conn)
                        mycom.Parameters.AddWithValue("@exp_no", SqlDbType.Text).Value = mExp_No.ToString
                        mycom.Parameters.AddWithValue("@exp_non", SqlDbType.Int).Value = mExp_NoN
                        mycom.Parameters.AddWithValue("@exp_date", SqlDbType.Date).Value = Date_DTP.EditValue
                        mycom.Parameters.AddWithValue("@exp_amt", SqlDbType.Int).Value = Amt_TXT.Text
                        mycom.Parameters.AddWithValue("@expcat_id", SqlDbType.Text).Value = Category_CMB.EditValue
                        mycom.Parameters.AddWithValue("@expcat_id2", SqlDbType.Text).Value = 0
                        ' Replace carriage return and line feed characters with slashes
                        Dim NewexpDESC As String = Desc_TXT.Text
                        NewexpDESC = NewexpDESC.Replace(vbCrLf, "/")
                        NewexpDESC = NewexpDESC.Replace(vbCr, "/")
                        NewexpDESC = NewexpDESC.Replace(vbLf, "/")
                        mycom.Parameters.AddWithValue("@exp_desc", SqlDbType.Text).Value = NewexpDESC
                        mycom.Parameters.AddWithValue("@wh_id", SqlDbType.Int).Value = gWh_ID.ToString
                        mycom.Parameters.AddWithValue("@u_id", SqlDbType.Text).Value = gU_ID.ToString
                        ' u_name comes from the ConfirmUser setting, while the log calls use the
                        ' UserName setting.
                        mycom.Parameters.AddWithValue("@u_name", SqlDbType.Text).Value = My.Settings.ConfirmUser
                        mycom.Parameters.AddWithValue("@u_datetime", SqlDbType.Date).Value = Date.Now
                        mycom.Parameters.AddWithValue("@wh_id_external", SqlDbType.Int).Value = MyStoreNo
                        mycom.Parameters.AddWithValue("@exp_withvat", SqlDbType.Text).Value = 0
                        mycom.Parameters.AddWithValue("@exp_vatpercent", gVatRate)
                        mycom.Parameters.AddWithValue("@exp_receipt", SqlDbType.Text).Value = MyRcptnum
                        If Category_CMB.EditValue <> 17 Then
                            mycom.Parameters.AddWithValue("@StartDate_renew", SqlDbType.Date).Value = Dtp_start.EditValue
                            mycom.Parameters.AddWithValue("@EndDate_renew", SqlDbType.Date).Value = Dtp_end.EditValue
                        Else
                            mycom.Parameters.AddWithValue("@StartDate_renew", SqlDbType.Date).Value = DBNull.Value
                            mycom.Parameters.AddWithValue("@EndDate_renew", SqlDbType.Date).Value = DBNull.Value
                        End If
                        mycom.Parameters.AddWithValue("@city_id", SqlDbType.Text).Value = gcity_id.ToString
                        If gWh_ID = 860 Then
                            mycom.Parameters.AddWithValue("@floor_id", MyFloorID.ToString)
                        Else
                            mycom.Parameters.AddWithValue("@floor_id", 0)
                        End If

                        MyCount = mycom.ExecuteNonQuery()
                    End Using
                Catch ex As Exception

                End Try

                ' The image is saved only after a successful insert, because SaveImageToDatabase
                ' finds the new row through @@IDENTITY on this connection.
                If MyCount = 1 Then SaveImageToDatabase()
            End If
            If MyCount = 1 Then
                ' This success log entry is written after either branch. On the update path it
                ' follows the edit log entry written above.
                MyLog.AddLogWatch("شاشة المصروفات", "تسجيل مصروف جديد", "السند رقم : " & Exp_no.Text & " / الفئة : " & Category_CMB.Text, LogNewVal, My.Settings.UserName, gWh_ID.ToString)
                XtraMessageBox.Show(IIf(gLang = "ar", "تم الحفظ", "Saved"))
                ' ClearForm empties Exp_ID, so the next save inserts a new row.
                ClearForm()
                PopulateGrid()
            Else
                XtraMessageBox.Show(IIf(gLang = "ar", "للاسف لم تتم عملية الحفظ", "Could not be Saved"))
            End If
            ' Sends every pending row in the table, not just the one saved here, and runs even
            ' when the save failed.
            Upload_Expense()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when no picture is attached. The picture is re-encoded as JPEG into the image
    ''' folder under the application's startup path, named exp_ followed by mExp_No and .jpeg, and
    ''' exp_image is then set to the file name alone. Upload_Expense later finds the file again by
    ''' that name in the same folder. Errors are only shown, and by then the expense row is already
    ''' committed.
    ''' </summary>
    Private Sub SaveImageToDatabase()
        Try
            If Attach_PIC.Image Is Nothing Then Exit Sub
            If Exp_ID.Text.Length > 0 Then
                'update
                Using mycom As New SqlClient.SqlCommand("select exp_non from h_expense where exp_id=@exp_id", Conn)
                    ' On the update path the name comes from the edited row's own exp_non. For
                    ' example, exp_non 42 gives exp_<gDocPrefix>42.jpeg.
                    mycom.Parameters.AddWithValue("@exp_id", Exp_ID.Text)
                    mExp_NoN = Val(mycom.ExecuteScalar.ToString)
                End Using
                If IsDBNull(mExp_NoN) Then
                    mExp_No = gDocPrefix + "1"
                Else
                    mExp_No = gDocPrefix + mExp_NoN.ToString
                End If

            Else
                ' @@IDENTITY returns the last identity value created on this connection's session,
                ' so it has to run on Conn straight after SaveIt's insert. On this path the file
                ' name uses the mExp_No that SaveIt left behind.
                Using mycom As New SqlClient.SqlCommand("SELECT @@IDENTITY", Conn)
                    mLastID = mycom.ExecuteScalar()
                End Using
            End If

            Dim newFileName As String = "exp_" & mExp_No & ".jpeg"
            Dim newFilePath As String = IO.Path.Combine(Application.StartupPath, "image", newFileName)
            ' Delete the existing file if it exists
            If Exp_ID.Text.Length > 0 Then
                ' Only on update is an existing file with the same name deleted first, so the
                ' edited row's image replaces the old one.
                If IO.File.Exists(newFilePath) Then
                    IO.File.Delete(newFilePath)
                End If
            End If
            ' Save the image to the specified path
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(newFilePath))
            ' The picture may have come from a file, a drop, the clipboard or a portal download.
            ' All of them are written out as JPEG here.
            Attach_PIC.Image.Save(newFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)

            ' Store the image filename in the database
            Using mycom As New SqlClient.SqlCommand("UPDATE h_expense SET exp_image = @image WHERE exp_id = @id", Conn)
                mycom.Parameters.AddWithValue("@image", newFileName)
                If Exp_ID.Text.Length > 0 Then
                    mycom.Parameters.AddWithValue("@id", Exp_ID.Text)
                Else
                    mycom.Parameters.AddWithValue("@id", mLastID)
                End If

                mycom.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the rows for the one day in Date_DTP, with the time part removed, together with
    ''' category names. Categories 712 to 715 are left out. Because the WHERE clause tests
    ''' ec.expcat_id, rows with no matching category are also dropped: NOT IN on NULL is not true.
    ''' Rows are sorted by date, then by exp_id in descending order. Any failure leaves the grid as
    ''' it was.
    ''' </summary>
    Private Sub PopulateGrid()
        Try
            Dim MyQuery As String = ""
            MyQuery = "select b_uploaded, exp_id, exp_date, exp_no, exp_amt, ec.expcat_name, exp_desc, u_name, ec.expcat_id, exp_image, StartDate_renew, EndDate_renew from h_expense as e 
                   left outer join h_expcat as ec on e.expcat_id = ec.expcat_id  WHERE ec.expcat_id NOT IN (712,713,714,715)
                   and  exp_date = @exp_date  order by exp_date , exp_id DESC"

            Using myCMD As New SqlCommand(MyQuery, Conn)
                myCMD.Parameters.AddWithValue("@exp_date", CDate(Date_DTP.EditValue).Date)
                Using myDa As New SqlDataAdapter(myCMD)
                    Using ds As New DataSet
                        myDa.Fill(ds)
                        GridControl1.DataSource = ds.Tables(0)
                    End Using
                End Using
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the categories whose ch_rcpt and ch_id_bank are both 0, sorted by name (column 2). The
    ''' id column is hidden and headers are turned off, so only names appear. Both language branches
    ''' bind the same members. Failures leave the list unchanged.
    ''' </summary>
    Private Sub PopulateExpCat()
        Try
            Dim mQ As String = "select expcat_id, expcat_name from h_expcat where ch_rcpt = 0 AND ch_id_bank=0 order by 2"
            Dim da As New SqlClient.SqlDataAdapter(mQ, Conn)
            Dim dtSource As New DataTable

            da.Fill(dtSource)
            Category_CMB.Properties.DataSource = dtSource
            If gLang = "ar" Then
                Category_CMB.Properties.ValueMember = "expcat_id"
                Category_CMB.Properties.DisplayMember = "expcat_name"
            Else
                Category_CMB.Properties.ValueMember = "expcat_id"
                Category_CMB.Properties.DisplayMember = "expcat_name"
            End If
            ' Sets the default category to 17 on every call, including each ClearForm. This resets
            ' the category choice and hides GroupControl1.
            Category_CMB.EditValue = 17
            Category_CMB.Properties.View.PopulateColumns(dtSource)
            Category_CMB.Properties.View.Columns("expcat_id").Visible = False
            Category_CMB.Properties.View.Columns("expcat_name").Visible = True
            Category_CMB.Properties.View.OptionsView.ShowColumnHeaders = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets the editor for a new entry. With Exp_ID empty, the next SaveIt inserts. Date_DTP is
    ''' not reset, so the grid stays on the same day.
    ''' </summary>
    Private Sub ClearForm()
        Amt_TXT.Text = ""
        Desc_TXT.Text = ""
        Exp_ID.Text = ""
        Attach_PIC.Image = Nothing
        Attach_PIC.Tag = ""
        PopulateExpCat()
        Dtp_start.EditValue = System.DateTime.Now
        Dtp_end.EditValue = System.DateTime.Now
        ' The button is enabled here only when gFlag3 is 1.
        Save_BTN.Enabled = (gFlag3 = 1)
    End Sub
    ''' <summary>
    ''' Checks run in this order: a floor must be chosen for gWh_ID 860, a picture is required
    ''' unless gFlag2 is 1, the description must not be empty, a category other than 17 must be
    ''' confirmed, and the amount must be positive. Each early exit shown here re-enables the
    ''' button, except the floor check, which exits before it is disabled.
    ''' </summary>
    Private Sub Save_BTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save_BTN.Click
        Try
            If gWh_ID = 860 Then
                If MyFloorID = 0 Then
                    MsgBox("يجب اختيارالعمارة التابع لها المحلات")
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try
        ' Disabled while the checks and the save run.
        Save_BTN.Enabled = False
        If gFlag2 = 1 Then
        Else
            If IsNothing(Attach_PIC.Image) Then
                XtraMessageBox.Show(IIf(gLang = "ar", "يجب إرفاق صورة الفاتورة", "Picture of the bill must be attached "))
                Save_BTN.Enabled = True
                Exit Sub
            End If
        End If

        If Desc_TXT.Text.ToString.Length < 1 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب أن يكون هناك وصف للمصروف", "There must be some description"))
            Desc_TXT.Focus()
            Save_BTN.Enabled = True
            Exit Sub
        End If

        ' Any category other than the default 17 needs a Yes answer to go on. The default button
        ' is the second one (No), so pressing Enter cancels.
        If Category_CMB.EditValue <> 17 Then
            Dim dr As New DialogResult
            dr = XtraMessageBox.Show("هل نوع المصروف مطابق فعلا عما تم تسجيله في صندوق الوصف؟", "تنبيه", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If dr = System.Windows.Forms.DialogResult.Yes Then
            Else
                Category_CMB.Focus()
                Save_BTN.Enabled = True
                Exit Sub
            End If
        End If

        ' Val reads the leading number from the text. For example, "12abc" gives 12 and is
        ' accepted, while "abc" gives 0 and "-5" gives -5, and both are rejected.
        If Val(Amt_TXT.Text.ToString) > 0 Then
            SaveIt()
        Else
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب عليك تسجيل مبلغ الفاتورة", "There must be some amount"))
        End If
        Save_BTN.Enabled = True
    End Sub
    ''' <summary>
    ''' Lets the user pick a jpg, jpeg or png file. Files over 1024*1024 bytes are refused:
    ''' 1,048,577 bytes fails, while 1,048,576 bytes is accepted. A chosen file is loaded through
    ''' ImageLocation and its path kept in Tag. Cancelling clears the attached picture.
    ''' </summary>
    Private Sub SelectFile()
        Try
            Dim dialog As New OpenFileDialog

            dialog.Filter = "image file (*.jpg, *.jpeg, *.png) | *.jpg; *.jpeg; *.png"
            If dialog.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                Dim fileInfo = New FileInfo(dialog.FileName)
                If fileInfo.Length > (1024 * 1024) Then
                    MsgBox(IIf(gLang = "ar", "يمكن أن يكون الحد الأقصى لحجم الملف 1 ميغابايت", "Maximum file size can be 1 Mb"))
                    Exit Sub
                End If
                Attach_PIC.ImageLocation = dialog.FileName
                Attach_PIC.Tag = dialog.FileName
            Else
                Attach_PIC.Image = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private mImagePath As String = ""
    ''' <summary>
    ''' Identity of the row just inserted, set and read only inside SaveImageToDatabase.
    ''' </summary>
    Private mLastID As Integer = 0

    ''' <summary>
    ''' Accepts either bitmap data or a file list. For a file list only the first file is loaded.
    ''' Tag is not set here; Attach_PIC_DragEnter already set it to the dragged path.
    ''' </summary>
    Private Sub Attach_PIC_DragDrop(sender As Object, e As DragEventArgs) Handles Attach_PIC.DragDrop
        Try
            ' Check if the dropped data is a bitmap
            If e.Data.GetDataPresent(DataFormats.Bitmap) Then
                Dim bmp As Bitmap = CType(e.Data.GetData(DataFormats.Bitmap), Bitmap)
                Attach_PIC.Image = bmp
            ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' If the dropped data is a file, load the image from file path
                Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                If files.Length > 0 Then
                    Dim imagePath As String = files(0) ' Get the path of the first file
                    Dim droppedImage As Image = Image.FromFile(imagePath)
                    Attach_PIC.SizeMode = PictureBoxSizeMode.Zoom
                    Attach_PIC.Image = droppedImage
                    mImagePath = imagePath
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Allows a copy effect only when the first dragged file ends in .gif, .bmp, .jpg, .jpeg or
    ''' .png, using a plain string comparison. Tag is set to the file's path before the extension
    ''' check, so a refused file still leaves its path in Tag.
    ''' </summary>
    Private Sub Attach_PIC_DragEnter(sender As Object, e As DragEventArgs) Handles Attach_PIC.DragEnter
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop, False) = True Then
                ' allow them to continue
                ' (without this, the cursor stays a "NO" symbol
                Dim filenames() As String
                filenames = CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' when a file is dropped, acquire file info:
                Dim fi As FileInfo
                fi = New FileInfo(filenames(0))
                ' check the file's extension to see if it's a picture
                Attach_PIC.Tag = fi.FullName
                If fi.Extension = ".gif" Or fi.Extension = ".bmp" Or
                    fi.Extension = ".jpg" Or fi.Extension = ".jpeg" Or
                    fi.Extension = ".png" Then
                    e.Effect = DragDropEffects.Copy
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' imagePasted is true here only if the clipboard timer already found a bitmap before the form
    ''' was first shown.
    ''' </summary>
    Private Sub ExpensesFRM_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If Me.imagePasted Then
            ' Stop the timer once an image has been pasted
            clipboardTimer.Stop()
        End If
    End Sub
    ''' <summary>
    ''' The renewal date group appears only for category ids above 17, which are the same ones for
    ''' which SaveIt stores the renewal dates.
    ''' </summary>
    Private Sub Category_CMB_EditValueChanged(sender As Object, e As EventArgs) Handles Category_CMB.EditValueChanged
        GroupControl1.Visible = Category_CMB.EditValue > 17
    End Sub
    Private Sub Amt_TXT_TextChanged(sender As Object, e As EventArgs) Handles Amt_TXT.TextChanged
        SetPurpose()
    End Sub
    Private Sub SetPurpose()
    End Sub

    ''' <summary>
    ''' Switches keyboard input to the first installed input language whenever the grid gets focus.
    ''' </summary>
    Private Sub DGV1_GotFocus(sender As Object, e As EventArgs) Handles DGV1.GotFocus
        InputLanguage.CurrentInputLanguage = InputLanguage.InstalledInputLanguages(0)
    End Sub

    ''' <summary>
    ''' Each date change reloads the grid for the new day, including the change made by EditRecord.
    ''' </summary>
    Private Sub Date_DTP_EditValueChanged(sender As Object, e As EventArgs) Handles Date_DTP.EditValueChanged
        PopulateGrid()
    End Sub
    ''' <summary>
    ''' Loads the focused grid row into the editor. Setting Exp_ID makes the next SaveIt update that
    ''' row instead of inserting. Saving is allowed only when gFlag2 is 1. The picture is downloaded
    ''' from the portal's app/upload/files folder by its exp_image name, and Tag keeps that URL. If
    ''' the download fails, a message is shown and the picture is cleared. An empty exp_image gives
    ''' a URL that ends at the folder itself.
    ''' </summary>
    Public Sub EditRecord()
        Try
            Exp_no.Visible = True
            If gFlag2 = 1 Then
                Save_BTN.Enabled = True
            Else
                Save_BTN.Enabled = False
            End If
            Dim myRow As Integer
            myRow = DGV1.FocusedRowHandle
            If myRow >= 0 Then
                Exp_ID.Text = CStr(DGV1.GetRowCellValue(myRow, "exp_id"))
                Date_DTP.EditValue = DGV1.GetRowCellValue(myRow, "exp_date")
                ' Val followed by assignment to Text turns the stored amount back into a plain
                ' number. For example, "150.00" becomes "150".
                Amt_TXT.Text = Val(DGV1.GetRowCellValue(myRow, "exp_amt").ToString)
                Category_CMB.EditValue = DGV1.GetRowCellValue(myRow, "expcat_id").ToString
                Desc_TXT.Text = DGV1.GetRowCellValue(myRow, "exp_desc").ToString
                Exp_no.Text = DGV1.GetRowCellValue(myRow, "exp_no").ToString
                Dtp_start.EditValue = DGV1.GetRowCellValue(myRow, "StartDate_renew")
                Dtp_end.EditValue = DGV1.GetRowCellValue(myRow, "EndDate_renew")

                Try
                    Dim imageName As String = DGV1.GetRowCellValue(myRow, "exp_image").ToString
                    Dim imageUrl As String = My.Settings.PortalAddress & "app/upload/files/" & imageName

                    Dim client As New WebClient()
                    Dim imageData() As Byte = client.DownloadData(imageUrl)
                    Dim stream As New IO.MemoryStream(imageData)
                    Attach_PIC.Image = Image.FromStream(stream)
                    Attach_PIC.Tag = imageUrl
                Catch ex As Exception
                    ' Handle the exception when the image file is not found
                    XtraMessageBox.Show("لم يتم العثور على الصورة في المكان المحدد")
                    Attach_PIC.Image = Nothing
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The parent form's wait screen covers the image download in EditRecord. On an error it is
    ''' closed only if it is still visible.
    ''' </summary>
    Private Sub DGV1_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles DGV1.RowClick
        Try
            MainForm.SplashScreenManager2.ShowWaitForm()
            EditRecord()
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then deletes the focused row by exp_id and closes the shared
    ''' connection; SaveIt reopens it later. The grid row is removed locally instead of reloading
    ''' the grid. Failures show a generic error message.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If DGV1.RowCount <= 0 Then Exit Sub
        If XtraMessageBox.Show("هل أنت متأكد من حذف السجل؟ ", "تنبيه",
                                 MessageBoxButtons.YesNo,
                                 MessageBoxIcon.Warning, DevExpress.Utils.DefaultBoolean.True) = Windows.Forms.DialogResult.Yes Then
            Try
                Dim cmd As New SqlClient.SqlCommand("DELETE  FROM h_expense WHERE exp_id=@exp_id", Conn)
                cmd.Parameters.AddWithValue("@exp_id", DGV1.GetRowCellValue(DGV1.FocusedRowHandle, "exp_id").ToString)
                If Conn.State = ConnectionState.Closed Then Conn.Open()
                cmd.ExecuteNonQuery()
                Conn.Close()
                DGV1.DeleteRow(DGV1.FocusedRowHandle)
            Catch ex As Exception
                XtraMessageBox.Show("خطأ في الحذف")
            End Try
        Else

        End If

    End Sub
    Private Sub SearchPersonPictureBox_Click(sender As Object, e As EventArgs) Handles SearchPersonPictureBox.Click
        SelectFile()
    End Sub

    ''' <summary>
    ''' When focus leaves the description, keyword groups are tested in order and the first match
    ''' sets the category id. For example, text matching both the second group and the last group
    ''' gets 94, because ElseIf stops at the first match. If nothing matches, the category stays as
    ''' it was. Some keywords include a leading or trailing space. Two groups use Equals, so those
    ''' need the whole text to match. The last two groups both set 110.
    ''' </summary>
    Private Sub Desc_TXT_Leave(sender As Object, e As EventArgs) Handles Desc_TXT.Leave
        If Desc_TXT.Text.Contains("رسم") Or Desc_TXT.Text.Contains("اشغال") Or Desc_TXT.Text.Contains("بلدي") Or Desc_TXT.Text.Contains("بلدى") Or Desc_TXT.Text.Contains("الاشغال") Or Desc_TXT.Text.Contains("اسغال") Or Desc_TXT.Text.Contains("الإشغال") Then
            Category_CMB.EditValue = 1079
        ElseIf Desc_TXT.Text.Contains("مياه") Or Desc_TXT.Text.Contains("مياة") Or Desc_TXT.Text.Contains("ماء") Or Desc_TXT.Text.Contains("الماء") Or Desc_TXT.Text.Contains("المياة") Or Desc_TXT.Text.Contains("مباه") Then
            Category_CMB.EditValue = 94
        ElseIf Desc_TXT.Text.Contains("وايت") Or Desc_TXT.Text.Contains("الوايت") Then
            Category_CMB.EditValue = 17
        ElseIf Desc_TXT.Text.Contains("فواتير كهربا") Or Desc_TXT.Text.Contains("فواتير كهرباء ") Or Desc_TXT.Text.Contains("فواتير الكهرباء") Or Desc_TXT.Text.Contains("فواتير الكهربا") Or Desc_TXT.Text.Contains("سداد كهربا") Or Desc_TXT.Text.Contains("سداد كهرباء") Or Desc_TXT.Text.Contains(" فاتورة الكهرباء") Or Desc_TXT.Text.Contains(" فاتوره الكهرباء") Or Desc_TXT.Text.Contains("فواتير كهرب") Or Desc_TXT.Text.Contains("فاتورة كهرب") Or Desc_TXT.Text.Equals("الكهرباء") Then
            Category_CMB.EditValue = 93
        ElseIf Desc_TXT.Text.Contains("هاتف") Or Desc_TXT.Text.Contains("الهاتف") Or Desc_TXT.Text.Contains("التليفون") Or Desc_TXT.Text.Contains("تليفون") Or Desc_TXT.Text.Equals("فاتوره تلفون") Then
            Category_CMB.EditValue = 95
        ElseIf Desc_TXT.Text.Contains("سلامه") Or Desc_TXT.Text.Contains("السلامه") Or Desc_TXT.Text.Contains("السلامة") Or Desc_TXT.Text.Contains("سلامة") Then
            Category_CMB.EditValue = 180
        ElseIf Desc_TXT.Text.Contains("الحراسات ") Or Desc_TXT.Text.Contains("حراسات") Or Desc_TXT.Text.Contains("للحراسات") Or Desc_TXT.Text.Contains("الحرسات") Then
            Category_CMB.EditValue = 1077
        ElseIf Desc_TXT.Text.Contains("تجديد ") Or Desc_TXT.Text.Contains("التجديد") Then
            Category_CMB.EditValue = 1078
        ElseIf Desc_TXT.Text.Contains("مصعد ") Or Desc_TXT.Text.Contains("المصعد") Or Desc_TXT.Text.Contains("للمصعد") Or Desc_TXT.Text.Contains("اسانسير") Or Desc_TXT.Text.Contains("الاسانسير") Then
            Category_CMB.EditValue = 92
        ElseIf Desc_TXT.Text.Contains("ورشه ") Or Desc_TXT.Text.Contains("ورشة") Or Desc_TXT.Text.Contains("الورشة") Or Desc_TXT.Text.Contains("الورشه") Or Desc_TXT.Text.Contains("ديزل") Or Desc_TXT.Text.Contains("بنزين") Or Desc_TXT.Text.Contains("المشرف") Then
            Category_CMB.EditValue = 110
        ElseIf Desc_TXT.Text.Contains("بوفيه ") Or Desc_TXT.Text.Contains("كرتون ماء") Or Desc_TXT.Text.Contains("كرتون مياه") Or Desc_TXT.Text.Contains("كرتون مياة") Or Desc_TXT.Text.Contains("بيبسي") Or Desc_TXT.Text.Contains("ميرندا") Or Desc_TXT.Text.Contains("سفن اب") Then
            Category_CMB.EditValue = 110
        End If
    End Sub

    ''' <summary>
    ''' Posts the file to uploadimage.php under Address_srvr. A failure is written with WriteLog and
    ''' returns False. On success it pauses 500 ms and pumps UI messages before returning True.
    ''' Upload_Expense marks a row as uploaded only when this returns True.
    ''' </summary>
    Private Function UploadPic(ByVal p_SourceFile As String) As Boolean
        Try
            My.Computer.Network.UploadFile(p_SourceFile, Address_srvr & "uploadimage.php")
        Catch ex As Exception
            WriteLog(ex.Message)
            Return False
        End Try
        Threading.Thread.Sleep(500)
        Application.DoEvents()

        Return True
    End Function
    ''' <summary>
    ''' Percent-encodes one query value, and treats Nothing as an empty string. For example, "a
    ''' b&amp;c" becomes "a%20b%26c".
    ''' </summary>
    Private Shared Function EncodeQueryValue(ByVal value As String) As String
        Return Uri.EscapeDataString(If(value, ""))
    End Function
    ''' <summary>
    ''' First counts the rows whose b_uploaded is 0 or NULL, then reads them in exp_id order over
    ''' the shared connection. For each row it builds an encoded query string and sends it with a
    ''' GET to expense_xmladd.php, then parses the XML reply and uploads the row's image. If the
    ''' reply reports success, it sets b_uploaded = 1. An error on one row is shown and the loop
    ''' moves on to the next row. Errors outside the loop are ignored.
    ''' </summary>
    Private Sub Upload_Expense()
        Try
            '''''' upload expense
            Dim mInvId As String, mToken As String
            mInvId = ""
            mToken = ""
            If Conn.State <> ConnectionState.Open Then Conn.Open()

            Dim mCount As UInteger = 0
            Try
                Using cmd As New SqlClient.SqlCommand("Select count(*) from h_expense where  b_uploaded=0 or b_uploaded is null", Conn)
                    mCount = cmd.ExecuteScalar()
                End Using
            Catch ex As Exception
                WriteLog(ex.Message)
            End Try
            If mCount > 0 Then
                Dim sql As String = "Select * from h_expense where  b_uploaded=0 or b_uploaded is null order by exp_id "
                Dim cmd1 As New SqlClient.SqlCommand(sql, Conn)
                Dim strConn As String = Conn.ConnectionString
                Dim dr As SqlClient.SqlDataReader = cmd1.ExecuteReader
                If dr.HasRows Then
                    Do While dr.Read
                        Try
                            Dim expid As String = IIf(IsDBNull(dr("exp_id")) = True, "", dr("exp_id"))
                            Dim exp_vatpercent As String = IIf(IsDBNull(dr("exp_vatpercent")) = True, "", dr("exp_vatpercent"))
                            Dim exp_no As String = IIf(IsDBNull(dr("exp_no")) = True, "", dr("exp_no"))
                            Dim expNON As String = IIf(IsDBNull(dr("exp_Non")) = True, "", dr("exp_Non"))
                            ' Formats the date by hand as year-month-day with two-digit month and
                            ' day. For example, month 3 and day 7 become -03-07.
                            Dim Exp_date As String = CDate(dr("exp_date")).Year.ToString & "-" & Format(CDate(dr("exp_date")).Month, "00") & "-" & Format(CDate(dr("exp_date")).Day, "00")

                            Dim exp_nokey_str As String = "exp_id2=" & EncodeQueryValue(expid) & "&exp_vatpercent=" & EncodeQueryValue(exp_vatpercent) & "&exp_no=" & EncodeQueryValue(exp_no) & "&exp_non=" & EncodeQueryValue(expNON) & "&exp_date=" & EncodeQueryValue(Exp_date)
                            Dim exp_desc As String = IIf(IsDBNull(dr("exp_desc")) = True, "", dr("exp_desc"))
                            Dim expcat_id As String = IIf(IsDBNull(dr("expcat_id")) = True, "", dr("expcat_id"))
                            Dim expcat_id2 As String = IIf(IsDBNull(dr("expcat_id2")) = True, "", dr("expcat_id2"))
                            Dim exp_amt As String = IIf(IsDBNull(dr("exp_amt")) = True, "", dr("exp_amt"))
                            Dim exp_vatamt As String = IIf(IsDBNull(dr("exp_vatamt")) = True, "", dr("exp_vatamt"))
                            Dim wh_id As String = IIf(IsDBNull(dr("wh_id")) = True, "", dr("wh_id"))
                            Dim exp_data_str As String = "&exp_desc=" & EncodeQueryValue(exp_desc.ToString) & "&expcat_id=" & EncodeQueryValue(expcat_id) & "&exp_amt=" & EncodeQueryValue(exp_amt) & "&exp_vatamt=" & EncodeQueryValue(exp_vatamt) & "&wh_id=" & EncodeQueryValue(wh_id)
                            Dim u_ID As String = IIf(IsDBNull(dr("u_ID")) = True, "", dr("u_ID"))
                            Dim u_Name As String = IIf(IsDBNull(dr("u_Name")) = True, "", dr("u_Name"))
                            ' The exp_receipt column value is held in u_datetime_hijri and sent as
                            ' the exp_receipt parameter.
                            Dim u_datetime_hijri As String = IIf(IsDBNull(dr("exp_receipt")) = True, "", dr("exp_receipt"))
                            Dim b_uploaded As String = IIf(IsDBNull(dr("b_uploaded")) = True, "0", dr("b_uploaded"))
                            ' A NULL u_datetime is sent as the literal text "Null", while a NULL
                            ' ue_datetime is sent as the zero timestamp text set below.
                            Dim u_datetime As String = "Null"
                            If IsDBNull(dr("u_datetime")) = False Then
                                u_datetime = CDate(dr("u_datetime")).Year.ToString & "-" & Format(CDate(dr("u_datetime")).Month, "00") & "-" & Format(CDate(dr("u_datetime")).Day, "00") & " " & Format(CDate(dr("u_datetime")).Hour, "00") & ":" & Format(CDate(dr("u_datetime")).Minute, "00") & ":" & Format(CDate(dr("u_datetime")).Second, "00")
                            End If
                            Dim uE_ID As String = IIf(IsDBNull(dr("uE_ID")) = True, "0", dr("uE_ID"))
                            Dim user_str As String = "&u_id=" & EncodeQueryValue(u_ID) & "&u_name=" & EncodeQueryValue(u_Name) & "&u_datetime=" & EncodeQueryValue(u_datetime) & "&ue_id=" & EncodeQueryValue(uE_ID)
                            Dim ueName As String = IIf(IsDBNull(dr("ue_Name")) = True, "", dr("ue_Name"))
                            Dim ue_datetime As String = "0000-00-00 00:00:00"
                            If IsDBNull(dr("ue_datetime")) = False Then
                                ue_datetime = CDate(dr("ue_datetime")).Year.ToString & "-" & Format(CDate(dr("ue_datetime")).Month, "00") & "-" & Format(CDate(dr("ue_datetime")).Day, "00") & " " & Format(CDate(dr("ue_datetime")).Hour, "00") & ":" & Format(CDate(dr("ue_datetime")).Minute, "00") & ":" & Format(CDate(dr("ue_datetime")).Second, "00")
                            End If


                            ' A NULL exp_image is sent as an empty value.
                            Dim user_update_str As String = "&ue_name=" + EncodeQueryValue(ueName.Trim) + "&ue_datetime=" + EncodeQueryValue(ue_datetime) + "&exp_image=" + EncodeQueryValue(dr("exp_image").ToString) + "&wh_id_external=" + EncodeQueryValue(dr("wh_id_external").ToString) + "&expcat_id2=" + EncodeQueryValue(dr("expcat_id2").ToString)
                            'Adding the new fields
                            Dim exp_withvat As String = IIf(IsDBNull(dr("exp_withvat")) = True, "", dr("exp_withvat"))
                            Dim Exp_sup_name As String = IIf(IsDBNull(dr("Exp_sup_name")) = True, "", dr("Exp_sup_name"))
                            Dim exp_invno As String = IIf(IsDBNull(dr("exp_invno")) = True, "", dr("exp_invno"))
                            Dim exp_vatnum As String = IIf(IsDBNull(dr("exp_vatnum")) = True, "", dr("exp_vatnum"))
                            Dim supplier_str As String = "&exp_withvat=" & EncodeQueryValue(exp_withvat.ToString) & "&exp_sup_name=" & EncodeQueryValue(Exp_sup_name.ToString) & "&exp_invno=" & EncodeQueryValue(exp_invno.ToString) & "&exp_vatnum=" & EncodeQueryValue(exp_vatnum.ToString)

                            Dim receipt_str As String = "&exp_receipt=" & EncodeQueryValue(u_datetime_hijri) & "&gversion=" & EncodeQueryValue(gVersion.ToString) & "&b_uploaded=" & EncodeQueryValue(b_uploaded)

                            ' The pieces are joined in a fixed order. Every piece after the first
                            ' begins with "&", so the result is one query string.
                            Dim TotalStr As String = exp_nokey_str & exp_data_str & user_str & user_update_str & supplier_str & receipt_str

                            TotalStr = TotalStr.Replace("#", "%23")
                            Dim webClient = New WebClient()
                            Dim replyXml As New XmlDocument()
                            Dim url As String = Address_srvr & "expense_xmladd.php?" & TotalStr
                            ' Blocks until the reply arrives. If the reply is not well-formed XML,
                            ' LoadXml throws and the row's Catch block shows the error.
                            replyXml.LoadXml(webClient.DownloadString(url))

                            Dim expenseNodes As XmlNodeList = replyXml.GetElementsByTagName("expenses")
                            ' uploading image picture to the server
                            Dim picUploaded As Boolean = True
                            ' Uploads the local file that SaveImageToDatabase saved under the same
                            ' name. A row without an image counts as having its picture uploaded.
                            If dr("exp_image").ToString.Length > 0 Then
                                picUploaded = UploadPic(Application.StartupPath & "\image\" & dr("exp_image"))
                            End If
                            ' getting information about expenses successfuly uploaded to the server or failed
                            For Each expenseNode As XmlNode In expenseNodes
                                ' Reads the text of the first "expense" element inside each
                                ' "expenses" element. If there is no such element,
                                ' SelectSingleNode returns Nothing and the resulting exception
                                ' goes to the row's Catch block.
                                Dim Result As String = expenseNode.SelectSingleNode("descendant::expense").InnerText
                                ' Only "success" with the image uploaded marks the row sent. "fail" or a missing node
                                ' leaves it for the next save to retry.
                                If Result = "success" AndAlso picUploaded Then
                                    Dim sql2 As String = "update h_expense set b_uploaded=1, exp_uploadedat=@exp_uploadedat  where exp_id=@exp_id"
                                    Dim cmd2 As New SqlClient.SqlCommand(sql2, Conn)
                                    ' exp_uploadedat gets the current time.
                                    cmd2.Parameters.AddWithValue("@exp_uploadedat", SqlDbType.Int).Value = Date.Now
                                    cmd2.Parameters.AddWithValue("@exp_id", expid.ToString)
                                    Dim e As Integer = cmd2.ExecuteNonQuery()
                                ElseIf Result = "fail" Then
                                End If

                            Next
                        Catch ex As Exception
                            MessageBox.Show(ex.ToString)
                        End Try
                        ' Adds 500 ms per row on top of UploadPic's own pause. For example, ten
                        ' pending rows with images take at least 10 seconds in pauses alone.
                        Threading.Thread.Sleep(500)
                        Application.DoEvents()
                    Loop
                End If
                dr.Close()
            Else
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Downloads the HTML directory listing of the portal's upload_photos folder and pulls out .jpg
    ''' links with a regular expression. It keeps a file only when its underscore-separated name has
    ''' at least four parts, the third part parses as an integer equal to gWh_ID, and the fourth
    ''' parses as yyyyMMdd equal to today. With exactly four parts the fourth one still ends in
    ''' ".jpg" and fails the date parse. So a name like a_b_104_&lt;yyyyMMdd&gt;_1.jpg matches for
    ''' gWh_ID 104, while a_b_104_&lt;yyyyMMdd&gt;.jpg does not.
    ''' </summary>
    Private Async Sub BrowseImagesButton_Click(sender As Object, e As EventArgs) Handles BrowseImagesButton.Click
        ' Define the URL of the directory containing image files
        Dim ftpUrl As String = My.Settings.PortalAddress & "upload_photos/"
        ' Create a list to store image filenames found for the hotel id
        Dim imageFileNames As New List(Of String)
        ' Fetch the list of files from the directory asynchronously
        Try
            Dim client As New WebClient()

            ' Get the HTML directory listing asynchronously
            Dim html As String = Await client.DownloadStringTaskAsync(ftpUrl)

            ' Filter the results based on the hotel id and today's date
            Dim regex As New Text.RegularExpressions.Regex("<a href=""(.*?\.jpg)""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim matches As Text.RegularExpressions.MatchCollection = regex.Matches(html)

            For Each match As Text.RegularExpressions.Match In matches
                Dim imageName As String = match.Groups(1).Value
                Dim fileName As String = IO.Path.GetFileName(imageName)
                ' Split the filename based on underscores
                Dim parts() As String = fileName.Split("_"c)

                ' Validate the filename format
                If parts.Length < 4 Then
                    Continue For
                End If

                ' Parse the hotel id and date from the filename
                Dim myDate As DateTime = DateTime.Now ' Define myDate here
                Dim hotelId As Integer
                Dim fileDate As DateTime

                If Integer.TryParse(parts(2), hotelId) AndAlso
               DateTime.TryParseExact(parts(3), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fileDate) Then

                    ' Check if the image belongs to the specified hotel id and today's date
                    If hotelId = gWh_ID AndAlso fileDate = myDate.Date Then
                        imageFileNames.Add($"{ftpUrl}{fileName}")
                    End If
                End If
            Next
        Catch ex As Exception
            XtraMessageBox.Show($"Failed to retrieve image filenames: {ex.Message}")
            Return
        End Try

        ' Check if any image filenames were found
        If imageFileNames.Count = 0 Then
            MessageBox.Show("No images found for your Hotel on server Today..", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Create a form for displaying thumbnails
        Dim thumbnailsForm As New Form()
        thumbnailsForm.Text = "Select Image"
        thumbnailsForm.Size = New Drawing.Size(800, 600) ' Adjust the size as needed
        thumbnailsForm.ShowIcon = False
        Dim flowLayoutPanel As New FlowLayoutPanel()
        flowLayoutPanel.Dock = DockStyle.Fill
        flowLayoutPanel.AutoScroll = True ' Allow scrolling if images exceed form size

        ' Add images to the FlowLayoutPanel
        For Each imageFileName As String In imageFileNames
            Dim thumbnailPictureBox As New PictureBox()
            thumbnailPictureBox.SizeMode = PictureBoxSizeMode.Zoom
            thumbnailPictureBox.ImageLocation = imageFileName
            thumbnailPictureBox.Width = 300 ' Adjust the width as needed
            thumbnailPictureBox.Height = 200 ' Adjust the height as needed
            AddHandler thumbnailPictureBox.Click, AddressOf PictureBox_Click
            flowLayoutPanel.Controls.Add(thumbnailPictureBox)
        Next

        ' Add the FlowLayoutPanel to the form
        thumbnailsForm.Controls.Add(flowLayoutPanel)

        ' Set the form location to left of Attach_PIC
        Dim attachPicLocation As Point = Attach_PIC.PointToScreen(Point.Empty)
        ' Puts the picker's right edge at Attach_PIC's left edge on screen. For example, with
        ' Attach_PIC at screen x 900 and a width of 800, the picker opens at x 100. An x below 800
        ' gives a negative position.
        thumbnailsForm.Location = New Point(attachPicLocation.X - thumbnailsForm.Width, attachPicLocation.Y)

        ' Show the form
        thumbnailsForm.ShowDialog()
    End Sub



End Class
