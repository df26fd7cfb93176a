' Shows one customer's record on a DevExpress form and keeps an empty, typed table schema for
' customer rows. The constructor builds the designer controls first and then the table's columns,
' which come in five parallel groups (suffixes id, p, f, i, g) matching the five document kinds
' the controls display. PopulateControls copies a CustomerData object into the controls and routes
' the Block flag through IsBlocked so the warning label updates. It then derives an ID type from
' whichever document number field is filled. IsBlocked pairs a stored flag with the label's
' language-dependent text and visibility.
Partial Public Class frmPerson
    Inherits DevExpress.XtraEditors.XtraForm

    Private MyLog As New clsLogWatch
    ''' <summary>
    ''' Starts as an empty table rather than Nothing, so readers get a valid DataTable with no rows
    ''' until a caller assigns another.
    ''' </summary>
    Public Property IdTypesTable As DataTable = New DataTable()
    ''' <summary>
    ''' This first instance has no columns; the constructor replaces it with the table built in
    ''' CreateCustomerDataTable.
    ''' </summary>
    Private customerDataTable As New DataTable

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so every new form has the full column schema for
        ' customerDataTable from construction onward.
        CreateCustomerDataTable()
    End Sub


    Public Property IsBlocked As Boolean
        Get
            Return _isBlocked
        End Get
        Set(value As Boolean)
            ' Besides storing the flag, each set rewrites the label text from gLang: "ar" gives
            ' the Arabic text and any other value gives the English one; the label is visible only
            ' while value is True.
            _isBlocked = value
            If gLang = "ar" Then
                Me.Blocked_LBL.Text = "العميل محظور"
            Else
                Me.Blocked_LBL.Text = "Customer Blocked"
            End If
            Me.Blocked_LBL.Visible = value
            If value Then

            Else

            End If
        End Set
    End Property
    ''' <summary>
    ''' Fills the controls from customerData, then writes IDType back into the same
    ''' object, so the caller's instance is changed.
    ''' </summary>
    Public Sub PopulateControls(customerData As CustomerData)
        FirstName_TXT.EditValue = customerData.Name
        lblCustomerName.Text = customerData.Name

        ' Birthday goes in as plain text, so whatever string the record holds appears unchanged in
        ' the Hijri date field.
        txtHijriDate.Text = customerData.Birthday
        GuestType_CMB.EditValue = customerData.GuestTypeID

        Nationality_CMB.EditValue = customerData.NationalID
        Mobile_TXT.EditValue = customerData.MobileNumber
        ' The combo receives the stored IDType here, and the check near the end of this method
        ' reads this EditValue before deciding whether to recompute the type.
        IDType_CMB.EditValue = customerData.IDType
        IdSerialTextBox.Text = customerData.IDSerialID
        FamilyIdSerialTextBox.Text = customerData.IDSerialF
        IqamaIdSerialTextBox.Text = customerData.IDSerialI
        GccIdSerialTextBox.Text = customerData.IDSerialG
        VisaNoTextBox.Text = customerData.VisaNoP
        IdNum_TXT.Text = customerData.DocumentNumberID
        PassportNum_TXT.Text = customerData.DocumentNumberP
        FamilyId_TXT.Text = customerData.DocumentNumberF
        IqamaNo_TXT.Text = customerData.DocumentNumberI
        GccId_TXT.Text = customerData.DocumentNumberG
        idIssuePlaceTextBox.Text = customerData.IssuePlaceID
        PassportIssuePlaceTextBox.Text = customerData.IssuePlaceP
        FamilyIdIssuePlaceTextBox.Text = customerData.IssuePlaceF
        IqamaIssuePlaceTextBox.Text = customerData.IssuePlaceI
        GccIdIssuePlaceTextBox.Text = customerData.IssuePlaceG
        ' Each of the five expiry pickers receives the ExpiryDate property for its own document
        ' kind (ID, passport, family ID, iqama, GCC), following the same suffix pattern as the
        ' text boxes above.
        If Not IdExpiryDateTimePicker Is Nothing Then
            IdExpiryDateTimePicker.EditValue = customerData.ExpiryDateID
        Else
            IdExpiryDateTimePicker.EditValue = Date.Now
        End If
        If Not PassportExpiryDateTimePicker Is Nothing Then
            PassportExpiryDateTimePicker.EditValue = customerData.ExpiryDateP
        Else
            PassportExpiryDateTimePicker.EditValue = Date.Now
        End If
        If Not FamilyIdExpiryDateTimePicker Is Nothing Then
            FamilyIdExpiryDateTimePicker.EditValue = customerData.ExpiryDateF
        Else
            FamilyIdExpiryDateTimePicker.EditValue = Date.Now
        End If
        If Not IqamaExpiryDateTimePicker Is Nothing Then
            IqamaExpiryDateTimePicker.EditValue = customerData.ExpiryDateI
        Else
            IqamaExpiryDateTimePicker.EditValue = Date.Now
        End If
        If Not GccExpiryDateTimePicker Is Nothing Then
            GccExpiryDateTimePicker.EditValue = customerData.ExpiryDateG
        Else
            GccExpiryDateTimePicker.EditValue = Date.Now
        End If
        GccIdNoteTextBox.Text = customerData.NoteG
        PrivateComments_TXT.Text = customerData.CommentsP
        CommentsTextBox.Text = customerData.Comments
        ' Any nonzero Block value, such as 1 or 2, counts as blocked; assigning through the
        ' property rather than the field makes the label refresh.
        IsBlocked = If(customerData.Block <> 0, True, False)

        ' The radio buttons are set from customerData.Gender. Only "2" is female; "1", NULL and any
        ' other value show as male, as the save writes "1" for male and "2" otherwise.
        Male_RB.Checked = (customerData.Gender <> "2")
        Female_RB.Checked = (customerData.Gender = "2")

        ' Takes IDType from the first non-empty document number, checked in the order ID,
        ' passport, family ID, iqama, GCC, which gives 1, 6, 3, 4 or 5. For example, an empty ID
        ' number with both a passport number and a GCC number filled gives 6. If all five fields
        ' are empty, IDType keeps its loaded value. Only customerData changes here; IDType_CMB
        ' keeps the value it was given earlier.
        If IDType_CMB.EditValue IsNot Nothing Then

            If IdNum_TXT.Text.Length > 0 Then
                customerData.IDType = 1
            ElseIf PassportNum_TXT.Text.Length > 0 Then
                customerData.IDType = 6
            ElseIf FamilyId_TXT.Text.Length > 0 Then
                customerData.IDType = 3
            ElseIf IqamaNo_TXT.Text.Length > 0 Then
                customerData.IDType = 4
            ElseIf GccId_TXT.Text.Length > 0 Then
                customerData.IDType = 5
            End If

        End If
    End Sub

    Private Sub CreateCustomerDataTable()
        ' Assigning a fresh table discards any earlier columns, so a repeated call cannot fail on
        ' duplicate column names; the table gets columns only, with no rows.
        customerDataTable = New DataTable()

        customerDataTable.Columns.Add("ch_id", GetType(Integer))
        customerDataTable.Columns.Add("b_uploaded", GetType(Integer))
        customerDataTable.Columns.Add("ch_no", GetType(String))
        customerDataTable.Columns.Add("ch_non", GetType(Single))
        customerDataTable.Columns.Add("ch_name", GetType(String))
        customerDataTable.Columns.Add("gtype_id", GetType(Integer))
        customerDataTable.Columns.Add("n_id", GetType(Integer))
        customerDataTable.Columns.Add("id_type", GetType(Integer))
        customerDataTable.Columns.Add("guest_categoryId", GetType(Integer))
        ' The _id, _p, _f, _i and _g column groups line up with the per-document properties that
        ' PopulateControls reads: serial, document number, issue place, expiry date and note, plus
        ' an attachment column for each group.
        customerDataTable.Columns.Add("ch_idserial_id", GetType(Integer))
        customerDataTable.Columns.Add("ch_idserial_p", GetType(Integer))
        customerDataTable.Columns.Add("ch_idserial_f", GetType(Integer))
        customerDataTable.Columns.Add("ch_idserial_i", GetType(Integer))
        customerDataTable.Columns.Add("ch_idserial_g", GetType(Integer))
        customerDataTable.Columns.Add("ch_visano_p", GetType(String))
        customerDataTable.Columns.Add("ch_docnum_id", GetType(String))
        customerDataTable.Columns.Add("ch_docnum_p", GetType(String))
        customerDataTable.Columns.Add("ch_docnum_f", GetType(String))
        customerDataTable.Columns.Add("ch_docnum_i", GetType(String))
        customerDataTable.Columns.Add("ch_docnum_g", GetType(String))
        customerDataTable.Columns.Add("ch_issueplace_id", GetType(String))
        customerDataTable.Columns.Add("ch_issueplace_p", GetType(String))
        customerDataTable.Columns.Add("ch_issueplace_f", GetType(String))
        customerDataTable.Columns.Add("ch_issueplace_i", GetType(String))
        customerDataTable.Columns.Add("ch_issueplace_g", GetType(String))
        customerDataTable.Columns.Add("ch_expdate_id", GetType(Date))
        customerDataTable.Columns.Add("ch_expdate_p", GetType(Date))
        customerDataTable.Columns.Add("ch_expdate_f", GetType(Date))
        customerDataTable.Columns.Add("ch_expdate_i", GetType(Date))
        customerDataTable.Columns.Add("ch_expdate_g", GetType(Date))
        customerDataTable.Columns.Add("ch_note_id", GetType(String))
        customerDataTable.Columns.Add("ch_note_p", GetType(String))
        customerDataTable.Columns.Add("ch_note_f", GetType(String))
        customerDataTable.Columns.Add("ch_note_i", GetType(String))
        customerDataTable.Columns.Add("ch_note_g", GetType(String))
        customerDataTable.Columns.Add("ch_mobileno", GetType(String))
        customerDataTable.Columns.Add("ch_workphone", GetType(String))
        customerDataTable.Columns.Add("ch_workplace", GetType(String))
        customerDataTable.Columns.Add("ch_email", GetType(String))
        customerDataTable.Columns.Add("ch_address", GetType(String))
        customerDataTable.Columns.Add("ch_commentsp", GetType(String))
        customerDataTable.Columns.Add("ch_comments", GetType(String))
        customerDataTable.Columns.Add("ch_block", GetType(Integer))
        customerDataTable.Columns.Add("cmp_id", GetType(Integer))
        ' The image and attachment columns are typed Byte(), so they hold raw binary content
        ' rather than file paths.
        customerDataTable.Columns.Add("ch_image", GetType(Byte()))
        customerDataTable.Columns.Add("ch_attachment_id", GetType(Byte()))
        customerDataTable.Columns.Add("ch_attachment_p", GetType(Byte()))
        customerDataTable.Columns.Add("ch_attachment_f", GetType(Byte()))
        customerDataTable.Columns.Add("ch_attachment_i", GetType(Byte()))
        customerDataTable.Columns.Add("ch_attachment_g", GetType(Byte()))
        customerDataTable.Columns.Add("wh_id", GetType(Integer))
        customerDataTable.Columns.Add("ch_enteredby", GetType(Integer))
        customerDataTable.Columns.Add("ch_enteredat", GetType(Date))

        ' Gender is stored as text, matching the "1"/"2" strings used in PopulateControls. Birthday
        ' is also text, matching the text assigned to the Hijri date field.
        customerDataTable.Columns.Add("ch_gender", GetType(String))
        customerDataTable.Columns.Add("ch_birthday", GetType(String))
        customerDataTable.Columns.Add("floor_id", GetType(Integer))
    End Sub

End Class
