' Dialog for moving a booking from one apartment to another: the caller sets ApartmentIdOld and
' ApartmentNameOld, shows the form and, after it closes, reads IsChanged together with the new id,
' name, custom price and reason. On load it fills the target list with active apartments in status
' V or T, applies the language in gLang and looks up the old apartment. The Change button
' validates input and writes the result properties, then reads from an Owner that must be an
' HBookingFrm. Most steps sit in Try blocks with empty Catch, so failures stay silent.
Imports DevExpress.XtraEditors

Public Class ApartmentChangeForm
    Inherits XtraForm
    Public Property ApartmentIdOld As Integer
    ''' <summary>
    ''' Backing field, so the setter can also copy the old name into OldRoomNameTextBox.
    ''' </summary>
    Private _apartmentNameOld As String
    Public Property ApartmentNameOld As String
        Get
            Return _apartmentNameOld
        End Get
        Set(value As String)
            _apartmentNameOld = value
            OldRoomNameTextBox.Text = value
        End Set
    End Property
    Public Property ApartmentIdNew As Integer
    Public Property ApartmentNameNew As String
    Public Property ChangeReason As String
    Public Property CustomPrice As Integer
    ''' <summary>
    ''' Set True only after every check in Change_BTN_Click passes, and set False by CloseButton;
    ''' other ways of closing leave its earlier value.
    ''' </summary>
    Public Property IsChanged As Boolean

    ''' <summary>
    ''' All three steps share one Try, so an error in PopulateCombobox skips the language and price
    ''' steps. The icon has its own Try, so a bad gIconFile affects nothing else.
    ''' </summary>
    Private Sub RoomChangeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            PopulateCombobox()
            SetLang(gLang)

            ShowRoomPrice("old", ApartmentIdOld)
        Catch ex As Exception
        End Try
        Try
            Me.Icon = New System.Drawing.Icon(gIconFile)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Only "en", "ar" and "ur" are handled; any other value keeps the designer text.
    ''' </summary>
    Private Sub SetLang(pLang As String)
        Try
            If pLang = "en" Then
                Me.Text = "Apartment Change"
                Label2.Text = "Old Apartment"
                Label3.Text = "New Apartment"
                Label4.Text = "Reason"
                CloseButton.Text = "Close"
                Change_BTN.Text = "Change"

                OldRateDv_LBL.Text = "Daily"
                OldRateMv_LBL.Text = "Monthly"
                OldRateHv_LBL.Text = "Hourly"
                NewRateDv_LBL.Text = "Daily"
                NewRateMv_LBL.Text = "Monthly"
                NewRateHv_LBL.Text = "Hourly"
                CustomPrice_LBL.Text = "Custom Price"
                Label5.Text = "current prices"
            ElseIf pLang = "ar" Then
                Me.Text = "تحويل شقة / غرفة"
                Label2.Text = "الشقة الحالية"
                Label3.Text = "تحويل الى"
                Label4.Text = "السبب"
                CloseButton.Text = "خروج"
                Change_BTN.Text = "موافق"

                OldRateDv_LBL.Text = "يومي"
                OldRateMv_LBL.Text = "شهري"
                OldRateHv_LBL.Text = "المعدل بالساعة"
                NewRateDv_LBL.Text = "اليومي"
                NewRateMv_LBL.Text = "شهريا"
                NewRateHv_LBL.Text = "المعدل بالساعة"
                CustomPrice_LBL.Text = "السعرالجديد"
                Label5.Text = "السعرالحالي"
                Label6.Text = "إسم العميل"
            ElseIf pLang = "ur" Then
                Me.Text = "اپارٹمنٹ کی تبدیلی"
                Label2.Text = "پرانا اپارٹمنٹ"
                Label3.Text = "نیا اپارٹمنٹ / کمرہ"
                Label4.Text = "وجہ"
                CloseButton.Text = "بند کریں"
                Change_BTN.Text = "تبدیل"

                OldRateDv_LBL.Text = "Daily"
                OldRateMv_LBL.Text = "Monthly"
                OldRateHv_LBL.Text = "Hourly"
                NewRateDv_LBL.Text = "Daily"
                NewRateMv_LBL.Text = "Monthly"
                NewRateHv_LBL.Text = "Hourly"
                CustomPrice_LBL.Text = "Custom Price"
                Label5.Text = "current prices"
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PopulateCombobox()
        Try
            Dim comboSQL As String
            ' Numeric names sort first by number and all others share the key 999999999, then sort
            ' by name; for example, "10", "2", "B" come out as 2, 10, B.
            comboSQL = "Select a_id,a_name from h_apartment where a_status in ('V', 'T') AND a_active=1 " &
                "ORDER BY case when isnumeric(a_name) = 1 then a_name else 999999999 end, a_name"
            Dim comboAD = New SqlClient.SqlDataAdapter(comboSQL, Conn)
            Dim comboDT = New DataTable
            comboAD.Fill(comboDT)

            With NewRoom_CMB
                .Properties.DataSource = comboDT
                .Properties.ValueMember = "a_id"
                .Properties.DisplayMember = "a_name"

                .Properties.View.PopulateColumns(comboDT)
                .Properties.View.Columns("a_id").Visible = False
                .Properties.View.Columns("a_name").Visible = True
                .Properties.View.OptionsView.ShowColumnHeaders = False

                ' Preselects the first row; with no rows, Rows(0) throws and the catch leaves the
                ' list without a selection.
                .EditValue = comboDT.Rows(0)(.Properties.ValueMember)
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Change_BTN_Click(sender As Object, e As EventArgs) Handles Change_BTN.Click
        Try
            ' Only this exact Arabic placeholder text stops the change here.
            If NewRoom_CMB.Text = "[اختر الغرفة]" Then
                XtraMessageBox.Show(IIf(gLang = "ar", "غير متوفر غرف شاغرة", "Oot of vacant Rooms"))
                Exit Sub
            End If

            ' When gFlag3 is 1 the minimum-price check is skipped.
            If gFlag3 = 1 Then

            Else
                ' Val reads only the leading number, so empty or non-numeric text gives 0; a
                ' custom price of 150 against 200 is rejected.
                If Val(CustomPrice_TXT.Text) < Val(OldRateD_LBL.Text) Then
                    XtraMessageBox.Show(IIf(gLang = "ar", " قيمة المبلغ الجديدة غير صحيحة", "NEW VALUE is not Correct"))
                    CustomPrice_TXT.Focus()
                    Exit Sub
                End If
            End If

            If Reason_TXT.Text.Length < 1 Then
                XtraMessageBox.Show(IIf(gLang = "ar", "يجب ذكر سبب تحويل الغرفة", "Reason of room change must be mentioned"))
                Reason_TXT.Focus()
                Exit Sub
            End If

            IsChanged = True
            ApartmentIdNew = CInt(NewRoom_CMB.EditValue)
            ApartmentNameNew = NewRoom_CMB.Text
            ' CInt rounds half to even: "150.5" gives 150 and "151.5" gives 152.
            CustomPrice = CInt(Val(CustomPrice_TXT.Text))
            ChangeReason = Reason_TXT.Text
            ' The cast needs Owner to be an HBookingFrm; otherwise it throws, Close is skipped and
            ' IsChanged is already True.
            OldRateD_LBL.Text = CType(Owner, HBookingFrm).RentalAmount_TXT.Text

            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        IsChanged = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' The id is sent as a parameter, and the method returns early when no row matches; exceptions
    ''' reach the Try in the Load handler.
    ''' </summary>
    Private Sub ShowRoomPrice(pWhich As String, pRoomID As String)
        Using cmd As New SqlClient.SqlCommand("select * from h_apartment where a_id = @a_id", Conn)
            cmd.Parameters.AddWithValue("@a_id", pRoomID)
            Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                If reader.HasRows Then
                    reader.Read()
                Else
                    Return
                End If
            End Using

        End Using
    End Sub
End Class
