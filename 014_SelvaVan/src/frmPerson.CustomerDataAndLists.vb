' Lets staff view and edit a guest's profile: loads a single customer record from the database
' into a CustomerData object, fills the lookup combo boxes, and keeps the identity-document tabs
' in step with the guest type and ID type. Document tab pages are never destroyed; they are moved
' between the visible Doc_TAB and the holding control Tc1. Three handlers are chained by events:
' changing the guest type sets IDType_CMB and the selected tab, a new ID type text selects a tab,
' and a new tab selection writes the matching ID type back. All database work goes through the
' shared connection Conn, which these methods do not open themselves.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class frmPerson
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Reads the first row matching both the customer ID and the warehouse ID. If no row matches,
    ''' the new CustomerData is returned without any of its fields set. On any error (such as a
    ''' closed Conn or a missing column), a message box is shown and the object is still returned,
    ''' possibly only partly filled, so callers cannot tell a failure from a miss.
    ''' </summary>
    Public Function GetCustomerData(ByVal customerId As Integer, ByVal whId As Integer) As CustomerData


        Dim customer As New CustomerData ' Create a new CustomerData class

        ' SQL query to fetch customer data based on the customer ID
        Dim query As String = "SELECT * FROM [Oblalin1].[dbo].vCombinedCustomers  WHERE ch_id = @customerId and wh_id=@wh_id"



        ' Parameters are bound with AddWithValue, so their SQL types are inferred from the Integer
        ' arguments.
        Using command As New SqlCommand(query, Conn)
            command.Parameters.AddWithValue("@customerId", customerId)
            command.Parameters.AddWithValue("@wh_id", whId)
            Try
                Using reader As SqlDataReader = command.ExecuteReader()

                    ' Check if a customer record exists
                    If reader.Read() Then
                        ' Populate customer object with data from the query
                        customer.ID = If(reader("ch_id") IsNot DBNull.Value, Convert.ToInt32(reader("ch_id")), 0)
                        ' Each column falls back when it is DBNull: numbers to 0, text to "",
                        ' binary data to an empty array, and most dates to the current time.
                        customer.Uploaded = If(reader("b_uploaded") IsNot DBNull.Value, Convert.ToInt32(reader("b_uploaded")), 0)
                        customer.Number = If(reader("ch_no") IsNot DBNull.Value, reader("ch_no").ToString(), "")
                        ' Non is converted to Single, not Integer, so fractional values in this
                        ' column are kept.
                        customer.Non = If(reader("ch_non") IsNot DBNull.Value, Convert.ToSingle(reader("ch_non")), 0)
                        customer.Name = If(reader("ch_name") IsNot DBNull.Value, reader("ch_name").ToString(), "")

                        ' GuestTypeID must be read before the next two lines, because both check
                        ' it to override the stored value.
                        customer.GuestTypeID = If(reader("gtype_id") IsNot DBNull.Value, Convert.ToInt32(reader("gtype_id")), 0)
                        ' For guest type 1 the stored n_id is ignored and 194 is always returned;
                        ' any other type uses the column, or 0 when it is null.
                        customer.NationalID = If(customer.GuestTypeID = 1, 194, If(reader("n_id") IsNot DBNull.Value, Convert.ToInt32(reader("n_id")), 0)) ' Default saudi arabia id 194 cause this n_id for national only
                        ' For guest type 2 the ID type is forced to 4 whatever id_type holds,
                        ' matching the value GuestType_CMB_EditValueChanged assigns for that type.
                        customer.IDType = If(customer.GuestTypeID = 2, 4, If(reader("id_type") IsNot DBNull.Value, Convert.ToInt32(reader("id_type")), 0))

                        customer.GuestCategoryID = If(reader("guest_categoryId") IsNot DBNull.Value, Convert.ToInt32(reader("guest_categoryId")), 0)
                        ' The five document groups share one suffix scheme across serials,
                        ' numbers, issue places, expiry dates, notes and attachments: _id, _p, _f,
                        ' _i and _g.
                        customer.IDSerialID = If(reader("ch_idserial_id") IsNot DBNull.Value, Convert.ToInt32(reader("ch_idserial_id")), 0)
                        customer.IDSerialP = If(reader("ch_idserial_p") IsNot DBNull.Value, Convert.ToInt32(reader("ch_idserial_p")), 0)
                        customer.IDSerialF = If(reader("ch_idserial_f") IsNot DBNull.Value, Convert.ToInt32(reader("ch_idserial_f")), 0)
                        customer.IDSerialI = If(reader("ch_idserial_i") IsNot DBNull.Value, Convert.ToInt32(reader("ch_idserial_i")), 0)
                        customer.IDSerialG = If(reader("ch_idserial_g") IsNot DBNull.Value, Convert.ToInt32(reader("ch_idserial_g")), 0)

                        customer.VisaNoP = If(reader("ch_visano_p") IsNot DBNull.Value, reader("ch_visano_p").ToString(), "")

                        customer.DocumentNumberID = If(reader("ch_docnum_id") IsNot DBNull.Value, reader("ch_docnum_id").ToString(), "")
                        customer.DocumentNumberP = If(reader("ch_docnum_p") IsNot DBNull.Value, reader("ch_docnum_p").ToString(), "")
                        customer.DocumentNumberF = If(reader("ch_docnum_f") IsNot DBNull.Value, reader("ch_docnum_f").ToString(), "")
                        customer.DocumentNumberI = If(reader("ch_docnum_i") IsNot DBNull.Value, reader("ch_docnum_i").ToString(), "")
                        customer.DocumentNumberG = If(reader("ch_docnum_g") IsNot DBNull.Value, reader("ch_docnum_g").ToString(), "")

                        customer.IssuePlaceID = If(reader("ch_issueplace_id") IsNot DBNull.Value, reader("ch_issueplace_id").ToString(), "")
                        customer.IssuePlaceP = If(reader("ch_issueplace_p") IsNot DBNull.Value, reader("ch_issueplace_p").ToString(), "")
                        customer.IssuePlaceF = If(reader("ch_issueplace_f") IsNot DBNull.Value, reader("ch_issueplace_f").ToString(), "")
                        customer.IssuePlaceI = If(reader("ch_issueplace_i") IsNot DBNull.Value, reader("ch_issueplace_i").ToString(), "")
                        customer.IssuePlaceG = If(reader("ch_issueplace_g") IsNot DBNull.Value, reader("ch_issueplace_g").ToString(), "")

                        ' A null expiry date becomes DateTime.Now, so a document with no expiry
                        ' looks as if it expires on the day it was loaded.
                        customer.ExpiryDateID = If(reader("ch_expdate_id") IsNot DBNull.Value, Convert.ToDateTime(reader("ch_expdate_id")), DateTime.Now)
                        customer.ExpiryDateP = If(reader("ch_expdate_p") IsNot DBNull.Value, Convert.ToDateTime(reader("ch_expdate_p")), DateTime.Now)
                        customer.ExpiryDateF = If(reader("ch_expdate_f") IsNot DBNull.Value, Convert.ToDateTime(reader("ch_expdate_f")), DateTime.Now)
                        customer.ExpiryDateI = If(reader("ch_expdate_i") IsNot DBNull.Value, Convert.ToDateTime(reader("ch_expdate_i")), DateTime.Now)
                        customer.ExpiryDateG = If(reader("ch_expdate_g") IsNot DBNull.Value, Convert.ToDateTime(reader("ch_expdate_g")), DateTime.Now)

                        customer.NoteID = If(reader("ch_note_id") IsNot DBNull.Value, reader("ch_note_id").ToString(), "")
                        customer.NoteP = If(reader("ch_note_p") IsNot DBNull.Value, reader("ch_note_p").ToString(), "")
                        customer.NoteF = If(reader("ch_note_f") IsNot DBNull.Value, reader("ch_note_f").ToString(), "")
                        customer.NoteI = If(reader("ch_note_i") IsNot DBNull.Value, reader("ch_note_i").ToString(), "")
                        customer.NoteG = If(reader("ch_note_g") IsNot DBNull.Value, reader("ch_note_g").ToString(), "")
                        customer.MobileNumber = If(reader("ch_mobileno") IsNot DBNull.Value, reader("ch_mobileno").ToString(), "")
                        customer.WorkPhone = If(reader("ch_workphone") IsNot DBNull.Value, reader("ch_workphone").ToString(), "")
                        customer.Workplace = If(reader("ch_workplace") IsNot DBNull.Value, reader("ch_workplace").ToString(), "")
                        customer.Email = If(reader("ch_email") IsNot DBNull.Value, reader("ch_email").ToString(), "")
                        customer.Address = If(reader("ch_address") IsNot DBNull.Value, reader("ch_address").ToString(), "")
                        customer.CommentsP = If(reader("ch_commentsp") IsNot DBNull.Value, reader("ch_commentsp").ToString(), "")
                        customer.Comments = If(reader("ch_comments") IsNot DBNull.Value, reader("ch_comments").ToString(), "")
                        customer.Block = If(reader("ch_block") IsNot DBNull.Value, Convert.ToInt32(reader("ch_block")), 0)
                        customer.CompanyID = If(reader("cmp_id") IsNot DBNull.Value, Convert.ToInt32(reader("cmp_id")), 0)

                        ' DirectCast requires the column to actually hold a Byte array; any other
                        ' type throws and is handled by the Catch below.
                        customer.Image = If(reader("ch_image") IsNot DBNull.Value, DirectCast(reader("ch_image"), Byte()), New Byte() {})
                        customer.AttachmentID = If(reader("ch_attachment_id") IsNot DBNull.Value, DirectCast(reader("ch_attachment_id"), Byte()), New Byte() {})
                        customer.AttachmentP = If(reader("ch_attachment_p") IsNot DBNull.Value, DirectCast(reader("ch_attachment_p"), Byte()), New Byte() {})
                        customer.AttachmentF = If(reader("ch_attachment_f") IsNot DBNull.Value, DirectCast(reader("ch_attachment_f"), Byte()), New Byte() {})
                        customer.AttachmentI = If(reader("ch_attachment_i") IsNot DBNull.Value, DirectCast(reader("ch_attachment_i"), Byte()), New Byte() {})
                        customer.AttachmentG = If(reader("ch_attachment_g") IsNot DBNull.Value, DirectCast(reader("ch_attachment_g"), Byte()), New Byte() {})

                        customer.WarehouseID = If(reader("wh_id") IsNot DBNull.Value, Convert.ToInt32(reader("wh_id")), 0)
                        customer.EnteredBy = If(reader("ch_enteredby") IsNot DBNull.Value, Convert.ToInt32(reader("ch_enteredby")), 0)
                        ' Unlike the expiry dates, a null entry time falls back to
                        ' DateTime.MinValue, not the current time.
                        customer.EnteredAt = If(reader("ch_enteredat") IsNot DBNull.Value, Convert.ToDateTime(reader("ch_enteredat")), DateTime.MinValue)
                        customer.Gender = If(reader("ch_gender") IsNot DBNull.Value, reader("ch_gender").ToString(), "")
                        ' Birthday is kept as the column's string form, not parsed as a date.
                        customer.Birthday = If(reader("ch_birthday") IsNot DBNull.Value, reader("ch_birthday").ToString(), "")
                        customer.FloorID = If(reader("floor_id") IsNot DBNull.Value, Convert.ToInt32(reader("floor_id")), 0)
                    End If
                End Using
            Catch ex As Exception
                ' Only the exception message is shown; the function still goes on to return the
                ' customer object.
                XtraMessageBox.Show("Error fetching customer data: " & ex.Message)
            End Try
        End Using

        Return customer ' Return the CustomerData object
    End Function

    Private Sub frmPerson_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The first-name box is editable only when the global gFlag2 equals 1; any other value,
        ' including 0, disables it.
        FirstName_TXT.Enabled = gFlag2 = 1
    End Sub

    ''' <summary>
    ''' Each lookup is loaded in its own Try block, so a failure in one leaves that combo unbound
    ''' while the rest still load; errors are swallowed with no message.
    ''' </summary>
    Public Sub PopulateComboboxs_Customers()
        Try
            Dim adapter As New SqlDataAdapter("SELECT gtype_id, gtype_name, gtype_name_ar FROM h_guesttype", Conn)
            Dim dt As New DataTable
            adapter.Fill(dt)

            ' Both language branches use the same value column; gLang only decides whether the
            ' Arabic or the default name is shown.
            GuestType_CMB.Properties.DataSource = dt
            If gLang = "ar" Then
                GuestType_CMB.Properties.ValueMember = "gtype_id"
                GuestType_CMB.Properties.DisplayMember = "gtype_name_ar"
            Else
                GuestType_CMB.Properties.ValueMember = "gtype_id"
                GuestType_CMB.Properties.DisplayMember = "gtype_name"
            End If
            ' Selecting the first row by default raises GuestType_CMB's EditValueChanged, which
            ' rearranges the document tabs. An empty table throws on Rows(0), and that combo is
            ' left with no selection.
            GuestType_CMB.EditValue = dt.Rows(0)(GuestType_CMB.Properties.ValueMember)
        Catch ex As Exception
        End Try

        Try
            Dim adapter As New SqlDataAdapter("SELECT gc_id, gc_name FROM h_guestcategory", Conn)
            Dim dt As New DataTable
            adapter.Fill(dt)
            GuestCategoryComboBox.Properties.DataSource = dt
            GuestCategoryComboBox.Properties.ValueMember = "gc_id"
            GuestCategoryComboBox.Properties.DisplayMember = "gc_name"
            GuestCategoryComboBox.EditValue = dt.Rows(0)(GuestCategoryComboBox.Properties.ValueMember)


        Catch ex As Exception

        End Try

        Try

            Dim adapter As New SqlDataAdapter("SELECT it_id, it_name, it_name2 FROM h_Idtypes", Conn)
            Dim dt As New DataTable
            adapter.Fill(dt)
            IDType_CMB.Properties.DataSource = dt
            If gLang = "ar" Then
                IDType_CMB.Properties.ValueMember = "it_id"
                IDType_CMB.Properties.DisplayMember = "it_name2"
            Else
                IDType_CMB.Properties.ValueMember = "it_id"
                IDType_CMB.Properties.DisplayMember = "it_name"
            End If
            IDType_CMB.EditValue = dt.Rows(0)(IDType_CMB.Properties.ValueMember)

        Catch ex As Exception
        End Try

        Try
            ' The display text joins both name columns with " / ", so one column shows the name in
            ' both languages.
            Dim adapter As New SqlDataAdapter("SELECT n_id, n_name + ' / ' + n_name_ar AS Nationality, n_default FROM h_nationality", Conn)
            Dim dt As New DataTable
            adapter.Fill(dt)

            Nationality_CMB.Properties.DataSource = dt
            Nationality_CMB.Properties.ValueMember = "n_id"
            Nationality_CMB.Properties.DisplayMember = "Nationality"

            ' Find the default row
            Dim defaultRow = dt.AsEnumerable().FirstOrDefault(Function(row) row.Field(Of Integer)("n_default") = 1)

            If defaultRow IsNot Nothing Then
                Nationality_CMB.EditValue = defaultRow("n_id")
            ElseIf dt.Rows.Count > 0 Then
                Nationality_CMB.EditValue = dt.Rows(0)("n_id")
            Else
                Nationality_CMB.EditValue = Nothing
            End If

            ' Saved as a string so guest type 1 can restore this nationality later. When EditValue
            ' is Nothing, CStr gives Nothing.
            _defaultCountry = CStr(Nationality_CMB.EditValue)


            ' PopulateColumns builds grid columns from every column in dt; only n_id is hidden
            ' explicitly, and headers are turned off so the popup reads as a plain list.
            Nationality_CMB.Properties.View.PopulateColumns(dt)
            Nationality_CMB.Properties.View.Columns("n_id").Visible = False
            Nationality_CMB.Properties.View.Columns("Nationality").Visible = True
            Nationality_CMB.Properties.View.OptionsView.ShowColumnHeaders = False

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' pShow False moves the named page from Doc_TAB into Tc1; True moves it back. The page is
    ''' added to its target before it is removed by key from its source. Moving pages this way keeps
    ''' their controls and any entered values. Re-shown pages are appended at the end, so their
    ''' order in Doc_TAB follows the order of these calls. Any exception is swallowed, leaving both
    ''' tab controls as they were at the point of failure.
    ''' </summary>
    Private Sub TabPageHide(pTabPageName As String, pShow As Boolean)
        Try
            If Not pShow Then
                Tc1.TabPages.Add(Doc_TAB.TabPages(pTabPageName))
                Doc_TAB.TabPages.RemoveByKey(pTabPageName)
            Else
                Doc_TAB.TabPages.Add(Tc1.TabPages(pTabPageName))
                Tc1.TabPages.RemoveByKey(pTabPageName)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub GuestType_CMB_EditValueChanged(sender As Object, e As EventArgs) Handles GuestType_CMB.EditValueChanged
        ' Each guest-type change starts from a clean state: rows cleared, nationality editable,
        ' and all five document pages hidden.
        IdTypesTable.Rows.Clear()

        Nationality_CMB.Enabled = True
        TabPageHide("idnumber_tp", False)
        TabPageHide("familyid_tp", False)
        TabPageHide("Passport_TP", False)
        TabPageHide("iqama_tp", False)
        TabPageHide("gccid_tp", False)


        ' Example for type 1: Passport, idnumber and familyid are re-added in that order, so
        ' SelectedIndex 1 is the idnumber page. That selection raises
        ' Doc_TAB_SelectedIndexChanged, which sets the ID type for that page.
        If GuestType_CMB.EditValue = 1 Then
            TabPageHide("Passport_TP", True)
            TabPageHide("idnumber_tp", True)
            TabPageHide("familyid_tp", True)
            IDType_CMB.EditValue = 1
            ' Type 1 is locked to the nationality remembered in _defaultCountry, so the combo is
            ' disabled after it is set.
            Nationality_CMB.EditValue = _defaultCountry
            Nationality_CMB.Enabled = False
            Doc_TAB.SelectedIndex = 1
        ElseIf GuestType_CMB.EditValue = 3 Then
            TabPageHide("Passport_TP", True)

            TabPageHide("gccid_tp", True)
            IDType_CMB.EditValue = 5
        ElseIf GuestType_CMB.EditValue = 2 Then

            TabPageHide("Passport_TP", True)
            TabPageHide("iqama_tp", True)
            IDType_CMB.EditValue = 4

            Doc_TAB.SelectedIndex = 1
        ElseIf GuestType_CMB.EditValue = 4 Then
            TabPageHide("Passport_TP", True)
            IDType_CMB.EditValue = 6
        End If

        ' The ?. skips Select when no page with that key is currently in Doc_TAB.
        If GuestType_CMB.EditValue = 0 Then
            Doc_TAB.TabPages("IDNumber_TP")?.[Select]()
            Doc_TAB.SelectedIndex = 1
        End If


    End Sub
    ''' <summary>
    ''' Switches tabs by matching the displayed ID-type text against fixed Arabic labels; any other
    ''' text, such as names from it_name, leaves the current tab. SelectTab throws for a page that
    ''' is currently in Tc1, and that exception is swallowed.
    ''' </summary>
    Private Sub IDType_CMB_TextChanged(sender As Object, e As EventArgs) Handles IDType_CMB.TextChanged
        Try
            If IDType_CMB.Text = "بطاقة الأحوال" Then
                Doc_TAB.SelectTab("IDNumber_TP")

            ElseIf IDType_CMB.Text = "جواز سفر" Then
                Doc_TAB.SelectTab("Passport_TP")
            ElseIf IDType_CMB.Text = "دفتر العائلة" Then
                Doc_TAB.SelectTab("FamilyID_TP")
            ElseIf IDType_CMB.Text = "بطاقة التعاون الخليجي" Then
                Doc_TAB.SelectTab("GccId_TP")

            ElseIf IDType_CMB.Text = "إقامة" Then
                Doc_TAB.SelectTab("Iqama_TP")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The reverse of IDType_CMB_TextChanged: maps the selected page's name to an it_id value.
    ''' Setting it changes IDType_CMB's text, which asks to select the same tab again, so the two
    ''' handlers settle. If Doc_TAB has no pages, SelectedTab is Nothing and the exception is
    ''' swallowed.
    ''' </summary>
    Private Sub Doc_TAB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Doc_TAB.SelectedIndexChanged
        Try
            If Doc_TAB.SelectedTab.Name = "IDNumber_TP" Then
                IDType_CMB.EditValue = 1
            ElseIf Doc_TAB.SelectedTab.Name = "Passport_TP" Then
                ' The passport page always maps to 6, the same ID type that guest type 4 assigns.
                IDType_CMB.EditValue = 6
            ElseIf Doc_TAB.SelectedTab.Name = "FamilyID_TP" Then
                IDType_CMB.EditValue = 3
            ElseIf Doc_TAB.SelectedTab.Name = "GccId_TP" Then
                IDType_CMB.EditValue = 5
            ElseIf Doc_TAB.SelectedTab.Name = "Iqama_TP" Then
                IDType_CMB.EditValue = 4
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
