' The form handles several receipt-entry input behaviours: it logs edits to the received amount,
' supports Ctrl+A selection, filters keys to digits, and fills combo boxes from SQL queries on the
' shared Conn. It also builds tag-length-value hex strings: convertTohex resets the shared
' decValue field, StrToHex adds up the UTF-8 byte count in it, and the tag and a two-digit hex
' length are then put in front of the value. HexToBase64 turns such hex into Base64, and typing in
' txtHexToBase64 redraws a QR image of that text. Both converters return "-1" on bad input instead
' of throwing.
Imports System.IO.Ports
Imports Zatca.EInvoice.SDK.Contracts.Models.Rules
Imports QRCoder

Partial Public Class ReceiptFRM
  Inherits System.Windows.Forms.Form

  Private Sub AmtRcvd_TXT_Leave(sender As Object, e As System.EventArgs) Handles AmtRcvd_TXT.Leave
    ' Nothing is logged when the text still equals LogPreVal. Otherwise an Arabic "value changed
    ' from X to Y" entry is added, with " / " between entries after the first.
    If LogPreVal = AmtRcvd_TXT.Text Then Exit Sub
    If LogNewVal = "" Then
      LogNewVal = "تعديل القيمة من " & LogPreVal & " إلى " & AmtRcvd_TXT.Text
    Else
      LogNewVal = LogNewVal & " / تعديل القيمة من " & LogPreVal & " إلى " & AmtRcvd_TXT.Text
    End If


  End Sub

  Private Sub CommentsTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentsTextBox.GotFocus
    ' Each time the box gains focus, the keyboard switches to the first installed input language.
    InputLanguage.CurrentInputLanguage = InputLanguage.InstalledInputLanguages(0)
  End Sub
  Private Sub CommentsTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CommentsTextBox.KeyDown
    ' Check for Ctrl+A
    If e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then
      ' Select all text in the TextBox
      CommentsTextBox.Select()
      CommentsTextBox.SelectAll()
    End If
  End Sub

  Private Sub PurposeTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PurposeTextBox.KeyDown
    ' Check for Ctrl+A
    If e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then
      ' Select all text in the TextBox
      PurposeTextBox.Select()
      PurposeTextBox.SelectAll()
    End If
  End Sub
  Private Sub PopulateComboboxBS()
    Dim Table As DataTable
    Dim SQLCmd As New SqlClient.SqlCommand
    Dim Reader As SqlClient.SqlDataReader

    ' The connection is opened only when it is not already open. The reader keeps it busy until
    ' Close runs at the end.
    If Not Conn.State = ConnectionState.Open Then OpenConn()

    SQLCmd.Connection = Conn

    Dim SQL As String = "SELECT Bs_id, bs_name_ar as bs_name FROM h_bookingsource"

    SQLCmd.CommandText = SQL
    Reader = SQLCmd.ExecuteReader

    ' Clear existing items in the ComboBox
    BookingSourceComboBox.Items.Clear()

    ' Set the display member and value member
    BookingSourceComboBox.DisplayMember = "Text"
    BookingSourceComboBox.ValueMember = "Value"

    ' Create the data table to bind to the ComboBox
    Table = New DataTable
    Table.Columns.Add("Text", GetType(String)) ' Booking source name column
    Table.Columns.Add("Value", GetType(Integer)) ' Booking source id column

    While Reader.Read
      ' The Arabic name becomes the displayed Text, and the id becomes the Value.
      Table.Rows.Add(Reader("Bs_name").ToString, Reader("Bs_Id"))
    End While

    ' Binding the DataTable as DataSource makes the table, not Items, the source of the list.
    BookingSourceComboBox.DataSource = Table

    ' Set the selected index to the first item
    BookingSourceComboBox.SelectedIndex = 0

    Reader.Close()
  End Sub
  Private Sub BookingSourceComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BookingSourceComboBox.SelectedIndexChanged
    If BookingSourceComboBox.ValueMember = "" Then Exit Sub ' Guard against event being called before the list is bound
    ' The first entry counts as "no booking number": the box is cleared and hidden. Any later
    ' entry shows it.
    If BookingSourceComboBox.SelectedIndex > 0 Then

      txtBookingNo.Visible = True
      lblBookingNo.Visible = True

    Else
      txtBookingNo.Text = ""
      txtBookingNo.Visible = False
      lblBookingNo.Visible = False
    End If

  End Sub

  Private Sub Label22_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    IsRecordSaved = False
    Me.Close()
  End Sub

  Public Sub FillCombo()
    Bank_CMB.Items.Clear()

    ' The filter matches a single expcat_id, so only names with that id are listed. SelectedIndex
    ' = 0 below needs at least one of them.
    Dim Adapter As New SqlClient.SqlDataAdapter("SELECT  expcat_name FROM h_expcat WHERE expcat_id=1076 ", Conn)
    Dim Table As New DataTable
    Adapter.Fill(Table)
    If Table.Rows.Count > 0 Then
      For r As Integer = 0 To Table.Rows.Count - 1
        Bank_CMB.Items.Add(Table(r)("expcat_name"))
      Next
    End If
    Bank_CMB.SelectedIndex = 0
    Exit Sub

  End Sub
  Public Sub PopulateAllVacantRooms(Optional ByVal mCurrentSelectedRoom As Short = 0)
  End Sub

  Private Sub TransNoTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TransNoTextBox.KeyPress
    ' Allow only numbers otherwise not allowed
    If Asc(e.KeyChar) <> 8 Then
      ' Backspace (8), digits (48–57) and "." pass through. Any other key is swallowed by setting
      ' Handled. And binds tighter than Or here.
      If Not (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Or e.KeyChar = ".") Then
        e.Handled = True
      End If
    End If
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    ' Base64ToHex also writes its decoded result into txtBase64ToHex.
    Dim stt As String = Base64ToHex(txtHexToBase64.Text)

  End Sub

  Public Function convertTohex(mtag As String, mtxt As String) As String

    Dim lengthHex As String = ""
    Dim valueHex As String

    'Reset Global Variables
    decValue = 0

    'Convert to Hex Define Tag Hex +0d+00000011 
    valueHex = StrToHex(mtxt)
    ' The length is the byte count collected by StrToHex, padded to two digits. For example, tag
    ' "01" with text "Ab" gives 2 bytes, so "02", and returns "01024162".
    lengthHex = Hex(decValue)
    If Len(lengthHex) = 1 Then
      lengthHex = "0" & lengthHex
    End If

    Return mtag & lengthHex & valueHex

  End Function

  Public Function StrToHex(ByRef Datastring As String) As String
    Dim mstrToHex As String
    Dim tstring As String
    Dim mystring As String
    Dim hexstring As String
    Dim lstrToDecimal As String

    'Convert the string to ByteArray
    mstrToHex = Datastring
    Dim encoding As New System.Text.UTF8Encoding()
    Dim byteArray As Byte() = encoding.GetBytes(mstrToHex)
    tstring = encoding.GetString(byteArray)

    'Convert Byte to String
    hexstring = ""
    mystring = ""
    While (tstring.Length > 0)

      lstrToDecimal = tstring.Substring(0, 1).ToString()

      ' Each character is encoded on its own, so a multi-byte character adds its full UTF-8
      ' length. An Arabic letter, for example, adds 2.
      decValue = decValue + ToByteArray(lstrToDecimal).Length

      hexstring = ToHex(ToByteArray(lstrToDecimal))

      tstring = tstring.Substring(1, tstring.Length - 1)
      mystring = mystring & hexstring

    End While

    Return mystring

  End Function

  Public Function HexToBase64(ByVal strInput As String) As String

    Dim bteOutput() As Byte
    Dim intCounter As Integer
    Dim strHexa As String

    Try
      ' Two hex characters make one byte, and an odd trailing character is ignored. A non-hex pair
      ' makes Convert.ToByte throw, which returns "-1". Empty input gives an empty array and an
      ' empty result.
      ReDim bteOutput(strInput.Length \ 2 - 1)
      For intCounter = 0 To bteOutput.Length - 1
        strHexa = strInput.Substring(intCounter * 2, 2)
        bteOutput(intCounter) = Convert.ToByte(strHexa, 16)
      Next

      HexToBase64 = Convert.ToBase64String(bteOutput)

    Catch ex As Exception
      HexToBase64 = "-1"

    End Try

  End Function
  Public Function Base64ToHex(ByVal strInput As String) As String

    Dim mbteOutput() As Byte
    Dim mbteString As String
    Dim stringVal As String

    Try

      mbteOutput = Convert.FromBase64String(strInput)
      mbteString = BitConverter.ToString(mbteOutput)
      mbteString = mbteString.Replace("-", "")

      ' The returned value is the decoded bytes read as UTF-8 text, not the hex string built
      ' above.
      stringVal = System.Text.Encoding.UTF8.GetString(mbteOutput)

      txtBase64ToHex.Text = stringVal
      Base64ToHex = stringVal

    Catch ex As Exception

      Base64ToHex = "-1"
    End Try

  End Function
  Public Function ToHex(data() As Byte) As String

    Dim hCode As New Text.StringBuilder(String.Empty)
    For Each bit As Byte In data
      ' "x2" writes each byte as two lowercase digits, for example 10 becomes "0a".
      hCode.Append(bit.ToString("x2"))
    Next
    ToHex = hCode.ToString
  End Function
  Public Function ToByteArray(data As String) As Byte()

    Return System.Text.Encoding.UTF8.GetBytes(data)

  End Function

  Private Sub txtHexToBase64_TextChanged(sender As Object, e As EventArgs) Handles txtHexToBase64.TextChanged

    ' The previous image is detached before it is disposed, so its resources are released on every
    ' text change.
    Dim oldImg As System.Drawing.Image = PicQR.Image
    PicQR.Image = Nothing
    If oldImg IsNot Nothing Then oldImg.Dispose()

    If Not txtHexToBase64.Text = "" Then

      Dim qr As QRCodeGenerator = New QRCodeGenerator()

      ' Error-correction level Q is used, and GetGraphic(20) draws each QR module as 20 pixels.
      Dim code As QRCodeData = qr.CreateQrCode(txtHexToBase64.Text, QRCodeGenerator.ECCLevel.Q, False)

      Dim qrimg As QRCode = New QRCode(code)
      PicQR.Image = qrimg.GetGraphic(20)
      qrimg.Dispose()
      code.Dispose()
      qr.Dispose()
    End If


  End Sub


End Class
