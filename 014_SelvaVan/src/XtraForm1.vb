Imports System.Data.SqlClient

''' <summary>
''' The room's booking dialog, opened from the room board (tile click, the receipt, refund and
''' check-out items of a room's menu) and from the booking lists: the booking screen (HBookingFrm)
''' with the guest on one tab control and, on the other, the booking's receipts, a new receipt and
''' its refunds. Callers show only the tab they need. Missing from the first commit; written from
''' its callers, on the booking form it extends.
''' </summary>
Public Class XtraForm1
    Inherits HBookingFrm

    Private MyLog As New clsLogWatch

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' A new booking starts today (HBookingFrm's load puts CalDate into the check-in date).
        CalDate = Today
    End Sub

    ''' <summary>The booking's guest (HBookingFrm's CustomerId).</summary>
    Public Property PersonId As Integer
        Get
            Return CustomerId
        End Get
        Set(value As Integer)
            CustomerId = value
        End Set
    End Property

    ''' <summary>Set for a checked-out booking the user may only look at: nothing can be saved.</summary>
    Public Property ReBooking As Boolean

    ''' <summary>
    ''' A new booking is made on the room the caller gave: filling HBookingFrm's room list during its
    ''' load can select the list's first room before the room is read, so the caller's room is put
    ''' back and priced.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        Dim room As Integer = ApartmentId
        MyBase.OnLoad(e)
        If BookingId = 0 AndAlso room > 0 Then
            ApartmentId = room
            GetPrice()
        End If
    End Sub

    Private Sub XtraForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If BookingId > 0 Then
            Try
                Using cmd As New SqlCommand("SELECT BookingClosed FROM h_bookings WHERE B_Id = @b_id", Conn)
                    cmd.Parameters.AddWithValue("@b_id", BookingId)
                    If Val(If(cmd.ExecuteScalar(), 0).ToString) = 1 Then BookingClosed = True
                End Using
            Catch ex As Exception
                WriteLog("XtraForm1:load:" & ex.Message)
            End Try
        End If
        If ReceivedFromTextBox.Text = "" AndAlso PersonId > 0 AndAlso Label20.Text <> "" Then ReceivedFromTextBox.Text = Label20.Text
        If RcptType_CMB.SelectedIndex < 0 Then RcptType_CMB.SelectedIndex = 0
        If RcptMode_CMB.SelectedIndex < 0 Then RcptMode_CMB.SelectedIndex = 0
        ShowDays()
        AmtRcvd_TXT_TextChanged(Nothing, Nothing)
        If ReBooking Then
            For Each c As Control In New Control() {SaveButton, CloseBookingButton, Cancel_BTN, SaveReceipt_BTN, NewRefund_BTN, Panel2, GroupBox2, GroupBox3}
                c.Enabled = False
            Next
        End If
        txtCh_no.Visible = txtCh_no.Text <> ""
        If gLang <> "ar" Then
            XtraTabPage1.Text = "Receipts"
            XtraTabPage2.Text = "New receipt"
            XtraTabPage3.Text = "Refunds"
            XtraTabPage4.Text = "Guest"
            SaveReceipt_BTN.Text = "Save receipt"
            NewRefund_BTN.Text = "New refund"
        End If
    End Sub

    Private Sub ShowDays()
        LBLdays.Text = DateDiff(DateInterval.Day, FromDate_DTP_1.Value.Date, ToDate_DTP_1.Value.Date).ToString
    End Sub

    ''' <summary>
    ''' Splits the amount of the new receipt into VAT and lodging tax: taken out of it when the
    ''' booking's rent includes tax, added on top otherwise (as the receipt form does). Insurance
    ''' carries no tax. Callers run it after filling the amount, with no sender or e.
    ''' </summary>
    Public Sub AmtRcvd_TXT_TextChanged(sender As Object, e As EventArgs) Handles AmtRcvd_TXT.TextChanged
        Dim amt As Decimal = CDec(Val(AmtRcvd_TXT.Text))
        Dim vat As Decimal = 0, lodging As Decimal = 0, total As Decimal = amt
        If RcptType_CMB.SelectedIndex <> 1 Then
            If TaxIncluded_CHK.Checked Then
                vat = Math.Round(amt - amt * (100 / (100 + VatRate)), gRoundingShow, MidpointRounding.ToEven)
                lodging = Math.Round((amt - vat) - (amt - vat) * (100 / (100 + LodgingTaxRate)), gRoundingShow, MidpointRounding.ToEven)
            Else
                lodging = Math.Round(amt * LodgingTaxRate / 100, gRoundingShow, MidpointRounding.ToEven)
                vat = Math.Round((amt + lodging) * VatRate / 100, gRoundingShow, MidpointRounding.ToEven)
                total = amt + lodging + vat
            End If
        End If
        VatValue_LBL.Text = vat.ToString
        LodgingValue_LBL.Text = lodging.ToString
        InvoiceTotal_LBL.Text = total.ToString
    End Sub

    Private Sub RcptType_CMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RcptType_CMB.SelectedIndexChanged
        AmtRcvd_TXT_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub ReceiptDates_ValueChanged(sender As Object, e As EventArgs) Handles FromDate_DTP_1.ValueChanged, ToDate_DTP_1.ValueChanged
        ShowDays()
    End Sub

    Private Sub AmtRcvd_TXT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles AmtRcvd_TXT.KeyPress
        If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Saves the new receipt (h_receipts, numbered per branch) on the booking; a rent receipt moves
    ''' the booking's paid-to date to the receipt's end. The day payments, the room balance and the
    ''' receipts list follow.
    ''' </summary>
    Private Sub SaveReceipt_BTN_Click(sender As Object, e As EventArgs) Handles SaveReceipt_BTN.Click
        If BookingId <= 0 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "احفظ الحجز أولاً", "Save the Booking first"))
            Exit Sub
        End If
        Dim amt As Decimal = CDec(Val(AmtRcvd_TXT.Text))
        If amt <= 0 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب ألا يكون قيمة مبلغ الإيجار فارغة", "There must be some amount"))
            AmtRcvd_TXT.Focus()
            Exit Sub
        End If
        If (RcptMode_CMB.SelectedIndex = 1 OrElse RcptMode_CMB.SelectedIndex = 3) AndAlso TransNo_TXT.Text.Trim = "" Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب ألا يكون رقم العملية فارغًا ", "Transaction Number must not be blank"))
            TransNo_TXT.Focus()
            Exit Sub
        End If
        If ToDate_DTP_1.Value.Date < FromDate_DTP_1.Value.Date Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب أن يكون التاريخ الثاني أكبر من التاريخ الأول", "Second date must be greater than first date"))
            Exit Sub
        End If
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Dim number As Long = 1
            Using cmd As New SqlCommand("SELECT MAX(CAST(Receipt_NoN AS INT)) FROM h_receipts WHERE wh_id = @wh_id", Conn)
                cmd.Parameters.AddWithValue("@wh_id", gWh_ID)
                Dim value As Object = cmd.ExecuteScalar()
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then number = CLng(value) + 1
            End Using
            Dim receiptNo As String = gDocPrefix & number.ToString
            Dim receiptType As String = "RIO".Substring(Math.Max(0, RcptType_CMB.SelectedIndex), 1)
            Dim total As Decimal = CDec(Val(InvoiceTotal_LBL.Text))
            Using cmd As New SqlCommand("INSERT INTO h_receipts (B_id, b_no, BS_Id, Receipt_No, Receipt_Non, Receipt_date, Receipt_Time, Receipt_Type, Receipt_Mode, VatEnabled, " &
                    "total_received, Amount_Received, Vat_Rate, Vat_Amount, LodgingTaxRate, LodgingTaxAmount, Apartment_id, ReceivedFrom_id, Received_From, Purpose, Comments, " &
                    "Transaction_no, u_id, u_name, u_datetime, receipt_fromdate, receipt_todate, rcpt_taxincluded, wh_id, city_id, checked1, b_uploaded, RecType_Zatca) VALUES " &
                    "(@B_id, @b_no, @BS_Id, @Receipt_No, @Receipt_Non, @Receipt_date, @Receipt_Time, @Receipt_Type, @Receipt_Mode, 1, @total_received, @Amount_Received, " &
                    "@Vat_Rate, @Vat_Amount, @LodgingTaxRate, @LodgingTaxAmount, @Apartment_id, @ReceivedFrom_id, @Received_From, @Purpose, @Comments, @Transaction_no, " &
                    "@u_id, @u_name, CURRENT_TIMESTAMP, @receipt_fromdate, @receipt_todate, @rcpt_taxincluded, @wh_id, @city_id, 0, 0, 0)", Conn)
                With cmd.Parameters
                    .AddWithValue("@B_id", BookingId)
                    .AddWithValue("@b_no", BookingNo_TXT.Text)
                    .AddWithValue("@BS_Id", If(BookingSourceComboBox.SelectedValue, CObj(DBNull.Value)))
                    .AddWithValue("@Receipt_No", receiptNo)
                    .AddWithValue("@Receipt_Non", number.ToString)
                    .Add("@Receipt_date", SqlDbType.Date).Value = Today
                    .AddWithValue("@Receipt_Time", Now.ToLongTimeString)
                    .AddWithValue("@Receipt_Type", receiptType)
                    .AddWithValue("@Receipt_Mode", "CNOT".Substring(Math.Max(0, RcptMode_CMB.SelectedIndex), 1))
                    .AddWithValue("@total_received", total)
                    .AddWithValue("@Amount_Received", amt)
                    .AddWithValue("@Vat_Rate", VatRate)
                    .AddWithValue("@Vat_Amount", CDec(Val(VatValue_LBL.Text)))
                    .AddWithValue("@LodgingTaxRate", LodgingTaxRate)
                    .AddWithValue("@LodgingTaxAmount", CDec(Val(LodgingValue_LBL.Text)))
                    .AddWithValue("@Apartment_id", ApartmentId)
                    .AddWithValue("@ReceivedFrom_id", PersonId)
                    .AddWithValue("@Received_From", ReceivedFromTextBox.Text)
                    .AddWithValue("@Purpose", PurposeTextBox.Text)
                    .AddWithValue("@Comments", RcptComments_TXT.Text)
                    .AddWithValue("@Transaction_no", TransNo_TXT.Text.Trim)
                    .AddWithValue("@u_id", gU_ID)
                    .AddWithValue("@u_name", gU_Name)
                    .Add("@receipt_fromdate", SqlDbType.Date).Value = FromDate_DTP_1.Value.Date
                    .Add("@receipt_todate", SqlDbType.Date).Value = ToDate_DTP_1.Value.Date
                    .AddWithValue("@rcpt_taxincluded", If(TaxIncluded_CHK.Checked, 1, 0))
                    .AddWithValue("@wh_id", gWh_ID)
                    .AddWithValue("@city_id", gcity_id)
                End With
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New SqlCommand(If(receiptType = "R", "UPDATE h_bookings SET ToDate = @todate, b_uploaded = 0 WHERE B_Id = @b_id", "UPDATE h_bookings SET b_uploaded = 0 WHERE B_Id = @b_id"), Conn)
                cmd.Parameters.Add("@todate", SqlDbType.Date).Value = ToDate_DTP_1.Value.Date
                cmd.Parameters.AddWithValue("@b_id", BookingId)
                cmd.ExecuteNonQuery()
            End Using
            SetDayValuePayment(BookingId)
            FCalcRoomBalance(BookingId)
            MyLog.AddLogWatch(" شاشة سندات القبض", "استلام نقدية", "عقد رقم : " & BookingNo_TXT.Text & " / سند رقم : " & receiptNo & " / للعميل : " & ReceivedFromTextBox.Text & " / غرفة رقم : " & ApartmentName_LBL.Text, "قيمة المبلغ المحصل : " & amt, My.Settings.UserName, gWh_ID)
            AmtRcvd_TXT.Text = "0"
            Get_receipts()
            Calc()
            XtraTabControl1.SelectedTabPage = XtraTabPage1
            XtraMessageBox.Show(IIf(gLang = "ar", "تم الحفظ", "Record added") & " (" & receiptNo & ")")
        Catch ex As Exception
            WriteLog("XtraForm1:receipt:" & ex.Message)
            XtraMessageBox.Show(IIf(gLang = "ar", " لا يتم حفظ السجل", "Could Not Save Record") & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>A new refund on the booking (NewRefundForm); the refunds list follows.</summary>
    Private Sub NewRefund_BTN_Click(sender As Object, e As EventArgs) Handles NewRefund_BTN.Click
        If BookingId <= 0 Then
            XtraMessageBox.Show(IIf(gLang = "ar", "احفظ الحجز أولاً", "Save the Booking first"))
            Exit Sub
        End If
        Using frm As New NewRefundForm
            frm.BookingId = BookingId
            frm.ApartmentId = ApartmentId
            frm.TaxIncluded = TaxIncluded_CHK.Checked
            frm.ShowDialog()
            If frm.IsRecordSaved Then
                SetDayValuePayment(BookingId)
                Get_refunds()
                Calc()
            End If
        End Using
    End Sub

End Class
