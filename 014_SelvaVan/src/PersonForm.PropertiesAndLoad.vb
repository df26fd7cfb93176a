' Sets up the person form: a blocked flag that drives its status label and picture, and a load
' handler that applies the language, fills and defaults the combo boxes, then calls DoOnLoad.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Partial Public Class PersonForm
    Inherits System.Windows.Forms.Form

    Public Property IdTypesTable As DataTable = New DataTable()
    Public Property IdTypeDictionary As New Dictionary(Of String, Integer)
    Public Property CloseForm As Boolean

    Public Property IsBlocked As Boolean
        Get
            Return _isBlocked
        End Get
        Set(value As Boolean)
            ' Setting the flag also updates the label text for gLang, shows the label only when
            ' blocked, and picks the matching picture.
            Me._isBlocked = value
            If gLang = "ar" Then
                Blocked_LBL.Text = "العميل محظور"
            Else
                Blocked_LBL.Text = "Customer Blocked"
            End If
            Blocked_LBL.Visible = value
            If value Then
                Blocked_PIC.Image = My.Resources.blocked
            Else
                Blocked_PIC.Image = My.Resources.greentick
            End If
        End Set
    End Property


    Private Sub PersonFRM_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SetLang(gLang)

        Try
            ' Any failure loading the icon is ignored so the form still opens.
            Me.Icon = New Icon(gIconFile)
        Catch ex As Exception

        End Try

        Try
            ' Call function to populate combo box
            PopulateCombobox()

            ' Set default values for combo box
            Nationality_CMB.SelectedIndex = 0
            ' Going to 1 and back to 0 raises a change event for index 0 even if it was already
            ' selected.
            GuestType_CMB.SelectedIndex = 1
            GuestType_CMB.SelectedIndex = 0
            Try
                GuestCategoryComboBox.SelectedIndex = 0
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        txtNationality.Text = Nationality_CMB.Text
        Male_RB.Checked = True

        ' Runs last, after the defaults above are set.
        DoOnLoad()

    End Sub
End Class
