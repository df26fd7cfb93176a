' Lets the user pick another apartment and view its prices. On load it opens the shared connection
' `Conn` and fills the room combo with apartments whose status is not 'O'. Each change of
' selection queries that apartment again and shows its daily, monthly and hourly rates. The Rebook
' button records the outcome in the `isdone` setting, while Close leaves that setting untouched.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Public Class frmChangeRoom

    Dim MyLog As New clsLogWatch

    Private Sub frmChangeRoom_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim sSQL As String
        '------------------------
        Try
            Call OpenConn()
            '-----------------------------
            sSQL = "Select a_id,a_name,a_name_ar from h_apartment where a_status NOT in ('O' )"
            '--------------------------
            Using cmd As New SqlCommand(sSQL, Conn)
                Using rh As SqlDataReader = cmd.ExecuteReader()
                    ' With no matching apartments the combo stays unbound, so no selection event
                    ' fires and the rate labels keep their designer text.
                    If rh.HasRows Then
                        NewRoom_CMB.DisplayMember = "a_name"
                        NewRoom_CMB.ValueMember = "a_id"
                        Dim dTable = New DataTable()
                        dTable.Columns.Add("a_id", GetType(Integer))
                        dTable.Columns.Add("a_name", GetType(String))
                        While rh.Read()
                            ' Val turns the id text into a number (e.g. "12" becomes 12, and
                            ' non-numeric text gives 0), and the Integer column stores it. The
                            ' Arabic name is read by the query but never loaded.
                            dTable.Rows.Add(Val(rh("a_id").ToString), rh("a_name").ToString)
                        End While
                        Me.NewRoom_CMB.DataSource = dTable
                        ' Choosing the first row raises SelectedIndexChanged, so the first
                        ' apartment's rates appear without the user clicking.
                        Me.NewRoom_CMB.SelectedIndex = 0

                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Any failure is only shown in a message box, and SetLang below still runs.
            XtraMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        '-------------
        SetLang(gLang)
        Me.MaximizeBox = False
        '---------------
    End Sub
    Private Sub NewRoom_CMB_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles NewRoom_CMB.SelectedIndexChanged
        ' SelectedValue is the a_id bound by ValueMember in the Load handler.
        Call ShowRoomPrice("x", CStr(NewRoom_CMB.SelectedValue))
    End Sub
    Private Sub ShowRoomPrice(pWhich As String, pRoomID As String)

        Using cmd As New SqlCommand("select * from h_apartment where a_id = @a_id", Conn)
            cmd.Parameters.AddWithValue("@a_id", pRoomID.ToString)
            Using qr As SqlDataReader = cmd.ExecuteReader()
                ' If no apartment matches, the labels keep the rates of the previous selection.
                If qr.HasRows = True Then
                    qr.Read()
                    '-----------------
                    NewRateD_LBL.Text = qr("a_price_d").ToString
                    NewRateM_LBL.Text = qr("a_price_m").ToString
                    NewRateH_LBL.Text = qr("a_price_h").ToString
                End If
            End Using
        End Using

    End Sub
    '-------------*********************--------------
    Private Sub SetLang(pLang As String)
        Try
            ' Any value other than "en" or "ar" leaves the designer captions as they are.
            If pLang = "en" Then
                Me.Text = "Apartment Re-BOOK"
                Change_BTN.Text = "Rebook"
                Label3.Text = "Room-no"
                CloseButton.Text = "Close"
            ElseIf pLang = "ar" Then
                Me.Text = "  إعادة التسكين "
                Change_BTN.Text = "موافق"
                Label3.Text = "رقم الغرفة"
                CloseButton.Text = "خروج"
                NewRateDv_LBL.Text = "يومي"
                NewRateMv_LBL.Text = "شهري"
            End If
        Catch mst As Exception
        End Try
    End Sub

    Private Sub Change_BTN_Click(sender As System.Object, e As System.EventArgs) Handles Change_BTN.Click
        ' Stores the text "True" from CStr(True), so anything reading `isdone` must compare it as
        ' a string.
        My.Settings.isdone = CStr(True)
        Me.Close()
    End Sub

    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
