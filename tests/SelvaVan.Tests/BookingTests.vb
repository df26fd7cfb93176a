Imports System.Data.SqlClient
Imports System.Reflection
Imports SelvaVan

''' <summary>
''' The booking dialog's jobs as a user does them from the room board, after logging in: a click on
''' a vacant room books and checks a guest in, the room menu's receipt, refund and check-out items,
''' and the rules that stop a refund above what was paid and a check-out with a balance. The
''' dialogs are modal; a DialogDriver plays the user on them. Rows use ids 700-799.
''' </summary>
<Collection("SelvaVan")>
Public Class BookingTests
    Implements IClassFixture(Of SqlStandIn), IDisposable

    Private ReadOnly sql As SqlStandIn
    Private ReadOnly main As MainForm
    Private ReadOnly guestId As Integer

    Public Sub New(server As SqlStandIn)
        sql = server
        Cleanup()
        sql.Execute("INSERT INTO h_apartmenttype (atype_id, atype_name, atype_name_ar) VALUES (701, 'Suite', N'جناح');
            INSERT INTO h_bookingsource (bs_id, bs_name, bs_name_ar, show_order) VALUES (701, 'Walk-in', N'مباشر', 1);
            INSERT INTO h_discounttype (dt_id, dt_name) VALUES (701, 'None');
            INSERT INTO h_customer (ch_name, ch_block, ch_mobileno) VALUES ('Guest 701', 0, '0500000701');
            UPDATE config SET wh_checkouttime = 1439;")
        For Each room In {701, 702}
            sql.Execute($"INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, atype_id, a_price_d, a_price_dm, a_price_m, a_price_h, show_order)
                VALUES ({room}, '{room}', '{room}', 1, 'V', 1, 0, 701, 200, 0, 3000, 50, {room})")
        Next
        main = SignIn()
        guestId = CInt(Scalar("SELECT ch_id FROM h_customer WHERE ch_name = 'Guest 701'"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        main.RefreshDataSet()
    End Sub

    Private Sub Cleanup()
        sql.Execute("DELETE FROM h_refunds WHERE b_id IN (SELECT b_id FROM h_bookings WHERE apartmentid IN (701, 702));
            DELETE FROM h_receipts WHERE b_id IN (SELECT b_id FROM h_bookings WHERE apartmentid IN (701, 702));
            DELETE FROM h_bookingdays WHERE a_id IN (701, 702); DELETE FROM h_bookings WHERE apartmentid IN (701, 702);
            DELETE FROM h_apartment WHERE a_id IN (701, 702); DELETE FROM h_apartmenttype WHERE atype_id = 701;
            DELETE FROM h_bookingsource WHERE bs_id = 701; DELETE FROM h_discounttype WHERE dt_id = 701;
            DELETE FROM h_customer WHERE ch_name = 'Guest 701'; DELETE FROM tblMerge; DELETE FROM h_bookingsDependant; DELETE FROM h_target; DELETE FROM h_custrelation WHERE cr_id = 701;")
    End Sub

    Private Shared Function SignIn() As MainForm
        Dim main = Global.SelvaVan.My.MyProject.Forms.MainForm
        If Not main.Visible Then SignInAsAdmin()
        Return main
    End Function

    ''' <summary>A guest in room 702 since yesterday: the booking, its day charge and the occupied room.</summary>
    Private Function CheckedInBooking(dayTotal As Decimal, Optional received As Decimal = 0) As Integer
        Dim yesterday = Today.AddDays(-1).ToString("yyyy-MM-dd"), thisDay = Today.ToString("yyyy-MM-dd")
        sql.Execute($"INSERT INTO h_bookings (b_no, b_date, customer_id, apartmentid, rental, calendar, normalprice, rentalamount, amountpaid, days, peakdays, hours, months, ispeakprice, peakprice, company_id,
            discount, discount_r_amt, dt_id, taxincluded, vatrate, lodgingtaxrate, gfromdate, gtodate, fromdate, todate, bs_id, bookingclosed, b_calcbalance, s1, s2, s3, s4, s5, s6, hdate, comments, wh_id)
            VALUES ('SV-702', '{yesterday}', {guestId}, 702, 'd', 'Gregorian', 200, 200, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 701, 0, 15, 2.5, '{yesterday}', '{thisDay}', '{yesterday}', '{thisDay}', 701, 0,
            {dayTotal - received}, 0, 0, 0, 0, 0, 0, '', '', 1)")
        Dim bookingId = CInt(Scalar("SELECT MAX(b_id) FROM h_bookings WHERE apartmentid = 702"))
        sql.Execute($"INSERT INTO h_bookingdays (b_id, a_id, dv_date, dv_price, dv_lodgingtax, dv_vat, dv_total) VALUES ({bookingId}, 702, '{Today.AddDays(-1):yyyy-MM-dd}', 200, 0, 0, {dayTotal});
            UPDATE h_apartment SET a_status = 'O', booking_id = {bookingId} WHERE a_id = 702;")
        If received > 0 Then sql.Execute($"INSERT INTO h_receipts (b_id, apartment_id, receipt_no, receipt_date, receipt_type, receipt_mode, total_received, checked1, u_id, wh_id, RecType_Zatca) VALUES ({bookingId}, 702, 'SV-R702', '{thisDay}', 'R', 'C', {received}, 0, 1, 1, 0)")
        main.RefreshDataSet()
        Return bookingId
    End Function

    Private Sub RoomMenu(item As ToolStripMenuItem)
        ClickTile(main, "702", MouseButtons.Right)
        main.CMS1.Close()
        item.PerformClick()
    End Sub

    <Fact>
    Public Sub ClickOnVacantRoomBooksAndChecksTheGuestIn()
        main.RefreshDataSet()
        Dim days As String = Nothing
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f)
                                          f.PersonId = guestId
                                          f.GToDate_DTP.Value = Today.AddDays(2)
                                          Raise(f.GToDate_DTP, "OnLostFocus")
                                          days = f.Days_TXT.Text
                                          f.BeginInvoke(Sub() f.SaveButton.PerformClick())
                                      End Sub)
            driver.Then(Of XtraForm1)(Sub(f) f.Close(), Function(f) f.BookingId > 0)
            ClickTile(main, "701", MouseButtons.Left)
            driver.AssertDone()
        End Using
        Assert.Equal("2", days)
        Dim bookingId = Scalar("SELECT b_id FROM h_bookings WHERE apartmentid = 701 AND customer_id = " & guestId)
        Assert.NotNull(bookingId)
        Assert.Equal(235.75D, CDec(Scalar("SELECT SUM(dv_total) FROM h_bookingdays WHERE b_id = " & bookingId)))
        Assert.Equal("O", Scalar("SELECT a_status FROM h_apartment WHERE a_id = 701"))
        Assert.Equal(CInt(bookingId), CInt(Scalar("SELECT booking_id FROM h_apartment WHERE a_id = 701")))
        Assert.Equal(0, CInt(Scalar("SELECT bookingclosed FROM h_bookings WHERE b_id = " & bookingId)))
        Assert.Equal(Today, CDate(Scalar("SELECT b_date FROM h_bookings WHERE b_id = " & bookingId)))
        ' The NTMP screen lists the new booking for sending.
        Using ntmp As New NTMP_Form()
            ntmp.Show()
            Assert.Single(CType(ntmp.GridControl1.DataSource, DataTable).Select("B_Id = " & bookingId.ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub ReceiptFromRoomMenuIsSavedWithTaxesAndMovesThePaidDate()
        Dim bookingId = CheckedInBooking(235.75D)
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() f.SaveReceipt_BTN.PerformClick()), Function(f) f.AmtRcvd_TXT.Text = "200")
            driver.Then(Of XtraForm1)(Sub(f) f.Close(), Function(f) f.AmtRcvd_TXT.Text = "0")
            RoomMenu(main.btnAddRec)
            driver.AssertDone()
        End Using
        Assert.Equal(235.75D, CDec(Scalar("SELECT total_received FROM h_receipts WHERE receipt_type = 'R' AND b_id = " & bookingId)))
        Assert.Equal(Today.AddDays(1), CDate(Scalar("SELECT todate FROM h_bookings WHERE b_id = " & bookingId)))
        Assert.Equal(0D, CDec(Scalar("SELECT b_calcbalance FROM h_bookings WHERE b_id = " & bookingId)))
    End Sub

    <Fact>
    Public Sub RefundFromRoomMenuIsSavedAgainstTheBooking()
        Dim bookingId = CheckedInBooking(200D, 300D)
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() f.NewRefund_BTN.PerformClick()))
            driver.Then(Of NewRefundForm)(Sub(f)
                                              f.AmtRcvd_TXT.Text = "100"
                                              f.BeginInvoke(Sub() f.Save_BTN.PerformClick())
                                          End Sub)
            driver.Then(Of XtraForm1)(Sub(f) f.Close(), Function(f) f.grdRefunds.RowCount = 1)
            RoomMenu(main.btnAddRefund)
            driver.AssertDone()
        End Using
        Assert.Equal(100D, CDec(Scalar("SELECT total_received FROM h_refunds WHERE receipt_type = 'F' AND b_id = " & bookingId)))
        Assert.Equal(0D, CDec(Scalar("SELECT b_calcbalance FROM h_bookings WHERE b_id = " & bookingId)))
    End Sub

    <Fact>
    Public Sub RefundAboveWhatWasPaidIsRefused()
        Dim bookingId = CheckedInBooking(200D, 150D)
        Using driver As New DialogDriver, refund As New NewRefundForm With {.BookingId = bookingId, .ApartmentId = 702}
            driver.Then(Of NewRefundForm)(Sub(f)
                                              f.AmtRcvd_TXT.Text = "151"
                                              f.BeginInvoke(Sub() f.Save_BTN.PerformClick())
                                          End Sub)
            driver.Then(Of NewRefundForm)(Sub(f) f.Close(), Function(f) driver.Messages.Count = 1)
            refund.ShowDialog()
            driver.AssertDone()
            Assert.Contains("(150", driver.Messages(0))
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM h_refunds WHERE b_id = " & bookingId)))
    End Sub

    <Fact>
    Public Sub RoomChangeMovesTheGuestAndSetsBothRooms()
        Dim bookingId = CheckedInBooking(235.75D)
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() ClickAsUser(f.ApartmentChange_PIC)))
            driver.Then(Of ApartmentChangeForm)(Sub(f)
                                                    f.NewRoom_CMB.EditValue = 701
                                                    f.CustomPrice_TXT.Text = "250"
                                                    f.Reason_TXT.Text = "AC broken"
                                                    f.BeginInvoke(Sub() f.Change_BTN.PerformClick())
                                                End Sub)
            driver.Then(Of XtraForm1)(Sub(f) f.Close(), Function(f) f.ApartmentId = 701 AndAlso Not f.IsApartmentChanged)
            ClickTile(main, "702", MouseButtons.Left)
            driver.AssertDone()
        End Using
        Assert.Equal(701, CInt(Scalar("SELECT apartmentid FROM h_bookings WHERE b_id = " & bookingId)))
        Assert.Equal("O", Scalar("SELECT a_status FROM h_apartment WHERE a_id = 701"))
        Assert.Equal("C", Scalar("SELECT a_status FROM h_apartment WHERE a_id = 702"))
        Assert.Equal("AC broken", Scalar("SELECT reason FROM h_abhistory WHERE a_id = 702 AND b_id = " & bookingId))
        ' The board shows both rooms' new state as the dialog closes.
        Assert.Equal({"O", "C"}, {701, 702}.Select(Function(a) gDataset.Tables("Apartments").Select("a_id = " & a).Single()("a_status")).ToArray())
        ' The branch reports' room transfers of today list the move.
        Using driver As New DialogDriver, reports As New MAIN_Reports()
            reports.Show()
            reports.From_dtp.EditValue = Today
            reports.ToDate_dtp.EditValue = Today
            reports.SimpleButton2.PerformClick()
            Assert.Contains("AC broken", reports.DocumentViewer1.DocumentText)
        End Using
    End Sub

    <Fact>
    Public Sub RebookingReopensTheRoomsLastClosedBookingInAFreeRoom()
        Dim closedId = CheckedInBooking(235.75D)
        sql.Execute($"UPDATE h_bookings SET bookingclosed = 1 WHERE b_id = {closedId}")
        Dim occupantId = CheckedInBooking(235.75D)
        Using driver As New DialogDriver
            driver.Then(Of RebookingForm)(Sub(f) f.BeginInvoke(Sub() f.btnRebook.PerformClick()), Function(f) f.btnRebook.Enabled)
            driver.Then(Of RebookingForm)(Sub(f)
                                              f.CMB_RoomsAval.SelectedValue = 701
                                              f.BeginInvoke(Sub() f.btnRebook.PerformClick())
                                          End Sub, Function(f) f.CMB_RoomsAval.Items.Count > 0)
            RoomMenu(main.btnRebooking)
            driver.AssertDone()
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT bookingclosed FROM h_bookings WHERE b_id = " & closedId)))
        Assert.Equal(closedId, CInt(Scalar("SELECT booking_id FROM h_apartment WHERE a_id = 701")))
        Assert.Equal(occupantId, CInt(Scalar("SELECT booking_id FROM h_apartment WHERE a_id = 702")))
    End Sub

    <Fact>
    Public Sub ReceiptsOfTheDayAreListedWithTheirTotalAndPrinted()
        CheckedInBooking(235.75D, 120D)
        Dim numbers As String(), total As Decimal, sum As Decimal, printed As String = Nothing
        Using driver As New DialogDriver
            driver.Then(Of frmReceiptsPeriod)(Sub(f)
                                                   Dim rows = Enumerable.Range(0, f.grdReceipts.RowCount)
                                                   numbers = rows.Select(Function(r) f.grdReceipts.GetRowCellValue(r, "Receipt_No").ToString()).ToArray()
                                                   sum = rows.Sum(Function(r) CDec(f.grdReceipts.GetRowCellValue(r, "total_received")))
                                                   total = CDec(f.TextEdit1.EditValue)
                                                   ' The print button of the receipt's row.
                                                   f.grdReceipts.FocusedRowHandle = Array.IndexOf(numbers, "SV-R702")
                                                   f.BeginInvoke(Sub() GetType(DevExpress.XtraEditors.Repository.RepositoryItem).GetMethod("RaiseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.RepositoryItemButtonPrint, {f.GridControl1, EventArgs.Empty}))
                                               End Sub, Function(f) f.grdReceipts.RowCount > 0)
            driver.Then(Of MAIN_Reports)(Sub(f)
                                             printed = f.DocumentViewer1.DocumentText
                                             f.Close()
                                         End Sub)
            driver.Then(Of frmReceiptsPeriod)(Sub(f) f.Close())
            ClickItem(main.BarButtonItem9)
            driver.AssertDone()
        End Using
        Assert.Contains("SV-R702", numbers)
        Assert.Equal(sum, total)
        Assert.Contains("SV-R702", printed)
        Assert.Contains("مائة وعشرون ريال", printed)
    End Sub

    <Fact>
    Public Sub ReceiptPrintedFromTheBookingDialogSpellsItsHalalas()
        CheckedInBooking(1250.75D, 1250.75D)
        Dim printed As String = Nothing
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f)
                                          f.grdReceipts.FocusedRowHandle = 0
                                          f.BeginInvoke(Sub() GetType(DevExpress.XtraEditors.Repository.RepositoryItem).GetMethod("RaiseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.RepositoryItemButtonPrint, {f.GridControl3, EventArgs.Empty}))
                                      End Sub, Function(f) f.grdReceipts.RowCount = 1)
            driver.Then(Of MAIN_Reports)(Sub(f)
                                             printed = f.DocumentViewer1.DocumentText
                                             f.Close()
                                         End Sub)
            driver.Then(Of XtraForm1)(Sub(f) f.Close())
            RoomMenu(main.btnAddRec)
            driver.AssertDone()
        End Using
        Assert.Contains("One Thousand Two Hundred Fifty Riyals and Seventy-Five Halalas Only", printed)
    End Sub

    <Fact>
    Public Sub RefundsOfTheDayAreListedWithTheirTotal()
        Dim bookingId = CheckedInBooking(235.75D, 300D)
        sql.Execute($"INSERT INTO h_refunds (b_id, apartment_id, receipt_no, receipt_date, receipt_type, receipt_mode, total_received, wh_id) VALUES ({bookingId}, 702, 'SV-F702', '{Today:yyyy-MM-dd}', 'F', 'C', 64.25, 1)")
        Dim numbers As String(), total As Decimal
        Using driver As New DialogDriver
            driver.Then(Of frmRefund)(Sub(f)
                                          numbers = Enumerable.Range(0, f.grdRefunds.RowCount).Select(Function(r) f.grdRefunds.GetRowCellValue(r, "Receipt_No").ToString()).ToArray()
                                          total = CDec(f.TextEdit1.EditValue)
                                          f.Close()
                                      End Sub, Function(f) f.grdRefunds.RowCount > 0)
            ClickItem(main.BarButtonItem10)
            driver.AssertDone()
        End Using
        Assert.Equal({"SV-F702"}, numbers)
        Assert.Equal(64.25D, total)
    End Sub

    <Fact>
    Public Sub CheckOutFromRoomMenuClosesTheBookingAndFreesTheRoom()
        Dim bookingId = CheckedInBooking(200D, 200D)
        Using driver As New DialogDriver
            driver.Then(Of frmConfirm)(Sub(f)
                                           f.LoginName_TXT.Text = "admin"
                                           f.Password_TXT.Text = "admin"
                                           f.BeginInvoke(Sub() f.LoginButton.PerformClick())
                                       End Sub)
            RoomMenu(main.btnCancelRoom)
            driver.AssertDone()
        End Using
        Assert.Equal(1, CInt(Scalar("SELECT bookingclosed FROM h_bookings WHERE b_id = " & bookingId)))
        Assert.NotNull(Scalar("SELECT checkoutdatetime FROM h_bookings WHERE b_id = " & bookingId))
        Assert.Equal("C", Scalar("SELECT a_status FROM h_apartment WHERE a_id = 702"))
        Assert.True(IsDBNull(Scalar("SELECT booking_id FROM h_apartment WHERE a_id = 702")))
        Assert.Empty(Application.OpenForms.OfType(Of MyWaitForm)())
    End Sub

    <Fact>
    Public Sub CheckOutWithABalanceIsRefused()
        Dim bookingId = CheckedInBooking(200D, 50D)
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() f.CloseBookingButton.PerformClick()))
            driver.Then(Of XtraForm1)(Sub(f) f.Close(), Function(f) driver.Messages.Count = 1)
            ClickTile(main, "702", MouseButtons.Left)
            driver.AssertDone()
            Assert.Contains("(150)", driver.Messages(0))
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT bookingclosed FROM h_bookings WHERE b_id = " & bookingId)))
        Assert.Equal("O", Scalar("SELECT a_status FROM h_apartment WHERE a_id = 702"))
    End Sub

    ''' <summary>A private invoker for a control's protected event raiser (OnLeave, OnLostFocus).</summary>
    Private Shared Sub Raise(target As Control, raiser As String)
        GetType(Control).GetMethod(raiser, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub CheckOutFromRoomMenuRefusesABookingThatPaidNothing()
        Dim bookingId = CheckedInBooking(247.54D)
        sql.Execute($"UPDATE h_bookings SET b_calcbalance = NULL WHERE b_id = {bookingId}")
        Using driver As New DialogDriver
            RoomMenu(main.btnCancelRoom)
            driver.AssertDone()
            Assert.Contains("(248)", Assert.Single(driver.Messages))
        End Using
        Assert.Equal(0, CInt(Scalar("SELECT bookingclosed FROM h_bookings WHERE b_id = " & bookingId)))
    End Sub

    <Fact>
    Public Sub HourlyBookingOfThreeHoursSavesItsEndTime()
        main.RefreshDataSet()
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f)
                                          f.PersonId = guestId
                                          f.Hourly_RB.Checked = True
                                          f.HoursTextBox.Text = "3"
                                          Raise(f.HoursTextBox, "OnLeave")
                                          f.BeginInvoke(Sub() f.SaveButton.PerformClick())
                                      End Sub)
            driver.Then(Of XtraForm1)(Sub(f) f.Close(), Function(f) f.BookingId > 0)
            ClickTile(main, "701", MouseButtons.Left)
            driver.AssertDone()
        End Using
        Dim fromTime = CDate(Scalar("SELECT fromtime FROM h_bookings WHERE apartmentid = 701")), toTime = CDate(Scalar("SELECT totime FROM h_bookings WHERE apartmentid = 701"))
        Assert.Equal(3.0, ((toTime.TimeOfDay - fromTime.TimeOfDay).TotalHours + 24) Mod 24, 3)
        Assert.Equal("h", Scalar("SELECT rental FROM h_bookings WHERE apartmentid = 701"))
    End Sub

    <Fact>
    Public Sub DayRowsOfABookingShowWhatEachStillLacks()
        CheckedInBooking(235.75D, 100D)
        Dim pending As String = Nothing
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() f.DayByDay_BTN.PerformClick()))
            driver.Then(Of BookingDaysFRM)(Sub(f)
                                               pending = f.BDays_DGV.Rows(0).Cells("dv_pending").Value.ToString()
                                               f.Close()
                                           End Sub, Function(f) f.BDays_DGV.Rows.Count = 1)
            driver.Then(Of XtraForm1)(Sub(f) f.Close())
            ClickTile(main, "702", MouseButtons.Left)
            driver.AssertDone()
        End Using
        Assert.Equal(135.75D, CDec(pending))
    End Sub

    <Fact>
    Public Sub BookingOpenPastTheCheckOutHourGetsItsDayRowFromTheClock()
        Dim bookingId = CheckedInBooking(235.75D)
        sql.Execute("UPDATE config SET wh_checkouttime = 1")
        ' The day's closing starts the timer (18:00); here it runs at once and ticks quickly.
        main.Clock_TMR.Interval = 100
        main.Clock_TMR.Start()
        Dim waited = Diagnostics.Stopwatch.StartNew()
        While CInt(Scalar("SELECT COUNT(*) FROM h_bookingdays WHERE b_id = " & bookingId)) < 2 AndAlso waited.Elapsed.TotalSeconds < 20
            Application.DoEvents()
        End While
        main.Clock_TMR.Stop()
        Assert.Equal(1, CInt(Scalar($"SELECT COUNT(*) FROM h_bookingdays WHERE b_id = {bookingId} AND dv_date = '{Today:yyyy-MM-dd}'")))
        Assert.Equal(2, CInt(Scalar("SELECT days FROM h_bookings WHERE b_id = " & bookingId)))
    End Sub

    <Fact>
    Public Sub RoomBookingListShowsTheRoomsBookingsAndTheirReceipts()
        Dim bookingId = CheckedInBooking(235.75D, 120D)
        sql.Execute($"UPDATE h_bookings SET bookingclosed = 1 WHERE b_id = {bookingId}")
        Dim bookings, receipts As Integer, days As Object = Nothing
        Using driver As New DialogDriver
            driver.Then(Of frmSingleBookings)(Sub(f)
                                                  bookings = f.grdBookings.RowCount
                                                  days = f.grdBookings.GetRowCellValue(0, "Days_")
                                                  f.BeginInvoke(Sub() ClickGridButton(f.GridControl1, f.GridColumn10, 0))
                                              End Sub)
            driver.Then(Of frmRelatedDailyReceipts)(Sub(f)
                                                        receipts = f.grdReceipts.RowCount
                                                        f.Close()
                                                    End Sub)
            driver.Then(Of frmSingleBookings)(Sub(f) f.Close())
            RoomMenu(main.btnRoomBookingList)
            driver.AssertDone()
        End Using
        Assert.Equal(1, bookings)
        Assert.Equal("1", days?.ToString())
        Assert.Equal(1, receipts)
    End Sub

    <Fact>
    Public Sub CompanionIsChosenWithItsRelation()
        Dim bookingId = CheckedInBooking(235.75D)
        sql.Execute($"INSERT INTO h_custrelation (cr_id, cr_name, cr_name_ar) VALUES (701, 'Son', N'ابن');
            UPDATE h_customer SET ch_enteredat = GETDATE() WHERE ch_id = {guestId}")
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() ClickAsUser(f.DependantSearch_PIC)))
            driver.Then(Of PersomSearchForm2)(Sub(f)
                                                  f.DGV1.FocusedRowHandle = Enumerable.Range(0, f.DGV1.RowCount).First(Function(r) CInt(f.DGV1.GetRowCellValue(r, "ch_id")) = guestId)
                                                  f.BeginInvoke(Sub() GetType(DevExpress.XtraEditors.Repository.RepositoryItem).GetMethod("RaiseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.RepositoryItemButtonSearch, {f.GridControl1, EventArgs.Empty}))
                                              End Sub, Function(f) f.DGV1.RowCount > 0)
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() ClickAsUser(f.DependantsFlowLayoutPanel.Controls.OfType(Of DependantTile)().Single().CrossPictureBox)),
                                      Function(f) f.DependantsFlowLayoutPanel.Controls.Count = 1)
            driver.Then(Of RelationFRM)(Sub(f)
                                            f.DGV1.CurrentCell = f.DGV1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("rel_id").Value) = "701").Cells(1)
                                            f.BeginInvoke(Sub() f.Select_BTN.PerformClick())
                                        End Sub)
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() f.SaveButton.PerformClick()), Function(f) f.DependantsFlowLayoutPanel.Controls.OfType(Of DependantTile)().Single().RelationId = 701)
            driver.Then(Of XtraForm1)(Sub(f) f.Close(), Function(f) CInt(Scalar("SELECT COUNT(*) FROM h_bookingsDependant WHERE b_id = " & bookingId)) = 1)
            ClickTile(main, "702", MouseButtons.Left)
            driver.AssertDone()
        End Using
        Assert.Equal(701, CInt(Scalar($"SELECT rel_id FROM h_bookingsDependant WHERE b_id = {bookingId} AND ch_id = {guestId}")))
    End Sub

    <Fact>
    Public Sub RoomColourIsSetAndShownOnTheTile()
        main.RefreshDataSet()
        main.ColorDialog1.Color = Drawing.Color.Gold
        Using driver As New DialogDriver
            driver.Then(Of Form)(Sub(f) f.BeginInvoke(Sub() Descendants(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()))
            RoomMenu(main.btnRoomColor)
            driver.AssertDone()
        End Using
        Assert.Equal("Gold", Scalar("SELECT roomcolor FROM h_apartment WHERE a_id = 702"))
        Dim index = CType(main.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList().FindIndex(Function(r) r("a_name").ToString() = "702")
        Dim tile = Descendants(main.GridControl1).Where(Function(c) c.GetType().Name = "TilePanel").ElementAt(index)
        Dim item = CType(tile.GetType().GetProperty("Item", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tile), DevExpress.XtraEditors.TileItem)
        Assert.Equal(Drawing.Color.Gold.ToArgb(), item.AppearanceItem.Normal.BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub BoardShowsTheRoomCheckedOutInTheBookingDialog()
        CheckedInBooking(200D, 200D)
        Using driver As New DialogDriver
            driver.Then(Of XtraForm1)(Sub(f) f.BeginInvoke(Sub() f.CloseBookingButton.PerformClick()))
            ClickTile(main, "702", MouseButtons.Left)
            driver.AssertDone()
        End Using
        Assert.Equal("C", gDataset.Tables("Apartments").Select("a_id = 702").Single()("a_status"))
    End Sub

    <Fact>
    Public Sub RoomMenuMovesTheRoomsAccountToAnotherOccupiedRoom()
        Dim target = CheckedInBooking(235.75D)
        sql.Execute($"UPDATE h_bookings SET apartmentid = 701 WHERE b_id = {target}; UPDATE h_apartment SET a_status = 'O', booking_id = {target} WHERE a_id = 701")
        Dim moved = CheckedInBooking(235.75D)
        Using driver As New DialogDriver
            driver.Then(Of frmChangeBooking)(Sub(f)
                                                 f.NewRoom_CMB.SelectedValue = 701
                                                 f.BeginInvoke(Sub() f.btnChange.PerformClick())
                                             End Sub)
            RoomMenu(main.btnChangeRoom)
            driver.AssertDone()
        End Using
        Assert.Equal(target, CInt(Scalar($"SELECT tocontract FROM tblMerge WHERE mergedcontract = {moved}")))
        Assert.Equal(471.5D, CDec(Scalar("SELECT b_calcbalance FROM h_bookings WHERE b_id = " & target)))
        Assert.Equal(1, CInt(Scalar("SELECT bookingclosed FROM h_bookings WHERE b_id = " & moved)))
        Assert.Equal("C", Scalar("SELECT a_status FROM h_apartment WHERE a_id = 702"))
        Assert.Equal("C", gDataset.Tables("Apartments").Select("a_id = 702").Single()("a_status"))
    End Sub

    <Fact>
    Public Sub SwitchedUserWorksOnTheBoard()
        sql.Execute("DELETE FROM h_users WHERE u_id = 701; INSERT INTO h_users (u_id, wh_id, loginname, fname, lname, u_disabled, u_password, role_id, city_id)
            VALUES (701, 1, N'clerk', N'Clerk', N'701', 0, N'f38de2358e07b0c3d99164b3494ce57bff75ee70', 1, 0)")
        Try
            Using driver As New DialogDriver
                driver.Then(Of LoginForm)(Sub(f)
                                              f.LoginName_TXT.Text = "clerk"
                                              f.Password_TXT.Text = "clerk"
                                              f.BeginInvoke(Sub() f.LoginButton.PerformClick())
                                          End Sub)
                ClickItem(main.btnOtherLogin)
                driver.AssertDone()
            End Using
            Assert.True(main.Enabled)
            Assert.Equal("Clerk 701", main.UserName_LBL.Caption)
        Finally
            main.Enabled = True
            sql.Execute("DELETE FROM h_users WHERE u_id = 701")
        End Try
    End Sub

    <Fact>
    Public Sub DailyBookingsItemListsTheDaysNewBookings()
        Dim bookingId = CheckedInBooking(235.75D, 235.75D)
        sql.Execute($"UPDATE h_bookings SET b_date = '{Today:yyyy-MM-dd}' WHERE b_id = {bookingId}; UPDATE h_receipts SET receipt_fromdate = '{Today:yyyy-MM-dd}' WHERE b_id = {bookingId}")
        Dim numbers As String() = Nothing
        Using driver As New DialogDriver
            driver.Then(Of frmNewday_OldDay)(Sub(f) f.BeginInvoke(Sub() f.Button4.PerformClick()))
            driver.Then(Of frmNewday_OldDay)(Sub(f)
                                                 numbers = f.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("B_No").Value.ToString()).ToArray()
                                                 f.Close()
                                             End Sub, Function(f) f.DataGridView1.Rows.Count > 0)
            ClickItem(main.BarButtonItem11)
            driver.AssertDone()
        End Using
        Assert.Equal({"SV-702"}, numbers)
    End Sub

    <Fact>
    Public Sub TargetItemShowsTheBranchsMonthTargetAndWhatItEarned()
        CheckedInBooking(235.75D, 235.75D)
        Dim month = New Date(Today.Year, Today.Month, 1)
        sql.Execute($"DELETE FROM h_target; INSERT INTO h_target (target_num, target_date, min_percent, max_percent, wh_id) VALUES (1000, '{month:yyyy-MM-dd}', 1, 2, 1);
            UPDATE h_receipts SET vat_amount = 30.75, lodgingtaxamount = 5 WHERE receipt_no = 'SV-R702'")
        Dim got As Decimal, share As Decimal, waiting As Boolean = True
        Using driver As New DialogDriver
            driver.Then(Of Target_Form2)(Sub(f)
                                             got = CDec(f.GridView1.GetRowCellValue(0, "target_got"))
                                             share = CDec(f.GridView1.GetRowCellValue(0, "got_percent"))
                                             waiting = Application.OpenForms.OfType(Of MyWaitForm)().Any()
                                             f.Close()
                                         End Sub, Function(f) f.GridView1.RowCount = 1)
            ClickItem(main.BarButtonItem14)
            driver.AssertDone()
        End Using
        Assert.Equal(200D, got)
        Assert.Equal(20D, share)
        Assert.False(waiting)
    End Sub

    <Fact>
    Public Sub RefundDatedAfterTheTwelfthOpensFromTheRoomsBookingList()
        Dim bookingId = CheckedInBooking(235.75D, 300D)
        sql.Execute($"UPDATE h_bookings SET bookingclosed = 1 WHERE b_id = {bookingId};
            INSERT INTO h_refunds (b_id, apartment_id, receipt_no, receipt_date, receipt_time, receipt_type, receipt_mode, vatenabled, total_received, wh_id) VALUES ({bookingId}, 702, 'SV-F725', '2026-01-25', '10:00:00', 'F', 'C', 1, 64.25, 1)")
        Dim shown As Date
        Using driver As New DialogDriver
            driver.Then(Of frmSingleBookings)(Sub(f) f.BeginInvoke(Sub() ClickGridButton(f.GridControl1, f.GridColumn10, 0)))
            driver.Then(Of frmRelatedDailyReceipts)(Sub(f) f.BeginInvoke(Sub() ClickGridButton(f.GridControl2, f.GridColumn96, 0)))
            driver.Then(Of NewRefundForm)(Sub(f)
                                              shown = f.ReceiptDateTimePicker.Value.Date
                                              f.Close()
                                          End Sub)
            driver.Then(Of frmRelatedDailyReceipts)(Sub(f) f.Close())
            driver.Then(Of frmSingleBookings)(Sub(f) f.Close())
            RoomMenu(main.btnRoomBookingList)
            driver.AssertDone()
        End Using
        Assert.Equal(New Date(2026, 1, 25), shown)
    End Sub

    <Fact>
    Public Sub ClearingTheUserFilterListsEveryUsersReceiptsAgain()
        Dim bookingId = CheckedInBooking(235.75D, 120D)
        sql.Execute($"INSERT INTO h_receipts (b_id, apartment_id, receipt_no, receipt_date, receipt_type, receipt_mode, total_received, checked1, u_id, wh_id, RecType_Zatca) VALUES ({bookingId}, 702, 'SV-R703', '{Today:yyyy-MM-dd}', 'R', 'C', 80, 0, 2, 1, 0)")
        Dim filtered As String() = Nothing, cleared As String() = Nothing
        Using driver As New DialogDriver
            driver.Then(Of frmReceiptsPeriod)(Sub(f)
                                                   Dim numbers = Function() Enumerable.Range(0, f.grdReceipts.RowCount).Select(Function(r) f.grdReceipts.GetRowCellValue(r, "Receipt_No").ToString()).ToArray()
                                                   f.SearchLookUpEdit1.EditValue = 1
                                                   filtered = numbers()
                                                   f.SearchLookUpEdit1.EditValue = Nothing
                                                   cleared = numbers()
                                                   f.Close()
                                               End Sub, Function(f) f.grdReceipts.RowCount > 0)
            ClickItem(main.BarButtonItem9)
            driver.AssertDone()
        End Using
        Assert.Contains("SV-R702", filtered)
        Assert.DoesNotContain("SV-R703", filtered)
        Assert.Contains("SV-R702", cleared)
        Assert.Contains("SV-R703", cleared)
    End Sub
End Class

''' <summary>
''' Plays the user on the program's modal dialogs: a timer takes the top modal form, answers a
''' message box ("Yes"/"OK", noting its text) or hands the form to the next step when the step's
''' condition holds. Steps post their clicks, so the dialogs a click opens run in their own loop.
''' A run that is not done in 60 s, or whose step throws, closes its dialogs and fails.
''' </summary>
Friend NotInheritable Class DialogDriver
    Implements IDisposable

    Private ReadOnly timer As New Timer With {.Interval = 100}
    Private ReadOnly steps As New List(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly started As DateTime = Now
    Private timedOut As Boolean
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        AddHandler timer.Tick, AddressOf OnTick
        timer.Start()
    End Sub

    Public Sub [Then](Of T As Form)(action As Action(Of T), Optional ready As Func(Of T, Boolean) = Nothing)
        steps.Add(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) TypeOf f Is T AndAlso (ready Is Nothing OrElse ready(DirectCast(f, T))), Sub(f) action(DirectCast(f, T))))
    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs)
        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If top Is Nothing Then Return
        If (Now - started).TotalSeconds > 60 Then
            timedOut = True
            Messages.Add("open: " & top.GetType().Name & ", steps left: " & steps.Count)
            top.Close()
        ElseIf top.GetType().Name = "MessageBoxForm" Then
            If Not answered.Add(top) Then Return
            Messages.Add(CStr(top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(top)))
            Dim buttons = top.Controls.OfType(Of Button)().ToList()
            Dim answer = If(buttons.FirstOrDefault(Function(b) b.Text = "Yes" OrElse b.Text = "OK"), buttons.First())
            top.BeginInvoke(Sub() answer.PerformClick())
        ElseIf steps.Count > 0 AndAlso steps(0).Item1.Invoke(top) Then
            Dim [step] = steps(0)
            steps.RemoveAt(0)
            Try
                [step].Item2.Invoke(top)
            Catch ex As Exception
                ' A step the program throws in fails the run instead of leaving its dialog open.
                timedOut = True
                Messages.Add(ex.ToString())
                top.Close()
            End Try
        End If
    End Sub

    Public Sub AssertDone()
        Assert.False(timedOut, "the dialogs did not finish: " & String.Join(" | ", Messages))
        Assert.True(steps.Count = 0, "steps left; messages: " & String.Join(" | ", Messages))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
