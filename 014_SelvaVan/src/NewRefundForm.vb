Imports System.Data.SqlClient

''' <summary>
''' The refund voucher (سند صرف): pays money back to a guest on a booking, rent (F) or insurance
''' (I), against one of the booking's receipts, written to h_refunds. A new refund needs BookingId
''' (and ApartmentId, TaxIncluded); an existing one opens by ReceiptId (ViewMode "Edit") or by the
''' id its callers put in Label18. Missing from the first commit; written from its callers (the
''' booking form's refund button, the refunds grids of HBookingFrm and frmRelatedDailyReceipts, the
''' refund tile), which also know it as RefundForm.
''' </summary>
Public Class NewRefundForm

    Private MyLog As New clsLogWatch
    Private _TaxIncluded As Boolean
    Private PersonId As Integer

    Public Property BookingId As Integer
    Public Property ApartmentId As Integer
    ''' <summary>The refund's R_ID once saved or when one is opened.</summary>
    Public Property ReceiptId As Integer
    Public Property ViewMode As String = ""
    Public Property IsRecordSaved As Boolean
    Public Property VatRate As Decimal = gVatRate
    Public Property LodgingRate As Decimal = gLodgingTaxRate

    Public Property TaxIncluded As Boolean
        Get
            Return _TaxIncluded
        End Get
        Set(value As Boolean)
            _TaxIncluded = value
        End Set
    End Property

    Private Sub NewRefundForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLang(gLang)
        If Conn.State <> ConnectionState.Open Then OpenConn()
        If ReceiptId = 0 Then ReceiptId = CInt(Val(Label18.Text))
        If ReceiptId > 0 Then
            LoadRecord()
            ' Refunds already sent up, or older than a day, change only with gFlag2.
            Save_BTN.Enabled = (gFlag2 = 1) OrElse ReceiptDateTimePicker.Value.Date = Today
        Else
            ReceiptNoTextBox.Text = gDocPrefix & NextNumber().ToString
            ReceiptDateTimePicker.Value = Now
            Time_DTP2.Value = Now
            If ReceiptType_CMB.SelectedIndex < 0 Then ReceiptType_CMB.SelectedIndex = 0
            If Mode_CMB.SelectedIndex < 0 Then Mode_CMB.SelectedIndex = 0
            LoadBooking()
            SetPurpose()
        End If
        PopulateReceipts()
        CalcTax()
    End Sub

    Private Sub SetLang(pLang As String)
        If pLang = "ar" Then Exit Sub
        Text = "Refund"
        Label1.Text = "Refund No"
        Label2.Text = "Date"
        Label3.Text = "Time"
        Label4.Text = "Booking #"
        Label5.Text = "Apartment #"
        Label6.Text = "Type"
        Label7.Text = "Receipt refunded"
        Label8.Text = "Mode"
        Label9.Text = "Amount"
        Label10.Text = "VAT"
        Label11.Text = "Lodging Tax"
        Label12.Text = "Total"
        Label13.Text = "Paid To"
        Label14.Text = "Purpose"
        Label15.Text = "Comments"
        EnableVat_CHK.Text = "Enable VAT"
        Save_BTN.Text = "Save"
        Exit_BTN.Text = "Exit"
    End Sub

    ''' <summary>The next refund number of the branch (highest Receipt_NoN + 1).</summary>
    Private Function NextNumber() As Long
        Using cmd As New SqlCommand("SELECT MAX(CAST(Receipt_NoN AS INT)) FROM h_refunds WHERE wh_id = @wh_id", Conn)
            cmd.Parameters.AddWithValue("@wh_id", gWh_ID)
            Dim value As Object = cmd.ExecuteScalar()
            If value Is Nothing OrElse IsDBNull(value) Then Return 1
            Return CLng(value) + 1
        End Using
    End Function

    ''' <summary>The booking's number, room and guest (a new refund is paid to the booking's guest).</summary>
    Private Sub LoadBooking()
        If BookingId <= 0 Then Exit Sub
        Using cmd As New SqlCommand("SELECT b.B_No, b.ApartmentId, b.customer_id, a.a_name, c.ch_name FROM (h_bookings AS b LEFT JOIN h_apartment AS a ON b.ApartmentId = a.a_id) LEFT JOIN h_customer AS c ON b.customer_id = c.ch_id WHERE b.B_Id = @b_id", Conn)
            cmd.Parameters.AddWithValue("@b_id", BookingId)
            Using dr As SqlDataReader = cmd.ExecuteReader()
                If dr.Read() Then
                    BookingNoTextBox.Text = dr("B_No").ToString
                    If ApartmentId <= 0 Then ApartmentId = CInt(Val(dr("ApartmentId").ToString))
                    ApartmentNameTextBox.Text = dr("a_name").ToString
                    PersonId = CInt(Val(dr("customer_id").ToString))
                    If ReceivedFromTextBox.Text = "" Then ReceivedFromTextBox.Text = dr("ch_name").ToString
                End If
            End Using
        End Using
    End Sub

    Private Sub LoadRecord()
        Using cmd As New SqlCommand("SELECT f.*, a.a_name FROM h_refunds AS f LEFT JOIN h_apartment AS a ON f.apartment_id = a.a_id WHERE f.R_ID = @r_id", Conn)
            cmd.Parameters.AddWithValue("@r_id", ReceiptId)
            Using dr As SqlDataReader = cmd.ExecuteReader()
                If Not dr.Read() Then Exit Sub
                BookingId = CInt(Val(dr("b_id").ToString))
                ApartmentId = CInt(Val(dr("apartment_id").ToString))
                PersonId = CInt(Val(dr("receivedfrom_id").ToString))
                _TaxIncluded = Val(dr("rcpt_taxincluded").ToString) = 1
                Label18.Text = ReceiptId.ToString
                ReceiptNoTextBox.Text = dr("receipt_no").ToString
                BookingNoTextBox.Text = dr("b_no").ToString
                ApartmentNameTextBox.Text = dr("a_name").ToString
                If Not IsDBNull(dr("receipt_date")) Then ReceiptDateTimePicker.Value = CDate(dr("receipt_date"))
                If dr("receipt_time").ToString <> "" Then Time_DTP2.Text = dr("receipt_time").ToString
                ReceiptType_CMB.SelectedIndex = If(dr("receipt_type").ToString = "I", 1, 0)
                Dim mode As String = dr("receipt_mode").ToString
                Mode_CMB.SelectedIndex = If(mode.Length = 1 AndAlso "CNOT".Contains(mode), "CNOT".IndexOf(mode), 0)
                EnableVat_CHK.Checked = Val(dr("vatenabled").ToString) <> 0
                ReceivedFromTextBox.Text = dr("received_from").ToString
                PurposeTextBox.Text = dr("purpose").ToString
                CommentsTextBox.Text = dr("comments").ToString
                AmtRcvd_TXT.Text = Val(dr("total_received").ToString).ToString
                Receipt_CMB.Tag = dr("rcpt_id_used")
            End Using
        End Using
    End Sub

    ''' <summary>The booking's receipts, to pick the one the money comes back from.</summary>
    Private Sub PopulateReceipts()
        If BookingId <= 0 AndAlso Receipt_CMB.Properties.DataSource IsNot Nothing Then Exit Sub
        Dim used As Object = If(Receipt_CMB.Tag, Receipt_CMB.EditValue)
        Dim dt As New DataTable
        Using da As New SqlDataAdapter("SELECT R_ID, receipt_no, total_received, Receipt_Type, RecType_Zatca, CASE WHEN RecType_Zatca = 1 THEN 'Standard' ELSE 'Simplified' END AS RecType_Translated FROM h_receipts WHERE b_id = @b_id ORDER BY R_ID", Conn)
            da.SelectCommand.Parameters.AddWithValue("@b_id", BookingId)
            da.Fill(dt)
        End Using
        Receipt_CMB.Properties.DataSource = dt
        Receipt_CMB.Properties.ValueMember = "R_ID"
        Receipt_CMB.Properties.DisplayMember = "receipt_no"
        If used IsNot Nothing AndAlso Not IsDBNull(used) Then Receipt_CMB.EditValue = used
    End Sub

    Private Sub SetPurpose()
        If ReceiptType_CMB.SelectedIndex = 1 Then
            PurposeTextBox.Text = IIf(gLang = "ar", "صرف تأمين شقة # ", "Insurance refund, apartment # ") & ApartmentNameTextBox.Text
        Else
            PurposeTextBox.Text = IIf(gLang = "ar", "صرف إيجار شقة # ", "Rent refund, apartment # ") & ApartmentNameTextBox.Text
        End If
    End Sub

    ''' <summary>
    ''' The amount is what goes back to the guest; with VAT on, a rent refund carries its VAT and
    ''' lodging tax inside it (taken out as on a tax-included receipt). Insurance carries no tax.
    ''' </summary>
    Private Sub CalcTax()
        Dim amt As Decimal = CDec(Val(AmtRcvd_TXT.Text))
        Dim vat As Decimal = 0, lodging As Decimal = 0
        If EnableVat_CHK.Checked AndAlso ReceiptType_CMB.SelectedIndex = 0 Then
            vat = Math.Round(amt - amt * (100 / (100 + VatRate)), gRoundingShow, MidpointRounding.ToEven)
            lodging = Math.Round((amt - vat) - (amt - vat) * (100 / (100 + LodgingRate)), gRoundingShow, MidpointRounding.ToEven)
        End If
        txtvat_total.Text = vat.ToString
        LodgingAmount_TXT.Text = lodging.ToString
        txtinvoice_total.Text = amt.ToString
    End Sub

    ''' <summary>What the guest has paid of the refund's kind (rent or insurance) less what was refunded.</summary>
    Private Function Refundable() As Decimal
        Dim insurance As Boolean = ReceiptType_CMB.SelectedIndex = 1
        Using cmd As New SqlCommand("SELECT (SELECT COALESCE(SUM(total_received), 0) FROM h_receipts WHERE b_id = @b_id AND " & If(insurance, "Receipt_Type = 'I'", "Receipt_Type <> 'I'") & ")" &
                " - (SELECT COALESCE(SUM(total_received), 0) FROM h_refunds WHERE b_id = @b_id AND R_ID <> @r_id AND " & If(insurance, "Receipt_Type = 'I'", "Receipt_Type <> 'I'") & ")", Conn)
            cmd.Parameters.AddWithValue("@b_id", BookingId)
            cmd.Parameters.AddWithValue("@r_id", ReceiptId)
            Return CDec(cmd.ExecuteScalar())
        End Using
    End Function

    Private Sub Save_BTN_Click(sender As Object, e As EventArgs) Handles Save_BTN.Click
        Dim amt As Decimal = CDec(Val(AmtRcvd_TXT.Text))
        If amt <= 0 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب إدخال المبلغ", "There must be some amount"))
            AmtRcvd_TXT.Focus()
            Exit Sub
        End If
        If BookingId <= 0 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "احفظ الحجز أولاً", "Save the Booking first"))
            Exit Sub
        End If
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Dim available As Decimal = Refundable()
            If amt > available Then
                XtraMessageBox.Show(IIf(gLang = "ar", "المبلغ أكبر من المدفوع", "The amount is more than was paid") & " (" & available & ")")
                Exit Sub
            End If
            CalcTax()
            SaveRecord(amt)
            Using cmd As New SqlCommand("UPDATE h_bookings SET b_uploaded = 0 WHERE B_Id = @b_id", Conn)
                cmd.Parameters.AddWithValue("@b_id", BookingId)
                cmd.ExecuteNonQuery()
            End Using
            FCalcRoomBalance(BookingId)
            MyLog.AddLogWatch("سندات الصرف", IIf(ViewMode = "Edit", "تعديل سند صرف", "صرف نقدية"), "عقد رقم : " & BookingNoTextBox.Text & " / سند رقم : " & ReceiptNoTextBox.Text & " / للعميل : " & ReceivedFromTextBox.Text & " / غرفة رقم : " & ApartmentNameTextBox.Text, "قيمة المبلغ المصروف : " & amt, My.Settings.UserName, gWh_ID)
            IsRecordSaved = True
            Close()
        Catch ex As Exception
            WriteLog("refund:save:" & ex.Message)
            XtraMessageBox.Show(IIf(gLang = "ar", " لا يتم حفظ السجل", "Could Not Save Record") & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub SaveRecord(amt As Decimal)
        Dim vat As Decimal = CDec(Val(txtvat_total.Text)), lodging As Decimal = CDec(Val(LodgingAmount_TXT.Text))
        Dim fields As String = "B_Id = @B_Id, b_no = @b_no, Receipt_date = @Receipt_date, Receipt_Time = @Receipt_Time, Receipt_Type = @Receipt_Type, Receipt_Mode = @Receipt_Mode, " &
            "VatEnabled = @VatEnabled, total_received = @total_received, Amount_Received = @Amount_Received, Vat_Rate = @Vat_Rate, Vat_Amount = @Vat_Amount, " &
            "LodgingTaxRate = @LodgingTaxRate, LodgingTaxAmount = @LodgingTaxAmount, Apartment_id = @Apartment_id, ReceivedFrom_id = @ReceivedFrom_id, " &
            "Received_From = @Received_From, Purpose = @Purpose, Comments = @Comments, rcpt_id_used = @rcpt_id_used, rcpt_taxincluded = @rcpt_taxincluded, b_uploaded = 0"
        Dim sql As String
        If ReceiptId > 0 Then
            sql = "UPDATE h_refunds SET " & fields & ", ue_id = @u_id, ue_datetime = CURRENT_TIMESTAMP WHERE R_ID = @R_ID"
        Else
            ReceiptNoTextBox.Text = gDocPrefix & NextNumber().ToString
            sql = "INSERT INTO h_refunds (B_Id, b_no, Receipt_No, Receipt_NoN, Receipt_date, Receipt_Time, Receipt_Type, Receipt_Mode, VatEnabled, total_received, Amount_Received, " &
                "Vat_Rate, Vat_Amount, LodgingTaxRate, LodgingTaxAmount, Apartment_id, ReceivedFrom_id, Received_From, Purpose, Comments, rcpt_id_used, rcpt_taxincluded, " &
                "u_id, u_name, u_datetime, wh_id, city_id, b_uploaded) VALUES (@B_Id, @b_no, @Receipt_No, @Receipt_NoN, @Receipt_date, @Receipt_Time, @Receipt_Type, " &
                "@Receipt_Mode, @VatEnabled, @total_received, @Amount_Received, @Vat_Rate, @Vat_Amount, @LodgingTaxRate, @LodgingTaxAmount, @Apartment_id, " &
                "@ReceivedFrom_id, @Received_From, @Purpose, @Comments, @rcpt_id_used, @rcpt_taxincluded, @u_id, @u_name, CURRENT_TIMESTAMP, @wh_id, @city_id, 0)"
        End If
        Using cmd As New SqlCommand(sql, Conn)
            With cmd.Parameters
                .AddWithValue("@B_Id", BookingId)
                .AddWithValue("@b_no", BookingNoTextBox.Text)
                .AddWithValue("@Receipt_No", ReceiptNoTextBox.Text)
                .AddWithValue("@Receipt_NoN", Val(Mid(ReceiptNoTextBox.Text, gDocPrefix.Length + 1)).ToString)
                .Add("@Receipt_date", SqlDbType.Date).Value = ReceiptDateTimePicker.Value.Date
                .AddWithValue("@Receipt_Time", Time_DTP2.Value.ToLongTimeString)
                .AddWithValue("@Receipt_Type", If(ReceiptType_CMB.SelectedIndex = 1, "I", "F"))
                .AddWithValue("@Receipt_Mode", "CNOT".Substring(Math.Max(0, Mode_CMB.SelectedIndex), 1))
                .AddWithValue("@VatEnabled", If(EnableVat_CHK.Checked, 1, 0))
                .AddWithValue("@total_received", amt)
                .AddWithValue("@Amount_Received", amt - vat - lodging)
                .AddWithValue("@Vat_Rate", VatRate)
                .AddWithValue("@Vat_Amount", vat)
                .AddWithValue("@LodgingTaxRate", LodgingRate)
                .AddWithValue("@LodgingTaxAmount", lodging)
                .AddWithValue("@Apartment_id", ApartmentId)
                .AddWithValue("@ReceivedFrom_id", PersonId)
                .AddWithValue("@Received_From", ReceivedFromTextBox.Text)
                .AddWithValue("@Purpose", PurposeTextBox.Text)
                .AddWithValue("@Comments", CommentsTextBox.Text)
                .AddWithValue("@rcpt_id_used", If(Receipt_CMB.EditValue Is Nothing, CObj(DBNull.Value), Receipt_CMB.EditValue))
                .AddWithValue("@rcpt_taxincluded", If(TaxIncluded, 1, 0))
                .AddWithValue("@u_id", gU_ID)
                .AddWithValue("@u_name", gU_Name)
                .AddWithValue("@wh_id", gWh_ID)
                .AddWithValue("@city_id", gcity_id)
                .AddWithValue("@R_ID", ReceiptId)
            End With
            cmd.ExecuteNonQuery()
        End Using
        If ReceiptId = 0 Then
            Using cmd As New SqlCommand("SELECT @@IDENTITY", Conn)
                ReceiptId = CInt(cmd.ExecuteScalar())
            End Using
            Label18.Text = ReceiptId.ToString
        End If
    End Sub

    Private Sub AmtRcvd_TXT_TextChanged(sender As Object, e As EventArgs) Handles AmtRcvd_TXT.TextChanged
        CalcTax()
    End Sub

    Private Sub EnableVat_CHK_CheckedChanged(sender As Object, e As EventArgs) Handles EnableVat_CHK.CheckedChanged
        CalcTax()
    End Sub

    Private Sub ReceiptType_CMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ReceiptType_CMB.SelectedIndexChanged
        If ReceiptId = 0 AndAlso Visible Then SetPurpose()
        CalcTax()
    End Sub

    ''' <summary>Picking a receipt on a new refund proposes its amount.</summary>
    Private Sub Receipt_CMB_EditValueChanged(sender As Object, e As EventArgs) Handles Receipt_CMB.EditValueChanged
        If ReceiptId > 0 OrElse Receipt_CMB.EditValue Is Nothing OrElse Val(AmtRcvd_TXT.Text) > 0 Then Exit Sub
        Dim dt = TryCast(Receipt_CMB.Properties.DataSource, DataTable)
        If dt Is Nothing Then Exit Sub
        For Each row As DataRow In dt.Rows
            If row("R_ID").ToString = Receipt_CMB.EditValue.ToString Then
                AmtRcvd_TXT.Text = Val(row("total_received").ToString).ToString
                If row("Receipt_Type").ToString = "I" Then ReceiptType_CMB.SelectedIndex = 1
            End If
        Next
    End Sub

    Private Sub AmtRcvd_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AmtRcvd_TXT.KeyPress
        If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
    End Sub

    Private Sub Exit_BTN_Click(sender As Object, e As EventArgs) Handles Exit_BTN.Click
        IsRecordSaved = False
        Close()
    End Sub

End Class
