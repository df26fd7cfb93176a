' Shows one dependant as a tile: a customer's name and picture, plus a relation name in brackets,
' all loaded from the database through a shared connection. Setting DependantId runs
' SetCustomerInfo at once, and that method reads the relation name only when RelationId is already
' positive, so RelationId must be set first. Clicking the cross picks a new relation, and clicking
' the name or picture opens an edit flow behind a permission check. Clicking the remove picture
' takes the tile out of its parent.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Public Class DependantTile
    Dim _RelationId As Integer
    Public Property RelationId As Integer
        Get
            Return _RelationId
        End Get
        Set(ByVal Value As Integer)
            _RelationId = Value

        End Set
    End Property
    Dim _relationName As String
    Public Property RelationName As String
        Get
            Return _relationName
        End Get
        Set(ByVal value As String)
            ' The setter also writes the label, so a value such as "Son" shows as "(Son)" whether
            ' it comes from the database or the relation dialog.
            _relationName = value
            Label2.Text = "(" & value & ")"
        End Set
    End Property
    Dim _DependantId As Integer
    Public Property DependantId As Integer
        Get
            Return _DependantId
        End Get
        Set(ByVal Value As Integer)
            ' Each assignment queries the database again, even when the value is the same.
            _DependantId = Value
            SetCustomerInfo()
        End Set
    End Property
    Private Sub RemovePictureBox_Click(sender As Object, e As EventArgs) Handles RemovePictureBox.Click
        If MessageBox.Show("Delete Dependant?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = vbNo Then Exit Sub
        ' The tile is removed from its parent's controls before it is disposed, so the parent
        ' never keeps a disposed control.
        Me.Parent.Controls.Remove(Me)
        Me.Dispose()
    End Sub
    Private Sub SetCustomerInfo()
        ' Zero means no customer, so no query runs and the labels keep their current text.
        If DependantId = 0 Then Exit Sub
        If Conn.State = ConnectionState.Open = False Then OpenConn()
        ' get customer name
        Dim cmd As New SqlCommand
        Dim re As SqlDataReader
        cmd.Connection = Conn
        Dim sSql As String = "select ch_name,ch_image from h_customer where ch_id = @ch_id"
        cmd.Parameters.AddWithValue("@ch_id", DependantId)
        cmd.CommandText = sSql
        re = cmd.ExecuteReader
        ' When no row matches, the label is blanked, and the Item read in the Try then throws and
        ' is caught, which clears the picture.
        If Not re.Read() Then Me.Label1.Text = ""
        Try
            Me.Label1.Text = re.Item("ch_name").ToString
            ' A null image column makes this cast throw, so the name stays set but the picture is
            ' cleared.
            Dim mybytes() As Byte = CType(re("ch_image"), Byte())
            Dim ms As New MemoryStream(mybytes)
            Me.CustomerPictureBox.Image = Image.FromStream(ms)
        Catch ex As Exception
            Me.CustomerPictureBox.Image = Nothing
        End Try

        re.Close()
        ' Clearing the parameters lets the same command run the relation query without the old
        ' @ch_id.
        cmd.Parameters.Clear()
        If RelationId > 0 Then
            sSql = "select CR_Name,CR_Name_ar from h_custRelation where CR_id = @CR_id"
            cmd.Parameters.AddWithValue("@CR_id", RelationId)
            cmd.CommandText = sSql
            re = cmd.ExecuteReader
            If re.Read() Then
                ' The Arabic name column is shown, and it goes through RelationName so that Label2
                ' updates.
                Me.RelationName = re.Item("CR_Name_ar").ToString
            End If

        End If
        re.Close()
        cmd.Parameters.Clear()
        cmd.CommandText = ""
    End Sub

    Private Sub DependantTile_Load(sender As Object, e As EventArgs) Handles Me.Load
        Label1.BackColor = Color.Transparent
        Label2.BackColor = Color.Transparent
    End Sub

    Private Sub CrossPictureBox_Click(sender As Object, e As EventArgs) Handles CrossPictureBox.Click
        Using F As New RelationFRM
            F.ShowDialog()
            If F.Selected Then
                ' Only the id and name come from the dialog, and nothing is read from the database
                ' here.
                RelationId = F.RelationId
                RelationName = F.RelationName
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Both labels and the picture run this flow.
    ''' </summary>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click, Label2.Click, CustomerPictureBox.Click
        If DependantId > 0 Then
            Using v As New frmConfirm
                v.ShowDialog()
                ' The person form stores the changes itself, so when confirmation fails it does not
                ' open, the tile keeps its old data and isdone is not set.
                If Not v.MyUserPrems Then
                    MsgBox("فشلت عملية الحفظ")
                    Exit Sub
                End If
            End Using

            Using f As New PersonForm()
                f.EditModeLabel.Text = "Edit"
                f.PersonId = DependantId
                f.ShowDialog()

                ' The tile reloads, and the isdone setting is set only when the person form
                ' reports a save.
                If f.RecordSaved Then
                    SetCustomerInfo()
                    My.Settings.isdone = True
                End If
            End Using

        End If
    End Sub
End Class
