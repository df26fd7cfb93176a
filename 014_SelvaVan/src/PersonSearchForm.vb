' Lists customers entered within a date range in a grid and lets the user open one of them in a
' customer edit dialog. On load and on each button press, PopulateGrid queries h_customer between
' the two date pickers and binds the result to GridControl1. A row's edit button calls
' Get_Customers, which reads the focused row's ch_id, loads that customer's full record and copies
' it into a new frmPerson before showing it modally. Both methods use the shared connection Conn
' and report any error in a message box instead of throwing.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.UserSkins
Imports DevExpress.Skins
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSplashScreen
Public Class PersonSearchForm
    Public PersonName As String
    Public PersonId As Integer
    Private BookingId As Integer = 0
    Public Selected As Boolean
    Private Adapter As New SqlDataAdapter
    Private ds As New DataSet
    Private tables As DataTableCollection
    Private source1 As New BindingSource
    Private searchString As String
    Private GSQLCmd As New SqlClient.SqlCommand
    Private ds_customer As New DataSet
    ''' <summary>
    ''' Set by Get_Customers from the loaded row's ch_block column each time a customer is opened.
    ''' </summary>
    Public Property IsBlocked As Boolean
    Private _FromOutside As Boolean = False
    Public Property FromOutside() As Boolean
        Get
            Return _FromOutside
        End Get
        Set(ByVal value As Boolean)
            _FromOutside = value
        End Set
    End Property

    Private Sub PersonSearchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default window runs from 30 days back through today; PopulateGrid strips the time
        ' from both pickers.
        From_dtp.EditValue = Date.Now.AddDays(-30)
        ToDate_dtp.EditValue = Date.Now
        PopulateGrid("Search")
    End Sub

    ''' <summary>
    ''' Runs a parameterised query on the picker dates and replaces the grid's data source with a
    ''' fresh result table.
    ''' </summary>
    Private Sub PopulateGrid(ByVal param1 As String)

        Try
            GSQLCmd.CommandText = "SELECT ch_id,ch_name,ch_mobileno, ch_docnum_id, ch_docnum_p, ch_docnum_f, ch_docnum_i, ch_docnum_g ,ch_block, ch_enteredat
FROM h_customer  
WHERE ch_enteredat >= @FromDate AND ch_enteredat < DATEADD(day, 1, @ToDate)"

            Dim cmd As SqlClient.SqlCommand
            ' A new command is built on each call; GSQLCmd only carries the query text here.
            cmd = New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@FromDate", SqlDbType.DateTime).Value = CDate(From_dtp.EditValue).Date
            cmd.Parameters.Add("@ToDate", SqlDbType.DateTime).Value = CDate(ToDate_dtp.EditValue).Date
            With Adapter
                .SelectCommand = cmd
            End With

            ' Clearing both the rows and the table set means Fill builds a new "Query" table from
            ' this result's schema. It does not merge into rows left over from an earlier search.
            ds.Clear()
            ds.Tables.Clear()
            Adapter.Fill(ds, "Query")
            GridControl1.DataSource = ds.Tables("Query")

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Re-runs the search with whatever dates the pickers now hold.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        PopulateGrid("Search")
    End Sub
    Private Sub Get_receipts()

    End Sub

    Private Sub RepositoryItemButtonEdit2_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit2.Click
        Get_receipts()
    End Sub

    Private Sub GridView1_MasterRowGetRelationDisplayCaption(sender As Object, e As MasterRowGetRelationNameEventArgs) Handles GridView1.MasterRowGetRelationDisplayCaption
        Dim detailView As GridView = TryCast(GridView1.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        ' The detail caption is the level name followed by a fixed Arabic label, and the detail
        ' view's caption is drawn in yellow.
        e.RelationName = detailView.LevelName & "تفاصيل الحجوزات "
        detailView.Appearance.ViewCaption.ForeColor = Color.Yellow

    End Sub
    ''' <summary>
    ''' Loads the focused grid row's full customer record into a new frmPerson and shows it modally.
    ''' The order matters: read the key, query, fill the fields, pick a default ID type, then show
    ''' the dialog.
    ''' </summary>
    Private Sub Get_Customers()

        Try

            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If


            ' The form is disabled and the wait form shown while loading. Both are undone before
            ' ShowDialog on success, and in the Catch block on failure.
            Me.Enabled = False
            MainForm.SplashScreenManager2.ShowWaitForm()
            Dim _sql = ""
            Dim adp As SqlDataAdapter = New SqlDataAdapter()
            Dim FenquickGuests As New frmPerson
            ' Runs on the new dialog before any of its fields are assigned below.
            FenquickGuests.PopulateComboboxs_Customers()
            Dim rowHandle = GridView1.FocusedRowHandle
            ' The key comes from the ch_id column of whichever row has focus, not from the row
            ' whose button raised the click.
            PersonId = GridView1.GetRowCellValue(rowHandle, GridView1.Columns("ch_id"))
            ' Also copied into getPersonId, which is declared outside this class, so other code
            ' can read the chosen customer.
            getPersonId = PersonId
            _sql = "select ch_id,ch_name,gtype_id,n_id,id_type,ch_idserial_id,ch_idserial_f,ch_idserial_i,ch_idserial_g,ch_visano_p,ch_docnum_id,ch_docnum_p,ch_docnum_f,ch_docnum_i,ch_docnum_g,ch_issueplace_id,ch_issueplace_p,ch_issueplace_f,ch_issueplace_i,ch_issueplace_g,ch_expdate_id,ch_expdate_p,ch_expdate_f,ch_expdate_i,ch_expdate_g,ch_note_id,ch_note_p,ch_note_f,ch_note_i,ch_note_g,ch_mobileno,ch_commentsp, ch_comments,ch_block,cmp_id,wh_id,ch_enteredby,ch_enteredat,ch_image,ch_attachment_id,ch_attachment_p,ch_attachment_f,ch_attachment_i,ch_attachment_g,guest_categoryId,ch_gender,ch_birthday from h_customer where ch_id = @PersonId"

            Dim cmd As SqlClient.SqlCommand
            cmd = New SqlClient.SqlCommand(_sql, Conn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@PersonId", SqlDbType.Int).Value = PersonId
            With adp
                .SelectCommand = cmd
            End With

            ds_customer.Clear()
            adp.Fill(ds_customer, "Customers")
            Dim dr As DataRow
            ' Each matching row overwrites the dialog fields, so the last one wins. If nothing
            ' matches, the dialog opens with its own defaults.
            For Each dr In ds_customer.Tables("Customers").Rows

                FenquickGuests.FirstName_TXT.EditValue = dr("ch_name").ToString
                FenquickGuests.lblCustomerName.Text = dr("ch_name").ToString
                FenquickGuests.txtHijriDate.Text = dr("ch_birthday").ToString
                FenquickGuests.GuestType_CMB.EditValue = dr("gtype_id").ToString
                FenquickGuests.Nationality_CMB.EditValue = dr("n_id").ToString
                FenquickGuests.Mobile_TXT.EditValue = dr("ch_mobileno").ToString
                FenquickGuests.IDType_CMB.EditValue = dr("id_type").ToString

                FenquickGuests.IdSerialTextBox.Text = dr("ch_idserial_id").ToString
                FenquickGuests.FamilyIdSerialTextBox.Text = dr("ch_idserial_f").ToString
                FenquickGuests.IqamaIdSerialTextBox.Text = dr("ch_idserial_i").ToString
                FenquickGuests.GccIdSerialTextBox.Text = dr("ch_idserial_g").ToString
                FenquickGuests.VisaNoTextBox.Text = dr("ch_visano_p").ToString

                FenquickGuests.IdNum_TXT.Text = dr("ch_docnum_id").ToString
                FenquickGuests.PassportNum_TXT.Text = dr("ch_docnum_p").ToString
                FenquickGuests.FamilyId_TXT.Text = dr("ch_docnum_f").ToString
                FenquickGuests.IqamaNo_TXT.Text = dr("ch_docnum_i").ToString
                FenquickGuests.GccId_TXT.Text = dr("ch_docnum_g").ToString

                FenquickGuests.idIssuePlaceTextBox.Text = dr("ch_issueplace_id").ToString
                FenquickGuests.PassportIssuePlaceTextBox.Text = dr("ch_issueplace_p").ToString
                FenquickGuests.FamilyIdIssuePlaceTextBox.Text = dr("ch_issueplace_f").ToString
                FenquickGuests.IqamaIssuePlaceTextBox.Text = dr("ch_issueplace_i").ToString
                FenquickGuests.GccIdIssuePlaceTextBox.Text = dr("ch_issueplace_g").ToString

                ' A DBNull column gives "" from ToString, and VB's = treats Nothing as an empty
                ' string, so a missing date clears the picker. Otherwise the picker receives the
                ' date as yyyy/MM/dd text.
                If dr("ch_expdate_id").ToString = Nothing Then
                    FenquickGuests.IdExpiryDateTimePicker.EditValue = Nothing
                Else
                    FenquickGuests.IdExpiryDateTimePicker.EditValue = Format(CDate(dr("ch_expdate_id")).ToString("yyyy/MM/dd"), "")
                End If
                If dr("ch_expdate_p").ToString = Nothing Then
                    FenquickGuests.PassportExpiryDateTimePicker.EditValue = Nothing
                Else
                    FenquickGuests.PassportExpiryDateTimePicker.EditValue = Format(CDate(dr("ch_expdate_p")).ToString("yyyy/MM/dd"), "")
                End If
                If dr("ch_expdate_f").ToString = Nothing Then
                    FenquickGuests.FamilyIdExpiryDateTimePicker.EditValue = Nothing
                Else
                    FenquickGuests.FamilyIdExpiryDateTimePicker.EditValue = Format(CDate(dr("ch_expdate_f")).ToString("yyyy/MM/dd"), "")
                End If
                If dr("ch_expdate_i").ToString = Nothing Then
                    FenquickGuests.IqamaExpiryDateTimePicker.EditValue = Nothing
                Else
                    FenquickGuests.IqamaExpiryDateTimePicker.EditValue = Format(CDate(dr("ch_expdate_i")).ToString("yyyy/MM/dd"), "")
                End If
                If dr("ch_expdate_g").ToString = Nothing Then
                    FenquickGuests.GccExpiryDateTimePicker.EditValue = Nothing
                Else
                    FenquickGuests.GccExpiryDateTimePicker.EditValue = Format(CDate(dr("ch_expdate_g")).ToString("yyyy/MM/dd"), "")
                End If

                FenquickGuests.GccIdNoteTextBox.Text = dr("ch_note_g").ToString
                FenquickGuests.PrivateComments_TXT.Text = dr("ch_commentsp").ToString
                FenquickGuests.CommentsTextBox.Text = dr("ch_comments").ToString
                ' An empty value yields False without calling CBool. Other text goes to CBool, and
                ' text it cannot convert raises an error that the Catch block reports.
                IsBlocked = dr("ch_block").ToString <> "" AndAlso CBool(dr("ch_block").ToString)
                ' Only the value "2" selects female. Any other value, including an empty one,
                ' selects male.
                If dr("ch_gender").ToString = "2" Then
                    FenquickGuests.Male_RB.Checked = False
                    FenquickGuests.Female_RB.Checked = True
                Else
                    FenquickGuests.Male_RB.Checked = True
                    FenquickGuests.Female_RB.Checked = False
                End If

            Next

            ' Runs when the stored id_type was empty, so ToString gave "", which equals Nothing
            ' here. It picks a type from the first filled document number in fixed order: ID 1,
            ' passport 6, family ID 3, iqama 4, GCC ID 5. For example, if only the iqama and GCC
            ' numbers are filled, the type becomes 4.
            If FenquickGuests.IDType_CMB.EditValue = Nothing Then
                If FenquickGuests.IdNum_TXT.Text.Length > 0 Then
                    FenquickGuests.IDType_CMB.EditValue = 1
                ElseIf FenquickGuests.PassportNum_TXT.Text.Length > 0 Then
                    FenquickGuests.IDType_CMB.EditValue = 6
                ElseIf FenquickGuests.FamilyId_TXT.Text.Length > 0 Then
                    FenquickGuests.IDType_CMB.EditValue = 3
                ElseIf FenquickGuests.IqamaNo_TXT.Text.Length > 0 Then
                    FenquickGuests.IDType_CMB.EditValue = 4
                ElseIf FenquickGuests.GccId_TXT.Text.Length > 0 Then
                    FenquickGuests.IDType_CMB.EditValue = 5
                End If
            End If

            Me.Enabled = True
            MainForm.SplashScreenManager2.CloseWaitForm()
            ' ShowDialog blocks until the dialog closes, and the dialog is then disposed, so each
            ' click works on a brand-new frmPerson.
            FenquickGuests.ShowDialog()
            FenquickGuests.Dispose()

        Catch ex As Exception
            Me.Enabled = True
            ' The wait form is closed only if it is visible, because the error may occur before it
            ' was shown or after it was closed.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' The grid's row button opens the customer editor for the focused row.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click
        Get_Customers()
    End Sub
End Class
