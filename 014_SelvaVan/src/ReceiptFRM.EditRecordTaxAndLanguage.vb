' Loads a saved receipt into the receipt form, recomputes VAT and lodging tax from the amount
' received, and sets the form's labels for one of three languages. EditRecord fills the controls
' and the shared fields ReceiptId, BookingId, ApartmentId, PersonId and TaxIncluded. Control
' events then feed CalcTax, which reads TaxIncluded, VatRate, LodgingRate and the tax check boxes
' and writes the totals. AmtRcvd_TXT_TextChanged runs CalcTax and then builds a tagged payload
' from those totals. The combo box handlers rely on the row positions that PopulateComboBox
' creates, so the lists must be filled before those indices are used.
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class ReceiptFRM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing while ReceiptId is 0. Otherwise it reads one h_receipts row and copies its
    ''' columns into the controls and the shared id fields. The result of Read is not checked. If no
    ''' row matches, the first column access throws, the Catch closes the reader, and every control
    ''' set so far keeps its new value.
    ''' </summary>
    Public Sub EditRecord()
        Dim reader As SqlClient.SqlDataReader = Nothing
        Try
            If ReceiptId = 0 Then Exit Sub
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Dim ReceiptDate As DateTime
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = Conn
            Dim qry As String = "Select B_id,BS_Id,b_uploaded,ch_rcpt,Receipt_No,Receipt_date,contamt,Receipt_Time,Receipt_Type,Receipt_Mode,VatEnabled,Amount_Received,Vat_Rate,Vat_Amount,LodgingTaxRate,LodgingTaxAmount,Apartment_id,ReceivedFrom_id,Received_From,Receipt_fromdate,Receipt_todate,Comments,Purpose,Comments,cheque_no,Bank_name,ue_name,Transaction_no,Trans_Type, ch_id_bank, rcpt_taxincluded, u_datetime,hex, base64 From h_receipts where R_Id = @R_Id"
            cmd.Parameters.AddWithValue("@R_Id", ReceiptId)
            cmd.CommandText = qry
            reader = cmd.ExecuteReader()
            reader.Read()
            ' ReceiptDate is used twice: it feeds the time picker, and it sets the 24-hour editing
            ' window further down.
            ReceiptDate = CDate(reader("Receipt_date"))
            BookingId = CInt(Val(reader("B_Id").ToString))
            ' Only a stored value of 1 counts as tax-included. CalcTax uses this to choose between
            ' extracting tax from the amount and adding tax on top of it.
            TaxIncluded = CBool(IIf(reader("rcpt_taxincluded") = 1, True, False))
            BookingSourceComboBox.SelectedValue = reader("BS_Id")
            ChRcpt_CMB.SelectedValue = reader("ch_rcpt").ToString
            ReceiptNoTextBox.Text = reader("Receipt_No").ToString
            txttime_stamp.Value = ReceiptDate
            ReceiptType_CMB.SelectedValue = reader("Receipt_Type").ToString
            Mode_CMB.SelectedValue = reader("Receipt_Mode").ToString
            ' CBool on the text of the column, so the stored value must convert to a Boolean, for
            ' example "True" or "1"; anything else throws into the Catch.
            EnableVat_CHK.Checked = CBool(reader("VatEnabled").ToString)
            ' Val returns 0 for null or non-numeric text, so a missing amount shows as "0" rather
            ' than failing. Setting this text also raises AmtRcvd_TXT_TextChanged, which runs
            ' CalcTax and rebuilds the payload.
            AmtRcvd_TXT.Text = CStr(Val(reader("Amount_Received").ToString))
            txtvat_total.Text = CStr(Val(reader("Vat_Amount").ToString))
            LodgingAmount_TXT.Text = CStr(Val(reader("LodgingTaxAmount").ToString))
            ApartmentId = CInt(Val(reader("Apartment_id").ToString))
            PersonId = CInt(Val(reader("ReceivedFrom_id").ToString))
            ReceivedFromTextBox.Text = reader("Received_From").ToString
            PurposeTextBox.Text = reader("Purpose").ToString
            FromDate_DTP.Value = CDate(reader("receipt_fromdate"))
            ToDate_DTP.Value = CDate(reader("receipt_todate"))
            CommentsTextBox.Text = reader("Comments").ToString
            ChequeNoTextBox.Text = reader("cheque_no").ToString
            BankNameTextBox.Text = reader("Bank_name").ToString
            txtBookingNo.Text = reader("ue_name").ToString
            TransNoTextBox.Text = reader("Transaction_no").ToString
            ' A null contract amount is shown as 0.
            ContAmt_TXT.Text = CStr(IIf(IsDBNull(reader("contamt")), 0, reader("contamt").ToString))
            ' A bank is selected only when ch_id_bank is non-null and above zero; otherwise
            ' Bank_CMB keeps its current selection.
            If IIf(IsDBNull(reader("ch_id_bank")), 0, reader("ch_id_bank")) > 0 Then Bank_CMB.SelectedValue = reader("ch_id_bank")
            ' Each Trans_Type code S, V, O, M or A selects one card radio button. Any other code
            ' leaves the radio buttons as they were.
            If reader("Trans_Type").ToString = "S" Then SpanRadioButton.Checked = True
            If reader("Trans_Type").ToString = "V" Then VisaRadioButton.Checked = True
            If reader("Trans_Type").ToString = "O" Then OtherRadioButton.Checked = True
            If reader("Trans_Type").ToString = "M" Then MasterCardRadioButton.Checked = True
            If reader("Trans_Type").ToString = "A" Then AmericanExpRadioButton.Checked = True
            ' True while less than a day has passed since the receipt time. For example, a receipt
            ' from 10:00 yesterday is still inside the window at 09:00 today. Inside the window
            ' the Save button is always visible and gFlag3 decides whether the amount, mode and
            ' type can be edited; after it, gFlag2 decides both the Save button and those fields.
            If ReceiptDate.AddDays(1) > DateTime.Now Then
                Save_BTN.Visible = True
                Mode_CMB.Enabled = gFlag3 = 1
                AmtRcvd_TXT.Enabled = gFlag3 = 1
                ReceiptType_CMB.Enabled = gFlag3 = 1
            Else
                Save_BTN.Visible = gFlag2 = 1
                Mode_CMB.Enabled = gFlag2 = 1
                AmtRcvd_TXT.Enabled = gFlag2 = 1
                ReceiptType_CMB.Enabled = gFlag2 = 1
            End If
            ' Stored payload strings are loaded into the payload text boxes.
            txtBase64ToHex.Text = reader("hex").ToString
            txtHexToBase64.Text = reader("base64").ToString
            reader.Close()
            cmd.Parameters.Clear()
            cmd.CommandText = ""
        Catch ex As Exception
            ' Any failure is swallowed after the reader is closed, so the caller gets no sign that
            ' loading stopped part way.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the person dialog in Add mode and links the new person to this receipt only if the
    ''' dialog reports a saved record; cancelling leaves PersonId and the name unchanged.
    ''' </summary>
    Private Sub AddPersonPictureBox_Click(sender As System.Object, e As System.EventArgs) Handles AddPersonPictureBox.Click
        Using Frm As New PersonForm

            Frm.EditModeLabel.Text = "Add"
            Frm.ShowDialog()

            If Frm.RecordSaved = True Then
                PersonId = Frm.PersonId
                ReceivedFromTextBox.Text = Frm.PersonName
            Else
                Exit Sub
            End If
        End Using

    End Sub

    Private Sub SearchPersonPictureBox_Click(sender As System.Object, e As System.EventArgs) Handles SearchPersonPictureBox.Click
        ShowCust()
    End Sub

    ''' <summary>
    ''' Searches all people, including agents and customers. A selection replaces both PersonId and
    ''' the displayed name; closing without a selection changes nothing.
    ''' </summary>
    Private Sub ShowCust()
        ''Search Personincluding Agents and Customer
        Using Frm As New PersonSearchForm
            Frm.ShowDialog()

            If Frm.Selected Then
                'set receipt company, agent ,partner
                PersonId = Frm.PersonId
                ReceivedFromTextBox.Text = Frm.PersonName
            End If

        End Using


    End Sub

    ''' <summary>
    ''' Edits the linked person in place. PersonId is kept, and only the displayed name is refreshed
    ''' after a save.
    ''' </summary>
    Private Sub EditPersonPictureBox_Click(sender As System.Object, e As System.EventArgs) Handles EditPersonPictureBox.Click

        If PersonId <= 0 Then
            MsgBox("Nothing to Edit")
        Else
            Using Frm As New PersonForm
                Frm.EditModeLabel.Text = "Edit"
                Frm.PersonId = PersonId
                Frm.ShowDialog()
                If Frm.RecordSaved = True Then
                    ReceivedFromTextBox.Text = Frm.PersonName

                End If
            End Using
        End If

    End Sub

    Private Sub DeletePersonPictureBox_Click(sender As System.Object, e As System.EventArgs) Handles DeletePersonPictureBox.Click

        DeletePerson()

    End Sub

    ''' <summary>
    ''' Unlinks the person after a Yes/No confirmation by resetting PersonId to 0 and clearing the
    ''' name. Nothing is written to the database here.
    ''' </summary>
    Private Sub DeletePerson()
        If PersonId <= 0 Then
            MsgBox("Nothing to remove")
            Exit Sub
        End If
        If MessageBox.Show("Remove " & ReceivedFromTextBox.Text.ToString() & " from This receipt?", "Remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        PersonId = 0
        ReceivedFromTextBox.Text = ""

        Exit Sub
    End Sub

    ''' <summary>
    ''' Derives VAT, lodging tax, the amount before tax and the invoice total from AmtRcvd_TXT,
    ''' writing each into its control. Non-numeric text counts as 0. Every rounding uses
    ''' gRoundingShow decimals with banker's rounding, so a value exactly halfway goes to the even
    ''' digit.
    ''' </summary>
    Private Sub CalcTax()
        Dim TotalNoVatNoLodge As Double
        If IsNumeric(AmtRcvd_TXT.Text) = False Then
            TotalNoVatNoLodge = 0
        Else
            TotalNoVatNoLodge = CDbl(AmtRcvd_TXT.Text)
        End If


        Dim VatVal As Decimal = 0
        Dim LodgeVal As Decimal = 0

        AfterLodgingTax_LBL.Text = "0"

        ' Index 1 of ReceiptType_CMB is Insurance in the list built by PopulateComboBox.
        If ReceiptType_CMB.SelectedIndex = 1 Then
            BeforeTax_TXT.Text = "0"
        End If

        ' Tax-included mode pulls the taxes out of the amount. With amount 115, VatRate 15 and
        ' LodgingRate 5: VAT = 115 - 115*100/115 = 15. Lodging = 100 - 100*100/105 = 4.76 at two
        ' decimals. Before tax = 115 - 4.76 - 15 = 95.24. The invoice total stays 115.
        If TaxIncluded = True Then
            If VAT_CHK.Checked = True Then
                VatVal = Math.Round(CDec(TotalNoVatNoLodge - TotalNoVatNoLodge * (100 / (100 + VatRate))), gRoundingShow, MidpointRounding.ToEven)

            Else
                VatVal = 0
            End If

            If LodgingTax_CHK.Checked = True Then
                LodgeVal = Math.Round((TotalNoVatNoLodge - VatVal) - ((TotalNoVatNoLodge - VatVal) * (100 / (100 + LodgingRate))), gRoundingShow, MidpointRounding.ToEven)
                ' When FromOutside is True, the lodging tax is multiplied by 0, which removes it
                ' while VAT is kept.
                LodgeVal = LodgeVal * IIf(FromOutside = True, 0, 1)
            Else
                LodgeVal = 0
            End If


            LodgingAmount_TXT.Text = LodgeVal


            AfterLodgingTax_LBL.Text = TotalNoVatNoLodge - VatVal
            txtvat_total.Text = VatVal
            txtinvoice_total.Text = TotalNoVatNoLodge
            BeforeTax_TXT.Text = TotalNoVatNoLodge - LodgeVal - VatVal
        Else

            ' Tax-excluded mode adds the taxes on top, and VAT is charged on the amount plus
            ' lodging. With amount 100, LodgingRate 5 and VatRate 15: lodging = 5, after lodging =
            ' 105, VAT = 15.75, total = 120.75.
            Dim mLodgeVal As Double = (TotalNoVatNoLodge / 100) * LodgingRate

            If LodgingTax_CHK.Checked = True Then
                LodgeVal = Math.Round(mLodgeVal, gRoundingShow, MidpointRounding.ToEven)

            Else
                LodgeVal = 0

            End If

            LodgingAmount_TXT.Text = LodgeVal


            AfterLodgingTax_LBL.Text = TotalNoVatNoLodge + LodgeVal

            If VAT_CHK.Checked = True Then
                VatVal = Math.Round(((LodgeVal + TotalNoVatNoLodge) / 100) * VatRate, gRoundingShow, MidpointRounding.ToEven)

            Else
                VatVal = 0
            End If

            txtvat_total.Text = VatVal

            txtinvoice_total.Text = Math.Round(CDec(TotalNoVatNoLodge + VatVal + LodgeVal), gRoundingShow, MidpointRounding.ToEven)

        End If

        ' With EnableVat_CHK cleared, every tax field is zeroed and the invoice total becomes the
        ' raw amount text, whatever the branch above computed.
        If EnableVat_CHK.Checked = False Then
            LodgeVal = 0
            VatVal = 0
            BeforeTax_TXT.Text = "0"
            txtinvoice_total.Text = 0
            AfterLodgingTax_LBL.Text = 0
            txtvat_total.Text = 0
            LodgingAmount_TXT.Text = 0
            txtinvoice_total.Text = Me.AmtRcvd_TXT.Text
        End If

        ' Insurance receipts never show tax or a before-tax amount. The invoice total set above is
        ' left as it is.
        If ReceiptType_CMB.SelectedIndex = 1 Then 'Insurance
            BeforeTax_TXT.Text = "0"
            LodgingAmount_TXT.Text = "0"
            txtvat_total.Text = "0"
        End If

    End Sub

    Private Sub AmountReceivedTextBox_TextChanged(sender As System.Object, e As System.EventArgs)
        CalcTax()
    End Sub

    Private Sub EnableVatCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles EnableVat_CHK.CheckedChanged
        CalcTax()
    End Sub


    ''' <summary>
    ''' Fills the mode and receipt-type lists from in-memory tables, with display text in "Text" and
    ''' the stored code in "Value". EditRecord selects items by these codes: C, N, O and T for
    ''' modes, and R, I, O and P for types. Row order matters, because other handlers test
    ''' ReceiptType_CMB by index: 1 for Insurance and 2 for Other.
    ''' </summary>
    Private Sub PopulateComboBox()
        Mode_CMB.DisplayMember = "Text"
        Mode_CMB.ValueMember = "Value"

        Dim dt = New DataTable()
        dt.Columns.Add("Text", GetType(String))
        dt.Columns.Add("Value", GetType(String))
        dt.Rows.Add("نقدي", "C")
        dt.Rows.Add(" شبكة من العمارة", "N")
        dt.Rows.Add("حجوزات أجودا وإكسبيديا ومسافر  مدفوع مسبقا", "O")
        dt.Rows.Add(" (تحويل بنكي بنك البلاد)", "T")

        Mode_CMB.DataSource = dt
        Mode_CMB.SelectedIndex = 0

        ReceiptType_CMB.DisplayMember = "Text"
        ReceiptType_CMB.ValueMember = "Value"

        Dim dt2 = New DataTable()
        dt2.Columns.Add("Text", GetType(String))
        dt2.Columns.Add("Value", GetType(String))
        dt2.Rows.Add("Receipt   إيجار", "R")
        dt2.Rows.Add("Insurance  تأمين", "I")

        dt2.Rows.Add("Other  آخر", "O")
        dt2.Rows.Add(" (Postpone  آجل)", "P")
        ' Binding the list and changing SelectedIndex can raise
        ' ReceiptType_CMB_SelectedIndexChanged, which recalculates tax and the purpose text.
        ReceiptType_CMB.DataSource = dt2

        ' A form opened with FromOutside set starts on Insurance; otherwise it starts on the first
        ' type.
        If FromOutside = True Then
            ReceiptType_CMB.SelectedIndex = 1
        Else
            ReceiptType_CMB.SelectedIndex = 0
        End If

        ' Places the cheque panel on top of the network panel, so the two share one spot on the
        ' form.
        ModeCheque_PNL.Location = ModeNetwork_PNL.Location

    End Sub

    ''' <summary>
    ''' Takes the booking id, the apartment id and the apartment name from the search dialog
    ''' together, so the three stay consistent.
    ''' </summary>
    Private Sub ApartmentSearchPictureBox_Click(sender As System.Object, e As System.EventArgs)
        Using Frm As New ApartmentSearchForm
            Frm.ShowDialog()

            If Frm.Selected Then
                BookingId = Frm.BookingId
                ApartmentId = Frm.Apartmentid
                ApartmentNameTextBox.Text = Frm.ApartmentName

            End If
        End Using

    End Sub

    ''' <summary>
    ''' After confirmation, clears the booking and apartment links in memory only.
    ''' </summary>
    Private Sub RemoveApartmentPictureBox_Click(sender As System.Object, e As System.EventArgs)
        If MessageBox.Show("Remove booking information from this service?", "Remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        BookingId = 0
        ApartmentId = 0
        ApartmentNameTextBox.Text = Nothing
    End Sub

    ''' <summary>
    ''' Shows the apartment name for ApartmentId, or a blank name when no apartment is linked. If no
    ''' apartment row matches, reading a_name throws, and nothing here catches it.
    ''' </summary>
    Private Sub SetApartnemtnName()
        If ApartmentId <= 0 Then
            ApartmentNameTextBox.Text = ""
            Exit Sub
        End If
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Dim cmd As New SqlClient.SqlCommand
        cmd.Connection = Conn
        Dim qry As String
        qry = "Select a_name,a_name_ar From h_apartment where a_Id = @a_Id"
        cmd.Parameters.AddWithValue("@a_Id", ApartmentId)
        cmd.CommandText = qry
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader()
        reader.Read()
        ApartmentNameTextBox.Text = reader("a_name").ToString
        reader.Close()
        cmd.Parameters.Clear()
        cmd.CommandText = ""
    End Sub
    ''' <summary>
    ''' Shows the booking number and takes the booking's customer as the receipt's person. The left
    ''' join keeps the booking when it has no customer, in which case the name and id come back
    ''' empty.
    ''' </summary>
    Private Sub SetBookingNo()

        If BookingId <= 0 Then
            BookingNoTextBox.Text = ""
            Exit Sub
        End If

        If Conn.State <> ConnectionState.Open Then OpenConn()

        Dim cmd As New SqlClient.SqlCommand
        cmd.Connection = Conn
        Dim qry As String

        qry = "Select b.B_No, c.ch_name, b.gfromdate, b.gtodate, b.fromdate, b.todate, b.customer_id From h_bookings as b left outer join h_customer as c on b.customer_id = c.ch_id where B_Id = @B_Id"
        cmd.Parameters.AddWithValue("@B_Id", BookingId)
        cmd.CommandText = qry

        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader()
        reader.Read()

        BookingNoTextBox.Text = reader("B_No").ToString

        ' The customer name fills the field only when no name is present, so a name the user typed
        ' or chose is kept.
        If Len(ReceivedFromTextBox.Text) < 1 Then
            ReceivedFromTextBox.Text = reader("ch_name").ToString
        End If
        PersonId_TXT.Text = reader("customer_id").ToString
        ' PersonId is always replaced by the booking's customer id, even when the name was kept.
        ' An empty id becomes 0 through Val.
        PersonId = CInt(Val(reader("customer_id").ToString))
        reader.Close()
        cmd.Parameters.Clear()
        cmd.CommandText = ""

    End Sub

    ''' <summary>
    ''' Resets the tax check boxes to checked, with gFlag2 deciding whether they can be changed, and
    ''' then applies per-type rules. Index 0 (Receipt) shows Type_PNL and turns VAT on. Index 1
    ''' (Insurance) turns VAT on only when gFlag2 is 1. Index 2 (Other) loads the ChRcpt list and
    ''' resets the amount. CalcTax runs after these flags are set so the totals match them.
    ''' </summary>
    Private Sub ReceiptType_CMB_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ReceiptType_CMB.SelectedIndexChanged

        VAT_CHK.Enabled = gFlag2 = 1
        LodgingTax_CHK.Enabled = gFlag2 = 1

        VAT_CHK.Checked = True
        LodgingTax_CHK.Checked = True
        EnableVat_CHK.Enabled = gFlag2 = 1
        If ReceiptType_CMB.SelectedIndex = 0 Then
            Type_PNL.Visible = True
            EnableVat_CHK.Checked = True

        ElseIf ReceiptType_CMB.SelectedIndex = 1 Then
            EnableVat_CHK.Checked = gFlag2 = 1

        ElseIf ReceiptType_CMB.SelectedIndex = 2 Then
            PopulateChRcpt()
            ' Setting the amount to 0 raises AmtRcvd_TXT_TextChanged, which recalculates tax and
            ' the payload before the CalcTax call below.
            AmtRcvd_TXT.Text = 0
            VAT_CHK.Checked = gFlag2 = 1
            LodgingTax_CHK.Enabled = True
        End If

        ChRcpt_CMB.Visible = ReceiptType_CMB.SelectedIndex = 2
        CalcTax()
        SetPurpose()

    End Sub

    ''' <summary>
    ''' Sets the caption, labels and button texts for "en", "ar" or "ur". Any other code leaves the
    ''' texts unchanged. An exception stops the remaining assignments without any message.
    ''' </summary>
    Private Sub SetLang(ByVal pLang As String)
        Try
            If pLang = "en" Then
                Me.Text = "Payment"
                Label1.Text = "Receipt Date"
                Label2.Text = "Hijri Date"
                Label3.Text = "Time"
                EnableVat_CHK.Text = "Enabel VAT"
                Label11.Text = "Mode"
                Label14.Text = "Cheque #"
                Label16.Text = "Bank"
                Label15.Text = "Transaction #"
                SpanRadioButton.Text = "Span"
                VisaRadioButton.Text = "VISA"
                MasterCardRadioButton.Text = "Mastercard"
                AmericanExpRadioButton.Text = "American Express"
                OtherRadioButton.Text = "Other"
                Label4.Text = "Amount Paid"
                Label9.Text = "Amount without Tax"
                Label7.Text = "VAT"
                Label8.Text = "Lodging Tax"
                Label19.Text = "Booking #"
                Label17.Text = "Apartment #"
                Label10.Text = "Received From"
                Label13.Text = "Purpose"
                Label12.Text = "Comments"
                Exit_BTN.Text = "Exit"
                Save_BTN.Text = "Save"
                FromDate_LBL.Text = "From"
                ToDate_LBL.Text = "To"
                BeforeTax_LBL.Text = "Before Tax"
                ContAmt_LBL.Text = "Contract Amount"
                '2.2.13
                RoomType_LBL.Text = "Room Type"

                Period_LBL.Text = "Period"

            ElseIf pLang = "ar" Then
                Me.Text = "سند قبض"
                Label1.Text = "التاريخ"
                Label2.Text = "الموافق"
                Label3.Text = "الوقت"
                EnableVat_CHK.Text = "تفعيل القيمة المضافة"
                Label11.Text = "طريقة الدفع"
                Label14.Text = "شيك"
                Label16.Text = "تحويل بنكي"
                Label15.Text = "رقم العملية"
                SpanRadioButton.Text = "سبان"
                VisaRadioButton.Text = "بطاقة فيزا"
                MasterCardRadioButton.Text = "ماستر كارد"
                AmericanExpRadioButton.Text = "امريكان اكسبرس"
                OtherRadioButton.Text = "متنوع"
                Label4.Text = "المبلغ"
                Label9.Text = "المبلغ مع الضرائب"
                Label7.Text = "ضريبة"
                Label8.Text = "رسوم الاشغال"
                Label19.Text = "رقم العقد"
                Label17.Text = "رقم الغرفة"
                Label10.Text = "إسم العميل"
                Label13.Text = "من أجل"
                Label12.Text = "ملاحظات"
                Exit_BTN.Text = "خروج"
                Save_BTN.Text = "حفظ"
                FromDate_LBL.Text = "من"
                ToDate_LBL.Text = "إلى"
                BeforeTax_LBL.Text = "قبل الضرائب"
                Arrival_LBL.Text = "تاريخ الوصول"
                ContAmt_LBL.Text = "قيمة العقد"
                RoomType_LBL.Text = "نوع الغرفة"

                Period_LBL.Text = "مدة"
            ElseIf pLang = "ur" Then
                Me.Text = "Payment"
                Label1.Text = "Receipt Date"
                Label2.Text = "Hijri Date"
                Label3.Text = "Time"
                EnableVat_CHK.Text = "Enabel VAT"
                Label11.Text = "Mode"
                Label14.Text = "Cheque #"
                Label16.Text = "Bank"
                Label15.Text = "Transaction #"
                SpanRadioButton.Text = "Span"
                VisaRadioButton.Text = "VISA"
                MasterCardRadioButton.Text = "Mastercard"
                AmericanExpRadioButton.Text = "American Express"
                OtherRadioButton.Text = "Other"
                Label4.Text = "Amount Paid"
                Label9.Text = "Amount without Tax"
                Label7.Text = "VAT"
                Label8.Text = "Lodging Tax"
                Label19.Text = "Booking #"
                Label17.Text = "Apartment #"
                Label10.Text = "Received From"
                Label13.Text = "Purpose"
                Label12.Text = "Comments"
                Exit_BTN.Text = "Exit"
                Save_BTN.Text = "Save"
                FromDate_LBL.Text = "From"
                ToDate_LBL.Text = "To"
                BeforeTax_LBL.Text = "Before Tax"
                ContAmt_LBL.Text = "Contract Amount"
                RoomType_LBL.Text = "Room Type"

                Period_LBL.Text = "Period"
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub FromDate_DTP_ValueChanged(sender As System.Object, e As System.EventArgs) Handles FromDate_DTP.ValueChanged
        ' The amount is recalculated from dates only for a new receipt with no booking linked.
        ' Otherwise only the purpose text is refreshed.
        If BookingId < 1 AndAlso ReceiptId < 1 Then 'From screen
            AmtRcvd_TXT.Text = CalcAmtDateBased()
            SetPurpose()
        Else
            SetPurpose()
        End If

    End Sub

    Private Sub ToDate_DTP_ValueChanged(sender As System.Object, e As System.EventArgs) Handles ToDate_DTP.ValueChanged
        ToDateAction()
    End Sub

    ''' <summary>
    ''' Recalculates the amount from the dates only for a receipt that has not been saved yet
    ''' (ReceiptId below 1), whether or not a booking is linked. This differs from the From-date
    ''' handler, which also requires that no booking be linked.
    ''' </summary>
    Private Sub ToDateAction()
        If ReceiptId < 1 Then 'From screen
            AmtRcvd_TXT.Text = CalcAmtDateBased()
            SetPurpose()
        Else
            SetPurpose()
        End If

    End Sub


    ''' <summary>
    ''' Selects all of the amount text, so the next keystroke replaces the whole value.
    ''' </summary>
    Private Sub AmtRcvd_NUD_GotFocus(sender As Object, e As System.EventArgs)
        AmtRcvd_TXT.Select(0, Me.AmtRcvd_TXT.Text.ToString.Length)
    End Sub

    Private Sub AmtRcvd_NUD_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        AmtRcvd_TXT.Select(0, Me.AmtRcvd_TXT.Text.ToString.Length)
    End Sub

    Private Sub AmtRcvd_NUD_ValueChanged(sender As System.Object, e As System.EventArgs)

        CalcTax()
    End Sub

    Private Sub PurposeTextBox_GotFocus(sender As Object, e As System.EventArgs) Handles PurposeTextBox.GotFocus
        ' Switches keyboard input to the first installed input language whenever the purpose field
        ' gets focus.
        InputLanguage.CurrentInputLanguage = InputLanguage.InstalledInputLanguages(0)
    End Sub

    ''' <summary>
    ''' Lets through backspace (code 8), digits 0 to 9 (codes 48 to 57) and the decimal point, and
    ''' blocks every other key. KeyPress fires before the character is inserted, so CalcTax here
    ''' sees the old text; TextChanged recalculates with the new text. More than one "." can still
    ''' be typed, and CalcTax treats such text as 0.
    ''' </summary>
    Private Sub AmtRcvd_TXT_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles AmtRcvd_TXT.KeyPress
        If Asc(e.KeyChar) = 8 Then
        ElseIf (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (e.KeyChar = ".") Then
            CalcTax()
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Recalculates the totals first, because the payload includes the invoice and VAT totals that
    ''' CalcTax writes.
    ''' </summary>
    Private Sub AmtRcvd_TXT_TextChanged(sender As Object, e As System.EventArgs) Handles AmtRcvd_TXT.TextChanged
        Dim space2 As String = Space(2)

        CalcTax()

        Dim cDatetime As DateTime = DateTime.Now

        Dim txt_Qr1 As String = ""
        ' Each part is added only when its source text is non-empty. It goes through convertTohex
        ' with a two-digit tag from "01" to "05", and the parts are joined in tag order.
        If Not Me.Text = "" Then
            txt_Qr1 = convertTohex("01", "مؤسسة الواحة للفنادق" & vbCrLf & "فرع" & space2 & gWH_Name)
        End If

        Dim txt_Qr2 As String = ""
        If Not Me.txtvat_reg_num.Text = "" Then
            txt_Qr2 = convertTohex("02", Me.txtvat_reg_num.Text)
        End If
        Dim txt_Qr3 As String = ""
        If Not Me.txttime_stamp.Text = "" Then
            txt_Qr3 = convertTohex("03", Me.DateTimePicker1.Text)
        End If
        Dim txt_Qr4 As String = ""
        If Not Me.txtinvoice_total.Text = "" Then
            txt_Qr4 = convertTohex("04", Me.txtinvoice_total.Text)
        End If
        Dim txt_Qr5 As String = ""
        If Not Me.txtvat_total.Text = "" Then
            txt_Qr5 = convertTohex("05", Me.txtvat_total.Text)
        End If

        ' The joined parts go through HexToBase64, and the result is shown in txtHexToBase64.
        ' Button2_Click is then called directly with Nothing for both arguments.
        Dim txt_Qr As String = txt_Qr1 & txt_Qr2 & txt_Qr3 & txt_Qr4 & txt_Qr5

        Me.txtHexToBase64.Text = HexToBase64(txt_Qr)

        Button2_Click(Nothing, Nothing)

        Dim cc As Integer = 1
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs)
        ToDateAction()
    End Sub

    Private Sub ToDate_LBL_Click(sender As Object, e As System.EventArgs) Handles ToDate_LBL.Click
        ToDateAction()
    End Sub

    ''' <summary>
    ''' Clicking either the From or the To label reruns the To-date logic, which recalculates the
    ''' amount for an unsaved receipt.
    ''' </summary>
    Private Sub FromDate_LBL_Click(sender As Object, e As System.EventArgs) Handles FromDate_LBL.Click
        ToDateAction()
    End Sub

    ''' <summary>
    ''' VAT_CHK and LodgingTax_CHK both feed CalcTax, so any change to their Checked state,
    ''' including one made in code, recalculates the totals.
    ''' </summary>
    Private Sub LodgingTax_CHK_CheckedChanged(sender As Object, e As System.EventArgs) Handles LodgingTax_CHK.CheckedChanged
        CalcTax()
    End Sub

    Private Sub VAT_CHK_CheckedChanged(sender As Object, e As System.EventArgs) Handles VAT_CHK.CheckedChanged
        CalcTax()
    End Sub

    ''' <summary>
    ''' Positions 1 to 7, 9 and 11 clear and lock lodging tax and lock EnableVat_CHK. Position 10
    ''' clears lodging tax but locks VAT_CHK instead and leaves lodging unlocked. Every other
    ''' position, including 0, 8 and no selection, checks and unlocks lodging tax. Each Checked
    ''' change raises LodgingTax_CHK_CheckedChanged and so CalcTax.
    ''' </summary>
    Private Sub ChRcpt_CMB_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ChRcpt_CMB.SelectedIndexChanged
        Try
            If ChRcpt_CMB.SelectedIndex = 3 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False
            ElseIf ChRcpt_CMB.SelectedIndex = 11 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False

            ElseIf ChRcpt_CMB.SelectedIndex = 1 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False

            ElseIf ChRcpt_CMB.SelectedIndex = 2 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False

            ElseIf ChRcpt_CMB.SelectedIndex = 4 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False
            ElseIf ChRcpt_CMB.SelectedIndex = 5 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False
            ElseIf ChRcpt_CMB.SelectedIndex = 6 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False

            ElseIf ChRcpt_CMB.SelectedIndex = 7 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False

            ElseIf ChRcpt_CMB.SelectedIndex = 9 Then
                LodgingTax_CHK.Checked = False
                LodgingTax_CHK.Enabled = False
                EnableVat_CHK.Enabled = False

            ElseIf ChRcpt_CMB.SelectedIndex = 10 Then 'immigration card

                LodgingTax_CHK.Checked = False
                VAT_CHK.Enabled = False
                EnableVat_CHK.Enabled = False

            Else

                LodgingTax_CHK.Checked = True
                LodgingTax_CHK.Enabled = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' In Edit mode, stores the amount as it was before the user starts typing, in LogPreVal.
    ''' </summary>
    Private Sub AmtRcvd_TXT_Enter(sender As Object, e As System.EventArgs) Handles AmtRcvd_TXT.Enter
        If ViewMode = "Edit" Then
            LogPreVal = AmtRcvd_TXT.Text
        End If
    End Sub

End Class
