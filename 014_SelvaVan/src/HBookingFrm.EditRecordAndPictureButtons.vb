' Loads one booking into the form, saves it, and opens the dialogs for receipts, refunds,
' services, company and room change. All queries share the connection Conn and key on BookingId.
' BookingId 0 means the booking has not been saved, so the receipt, refund and service buttons
' refuse to open until it is nonzero. Most handlers end by calling Calc so the shown totals follow
' any change. The dependant, refund and service panels keep their count labels current through
' their ControlAdded and ControlRemoved events.
Imports DevExpress.Utils.Behaviors.Common
Imports DevExpress.XtraBars.Docking2010.Customization
Imports Guna.UI2.WinForms
Imports SelvaVan.GlobalModule
Imports System.Data.SqlClient

Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the h_Bookings row for BookingId into controls and fields, then the dependant tiles,
    ''' the apartment info and the payment grid, and runs Calc last so the totals come from the
    ''' loaded values. If no row matches, Read returns False and the first Item access throws; the
    ''' Finally still closes the reader.
    ''' </summary>
    Private Sub EditRecord()
        Dim Cmd = New SqlCommand
        Dim Sdr As SqlDataReader
        Dim Sql As String

        ' Conn is shared by every query in this class, so it is opened through OpenConn only when
        ' it is not already open.
        If Conn.State <> ConnectionState.Open Then OpenConn()

        Cmd.Connection = Conn

        Sql = "Select B_Date,B_No,Customer_id,Rental,Calendar,FromDate,ToDate,GFromDate,GToDate,HFromDate,HToDate," _
             + "Days,PeakDays,FromTime,ToTime,Hours,Months,ApartmentId,IsPeakPrice,NormalPrice,Company_id,u_id,PeakPrice," _
             + "RentalAmount,Total,Discount,NetAmount,TotalWithTax,AmountPaid,BalanceAmount,VatRate,VatAmount,LodgingTaxRate,LodgingTaxAmount,Dependants,Discount_R_amt,dt_id," _
             + " taxincluded,s1, s2, s3, s4, s5, s6, hdate, comments " _
             + " From h_Bookings where B_Id = @B_Id"

        ' The same Cmd is reused for the dependants query below, so its parameters are cleared
        ' before @B_Id is added again.
        Cmd.Parameters.AddWithValue("@B_Id", BookingId)
        Cmd.CommandText = Sql

        Sdr = Cmd.ExecuteReader
        Try
        ' Only the first row is read, since B_Id is expected to select a single booking.
        Sdr.Read()

        BookingDateTimePicker.Value = CDate(Sdr.Item("B_Date"))

        BookingNo_TXT.Text = Sdr.Item("B_No").ToString

        _CustomerId = CInt(Sdr.Item("Customer_id").ToString)
        Hall_CMB.SelectedValue = Sdr.Item("apartmentid")
        ' Val returns 0 for text that does not start with a number, so an empty Discount column
        ' gives 0 rather than an error.
        xDiscount = CDec(Val(Sdr.Item("Discount").ToString))
        ' The stored codes "h", "d" and "m" pick hourly, daily or monthly; any other code leaves
        ' the radio buttons as they were.
        If Sdr.Item("Rental").ToString = "h" Then
            Hourly_RB.Checked = True
        ElseIf Sdr.Item("Rental").ToString = "d" Then
            Daily_RB.Checked = True
        ElseIf Sdr.Item("Rental").ToString = "m" Then
            Monthly_RB.Checked = True
        End If
        CalendarComboBox.Text = Sdr.Item("Calendar").ToString
        FromDate_DTP.Value = CDate(Sdr.Item("FromDate"))
        ToDate_DTP.Value = CDate(Sdr.Item("ToDate"))
        GFromDate_DTP.Value = CDate(Sdr.Item("GFromDate"))
        GToDate_DTP.Value = CDate(Sdr.Item("GToDate"))
        ' The dates above are set as dates: a picker's Text takes only its own format under Mono. The
        ' Hijri dates are text (empty when the booking has none) and stay as shown when they do not parse.
        Try
            FromDateHijri_DTP.Text = Sdr.Item("HFromDate").ToString
            ToDateHijri_DTP.Text = Sdr.Item("HToDate").ToString
        Catch ex As Exception
        End Try
        Days_TXT.Text = Sdr.Item("Days").ToString
        PeakDays = CInt(Sdr.Item("PeakDays").ToString)
        Try
            FromTime.Text = Sdr.Item("FromTime").ToString
            ToTime.Text = Sdr.Item("ToTime").ToString
        Catch ex As Exception

        End Try
        HoursTextBox.Text = Sdr.Item("Hours").ToString
        Months_TXT.Text = Sdr.Item("Months").ToString
        ApartmentId = CInt(Sdr.Item("ApartmentId").ToString)
        CompanyId = CInt(Sdr.Item("Company_id").ToString)
        Price_TXT.Text = Sdr.Item("NormalPrice").ToString
        DayPrice = CDec(Sdr.Item("NormalPrice").ToString)
        PeakPriceCheckBox.Checked = Sdr.Item("IsPeakPrice")
        ' Val always reads "." as the decimal point, so formatting with InvariantCulture keeps
        ' 1234.5 from becoming "1234,5" under a comma culture, which Val would read as 1234. CInt
        ' then rounds PeakPrice to a whole number with banker's rounding: 98.5 gives 98 and 99.5
        ' gives 100.
        PeakPrice = CInt(Val(Convert.ToString(Sdr.Item("PeakPrice"), System.Globalization.CultureInfo.InvariantCulture)))
        RentalAmount_TXT.Text = Val(Sdr.Item("RentalAmount").ToString)
        TotalAmt = CDec(Val(Convert.ToString(Sdr.Item("Total"), System.Globalization.CultureInfo.InvariantCulture)))
        Discount_TXT.Text = Val(Sdr.Item("Discount").ToString)
        NetAmount = CDec(Val(Convert.ToString(Sdr.Item("NetAmount"), System.Globalization.CultureInfo.InvariantCulture)))
        TotalWithTax = CDec(Val(Convert.ToString(Sdr.Item("TotalWithTax"), System.Globalization.CultureInfo.InvariantCulture)))
        AmountPaid_TXT.Text = Val(Sdr.Item("AmountPaid").ToString)
        BalanceAmount = CDec(Val(Convert.ToString(Sdr.Item("BalanceAmount"), System.Globalization.CultureInfo.InvariantCulture)))
        VatRate = CDec(Val(Convert.ToString(Sdr.Item("VatRate"), System.Globalization.CultureInfo.InvariantCulture)))
        VatAmount = CDec(Val(Convert.ToString(Sdr.Item("VatAmount"), System.Globalization.CultureInfo.InvariantCulture)))
        LodgingTaxRate = CDec(Val(Convert.ToString(Sdr.Item("LodgingTaxRate"), System.Globalization.CultureInfo.InvariantCulture)))
        LodgingTaxAmount = CDec(Val(Convert.ToString(Sdr.Item("LodgingTaxAmount"), System.Globalization.CultureInfo.InvariantCulture)))
        Dependants = CInt(Val(Sdr.Item("Dependants").ToString))
        Discount_CMB.Text = Sdr.Item("Discount_R_amt").ToString
        DiscountType_CMB.SelectedValue = CInt(Val(Sdr.Item("dt_id").ToString))
        ' Only a stored value of 1 checks the box; 0 or any other value unchecks it.
        TaxIncluded_CHK.Checked = IIf(Sdr.Item("taxincluded") = 1, True, False)

        S1_TXT.Text = Sdr.Item("s1").ToString
        S2_TXT.Text = Sdr.Item("s2").ToString
        S3_TXT.Text = Sdr.Item("s3").ToString
        S4_TXT.Text = Sdr.Item("s4").ToString
        S5_TXT.Text = Sdr.Item("s5").ToString
        S6_TXT.Text = Sdr.Item("s6").ToString

        HDate_TXT.Text = Sdr.Item("hdate").ToString
        Note_TXT.Text = Sdr.Item("comments").ToString
        Finally
            ' A SqlConnection allows one open reader unless multiple active result sets are
            ' enabled, so the reader is closed here even when a conversion above throws. This lets
            ' the next command run on Conn.
            Sdr.Close()
        End Try

        Cmd.Parameters.Clear()

        Sql = "Select BD_id,ch_id,Company_id,Rel_id From h_bookingsDependant where B_Id = @B_Id"

        Cmd.Parameters.AddWithValue("@B_Id", BookingId)
        Cmd.CommandText = Sql
        Sdr = Cmd.ExecuteReader
        ' Clearing the panel raises ControlRemoved and each Add raises ControlAdded, so
        ' DependantsCountLabel ends equal to the number of loaded dependants.
        DependantsFlowLayoutPanel.Controls.Clear()
        Dim dependant As DependantTile

        While Sdr.Read()
            dependant = New DependantTile()
            ' Each tile gets only the relation id and the dependant id from its row.
            dependant.RelationId = CInt(Val(Sdr.Item("Rel_id").ToString))
            dependant.DependantId = CInt(Val(Sdr.Item("ch_id").ToString))
            DependantsFlowLayoutPanel.Controls.Add(dependant)
        End While

        Cmd.Parameters.Clear()
        Sdr.Close()
        Cmd.Parameters.Clear()
        Cmd.CommandText = ""

        ' Called after the dependants reader is closed, so Conn has no open reader at this point.
        SetApartmentInfo(ApartmentId)

        Try

            Dim str = "select * from h_bpayment where b_id = @b_id  order by bp_date "

            Using cmd1 As SqlCommand = New SqlCommand(str, Conn)
                cmd1.Parameters.AddWithValue("@b_id", BookingId)

                Using dr As SqlDataReader = cmd1.ExecuteReader

                    BPayment_DGV.Rows.Clear()
                    While dr.Read()
                        ' DateValue(Now) is today at midnight. A payment is listed only if its
                        ' bp_date is on or before that moment, so instalments dated in the future
                        ' stay hidden, and a payment today is shown only when its stored time is
                        ' midnight.
                        If dr("bp_date") <= DateValue(Now) Then
                            ' Each grid row holds the short date, the paid amount, the pending
                            ' amount and an approved flag that is True only when bp_amtapproved is
                            ' 1.
                            BPayment_DGV.Rows.Add(dr("bp_date").ToShortDateString, dr("bp_amt"), dr("bp_pendingamt"), IIf(dr("bp_amtapproved") = 1, True, False))
                        End If
                    End While

                End Using

            End Using

            ' Headers are set on every load; any gLang other than "ar" gets the English headers.
            With BPayment_DGV
                If gLang = "ar" Then
                    .Columns(0).HeaderText = "التاریخ"
                    .Columns(1).HeaderText = "المبلغ السداد"
                    .Columns(2).HeaderText = "المستحق"
                    .Columns(3).HeaderText = "تم استلام"
                Else
                    .Columns(0).HeaderText = "Date"
                    .Columns(1).HeaderText = "Amount"
                    .Columns(2).HeaderText = "Pending"
                    .Columns(3).HeaderText = "Received"
                End If
            End With

        Catch exx As Exception

        End Try

        ' Runs even when the payment block failed, because that block's exceptions are swallowed.
        Calc()
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        ' After the save, the main form's data set is refreshed so its views include this booking.
        DoSave()
        MainForm.RefreshDataSet()
    End Sub

    ''' <summary>
    ''' Rejects a rental amount that is not positive, sets Days_TXT to 1 and runs Calc, then inserts
    ''' when BookingId is 0 and updates otherwise.
    ''' </summary>
    Sub DoSave()
        ' Val gives 0 for blank or non-numeric text such as "abc", so those entries are rejected
        ' and focus returns to the amount box.
        If Val(RentalAmount_TXT.Text) <= 0 Then
            MsgBox(IIf(gLang = "ar", "يجب أن يكون هناك بعض المبلغ", "There must be some amount"))
            RentalAmount_TXT.Focus()
            Exit Sub
        End If

        Dim MsgStr As String


        MsgStr = IIf(gLang = "ar", "الحجز من" + GFromDate_DTP.Value.ToShortDateString + " إلى" + GToDate_DTP.Value.ToShortDateString, "Booking from " + GFromDate_DTP.Value.ToShortDateString + " To " + GToDate_DTP.Value.ToShortDateString)

        Days_TXT.Text = 1
        Calc()

        If BookingId = 0 Then
            SaveRecord()
        Else
            UpdateRecord()
        End If

    End Sub

    ''' <summary>
    ''' Loads the name, blocked flag and image of CustomerId into the form; a CustomerId of 0 means
    ''' no customer and does nothing.
    ''' </summary>
    Private Sub SetCustomerInfo()
        If CustomerId = 0 Then Exit Sub
        If Conn.State <> ConnectionState.Open Then Conn.Open()

        Dim Cmd = New SqlCommand
        Cmd.Connection = Conn

        Dim Sdr As SqlDataReader
        Dim Sql As String


        Sql = "select ch_name,ch_image,ch_block from h_customer where ch_id = @ch_id"
        Cmd.Parameters.AddWithValue("@ch_id", CustomerId)
        Cmd.CommandText = Sql
        Sdr = Cmd.ExecuteReader
        Sdr.Read()
        CustomerName = Sdr.Item("ch_name").ToString
        ' An empty ch_block counts as not blocked. Other text goes through CBool, so "True",
        ' "False" and numeric text such as "1" convert, and any other text throws.
        CustomerBlocked = Sdr.Item("ch_block").ToString <> "" AndAlso CBool(Sdr.Item("ch_block").ToString)
        Label20.Text = CustomerName
        Try
            ' A null column fails the cast and bad image bytes fail FromStream; both cases clear
            ' the picture instead of raising.
            Dim imageArray As Byte() = CType(Sdr("ch_image"), Byte())
            Dim ms As New System.IO.MemoryStream(imageArray)
            CustomerPictureBox.Image = System.Drawing.Bitmap.FromStream(ms)
        Catch ex As Exception
            CustomerPictureBox.Image = Nothing
        End Try
        ' Closing the reader frees the shared Conn for the next command.
        Sdr.Close()
        Cmd.Parameters.Clear()
        Cmd.CommandText = ""
    End Sub

    Private Sub GToDate_DTP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GToDate_DTP.LostFocus
        ' The warning does not stop the update. GetDays returns 0 for a negative span, so an end
        ' date before the start date shows 0 days.
        If GToDate_DTP.Value < GFromDate_DTP.Value Then
            MsgBox(IIf(gLang = "ar", "يجب أن يكون التاريخ الثاني أكبر من التاريخ الأول", "Second date must be greater than first date"))
        End If
        ' For example, from the 1st to the 4th of a month gives 3 days.
        Days_TXT.Text = GetDays(GFromDate_DTP.Value.Date, GToDate_DTP.Value.Date)
        Calc()
    End Sub

    Private Sub ReceiptsPictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Receipts_PIC.Click
        Dim errorMessage As String = ""

        ' Messages exist only for "en", "ar" and "ur"; any other language shows an empty message
        ' box.
        If gLang = "en" Then
            errorMessage = "Save the Booking first"
        ElseIf gLang = "ar" Then
            errorMessage = "احفظ الحجز أولاً"
        ElseIf gLang = "ur" Then
            errorMessage = "پہلے بکنگ محفوظ کریں"
        End If


        If Not BookingId > 0 Then
            MsgBox(errorMessage)
            Exit Sub
        End If


        Try
            ' Calc runs before BalanceValue_LBL is read below; an exception from it is ignored, so
            ' the dialog still opens.
            Calc()
        Catch ex As Exception

        End Try


        Using receiptForm As New ReceiptFRM()
            receiptForm.BookingId = BookingId
            receiptForm.ApartmentId = ApartmentId
            ' The label text is converted with the current culture, so it must hold a number in
            ' that culture's format.
            receiptForm.BalanceAmt = CDec(BalanceValue_LBL.Text)
            receiptForm.TaxIncluded = TaxIncluded_CHK.Checked

            receiptForm.ShowDialog()

            ' ToDate_DTP takes the receipt dialog's end date before DoSave runs, so the save sees
            ' the new date. Day payments and receipt tiles are refreshed only after that save.
            If receiptForm.IsRecordSaved Then
                Calc()
                ToDate_DTP.Value = receiptForm.ToDate_DTP.Value
                DoSave()
                SetDayValuePayment(BookingId)
                Get_receipts()
            End If
        End Using

    End Sub

    Private Sub RefundsPictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Refunds_PIC.Click
        Dim errorMessage As String = ""

        If gLang = "en" Then
            errorMessage = "Save the Booking first"
        ElseIf gLang = "ar" Then
            errorMessage = "احفظ الحجز أولاً"
        ElseIf gLang = "ur" Then
            errorMessage = "پہلے بکنگ محفوظ کریں"
        End If

        If Not BookingId > 0 Then
            MsgBox(errorMessage)
            Exit Sub
        End If

        Using refundForm As New NewRefundForm
            refundForm.BookingId = BookingId
            refundForm.ApartmentId = ApartmentId
            refundForm.TaxIncluded = TaxIncluded_CHK.Checked

            refundForm.ShowDialog()

            ' A refund does not change the booking dates, so there is no DoSave here, only a
            ' recalculation and a refresh of the day payments and refund tiles.
            If refundForm.IsRecordSaved Then
                Calc()
                SetDayValuePayment(BookingId)
                Get_refunds()
            End If
        End Using
    End Sub

    Private Sub ServicesPictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Services_PIC.Click
        Dim errorMessage As String = ""

        If gLang = "en" Then
            errorMessage = "Save the Booking first"
        ElseIf gLang = "ar" Then
            errorMessage = "احفظ الحجز أولاً"
        ElseIf gLang = "ur" Then
            errorMessage = "پہلے بکنگ محفوظ کریں"
        End If

        If Not BookingId > 0 Then
            MsgBox(errorMessage)
            Exit Sub
        End If


        Using svcForm As New ServiceFRM
            svcForm.BookingId = BookingId
            svcForm.ApartmentId = ApartmentId

            svcForm.ShowDialog()

            If svcForm.IsRecordSaved Then
                ' Adding the tile raises ServicesFlowLayoutPanel_ControlAdded, which updates
                ' Services_LBL and runs Calc before the explicit Calc that follows.
                Dim token As New TokenTile With {.Type = "Service", .TokenId = svcForm.SpId, .TokenAmount = Val(svcForm.NetPrice_TXT.Text.ToString), .TokenNo = svcForm.ServiceTransNoTextBox.Text.ToString}
                ServicesFlowLayoutPanel.Controls.Add(token)
                Calc()
            End If
        End Using
    End Sub

    Private Sub DependantsFlowLayoutPanel_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles DependantsFlowLayoutPanel.ControlAdded
        DependantsCountLabel.Text = DependantsFlowLayoutPanel.Controls.Count.ToString
    End Sub

    Private Sub DependantsFlowLayoutPanel_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles DependantsFlowLayoutPanel.ControlRemoved
        DependantsCountLabel.Text = DependantsFlowLayoutPanel.Controls.Count.ToString
    End Sub

    Private Sub ReceiptsFlowLayoutPanel_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs)
        Threading.Thread.Sleep(1500)
        Calc()
    End Sub

    Private Sub ReceiptsFlowLayoutPanel_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs)

    End Sub

    ''' <summary>
    ''' The label counts the tiles currently in the panel; any gLang other than "ar" gets the
    ''' English suffix.
    ''' </summary>
    Private Sub RefundsFlowLayoutPanel_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles RefundsFlowLayoutPanel.ControlAdded
        If gLang = "ar" Then
            RefundLabel.Text = RefundsFlowLayoutPanel.Controls.Count.ToString + " سندات الصرف"
        Else

            RefundLabel.Text = RefundsFlowLayoutPanel.Controls.Count.ToString + " Refund"

        End If
    End Sub

    Private Sub RefundsFlowLayoutPanel_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles RefundsFlowLayoutPanel.ControlRemoved

        If gLang = "ar" Then
            RefundLabel.Text = RefundsFlowLayoutPanel.Controls.Count.ToString + " سندات الصرف"
        Else
            RefundLabel.Text = RefundsFlowLayoutPanel.Controls.Count.ToString + " Refund"
        End If

        Threading.Thread.Sleep(1500)
        Calc()
    End Sub

    ''' <summary>
    ''' Calc runs on every add and remove, so the totals include the service tiles in the panel.
    ''' </summary>
    Private Sub ServicesFlowLayoutPanel_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles ServicesFlowLayoutPanel.ControlAdded
        If gLang = "ar" Then
            Services_LBL.Text = ServicesFlowLayoutPanel.Controls.Count.ToString + " خدمات"
        Else
            Services_LBL.Text = ServicesFlowLayoutPanel.Controls.Count.ToString + " Services"
        End If
        Calc()
    End Sub

    Private Sub ServicesFlowLayoutPanel_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles ServicesFlowLayoutPanel.ControlRemoved
        If gLang = "ar" Then
            Services_LBL.Text = ServicesFlowLayoutPanel.Controls.Count.ToString + " خدمات"
        Else
            Services_LBL.Text = ServicesFlowLayoutPanel.Controls.Count.ToString + " Services"

        End If
        Calc()
    End Sub

    Private Sub CompanySearchPictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompanySearch_PIC.Click
        Using form As New CompanySearchForm
            form.ShowDialog()
            ' CompanyId changes only when a company was picked; closing the dialog without a
            ' choice keeps the current one.
            If form.Selected Then
                CompanyId = form.CompanyId
            End If

        End Using
    End Sub

    Private Sub CompanyAddPictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompanyAdd_PIC.Click
        Using form As New CompanyForm
            form.ShowDialog()
            If form.IsRecordSaved Then
                CompanyId = form.CompanyId
            End If

        End Using
    End Sub

    ''' <summary>
    ''' Returns the name of company cId. It returns Nothing when cId is 0, when no row matches (the
    ''' Item access throws and the inner Catch sets Nothing), or when the query itself fails and the
    ''' outer Catch leaves cName unassigned.
    ''' </summary>
    Private Function GetCompanyName(ByVal cId As Integer) As String
        If cId = 0 Then
            Return Nothing
        End If

        If Conn.State <> ConnectionState.Open Then OpenConn()

        Dim Cmd = New SqlCommand
        Dim Sdr As SqlDataReader
        Dim Sql As String
        Dim cName As String
        Try
            Cmd.Connection = Conn

            Sql = "Select cc_name From h_CustomerCompany where cc_Id = @cc_Id"
            Cmd.Parameters.AddWithValue("@cc_Id", cId)
            Cmd.CommandText = Sql
            Sdr = Cmd.ExecuteReader

            Sdr.Read()
            Try
                cName = Sdr.Item("cc_name").ToString()

            Catch ex As Exception
                cName = Nothing

            End Try
            Sdr.Close()
            Cmd.Parameters.Clear()
            Cmd.CommandText = ""

        Catch ex As Exception
        End Try
        Return cName
    End Function

    Private Sub CompanyEditPictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompanyEdit_PIC.Click
        ' A CompanyId of 0 or less means no company is attached to the booking.
        If Not CompanyId > 0 Then
            MsgBox("Not company selected for editing")
            Exit Sub
        End If
        Using form As New CompanyForm
            form.CompanyId = CompanyId
            form.ShowDialog()
            If form.IsRecordSaved Then
                CompanyId = form.CompanyId
            End If

        End Using
    End Sub

    Private Sub CompanyRemovePictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompanyRemovePictureBox.Click
        If Not CompanyId > 0 Then
            MessageBox.Show("Nothing to Remove?", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If MessageBox.Show("Remove company from this booking?", "Remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' Asks for confirmation before detaching the company; a No answer keeps it.
        CompanyId = 0
    End Sub

    ''' <summary>
    ''' Moves the guest to another room from today onward and reprices the remaining days. Any error
    ''' in the dialog, the pricing or the update is shown in a message.
    ''' </summary>
    Private Sub ApartmentChangePictureBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApartmentChange_PIC.Click
        Try
            Using frm As New ApartmentChangeForm

                ' The dialog gets the current apartment, and nothing below runs unless it reports
                ' IsChanged.
                frm.ApartmentIdOld = ApartmentId
                frm.ApartmentNameOld = ApartmentName_LBL.Text
                frm.ShowDialog(Me)

                If frm.IsChanged Then
                    ' AidOld keeps the previous apartment id before ApartmentId takes the new one.
                    AidOld = ApartmentId
                    ApartmentId = frm.ApartmentIdNew
                    ApartmentName_LBL.Text = frm.ApartmentNameNew
                    'REASON FOR CHANGE
                    mRoomChangeReason = frm.ChangeReason
                    ' The day price is the dialog's custom price when positive, otherwise the
                    ' current rental amount. A monthly rate is divided by 30, so 3000 a month
                    ' gives 100 a day.
                    If Val(frm.CustomPrice_TXT.Text) > 0 Then
                        OLD_RentalPrice = CDec(Val(frm.CustomPrice_TXT.Text))
                    Else
                        OLD_RentalPrice = CDec(Val(RentalAmount_TXT.Text.ToString))
                    End If
                    If Monthly_RB.Checked Then
                        OLD_RentalPrice = OLD_RentalPrice / 30
                    End If

                    ' With a period of one day, each remaining h_bookingdays row gets one day's
                    ' price, discount and taxes.
                    OLD_Period = 1

                    ' Index 0 treats Discount_TXT as a fixed amount. Any other index treats it as
                    ' a percentage of the day price, so a price of 100 with 10 gives a discount of
                    ' 10.
                    If Discount_CMB.SelectedIndex = 0 Then
                        OLD_Discount = CDec(Val(Discount_TXT.Text))
                    Else

                        OLD_Discount = (OLD_RentalPrice * OLD_Period) / 100 * Val(Discount_TXT.Text)
                    End If
                    OLD_AfterDiscount = (OLD_RentalPrice * OLD_Period) - OLD_Discount
                    ' Without included tax, lodging tax applies to the discounted price and VAT
                    ' applies to that price plus the lodging tax. For 90 with 5% lodging and 15%
                    ' VAT, lodging is 4.5, VAT is 15% of 94.5 (about 14.18 with gRounding 2), and
                    ' the total is about 108.68.
                    If taxIncluded_CHK.Checked = False Then
                        OLD_LodgingTax = Math.Round(((OLD_AfterDiscount * LodgingTaxRate) / 100), gRounding)
                        OLD_Vat = Math.Round(((OLD_AfterDiscount + OLD_LodgingTax) * VatRate) / 100, gRounding)
                        OLD_WithTax = Decimal.Round(OLD_AfterDiscount + OLD_Vat + OLD_LodgingTax, gRounding, MidpointRounding.ToEven)

                    Else

                        ' With tax included, both taxes are taken out of the price, which stays
                        ' the total. For 115 at 15% VAT, VAT is 15; the remaining 100 at 5%
                        ' lodging gives 100 − 100×100/105, about 4.76.
                        OLD_Vat = Math.Round(OLD_AfterDiscount - (OLD_AfterDiscount * (100 / (100 + VatRate))), gRounding)
                        OLD_LodgingTax = Math.Round(OLD_AfterDiscount - OLD_Vat - ((OLD_AfterDiscount - OLD_Vat) * (100 / (100 + LodgingTaxRate))), gRounding)
                        OLD_WithTax = OLD_AfterDiscount

                    End If

                    ' update bookingdays table
                    Dim xstr As String = ""
                    ' Only rows dated today or later move to the new room and prices; earlier days
                    ' keep their recorded values.
                    xstr = "update h_bookingdays set " _
                        & " a_id = @a_id" _
                        & ", dv_price=@dv_price" _
                        & ", dv_discount=@dv_discount" _
                        & ", dv_lodgingtax=@dv_lodgingtax" _
                        & ", dv_vat=@dv_vat" _
                        & ", dv_total=@dv_total" _
                        & " where b_id = @b_id" _
                        & " and dv_date >= @today"

                    Using cmd1 As SqlCommand = New SqlCommand(xstr, Conn)
                        cmd1.Parameters.AddWithValue("@a_id", ApartmentId)
                        cmd1.Parameters.AddWithValue("@dv_price", OLD_RentalPrice)
                        cmd1.Parameters.AddWithValue("@dv_discount", OLD_Discount)
                        cmd1.Parameters.AddWithValue("@dv_lodgingtax", OLD_LodgingTax)
                        cmd1.Parameters.AddWithValue("@dv_vat", OLD_Vat)
                        cmd1.Parameters.AddWithValue("@dv_total", OLD_WithTax)
                        cmd1.Parameters.AddWithValue("@b_id", BookingId)
                        ' Now.Date is today at midnight, so today's row is included in the update.
                        cmd1.Parameters.AddWithValue("@today", Now.Date)
                        cmd1.ExecuteNonQuery()

                    End Using


                    IsApartmentChanged = True
                    ' GetPrice runs after the day rows are written; a positive custom price then
                    ' replaces both the rental amount box and TotalAmt.
                    GetPrice()
                    If frm.CustomPrice > 0 Then
                        RentalAmount_TXT.Text = frm.CustomPrice
                        TotalAmt = frm.CustomPrice
                    End If
                    ' Saves the booking so it holds the new room id and amounts; the caller redraws the room tiles.
                    DoSave()
                    RefershRoomTiles = True

                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both time pickers call GetHours whenever their value changes.
    ''' </summary>
    Private Sub FromTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromTime.ValueChanged
        getHours()
    End Sub

    Private Sub ToTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToTime.ValueChanged
        getHours()
    End Sub

    Private Sub GetHours()
        Dim tf As DateTime
        Dim tt As DateTime

        Dim ts As TimeSpan
        Dim totalMinutes As Integer
        Dim hr As Boolean

    End Sub

    ''' <summary>
    ''' Returns the whole days between the two dates, or 0 when the end comes first. The same date
    ''' gives 0, and the 1st to the 31st gives 30.
    ''' </summary>
    Private Function GetDays(ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer
        Dim fMonths As TimeSpan = endDate.Subtract(startDate)
        Dim fDays As Integer = 0

        If Not fMonths.Days < 0 Then
            fDays = fMonths.Days
        End If

        Return fDays
    End Function

    Private Sub SetHoursDate()
        ' FromTime's text is parsed with the current culture and the entered hours are added:
        ' 10:00 plus 3 gives 13:00. Text that Val cannot read adds 0 hours.
        ToTime.Value = Convert.ToDateTime(FromTime.Text).AddHours(Val(HoursTextBox.Text.ToString))

    End Sub

    Private Sub HoursTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HoursTextBox.Leave
        SetHoursDate()
    End Sub

    Private Sub ViewContractButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewContractButton.Click
        ' The booking is saved first so the report has a stored row and a nonzero BookingId. This
        ' path skips DoSave's amount check, the Days_TXT reset and Calc.
        If BookingId = 0 Then
            SaveRecord()
        Else
            UpdateRecord()
        End If

        ' The report gets the same BookingId that the save has just used.
        Using rpt As New ReportForm("arBookingContract.rpt", BookingId)
            rpt.Text = "Booking Contract"
            rpt.ShowDialog()

        End Using
    End Sub

End Class
