' Drives the person entry form's captions, identity document pages and save checks. The guest type
' combo decides which document pages appear. Every document page is first parked in the Tc1 tab
' control. Only the pages that fit the type are moved back into Doc_TAB, and IdTypesTable is
' refilled with the matching ID types. The ID type combo and the document pages keep each other in
' step: choosing a type selects its page, and entering a page sets the type text. Saving checks
' the entered fields in a fixed order, then updates or inserts depending on the edit mode label.
Partial Public Class PersonForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the load-time setup. All steps share one Try with an empty Catch, so an exception, for
    ''' example from EditRecord, silently skips every later step, including setting the search
    ''' button's visibility.
    ''' </summary>
    Private Sub DoOnLoad()
        Try


            ' Allowing drops lets each picture box raise drag-and-drop events for images.
            PictureBox1.AllowDrop = True
            IdPictureBox.AllowDrop = True
            PassportPictureBox.AllowDrop = True
            FamilyIdPictureBox.AllowDrop = True
            IqamaPictureBox.AllowDrop = True
            GccIdPictureBox.AllowDrop = True

            If EditModeLabel.Text = "View" Then
            End If

            If EditModeLabel.Text = "Edit" Then
                Save_BTN.Text = IIf(gLang = "ar", " حفظ ", " Update ")
                ' Assigns the result of the comparison, so the name box is editable only when
                ' gFlag2 equals 1.
                FirstName_TXT.Enabled = gFlag2 = 1
                EditRecord()

            End If

            ' A positive PersonId means an existing record, whose search button depends on gFlag9.
            ' Zero or below counts as a new customer and always gets the button.
            If PersonId > 0 Then
                Search_BTN.Visible = gFlag9 = 1
            Else '"0" New Customer 
                Search_BTN.Visible = True
            End If


        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Sets captions for "en" or "ar"; any other value changes nothing. The English branch and the
    ''' first three Arabic pages address Doc_TAB pages by position 0 to 4. These positions match the
    ''' intended pages only while all five pages are present in their original order, so this must
    ''' run before the guest type handler moves pages. An out-of-range index throws, and the empty
    ''' Catch then drops every caption after it.
    ''' </summary>
    Private Sub SetLang(pLang As String)
        Try
            If pLang = "en" Then
                Me.Text = "Customer"
                Label1.Text = "Full Name"
                Male_RB.Text = "Male"
                Female_RB.Text = "Female"
                Label2.Text = "Customer Type"
                Label12.Text = "ID Type"
                Label3.Text = "Nationality"
                BrowsePicButton.Text = "Browse"
                Label5.Text = "Mobile Phone"
                Label4.Text = "Work Phone"
                Label6.Text = "Email Address"
                Label7.Text = "Work Place"
                Label8.Text = "Category"
                Label9.Text = "Address"
                Label10.Text = "Comments"
                Label11.Text = "Private Comments"

                Doc_TAB.TabPages(0).Text = "ID Number"
                Label15.Text = "ID Number"
                Label14.Text = "Expiry Date"
                Label13.Text = "ID Serial"
                Label16.Text = "Issue Place"
                Label33.Text = "Note"

                Doc_TAB.TabPages(1).Text = "Passport"
                Label20.Text = "Passport #"
                Label19.Text = "Expiry Date"
                Label18.Text = "Visa #"
                Label17.Text = "Issue Place"
                Label34.Text = "Note"

                Doc_TAB.TabPages(2).Text = "Family ID"
                Label24.Text = "Family ID #"
                Label23.Text = "Expiry Date"
                Label22.Text = "ID Serial"
                Label21.Text = "Issue Place"
                Label35.Text = "Note"

                Doc_TAB.TabPages(3).Text = "IQAMA"
                Label28.Text = "Iqama #"
                Label27.Text = "Expiry Date"
                Label26.Text = "ID Serial"
                Label25.Text = "Issue Place"
                Label36.Text = "Note"

                Doc_TAB.TabPages(4).Text = "GCC ID"
                Label32.Text = "GCC ID"
                Label31.Text = "Expiry Date"
                Label30.Text = "ID Serial"
                Label29.Text = "Issue Place"
                Label37.Text = "Note"

                Label40.Text = "Company name"

                Close_BTN.Text = "Close"
                Save_BTN.Text = "Save"
                Search_BTN.Text = "Search"

            ElseIf pLang = "ar" Then
                Me.Text = "عميل"

                Close_BTN.Text = "خروج"
                Save_BTN.Text = "حفظ"

                Label1.Text = "الاسم كامل"
                Male_RB.Text = "ذكر"
                Female_RB.Text = "أنثى"
                Label2.Text = "نوع العميل"
                Label12.Text = "نوع الاثبات"
                Label3.Text = "الجنسية"
                BrowsePicButton.Text = " استعراض صورة"
                Label5.Text = "رقم الجوال"
                Label4.Text = "هاتف العمل"
                Label6.Text = "البريد الالكتروني"
                Label7.Text = "مكان العمل"
                Label8.Text = "التصنيف"
                Label9.Text = "العنوان"
                Label10.Text = "ملاحظات"
                Label11.Text = "ملاحظات خاصة"


                Doc_TAB.TabPages(0).Text = " هوية شخصية"
                Label15.Text = "رقم الهوية"
                Label14.Text = "تاريخ الانتهاء"
                Label13.Text = "نسخة "
                Label16.Text = "مكان الاصدار"
                Label33.Text = "ملاحظات"

                Doc_TAB.TabPages(1).Text = "جواز السفر"
                Label20.Text = " جواز السفر"
                Label19.Text = "تاريخ الانتهاء"
                Label18.Text = "رقم التأشيرة"
                Label17.Text = "مكان الاصدار"
                Label34.Text = "ملاحظات"

                Doc_TAB.TabPages(2).Text = "دفتر العائلة"
                Label24.Text = "دفتر العائلة#"
                Label23.Text = "تاريخ الانتهاء"
                Label22.Text = "نسخة البطاقة"
                Label21.Text = "مكان الاصدار"
                Label35.Text = "ملاحظات"

                ' These two pages are found by name, which the collection matches without regard
                ' to case, so they get the right caption wherever they sit.
                Doc_TAB.TabPages("Iqama_TP").Text = "الإقامة"
                Label28.Text = "رقم الإقامة"
                Label27.Text = "تاريخ الانتهاء"
                Label26.Text = "نسخة البطاقة"
                Label25.Text = "مكان الاصدار"
                Label36.Text = "ملاحظات"

                Doc_TAB.TabPages("gccid_tp").Text = "بطاقة التعاون الخليجي"
                Label32.Text = "بطاقة تعاون خليجي"
                Label31.Text = "تاريخ الانتهاء"
                Label30.Text = "نسخة البطاقة"
                Label29.Text = "مكان الاصدار"
                Label37.Text = "ملاحظات"

                Search_BTN.Text = "بحث"

                Label40.Text = "الشركة "
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves a page between Doc_TAB and the holder Tc1 instead of disposing of it, so the page and
    ''' its controls survive. pShow False moves it into Tc1, and True moves it back. The add comes
    ''' before the remove because the page must still be found in the source collection. If the page
    ''' is not there, the step fails and the empty Catch leaves things as they were. Pages moved
    ''' back go to the end, so the display order follows the order of the show calls.
    ''' </summary>
    Private Sub TabPageHide(pTabPageName As String, pShow As Boolean)
        Try
            If pShow = False Then
                Tc1.TabPages.Add(Doc_TAB.TabPages(pTabPageName))
                Doc_TAB.TabPages.RemoveByKey(pTabPageName)
            Else
                Doc_TAB.TabPages.Add(Tc1.TabPages(pTabPageName))
                Tc1.TabPages.RemoveByKey(pTabPageName)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the document choices for the selected guest type. The ID type table is emptied and
    ''' all five pages are parked first. Each branch then adds name and id rows from
    ''' IdTypeDictionary and shows only the matching pages. A missing dictionary key stops that
    ''' branch's remaining rows, but the pages are still shown. A value with no branch leaves no
    ''' document page and an empty table.
    ''' </summary>
    Private Sub GuestType_CMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GuestType_CMB.SelectedIndexChanged
        IdTypesTable.Rows.Clear()
        Nationality_CMB.Enabled = True
        TabPageHide("idnumber_tp", False)
        TabPageHide("familyid_tp", False)
        TabPageHide("Passport_TP", False)
        TabPageHide("iqama_tp", False)
        TabPageHide("gccid_tp", False)

        If GuestType_CMB.SelectedValue = 1 Then
            '1-Resident
            Try
                IdTypesTable.Rows.Add("Passport", IdTypeDictionary("Passport"))
                IdTypesTable.Rows.Add("ID Card", IdTypeDictionary("ID Card"))
                IdTypesTable.Rows.Add("Family ID", IdTypeDictionary("Family ID"))
            Catch ex As Exception
            End Try

            TabPageHide("Passport_TP", True)
            TabPageHide("idnumber_tp", True)
            TabPageHide("familyid_tp", True)
            ' Residents get the default country as nationality, locked against editing.
            Nationality_CMB.Text = _defaultCountry
            Nationality_CMB.Enabled = False

        ElseIf GuestType_CMB.SelectedValue = 3 Then
            '2-مواطن دول الخليج
            Try
                IdTypesTable.Rows.Add("Passport", IdTypeDictionary("Passport"))
                IdTypesTable.Rows.Add("GCC ID", IdTypeDictionary("GCC ID"))
            Catch ex As Exception
            End Try
            TabPageHide("Passport_TP", True)
            TabPageHide("gccid_tp", True)


        ElseIf GuestType_CMB.SelectedValue = 2 Then
            '3-وافد
            Try
                IdTypesTable.Rows.Add("Passport", IdTypeDictionary("Passport"))
                IdTypesTable.Rows.Add("Residance Permit", IdTypeDictionary("Residance Permit"))
            Catch ex As Exception
            End Try
            TabPageHide("Passport_TP", True)
            TabPageHide("iqama_tp", True)
            ' Passport was shown first and iqama second, so index 1 selects the iqama page when no
            ' other pages remain in Doc_TAB.
            Doc_TAB.SelectedIndex = 1
            txtNationality.Text = ""

        ElseIf GuestType_CMB.SelectedValue = 4 Then
            '4-زائر
            Try
                IdTypesTable.Rows.Add("Passport", IdTypeDictionary("Passport"))
            Catch ex As Exception
            End Try
            TabPageHide("Passport_TP", True)

        End If

        ' This tests the list position, not the value, so it fires for whichever type comes first
        ' in the combo.
        If GuestType_CMB.SelectedIndex = 0 Then
            'Select ID Card Tab Page for the first time
            Doc_TAB.TabPages("IDNumber_TP").Select()
            Doc_TAB.SelectedIndex = 1

        End If

    End Sub

    ''' <summary>
    ''' The texts here must match the names added to IdTypesTable, including the spelling Residance
    ''' Permit. Page names are matched by key, so their mixed case works alongside the lower-case
    ''' keys used when moving pages.
    ''' </summary>
    Private Sub IDType_CMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles IDType_CMB.SelectedIndexChanged
        If IDType_CMB.Text = "ID Card" Then
            Doc_TAB.SelectTab("IDNumber_TP")
        ElseIf IDType_CMB.Text = "Passport" Then
            Doc_TAB.SelectTab("Passport_TP")
        ElseIf IDType_CMB.Text = "Family ID" Then
            Doc_TAB.SelectTab("FamilyID_TP")
        ElseIf IDType_CMB.Text = "GCC ID" Then
            Doc_TAB.SelectTab("GccId_TP")

        ElseIf IDType_CMB.Text = "Residance Permit" Then
            Doc_TAB.SelectTab("Iqama_TP")
        End If

    End Sub

    ''' <summary>
    ''' Each page's Enter handler writes the matching type into IDType_CMB. If that changes the
    ''' selection, the handler above selects the page that is already current, so the two stay in
    ''' step without looping further.
    ''' </summary>
    Private Sub Passport_TP_Enter(sender As Object, e As EventArgs) Handles Passport_TP.Enter
        IDType_CMB.Text = "Passport"
    End Sub

    Private Sub FamilyID_TP_Enter(sender As Object, e As EventArgs) Handles FamilyID_TP.Enter
        IDType_CMB.Text = "Family ID"
    End Sub

    Private Sub Iqama_TP_Enter(sender As Object, e As EventArgs) Handles Iqama_TP.Enter
        IDType_CMB.Text = "Residance Permit"
    End Sub

    Private Sub IDNumber_TP_Enter(sender As Object, e As EventArgs) Handles IDNumber_TP.Enter
        IDType_CMB.Text = "ID Card"
    End Sub

    Private Sub GccId_TP_Enter(sender As Object, e As EventArgs) Handles GccId_TP.Enter
        IDType_CMB.Text = "GCC ID"
    End Sub

    Private Sub Close_BTN_Click(sender As Object, e As EventArgs) Handles Close_BTN.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, showing a message in the current
    ''' language.
    ''' </summary>
    Private Sub Save_BTN_Click(sender As Object, e As EventArgs) Handles Save_BTN.Click
        ' A blocked person needs a reason in the private comments.
        If IsBlocked And PrivateComments_TXT.Text.Length < 1 Then
            MsgBox(IIf(gLang = "ar", "يجب كتابة سبب الحظر", "For blocking a person, you must write something in 'Private Comments'"))
            Exit Sub
        End If
        If FirstName_TXT.Text.Length < 1 Then
            MsgBox(IIf(gLang = "ar", "بيانات غير كافية", "Insufficient Information"))
            FirstName_TXT.Focus()
            Exit Sub
        End If

        ' Mobile needs at least 10 characters, so 0501234567 passes and a 9-character number is
        ' rejected.
        If Mobile_TXT.Text.Length < 10 Then
            MsgBox(IIf(gLang = "ar", "بيانات غير كافية", "Insufficient Information"))
            Mobile_TXT.Focus()
            Exit Sub
        End If
        ' Rejects only when every document number is short. One passport number of 6 characters,
        ' or any other number of 10, is enough. And evaluates all five lengths, which is harmless
        ' here.
        If IdNum_TXT.Text.Length < 10 And PassportNum_TXT.Text.Length < 6 And FamilyId_TXT.Text.Length < 10 And
            GccId_TXT.Text.Length < 10 And IqamaNo_TXT.Text.Length < 10 Then

            MsgBox(IIf(gLang = "ar", "بيانات غير كافية", "Insufficient Information"))
            Exit Sub
        End If

        ' Only the length is checked; a date typed as 01/02/1990 has exactly 10 characters.
        If txtBirthday.Text.Length < 10 Then
            MsgBox(IIf(gLang = "ar", "  تاريخ الميلاد مهم أوي ياشباب", "Insufficient Information"))

            txtBirthday.Focus()
            Exit Sub
        End If

        ' The same label that DoOnLoad reads picks UpdateRecord for an edit and SaveRecord
        ' otherwise.
        If EditModeLabel.Text = "Edit" Then
            UpdateRecord()
        Else
            SaveRecord()
        End If

        ' CloseForm decides whether the form closes once the write returns.
        If CloseForm Then
            Me.Close()
        End If
    End Sub


End Class
