' Loads a DataSet from temp\DataSet.xml under the current directory and shows its h_receipts or
' h_refunds table in the form's one grid. Button3 adds a receipt row from the text box, writes the
' whole set to temp\h_receipts.xml, reads that file back as XML and inserts the last h_receipts
' element into the database through the shared Conn. Receipt saving works on the same ds field
' that the Receipts button fills. Helpers build a small Person dataset, serialize it with
' XmlSerializer, load it back into ds and flatten rows to text.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports System.Xml


Public Class XML_Form

    Dim ds As New DataSet
    Dim ds1 As New DataSet
    Dim adapter As New SqlDataAdapter("select * from h_receipts WHERE receipt_date between'2022-12-01' and '2022-12-01'", Conn)
    Dim adapter1 As New SqlDataAdapter("select * from h_refunds", Conn)

    Private Sub XML_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
   
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1_DEP.Click
        ' Clear empties rows but keeps the tables, so pressing the button again reloads the file
        ' instead of adding its rows a second time.
        ds.Clear()
        ds.ReadXml(Directory.GetCurrentDirectory & "\\temp\\DataSet.xml")
        DataGridView1.DataSource = ds.Tables("h_receipts")

    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2_DEP.Click
        ' A separate DataSet keeps the refunds view from touching ds, the set that Button3 appends
        ' to.
        ds1.Clear()
        ds1.ReadXml(Directory.GetCurrentDirectory & "\\temp\\DataSet.xml")
        DataGridView1.DataSource = ds1.Tables("h_refunds")

    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim xmlFilePath As String = System.IO.Directory.GetCurrentDirectory & "\\temp\\h_receipts.xml"
        Dim DRR As DataRow

        ' The h_receipts table exists only after DataSet.xml has been read, so it is read here
        ' if the Receipts button has not done so yet.
        If ds.Tables("h_receipts") Is Nothing Then ds.ReadXml(Directory.GetCurrentDirectory & "\\temp\\DataSet.xml")
        DRR = ds.Tables("h_receipts").NewRow


        ' Only Amount_Received is set, so the other columns stay DBNull, and WriteXml writes no
        ' element for a DBNull column.
        DRR("Amount_Received") = TextBox1.Text.ToString
        ds.Tables("h_receipts").Rows.Add(DRR)

        ' Every table and row in ds is written, overwriting the file on each click, not just the
        ' new receipt.
        ds.WriteXml(xmlFilePath)

        Dim xm1 = XDocument.Load(xmlFilePath)

        Using cmd As New SqlCommand

            cmd.Connection = Conn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = " INSERT INTO [dbo].[h_receipts] (EMPID, EMPName, EMPRole, EMPAddress, EMPMail, EMPNumber) VALUES (@EMPID, @EMPName, @EMPRole, @EMPAddress, @EMPMail, @EMPNumber)"

            ' Parameters are declared once and only their values change per element, so one
            ' command object serves the loop.
            With cmd.Parameters
                .Add("@EMPID", SqlDbType.NVarChar)
                .Add("@EMPName", SqlDbType.NVarChar)
                .Add("@EMPRole", SqlDbType.NVarChar)
                .Add("@EMPAddress", SqlDbType.NVarChar)
                .Add("@EMPMail", SqlDbType.NVarChar)
                .Add("@EMPNumber", SqlDbType.NVarChar)

            End With

            ' WriteXml names each row element after its table; only the last one, the row just
            ' added, is inserted.
            For Each receiptElement As XElement In {xm1.Descendants("h_receipts").Last()}

                ' CStr on a missing element gives Nothing rather than throwing, so a column absent
                ' from the row yields Nothing here.
                Dim EmpIDStr As String = CStr(receiptElement.Element("EMPID"))
                Dim EMPNameStr As String = CStr(receiptElement.Element("EMPName"))
                Dim EMPRoleStr As String = CStr(receiptElement.Element("EMPRole"))
                Dim EMPAddressStr As String = CStr(receiptElement.Element("EMPAddress"))
                Dim EMPMailStr As String = CStr(receiptElement.Element("EMPMail"))
                Dim EMPNumberStr As String = CStr(receiptElement.Element("EMPNumber"))


                cmd.Parameters("@EMPID").Value = EmpIDStr
                cmd.Parameters("@EMPName").Value = EMPNameStr
                cmd.Parameters("@EMPRole").Value = EMPRoleStr
                cmd.Parameters("@EMPAddress").Value = EMPAddressStr
                cmd.Parameters("@EMPMail").Value = EMPMailStr
                cmd.Parameters("@EMPNumber").Value = EMPNumberStr
                ' ExecuteNonQuery does not open the connection itself, so Conn must already be
                ' open when this runs.
                cmd.ExecuteNonQuery()
            Next
        End Using

    End Sub

    Private Function CreateDataset() As DataSet

        ' The DataSet name becomes the XML root element and the table name the element of each
        ' row.
        Dim dataSet As DataSet = New DataSet("Persons")

        Dim table As DataTable = New DataTable("Person")
        table.Columns.Add("Id")
        table.Columns.Add("FName")
        table.Columns.Add("Age")
        dataSet.Tables.Add(table)

        Return dataSet
    End Function

    Private Sub AddDataToDataSetDynamically(ByVal dataset As DataSet)
        ' Values fill the columns in order Id, FName, Age; the columns were added with no type, so
        ' they hold strings and 1 is stored as "1".
        dataset.Tables("Person").Rows.Add(1, "Andrew", "46")
        dataset.Tables("Person").Rows.Add(2, "Nicky", "43")
        dataset.Tables("Person").Rows.Add(3, "Helen", "15")

    End Sub

    Private Sub SaveToXMLFile(ByVal filename As String, ByVal dataset As DataSet)


        Dim writer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(DataSet))

        Dim textWriter As TextWriter = New StreamWriter(filename)
        writer.Serialize(textWriter, dataset)
        textWriter.Close()

    End Sub

    Private Sub LoadFromXMLfile(ByVal filename As String)

        ' A missing file shows a message instead of letting the FileStream constructor throw.
        If IO.File.Exists(filename) = True Then

            Dim reader As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(ds.GetType)
            Dim file As IO.FileStream = New IO.FileStream(filename, IO.FileMode.Open)

            ' This replaces the form's ds, so Button1 and Button3 afterwards work on the
            ' deserialized set.
            ds = reader.Deserialize(file)
            file.Close()

            DataGridView1.DataSource = ds.Tables("Person")

        Else
            MsgBox("file not found! add data and press save button first.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Function PrintRows(ByVal dataSet As DataSet) As String

        Dim result As String = ""

        For Each table As DataTable In dataSet.Tables
            For Each row As DataRow In table.Rows
                For Each column As DataColumn In table.Columns
                    ' Each value is followed by a space, so the first Person row from
                    ' AddDataToDataSetDynamically becomes "1 Andrew 46 " before the line break.
                    result &= row(column) & " "
                Next
                result &= vbCrLf
            Next
        Next

        Return result
    End Function

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        DataGridView1.DataSource = gDataset.Tables("Populate_Apartments")

    End Sub


End Class
