Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Reflection
Imports SelvaVan

''' <summary>
''' The jobs of the main form's other screens, each done as a user does it after the admin login:
''' a ribbon item or the room menu opens the screen, the test fills it in and presses its buttons
''' (each screen's dialogs are answered as they open), then reads what the job wrote.
''' </summary>
<Collection("SelvaVan")>
Public Class JobsTests
    Implements IClassFixture(Of SqlStandIn), IDisposable

    Private ReadOnly sql As SqlStandIn
    ''' <summary>What to do in a screen when it opens, by its class name; other dialogs are answered Yes.</summary>
    Private ReadOnly steps As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly messages As New List(Of String)
    Private stepError As Exception
    Private WithEvents closer As New Timer With {.Interval = 50}

    Public Sub New(server As SqlStandIn)
        sql = server
        sql.Execute("UPDATE h_users SET u_flag2 = 1, u_flag3 = 1 WHERE loginname = 'admin'")
        ' The masters the cloud download gives a branch (guest and ID types, nationality, booking sources...).
        For Each master In {"h_guesttype (gtype_id, gtype_name, gtype_name_ar) SELECT 1, N'Citizen', N'مواطن'", "h_idtypes (it_id, it_name, it_name2) SELECT 1, N'ID Card', N'بطاقة الأحوال'",
                            "h_nationality (n_id, n_name, n_name_ar, n_default) SELECT 1, N'Saudi', N'سعودي', 1", "h_bookingsource (bs_id, bs_name, bs_name_ar) SELECT 1, N'Walk-in', N'مباشر'",
                            "h_discounttype (dt_id, dt_name) SELECT 1, N'None'", "h_DataBasesName (wh_id, db_name) SELECT 1, N'RHotel_db'"}
            sql.Execute($"INSERT INTO {master} WHERE NOT EXISTS (SELECT 1 FROM {master.Split(" "c)(0)})")
        Next
        ' The supervisor's password, whenever a screen asks for it.
        steps("frmConfirm") = Sub(f)
                                  Dim confirm = CType(f, frmConfirm)
                                  confirm.LoginName_TXT.Text = "admin"
                                  confirm.Password_TXT.Text = "admin"
                                  confirm.LoginButton.PerformClick()
                              End Sub
    End Sub

    Private Sub closer_Tick(sender As Object, e As EventArgs) Handles closer.Tick
        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
            If Not seen.Add(dialog) Then Continue For
            Dim act As Action(Of Form) = Nothing
            If steps.TryGetValue(dialog.GetType().Name, act) Then
                ' Done after this tick, so that the next ticks answer the dialogs the step opens.
                dialog.BeginInvoke(Sub()
                                       Try
                                           act(dialog)
                                       Catch ex As Exception
                                           stepError = ex
                                       End Try
                                       If Not dialog.IsDisposed AndAlso dialog.Visible Then dialog.DialogResult = DialogResult.Cancel
                                   End Sub)
            Else
                Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(dialog)
                messages.Add(If(text, dialog.Text).ToString())
                ' No to the main form's exit question: Yes ends the process.
                dialog.DialogResult = If(dialog.Text = "خروج", DialogResult.No, DialogResult.Yes)
            End If
        Next
    End Sub

    Private Function SignIn() As MainForm
        Dim main = SignInAsAdmin()
        closer.Start()
        Return main
    End Function

    ''' <summary>Clicks the button cell of a grid row (a repository button column).</summary>
    Private Shared Sub ClickGridButton(grid As DevExpress.XtraGrid.GridControl, row As Integer, buttonColumn As DevExpress.XtraGrid.Columns.GridColumn)
        Dim table = Descendants(grid).OfType(Of DataGridView)().First()
        Dim column = table.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Tag Is buttonColumn)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(table, {New DataGridViewCellEventArgs(column.Index, row)})
    End Sub

    ''' <summary>Clicks a control that has no PerformClick (a picture used as a button).</summary>
    Private Shared Sub Press(control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>J62: an expense of another category than the default is saved under the branch's next number after the user confirms the category.</summary>
    <Fact>
    Public Sub ExpenseOfAnotherCategoryIsSavedAfterTheUserConfirmsIt()
        sql.Execute("INSERT INTO h_expcat (expcat_id, expcat_name, ch_rcpt, ch_id_bank) VALUES (17, N'وايت', 0, 0), (93, N'كهرباء', 0, 0)")
        steps("ExpensesFRM") = Sub(f)
                                   Dim expenses = CType(f, ExpensesFRM)
                                   expenses.Category_CMB.EditValue = 93
                                   expenses.Desc_TXT.Text = "فاتورة الاستقبال"
                                   expenses.Amt_TXT.Text = "150"
                                   expenses.Attach_PIC.Image = New Bitmap(8, 8)
                                   expenses.Save_BTN.PerformClick()
                               End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem2)

        Assert.Contains("هل نوع المصروف مطابق فعلا عما تم تسجيله في صندوق الوصف؟", messages)
        Assert.Equal("150|فاتورة الاستقبال|exp_SV-1.jpeg", Scalar("SELECT CAST(CAST(exp_amt AS INT) AS NVARCHAR(10)) + '|' + exp_desc + '|' + exp_image FROM h_expense WHERE expcat_id = 93 AND exp_no = 'SV-1' AND u_id = 1").ToString())
    End Sub

    ''' <summary>J63: ticking a bank and typing the amount writes the deposit's description; the deposit is saved under that bank.</summary>
    <Fact>
    Public Sub BankDepositIsSavedUnderTheTickedBank()
        sql.Execute("INSERT INTO h_expcat (expcat_id, expcat_name, ch_rcpt, ch_id_bank) VALUES (712, N'الأهلي', 0, 1), (713, N'الراجحي', 0, 1), (714, N'البلاد', 0, 1), (715, N'الرياض', 0, 1)")
        steps("BankForm") = Sub(f)
                                Dim bank = CType(f, BankForm)
                                bank.CheckBox2.Checked = True
                                bank.Amt_TXT.Text = "500"
                                bank.Attach_PIC.Image = New Bitmap(8, 8)
                                bank.Save_BTN.PerformClick()
                            End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem1)

        Assert.Equal("ايداع بنكي بمبلغ500ريال #" & New BankForm().CheckBox2.Text, Scalar("SELECT exp_desc FROM h_expense WHERE expcat_id = 714").ToString())
    End Sub

    ''' <summary>J70: the month's target is saved with what the month's receipts less refunds (net of VAT and lodging tax) reached.</summary>
    <Fact>
    Public Sub MonthlyTargetIsSavedWithTheMonthsNetIncome()
        Dim day = New Date(Now.Year, Now.Month, 1).ToString("yyyy-MM-dd")
        sql.Execute($"INSERT INTO h_receipts (receipt_date, total_received, vat_amount, lodgingtaxamount) VALUES ('{day}', 1150, 150, 0)")
        sql.Execute($"INSERT INTO h_refunds (receipt_date, total_received, vat_amount, lodgingtaxamount) VALUES ('{day}', 230, 30, 0)")
        steps("Add_Target") = Sub(f)
                                  Dim target = CType(f, Add_Target)
                                  target.txtTarget.Text = "100000"
                                  target.txtMin.Text = "80"
                                  target.txtMax.Text = "120"
                                  target.btnSave.PerformClick()
                              End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem13)

        Assert.Equal(800D, Convert.ToDecimal(Scalar($"SELECT target_got FROM h_target WHERE target_date = '{day}' AND target_num = 100000")))
    End Sub

    ''' <summary>J70: a target for another month than the current one is saved with that month's net income.</summary>
    <Fact>
    Public Sub TargetOfAnotherMonthIsSavedWithThatMonthsNetIncome()
        Dim month = New Date(Now.Year, Now.Month, 1).AddMonths(1)
        sql.Execute($"INSERT INTO h_receipts (receipt_no, receipt_date, total_received, vat_amount, lodgingtaxamount) VALUES ('T71', '{month.AddDays(9):yyyy-MM-dd}', 575, 75, 0)")
        steps("Add_Target") = Sub(f)
                                  Dim target = CType(f, Add_Target)
                                  target.FromDate_DTP.EditValue = month
                                  target.txtTarget.Text = "90000"
                                  target.txtMin.Text = "80"
                                  target.txtMax.Text = "120"
                                  target.btnSave.PerformClick()
                              End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem13)

        sql.Execute("DELETE FROM h_receipts WHERE receipt_no = 'T71'")
        Assert.Equal(500D, Convert.ToDecimal(Scalar($"SELECT target_got FROM h_target WHERE target_date = '{month:yyyy-MM-dd}' AND target_num = 90000")))
    End Sub

    ''' <summary>A stay checked out today whose day rows were all deleted opens from the closed stays' list in the booking editor, with nothing charged.</summary>
    <Fact>
    Public Sub StayWithoutDayRowsOpensInTheBookingEditor()
        sql.Execute("UPDATE h_users SET u_flag4 = 1 WHERE loginname = 'admin'")
        sql.Execute("INSERT INTO h_customer (ch_name) VALUES (N'No Days Guest')")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (81, '801', '801', 1, 'V', 1, 0, 81)")
        sql.Execute($"INSERT INTO h_bookings (b_no, b_date, b_datetime, apartmentid, customer_id, rental, days, fromdate, todate, gfromdate, gtodate, company_id, taxincluded, bookingclosed, checkoutdate) " &
                    $"SELECT 'B81', '{Today.AddDays(-1):yyyy-MM-dd}', '{Today.AddDays(-1):yyyy-MM-dd}', 81, ch_id, 'd', 1, '{Today.AddDays(-1):yyyy-MM-dd}', '{Today:yyyy-MM-dd}', '{Today.AddDays(-1):yyyy-MM-dd}', '{Today:yyyy-MM-dd}', 0, 0, 1, '{Today:yyyy-MM-dd}' FROM h_customer WHERE ch_name = N'No Days Guest'")
        Dim total As String = Nothing
        steps("frmBookingClosed") = Sub(f)
                                        Dim list = CType(f, frmBookingClosed)
                                        list.grdBookings.FocusedRowHandle = Enumerable.Range(0, list.grdBookings.RowCount).First(Function(r) list.grdBookings.GetRowCellValue(r, "B_No").ToString() = "B81")
                                        GetType(DevExpress.XtraEditors.Repository.RepositoryItem).GetMethod("RaiseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list.RepositoryItemButtonSearch, {list.GridControl1, EventArgs.Empty})
                                    End Sub
        steps("BookingsForm") = Sub(f) total = CType(f, BookingsForm).TotalWithTax_LBL.Text
        Dim main = SignIn()

        ClickItem(main.BarButtonItem17)

        sql.Execute("DELETE FROM h_bookings WHERE b_no = 'B81'; DELETE FROM h_apartment WHERE a_id = 81; DELETE FROM h_customer WHERE ch_name = N'No Days Guest'")
        Assert.Equal("0", total)
    End Sub

    ''' <summary>J65: new prices given for a room type are set on every room of that type, and the price lists show the rooms.</summary>
    <Fact>
    Public Sub RoomTypePricesAreSetOnAllRoomsOfTheType()
        sql.Execute("INSERT INTO h_floor (floor_id, floor_name) VALUES (1, N'1')")
        sql.Execute("INSERT INTO h_apartmenttype (atype_id, atype_name) VALUES (1, N'Suite'), (2, N'Single')")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_floorid, atype_id, a_status, a_active, a_active2, show_order, a_price_d) VALUES (31, '301', 1, 1, 'V', 1, 0, 31, 100), (32, '302', 1, 1, 'O', 1, 0, 32, 100), (33, '303', 1, 2, 'V', 1, 0, 33, 100)")
        Dim vacant As Integer
        steps("frmPricesRoom") = Sub(f)
                                     Dim prices = CType(f, frmPricesRoom)
                                     vacant = prices.grd_V.RowCount
                                     prices.SearchLookUpEdit2.EditValue = 1
                                 End Sub
        steps("frmPricesRoomEdit") = Sub(f)
                                         Dim edit = CType(f, frmPricesRoomEdit)
                                         edit.txtMaxDay.Text = "250"
                                         edit.txtMinDay.Text = "200"
                                         edit.txtMaxMonth.Text = "5000"
                                         edit.txtMinMonth.Text = "4500"
                                         edit.btnSave.PerformClick()
                                     End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem15)

        Assert.Equal(2, vacant)
        Assert.Equal(2, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM h_apartment WHERE atype_id = 1 AND a_price_d = 250 AND a_price_mm = 4500")))
        Assert.Equal(100D, Convert.ToDecimal(Scalar("SELECT a_price_d FROM h_apartment WHERE a_id = 33")))
    End Sub

    ''' <summary>J40/J44: the guest search lists the guests entered in the last 30 days; the guest opened from it is edited and saved.</summary>
    <Fact>
    Public Sub GuestFoundBySearchIsEditedAndSaved()
        For Each guest In {$"N'Old Guest', '966500000001', '1000000001', '{Now.AddDays(-60):yyyy-MM-dd}'", $"N'New Guest', '966500000002', '1000000002', '{Now.AddDays(-3):yyyy-MM-dd}'"}
            sql.Execute($"INSERT INTO h_customer (ch_name, ch_mobileno, ch_docnum_id, ch_enteredat, ch_birthday, gtype_id, id_type, n_id, ch_idserial_id, ch_block) VALUES ({guest}, '1990-05-17', 1, 1, 1, 1, 0)")
        Next
        Dim found As String() = Nothing
        steps("PersonSearchForm") = Sub(f)
                                        Dim search = CType(f, PersonSearchForm)
                                        found = CType(search.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("ch_name").ToString()).ToArray()
                                        ClickGridButton(search.GridControl1, 0, search.GridColumn1)
                                    End Sub
        steps("frmPerson") = Sub(f)
                                 Dim person = CType(f, frmPerson)
                                 person.Mobile_TXT.Text = "966511111111"
                                 person.txtBirthday.Text = "1990/05/17"
                                 person.ToolStripButton2.PerformClick()
                             End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem12)

        Assert.Equal({"New Guest"}, found)
        Assert.Equal("966511111111", Scalar("SELECT ch_mobileno FROM h_customer WHERE ch_name = N'New Guest'").ToString())
    End Sub

    ''' <summary>J11: the room menu's status item sets the room's status, marks it for upload and shows it on the board.</summary>
    <Fact>
    Public Sub RoomMenuSetsTheRoomStatus()
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order, b_uploaded) VALUES (41, '401', '401', 1, 'C', 1, 0, 41, 1)")
        Dim main = SignIn()
        ClickTile(main, "401", MouseButtons.Right)

        main.M.PerformClick()

        Assert.Equal("M|0", Scalar("SELECT a_status + '|' + CAST(b_uploaded AS NVARCHAR(10)) FROM h_apartment WHERE a_id = 41").ToString())
        Dim rows = CType(main.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)()
        Assert.Equal("M", rows.Single(Function(r) r("a_name").ToString() = "401")("a_status").ToString())
    End Sub

    ''' <summary>J22: a closed booking of a vacant room is opened again on that room from the room menu; the board stays usable.</summary>
    <Fact>
    Public Sub ClosedBookingIsOpenedAgainOnItsRoom()
        sql.Execute("INSERT INTO h_customer (ch_name) VALUES (N'Rebooked')")
        sql.Execute("INSERT INTO h_bookings (b_no, apartmentid, customer_id, fromdate, gfromdate, gtodate, bookingclosed) VALUES ('B51', 51, 1, '2026-01-01', '2026-01-01', '2026-01-05', 1)")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (51, '501', '501', 1, 'C', 1, 0, 51)")
        Dim bookingId = Convert.ToInt32(Scalar("SELECT b_id FROM h_bookings WHERE b_no = 'B51'"))
        steps("RebookingForm") = Sub(f) CType(f, RebookingForm).btnRebook.PerformClick()
        Dim main = SignIn()
        ClickTile(main, "501", MouseButtons.Right)

        main.btnRebooking.PerformClick()

        Assert.Equal($"O|{bookingId}", Scalar("SELECT a_status + '|' + CAST(booking_id AS NVARCHAR(10)) FROM h_apartment WHERE a_id = 51").ToString())
        Assert.Equal(0, Convert.ToInt32(Scalar($"SELECT bookingclosed FROM h_bookings WHERE b_id = {bookingId}")))
        Assert.True(main.Enabled)
    End Sub

    ''' <summary>J66: the display order of a floor's rooms, changed in the room cards, is written back and the board is told to keep it.</summary>
    <Fact>
    Public Sub RoomOrderIsSavedFromTheRoomCards()
        sql.Execute("INSERT INTO h_floor (floor_id, floor_name) VALUES (7, N'7')")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_floorid, a_status, a_active, a_active2, show_order) VALUES (71, '701', 7, 'V', 1, 0, 1), (72, '702', 7, 'V', 1, 0, 2)")
        sql.Execute("UPDATE config SET wh_oclock = 1")
        steps("frmRoomArrange") = Sub(f)
                                      Dim arrange = CType(f, frmRoomArrange)
                                      arrange.CheckEdit1.Checked = True
                                      arrange.GridView1.FocusedRowHandle = CType(arrange.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList().FindIndex(Function(r) r("floor_id").ToString() = "7")
                                      Application.DoEvents()
                                      Dim cards = Descendants(Descendants(arrange.GridControl1).OfType(Of DevExpress.XtraGrid.GridControl)().Single()).OfType(Of DataGridView)().First()
                                      Dim order = cards.Columns.Cast(Of DataGridViewColumn)().First(Function(c) TryCast(c.Tag, DevExpress.XtraGrid.Columns.GridColumn)?.FieldName = "show_order")
                                      cards.Rows(1).Cells(order.Index).Value = 0
                                      arrange.btnSave.PerformClick()
                                  End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem8)

        Assert.Equal(0, Convert.ToInt32(Scalar("SELECT show_order FROM h_apartment WHERE a_id = 72")))
        Assert.Equal(0, Convert.ToInt32(Scalar("SELECT wh_oclock FROM config")))
    End Sub

    ''' <summary>J41: a new guest added from the booking dialog of a vacant room is saved after the supervisor's password and becomes the booking's guest.</summary>
    <Fact>
    Public Sub NewGuestFromTheBookingDialogIsSaved()
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (81, '801', '801', 1, 'V', 1, 0, 81)")
        Dim bookingGuest As Integer
        steps("XtraForm1") = Sub(f)
                                 Dim booking = CType(f, XtraForm1)
                                 Press(booking.AddPerson_PIC)
                                 bookingGuest = booking.PersonId
                             End Sub
        steps("PersonForm") = Sub(f)
                                  Dim person = CType(f, PersonForm)
                                  person.FirstName_TXT.Text = "Walk-in Guest"
                                  person.Mobile_TXT.Text = "966533333333"
                                  person.IdNum_TXT.Text = "1000000003"
                                  person.txtBirthday.Text = "1985/03/02"
                                  person.Save_BTN.PerformClick()
                              End Sub
        Dim main = SignIn()

        ClickTile(main, "801", MouseButtons.Left)

        Assert.Contains("تم الحفظ", messages)
        Assert.Equal(bookingGuest, Convert.ToInt32(Scalar("SELECT ch_id FROM h_customer WHERE ch_name = N'Walk-in Guest' AND ch_docnum_id = '1000000003' AND gtype_id = 1")))
    End Sub

    ''' <summary>A room numbered 8NN (id NN) occupied by a one-day booking BNN of the named guest.</summary>
    Private Sub OccupiedRoom(id As Integer, guest As String)
        sql.Execute($"INSERT INTO h_bookings (b_no, b_date, customer_id, apartmentid, rental, calendar, days, peakdays, hours, months, company_id, normalprice, ispeakprice, taxincluded, discount, dt_id, bs_id, fromdate, todate, gfromdate, gtodate, bookingclosed) " &
                    $"SELECT 'B{id}', '{Today:yyyy-MM-dd}', ch_id, {id}, 'd', 'Gregorian', 1, 0, 0, 0, 0, 200, 0, 0, 0, 1, 1, '{Today:yyyy-MM-dd}', '{Today.AddDays(1):yyyy-MM-dd}', '{Today:yyyy-MM-dd}', '{Today.AddDays(1):yyyy-MM-dd}', 0 FROM h_customer WHERE ch_name = N'{guest}'")
        sql.Execute($"INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order, booking_id) SELECT {id}, '{id + 720}', '{id + 720}', 1, 'O', 1, 0, {id}, b_id FROM h_bookings WHERE b_no = 'B{id}'")
    End Sub

    ''' <summary>J41: a guest edited from the booking dialog of an occupied room is not stored when the supervisor's permission is not given.</summary>
    <Fact>
    Public Sub GuestEditedFromTheBookingDialogWithoutPermissionIsNotStored()
        sql.Execute("INSERT INTO h_customer (ch_name, ch_mobileno, ch_docnum_id, ch_birthday, gtype_id, id_type, n_id, ch_idserial_id, ch_block) VALUES (N'Unconfirmed Guest', '966500000084', '1000000084', '1990/05/17', 1, 1, 1, 1, 0)")
        OccupiedRoom(84, "Unconfirmed Guest")
        steps("XtraForm1") = Sub(f) Press(CType(f, XtraForm1).Label20)
        steps("PersonForm") = Sub(f)
                                  Dim person = CType(f, PersonForm)
                                  person.FirstName_TXT.Text = "Renamed Guest"
                                  person.Mobile_TXT.Text = "966500000084"
                                  person.IdNum_TXT.Text = "1000000084"
                                  person.txtBirthday.Text = "1990/05/17"
                                  person.Save_BTN.PerformClick()
                              End Sub
        ' The user has no supervisor's password and closes the permission dialog.
        steps("frmConfirm") = Sub(f) f.Close()
        Dim main = SignIn()

        ClickTile(main, "804", MouseButtons.Left)

        Dim name = Scalar("SELECT ch_name FROM h_customer WHERE ch_docnum_id = '1000000084'").ToString()
        sql.Execute("DELETE FROM h_bookings WHERE b_no = 'B84'; DELETE FROM h_apartment WHERE a_id = 84")
        Assert.Contains("فشلت عملية الحفظ", messages)
        Assert.Equal("Unconfirmed Guest", name)
    End Sub

    ''' <summary>J41: a guest renamed from the booking dialog keeps the mobile number, ID number and birthday that the person form loaded.</summary>
    <Fact>
    Public Sub GuestRenamedFromTheBookingDialogKeepsItsOtherFields()
        sql.Execute("INSERT INTO h_customer (ch_name, ch_mobileno, ch_docnum_id, ch_birthday, gtype_id, id_type, n_id, ch_idserial_id, ch_block) VALUES (N'Loaded Guest', '966500000087', '1000000087', '1990/05/17', 1, 1, 1, 1, 0)")
        OccupiedRoom(87, "Loaded Guest")
        steps("XtraForm1") = Sub(f) Press(CType(f, XtraForm1).Label20)
        steps("PersonForm") = Sub(f)
                                  Dim person = CType(f, PersonForm)
                                  person.FirstName_TXT.Text = "Renamed Loaded Guest"
                                  person.Save_BTN.PerformClick()
                              End Sub
        Dim main = SignIn()

        ClickTile(main, "807", MouseButtons.Left)

        Dim row = Scalar("SELECT ch_name + '|' + ch_mobileno + '|' + ch_docnum_id FROM h_customer WHERE ch_mobileno = '966500000087' OR ch_name LIKE N'%Loaded Guest'").ToString()
        sql.Execute("DELETE FROM h_bookings WHERE b_no = 'B87'; DELETE FROM h_apartment WHERE a_id = 87")
        Assert.Equal("Renamed Loaded Guest|966500000087|1000000087", row)
    End Sub

    ''' <summary>J41: a guest saved from the booking dialog keeps the ID card's note and the passport's note apart.</summary>
    <Fact>
    Public Sub GuestSavedFromTheBookingDialogKeepsItsIdAndPassportNotes()
        sql.Execute("INSERT INTO h_customer (ch_name, ch_mobileno, ch_docnum_id, ch_birthday, gtype_id, id_type, n_id, ch_idserial_id, ch_block, ch_note_id, ch_note_p) VALUES (N'Noted Guest', '966500000088', '1000000088', '1990/05/17', 1, 1, 1, 1, 0, N'ID note', N'Passport note')")
        OccupiedRoom(88, "Noted Guest")
        Dim shown As String = Nothing
        steps("XtraForm1") = Sub(f) Press(CType(f, XtraForm1).Label20)
        steps("PersonForm") = Sub(f)
                                  Dim person = CType(f, PersonForm)
                                  shown = person.IdNoteTextBox.Text & "|" & person.PassportNoteTextBox.Text
                                  person.Save_BTN.PerformClick()
                              End Sub
        Dim main = SignIn()

        ClickTile(main, "808", MouseButtons.Left)

        Dim notes = Scalar("SELECT ch_note_id + '|' + ch_note_p FROM h_customer WHERE ch_docnum_id = '1000000088'").ToString()
        sql.Execute("DELETE FROM h_bookings WHERE b_no = 'B88'; DELETE FROM h_apartment WHERE a_id = 88")
        Assert.Equal("ID note|Passport note", shown)
        Assert.Equal("ID note|Passport note", notes)
    End Sub

    ''' <summary>J41: a companion edited from its tile in the booking dialog is not stored when the supervisor's permission is not given.</summary>
    <Fact>
    Public Sub CompanionEditedFromTheBookingDialogWithoutPermissionIsNotStored()
        sql.Execute("INSERT INTO h_customer (ch_name, ch_mobileno, ch_docnum_id, ch_birthday, gtype_id, id_type, n_id, ch_idserial_id, ch_block) VALUES (N'Unconfirmed Companion', '966500000085', '1000000085', '1990/05/17', 1, 1, 1, 1, 0), (N'Host Guest', '966500000086', '1000000086', '1990/05/17', 1, 1, 1, 1, 0)")
        OccupiedRoom(85, "Host Guest")
        sql.Execute("INSERT INTO h_bookingsDependant (b_id, ch_id, company_id, rel_id) SELECT b_id, (SELECT ch_id FROM h_customer WHERE ch_name = N'Unconfirmed Companion'), 0, 0 FROM h_bookings WHERE b_no = 'B85'")
        steps("XtraForm1") = Sub(f) Press(CType(f, XtraForm1).DependantsFlowLayoutPanel.Controls.OfType(Of DependantTile)().Single().Label1)
        steps("PersonForm") = Sub(f)
                                  Dim person = CType(f, PersonForm)
                                  person.FirstName_TXT.Text = "Renamed Companion"
                                  person.Mobile_TXT.Text = "966500000085"
                                  person.IdNum_TXT.Text = "1000000085"
                                  person.txtBirthday.Text = "1990/05/17"
                                  person.Save_BTN.PerformClick()
                              End Sub
        ' The user has no supervisor's password and closes the permission dialog.
        steps("frmConfirm") = Sub(f) f.Close()
        Dim main = SignIn()

        ClickTile(main, "805", MouseButtons.Left)

        Dim name = Scalar("SELECT ch_name FROM h_customer WHERE ch_docnum_id = '1000000085'").ToString()
        sql.Execute("DELETE FROM h_bookingsDependant WHERE b_id IN (SELECT b_id FROM h_bookings WHERE b_no = 'B85'); DELETE FROM h_bookings WHERE b_no = 'B85'; DELETE FROM h_apartment WHERE a_id = 85")
        Assert.Contains("فشلت عملية الحفظ", messages)
        Assert.Equal("Unconfirmed Companion", name)
    End Sub

    ''' <summary>J20/J41: the guest search of the booking dialog lists the recent guests; the one picked becomes the booking's guest.</summary>
    <Fact>
    Public Sub GuestPickedInTheBookingDialogBecomesItsGuest()
        sql.Execute($"INSERT INTO h_customer (ch_name, ch_mobileno, ch_block, ch_enteredat) VALUES (N'Regular Guest', '966544444444', 0, '{Now.AddDays(-1):yyyy-MM-dd}')")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (91, '901', '901', 1, 'V', 1, 0, 91)")
        Dim picked As String = Nothing
        steps("XtraForm1") = Sub(f)
                                 Dim booking = CType(f, XtraForm1)
                                 Press(booking.SearchPerson_PIC)
                                 picked = booking.PersonId & "|" & booking.Label20.Text
                             End Sub
        steps("PersomSearchForm2") = Sub(f)
                                         Dim search = CType(f, PersomSearchForm2)
                                         Dim row = CType(search.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList().FindIndex(Function(r) r("ch_name").ToString() = "Regular Guest")
                                         ClickGridButton(search.GridControl1, row, search.GridColumn111)
                                     End Sub
        Dim main = SignIn()

        ClickTile(main, "901", MouseButtons.Left)

        Assert.Equal(Scalar("SELECT ch_id FROM h_customer WHERE ch_name = N'Regular Guest'").ToString() & "|Regular Guest", picked)
    End Sub

    ''' <summary>J45: the Shomoos screen lists the day's bookings of the branches with their Shomoos state.</summary>
    <Fact>
    Public Sub ShomoosScreenListsTheDaysBookings()
        sql.Execute("INSERT INTO h_customer (ch_name, wh_id) VALUES (N'Shomoos Guest', 1)")
        sql.Execute($"INSERT INTO h_bookings (b_no, apartmentid, customer_id, wh_id, b_date, b_datetime, todate, bookingclosed) SELECT 'B95', 95, ch_id, 1, '{Now:yyyy-MM-dd}', '{Now:yyyy-MM-dd HH:mm:ss}', '{Now.AddDays(2):yyyy-MM-dd}', 0 FROM h_customer WHERE ch_name = N'Shomoos Guest'")
        Dim listed As DataRow() = Nothing
        steps("Fensatro_Mojam3Form") = Sub(f) listed = CType(CType(f, Fensatro_Mojam3Form).GridControl1.DataSource, DataTable).Select("B_No = 'B95'")
        Dim main = SignIn()

        ClickItem(main.btnTempRoom)

        Assert.Equal("Shomoos Guest|لم يدخل إلى شموس|ساكن", String.Join("|", listed.Single()("ch_name"), listed.Single()("RegistrationStatus"), listed.Single()("BookingStatus")))
    End Sub

    ''' <summary>J103: the online-bookings button lists the imported bookings whose status is valid.</summary>
    <Fact>
    Public Sub OnlineBookingsListShowsTheValidOnes()
        sql.Execute("INSERT INTO Oblalin1.dbo.book (buld_name, customer_name, status, book_no) VALUES (N'SelvaVan', N'Online Guest', N'صحيح', 'OTA1'), (N'SelvaVan', N'Cancelled Guest', N'ملغي', 'OTA2')")
        Dim listed As String() = Nothing
        steps("frm_Booking_Online") = Sub(f) listed = CType(CType(f, frm_Booking_Online).GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("book_no").ToString()).ToArray()
        Dim main = SignIn()

        main.btnBookingOnline.PerformClick()

        Assert.Equal({"OTA1"}, listed)
    End Sub

    ''' <summary>J58: services picked from a category are posted to the booking of the room after the supervisor's password.</summary>
    <Fact>
    Public Sub ServicesArePostedToTheRoomsBooking()
        sql.Execute("INSERT INTO h_scategory (sc_id, sc_name, sc_active) VALUES (1, N'Laundry', 1)")
        sql.Execute("INSERT INTO h_service (s_id, s_name, s_price, sc_id, s_active) VALUES (1, N'Shirt', 10, 1, 1), (2, N'Suit', 25, 1, 1)")
        sql.Execute("INSERT INTO h_customer (ch_name) VALUES (N'Service Guest')")
        sql.Execute("INSERT INTO h_bookings (b_no, apartmentid, customer_id, fromdate, gfromdate, gtodate, bookingclosed) VALUES ('B61', 61, 1, '2026-01-01', '2026-01-01', '2026-01-05', 0)")
        Dim bookingId = Convert.ToInt32(Scalar("SELECT b_id FROM h_bookings WHERE b_no = 'B61'"))
        sql.Execute($"INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order, booking_id) VALUES (61, '601', '601', 1, 'O', 1, 0, 61, {bookingId})")
        steps("ServiceFRM") = Sub(f)
                                  Dim service = CType(f, ServiceFRM)
                                  service.PostToBooking_CHK.Checked = True
                                  Dim tile = Descendants(service).OfType(Of ServiceCategoryTile)().Single()
                                  Press(tile.PictureBox1)
                                  Application.DoEvents()
                                  service.Save_BTN.PerformClick()
                              End Sub
        steps("ServicesListForm") = Sub(f)
                                        Dim list = CType(f, ServicesListForm)
                                        list.DGV1.Rows(1).Cells("SelectColumn").Value = True
                                        list.SelectButton.PerformClick()
                                    End Sub
        Dim main = SignIn()
        ClickTile(main, "601", MouseButtons.Right)

        main.btnAddService.PerformClick()

        Assert.Equal($"{bookingId}|61|25", Scalar("SELECT CAST(b_id AS NVARCHAR(10)) + '|' + CAST(a_id AS NVARCHAR(10)) + '|' + CAST(CAST(total_amt AS INT) AS NVARCHAR(10)) FROM h_ServiceTrans").ToString())
        Assert.Equal(2, Convert.ToInt32(Scalar("SELECT s_id FROM h_ServiceTrans_d")))
    End Sub

    ''' <summary>The hide-rooms screen saves every changed room; an occupied main room with sub-rooms is refused and skipped.</summary>
    <Fact>
    Public Sub HiddenRoomsAreSavedPastAnOccupiedMainRoom()
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order, parent_id, booking_id) VALUES (96, '961', '961', 1, 'O', 1, 0, 96, NULL, 9096), (97, '962', '962', 1, 'V', 1, 1, 97, 96, NULL), (98, '963', '963', 1, 'V', 1, 0, 98, NULL, NULL)")
        steps("HideRoomForm") = Sub(f)
                                    Dim hide = CType(f, HideRoomForm)
                                    For Each row In hide.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) {"961", "963"}.Contains(r.Cells("RoomName").Value.ToString()))
                                        row.Cells("IsActive").Value = True
                                    Next
                                    hide.btnSave.PerformClick()
                                End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem27)

        Assert.Contains("لا يمكن تحديث هذه الغرفة أثناء استخدامها.", messages)
        Assert.Equal("0|1", Scalar("SELECT CAST(a_active2 AS NVARCHAR(1)) + '|' + (SELECT CAST(a_active2 AS NVARCHAR(1)) FROM h_apartment WHERE a_id = 98) FROM h_apartment WHERE a_id = 96").ToString())
    End Sub

    ''' <summary>The numbered ribbon items open the branch screens nothing else opened.</summary>
    <Fact>
    Public Sub NumberedRibbonItemsOpenTheBranchScreens()
        sql.Execute("UPDATE h_users SET u_flag4 = 1 WHERE loginname = 'admin'")
        ' (Item 31's FormConvert reads an Access database through OleDb, which Mono does not implement.)
        Dim screens = {"frmCountAprtmentBooking", "frmBookingClosed", "StasticBranch_Form", "Aggregate_Form", "TourismForm", "SalesForm", "AddGasInvo",
                       "NTMP_Form", "fensatroForm", "HideRoomForm", "frmLogWatch", "SyncUp"}
        Dim opened As New List(Of String)
        For Each name In screens
            steps(name) = Sub(f) opened.Add(f.GetType().Name)
        Next
        Dim main = SignIn()

        For Each item In {main.BarButtonItem16, main.BarButtonItem17, main.BarButtonItem20, main.BarButtonItem21, main.BarButtonItem22, main.BarButtonItem23,
                          main.BarButtonItem24, main.BarButtonItem25, main.BarButtonItem26, main.BarButtonItem27, main.BarButtonItem28, main.BarButtonItem30}
            ClickItem(item)
        Next

        Assert.Equal(screens, opened.ToArray())
    End Sub

    ''' <summary>The building picker connects to the building picked with the login of the program's settings, and keeps that login.</summary>
    <Fact>
    Public Sub BuildingPickerKeepsTheLoginOfTheSettings()
        sql.Execute("UPDATE h_users SET u_flag8 = 1 WHERE loginname = 'admin'")
        steps("frmConnectionDBData") = Sub(f)
                                           Dim picker = CType(f, frmConnectionDBData)
                                           picker.cbDataBase.EditValue = 1
                                           picker.btnSave.PerformClick()
                                       End Sub
        SignIn()

        Using picker As New frmConnectionDBData
            picker.ShowDialog()
        End Using

        Dim login = New SqlConnectionStringBuilder(Conn.ConnectionString).UserID & "|" & Global.SelvaVan.My.MySettings.Default.XUserID & "|" & Global.SelvaVan.My.MySettings.Default.XDatabase
        Global.SelvaVan.My.MySettings.Default.XUserID = "sa"
        Global.SelvaVan.My.MySettings.Default.XPassword = "SelvaVanTest1"
        Assert.Equal("sa|sa|RHotel_db", login)
    End Sub

    ''' <summary>btnYawmia, enabled by the user's flag 4, shows today's daily report of the buildings.</summary>
    <Fact>
    Public Sub DailyReportShowsTodaysTakingsOfTheBuilding()
        sql.Execute("UPDATE h_users SET u_flag4 = 1 WHERE loginname = 'admin'")
        sql.Execute($"INSERT INTO h_receipts (receipt_no, receipt_date, receipt_hdate, receipt_type, receipt_mode, total_received, checked1, wh_id, bs_id) VALUES ('Y1', '{Today:yyyy-MM-dd}', '{Today:yyyy-MM-dd}', 'R', 'C', 4321, 0, 1, 1)")
        Dim report As String = Nothing
        steps("Sub_Reports") = Sub(f) report = CType(f, Sub_Reports).DocumentViewer1.DocumentText
        Dim main = SignIn()

        ClickItem(main.btnYawmia)

        ' The building's net of the day: its receipts less its refunds (other tests' rows of today included).
        Dim net = Convert.ToDecimal(Scalar($"SELECT (SELECT SUM(total_received) FROM h_receipts WHERE checked1 = 0 AND receipt_type IN ('R', 'O', 'I') AND receipt_date = '{Today:yyyy-MM-dd}') - " &
                                           $"(SELECT ISNULL(SUM(total_received), 0) FROM h_refunds WHERE receipt_type IN ('F', 'I') AND receipt_date = '{Today:yyyy-MM-dd}')"))
        sql.Execute("DELETE FROM h_receipts WHERE receipt_no = 'Y1'")
        Assert.True(main.btnYawmia.Enabled)
        Assert.Contains(report.Split({Environment.NewLine}, StringSplitOptions.None), Function(l) l.Contains("SelvaVan | " & net.ToString("#,##0")))
    End Sub

    ''' <summary>The top panel: the clock opens the calendar, the platforms' pictures their screens, the branch filter's OK keeps this branch's rooms.</summary>
    <Fact>
    Public Sub TopPanelOpensTheCalendarAndThePlatformsAndFiltersByBranch()
        Dim opened As New List(Of String)
        For Each name In {"CalendarForm", "NTMP_Form", "norritix", "fensatroForm"}
            steps(name) = Sub(f) opened.Add(f.GetType().Name)
        Next
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (301, '3001', '3001', 1, 'V', 1, 0, 301)")
        Dim main = SignIn()

        For Each control In New Control() {main.btnTime, main.PictureEdit1, main.PictureEdit2, main.PictureEdit3}
            Press(control)
        Next
        Press(Descendants(main.CheckedComboBoxEdit1).OfType(Of TextBox)().First())
        Dim popup = main.CheckedComboBoxEdit1.GetPopupEditForm()
        Descendants(popup).OfType(Of CheckedListBox)().Single().SetItemChecked(0, True)
        popup.OkButton.PerformClick()

        Assert.Equal({"CalendarForm", "NTMP_Form", "norritix", "fensatroForm"}, opened.ToArray())
        Assert.Contains(CType(main.GridControl1.DataSource, DataView).Cast(Of DataRowView)(), Function(r) r("a_name").ToString() = "3001")
    End Sub

    ''' <summary>J48: the tourism monitoring platform lists the NTMP log rows of the bookings of the dates chosen; its preview shows them.</summary>
    <Fact>
    Public Sub TourismMonitorListsTheLogRowsOfTheChosenDates()
        Dim first = New Date(Today.Year, Today.Month, 1)
        sql.Execute($"INSERT INTO h_bookings (b_id, b_no, b_date, apartmentid, fromdate, todate, days, totalwithtax, bookingclosed, wh_id) VALUES
            (481, 'NT-481', '{first:yyyy-MM-dd}', 0, '{first:yyyy-MM-dd}', '{first.AddDays(2):yyyy-MM-dd}', 2, 471.5, 1, 1), (482, 'NT-482', '{Today:yyyy-MM-dd}', 0, '{Today:yyyy-MM-dd}', '{Today.AddDays(1):yyyy-MM-dd}', 1, 235.75, 1, 1),
            (483, 'NT-483', '{first.AddDays(-3):yyyy-MM-dd}', 0, '{first.AddDays(-3):yyyy-MM-dd}', '{first.AddDays(-2):yyyy-MM-dd}', 1, 235.75, 1, 1);
            INSERT INTO nmtp_log (table_id, table_name, log_errorcodes) VALUES (481, 'h_bookings', '0'), (482, 'h_bookings', '1'), (483, 'h_bookings', '0');
            INSERT INTO h_ntmp_errorcode (error_code, description) VALUES (0, N'Success'), (1, N'Invalid data')")
        Dim listed As String() = Nothing, preview As String = Nothing
        steps("norritix") = Sub(f)
                                Dim monitor = CType(f, norritix)
                                monitor.From_data.EditValue = first
                                monitor.ToDate_data.EditValue = Today
                                listed = Enumerable.Range(0, monitor.kimoo.RowCount).Select(Function(r) monitor.kimoo.GetRowCellValue(r, "B_No").ToString()).ToArray()
                                monitor.ShowReportButton.PerformClick()
                            End Sub
        steps("PrintPreviewFormEx") = Sub(f) preview = CType(f, DevExpress.XtraPrinting.Preview.PrintPreviewFormEx).PrintingSystem.Document.Text
        Dim main = SignIn()

        Press(main.PictureEdit2)
        sql.Execute("DELETE FROM nmtp_log WHERE table_id IN (481, 482, 483); DELETE FROM h_bookings WHERE b_id IN (481, 482, 483); DELETE FROM h_ntmp_errorcode")

        Assert.Equal({"NT-481", "NT-482"}, listed)
        Assert.Contains("NT-482", preview)
        Assert.DoesNotContain("NT-483", preview)
    End Sub

    ''' <summary>J70: the target's required fields: an empty target is marked beside its box, clear of its label.</summary>
    <Fact>
    Public Sub EmptyTargetIsMarkedBesideItsBox()
        Dim errorText As String = Nothing, iconClear As Boolean
        steps("Add_Target") = Sub(f)
                                  Dim target = CType(f, Add_Target)
                                  target.btnSave.PerformClick()
                                  errorText = target.Err.GetError(target.txtTarget)
                                  iconClear = target.txtTarget.Right + target.Err.GetIconPadding(target.txtTarget) + target.Err.Icon.Width <= target.LabelControl1.Left
                              End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem13)

        Assert.Equal(" المستهدف مطلوب", errorText)
        Assert.True(iconClear)
    End Sub

    ''' <summary>J55: a receipt saved again in a branch with a ZATCA certificate gets its e-invoice XML and its QR.</summary>
    <Fact>
    Public Sub ReceiptOfAZatcaBranchGetsItsInvoiceXmlAndQr()
        sql.Execute("INSERT INTO InvoiceData (certificate, privatekey, createddate) VALUES ('MIIB-certificate', 'MHQC-private-key', '2026-01-01')")
        sql.Execute("INSERT INTO h_customer (ch_name) VALUES (N'Zatca Guest')")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_status, a_active, a_active2) VALUES (651, '651', 'O', 1, 0)")
        sql.Execute($"INSERT INTO h_bookings (b_no, customer_id, apartmentid, fromdate, todate, bookingclosed, bs_id) SELECT 'Z1', ch_id, 651, '{Today:yyyy-MM-dd}', '{Today.AddDays(1):yyyy-MM-dd}', 0, 1 FROM h_customer WHERE ch_name = N'Zatca Guest'")
        sql.Execute($"INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_hdate, receipt_type, receipt_mode, total_received, amount_received, vat_amount, checked1, u_id, wh_id, bs_id, receivedfrom_id, apartment_id, rcpt_taxincluded, receipt_fromdate, receipt_todate, vatenabled, vat_rate, lodgingtaxamount, receipt_time, RecType_Zatca) " &
                    $"SELECT b_id, 'Z-R1', '{Today:yyyy-MM-dd}', '{Today:yyyy-MM-dd}', 'R', 'C', 115, 115, 15, 0, 1, 1, 1, customer_id, 651, 0, fromdate, todate, 1, 15, 0, '10:00:00', 0 FROM h_bookings WHERE b_no = 'Z1'")
        If IO.Directory.Exists("inv") Then IO.Directory.Delete("inv", True)
        Dim zatcaType As Object = Nothing
        steps("frmReceiptsPeriod") = Sub(f)
                                         Dim receipts = CType(f, frmReceiptsPeriod)
                                         receipts.grdReceipts.FocusedRowHandle = Enumerable.Range(0, receipts.grdReceipts.RowCount).First(Function(r) receipts.grdReceipts.GetRowCellValue(r, "Receipt_No").ToString() = "Z-R1")
                                         ' The PDF and print buttons read the receipt's e-invoice type through its grid column.
                                         zatcaType = receipts.grdReceipts.GetRowCellValue(receipts.grdReceipts.FocusedRowHandle, receipts.grdReceipts.Columns("RecType_Zatca"))
                                         GetType(DevExpress.XtraEditors.Repository.RepositoryItem).GetMethod("RaiseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(receipts.RepositoryItemButtonSearch, {receipts.GridControl1, EventArgs.Empty})
                                     End Sub
        steps("frmreceiptPreview") = Sub(f) CType(f, frmreceiptPreview).btnSave.PerformClick()
        Dim main = SignIn()

        ClickItem(main.BarButtonItem9)

        Dim qr = Scalar("SELECT base64 FROM h_receipts WHERE receipt_no = 'Z-R1'").ToString()
        sql.Execute("DELETE FROM h_receipts WHERE receipt_no = 'Z-R1'; DELETE FROM InvoiceData")
        Assert.Equal("0", zatcaType?.ToString())
        Assert.True(gIsActiveZatca)
        Assert.NotEmpty(IO.Directory.GetFiles("inv", "*_Simplified.xml"))
        Assert.False(String.IsNullOrEmpty(qr))
    End Sub

    ''' <summary>J55: a receipt opened from the receipts list and saved with VAT switched off keeps its whole amount and carries no VAT.</summary>
    <Fact>
    Public Sub ReceiptSavedWithVatSwitchedOffCarriesNoVat()
        sql.Execute("INSERT INTO h_customer (ch_name) VALUES (N'No Vat Guest'); INSERT INTO h_apartment (a_id, a_name, a_status, a_active, a_active2) VALUES (653, '653', 'O', 1, 0)")
        sql.Execute($"INSERT INTO h_bookings (b_no, customer_id, apartmentid, fromdate, todate, bookingclosed, bs_id) SELECT 'V1', ch_id, 653, '{Today:yyyy-MM-dd}', '{Today.AddDays(1):yyyy-MM-dd}', 0, 1 FROM h_customer WHERE ch_name = N'No Vat Guest'")
        sql.Execute($"INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_hdate, receipt_type, receipt_mode, total_received, amount_received, vat_amount, checked1, u_id, wh_id, bs_id, receivedfrom_id, apartment_id, rcpt_taxincluded, receipt_fromdate, receipt_todate, vatenabled, vat_rate, lodgingtaxamount, receipt_time, RecType_Zatca) " &
                    $"SELECT b_id, 'V-R1', '{Today:yyyy-MM-dd}', '{Today:yyyy-MM-dd}', 'R', 'C', 115, 115, 15, 0, 1, 1, 1, customer_id, 653, 1, fromdate, todate, 1, 15, 0, '10:00:00', 0 FROM h_bookings WHERE b_no = 'V1'")
        steps("frmReceiptsPeriod") = Sub(f)
                                         Dim receipts = CType(f, frmReceiptsPeriod)
                                         receipts.grdReceipts.FocusedRowHandle = Enumerable.Range(0, receipts.grdReceipts.RowCount).First(Function(r) receipts.grdReceipts.GetRowCellValue(r, "Receipt_No").ToString() = "V-R1")
                                         GetType(DevExpress.XtraEditors.Repository.RepositoryItem).GetMethod("RaiseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(receipts.RepositoryItemButtonSearch, {receipts.GridControl1, EventArgs.Empty})
                                     End Sub
        steps("frmreceiptPreview") = Sub(f)
                                         Dim preview = CType(f, frmreceiptPreview)
                                         ClickAsUser(preview.EnableVat_CHK)
                                         preview.btnSave.PerformClick()
                                     End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem9)

        Dim saved = String.Join(" ", {"vatenabled", "vat_amount", "total_received", "before_tax"}.Select(Function(c) CDec(Scalar($"SELECT {c} FROM h_receipts WHERE receipt_no = 'V-R1'")).ToString("0.##", Globalization.CultureInfo.InvariantCulture)))
        sql.Execute("DELETE FROM h_receipts WHERE receipt_no = 'V-R1'; DELETE FROM h_bookings WHERE b_no = 'V1'; DELETE FROM h_apartment WHERE a_id = 653; DELETE FROM h_customer WHERE ch_name = N'No Vat Guest'")
        Assert.Equal("0 0 115 115", saved)
    End Sub

    ''' <summary>The booking dialog paints the customer options panel's border and the line between the booking and the guest's side.</summary>
    <Fact>
    Public Sub BookingDialogPaintsItsBorderAndDividingLine()
        Dim paint = GetType(Control).GetMethod("OnPaint", BindingFlags.Instance Or BindingFlags.NonPublic)
        Using booking As New HBookingFrm(), page As New Bitmap(booking.ClientSize.Width, booking.ClientSize.Height), panel As New Bitmap(booking.CustomerOptions_PNL.Width, booking.CustomerOptions_PNL.Height)
            For Each target In {Tuple.Create(CType(booking, Control), page), Tuple.Create(CType(booking.CustomerOptions_PNL, Control), panel)}
                Using g = Graphics.FromImage(target.Item2)
                    paint.Invoke(target.Item1, {New PaintEventArgs(g, New Rectangle(Point.Empty, target.Item2.Size))})
                End Using
            Next

            Assert.Equal(Color.SteelBlue.ToArgb(), page.GetPixel(557, booking.Panel1.Bottom + 5).ToArgb())
            Assert.Equal(Color.SteelBlue.ToArgb(), panel.GetPixel(0, panel.Height \ 2).ToArgb())
        End Using
    End Sub

    ''' <summary>Disposes the forms the test opened, without closing them (their close handlers end the program).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        Global.SelvaVan.My.MyProject.Forms.MainForm = Nothing
        If stepError IsNot Nothing Then Throw New Exception("A step failed", stepError)
    End Sub

    ''' <summary>J40/J44: a guest with no block flag opens from the guest search, and the second of two saves in the open guest form is kept.</summary>
    <Fact>
    Public Sub GuestSavedTwiceFromTheSearchKeepsTheSecondEdit()
        sql.Execute($"INSERT INTO h_customer (ch_name, ch_mobileno, ch_docnum_id, ch_enteredat, ch_birthday, gtype_id, id_type, n_id, ch_idserial_id) VALUES (N'Twice Saved Guest', '966500000031', '1000000031', '{Now.AddDays(-2):yyyy-MM-dd}', '1990/05/17', 1, 1, 1, 1)")
        Try
            steps("PersonSearchForm") = Sub(f)
                                            Dim search = CType(f, PersonSearchForm)
                                            Dim row = CType(search.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList().FindIndex(Function(r) r("ch_name").ToString() = "Twice Saved Guest")
                                            ClickGridButton(search.GridControl1, row, search.GridColumn1)
                                        End Sub
            steps("frmPerson") = Sub(f)
                                     Dim person = CType(f, frmPerson)
                                     person.Mobile_TXT.Text = "966511111131"
                                     person.ToolStripButton2.PerformClick()
                                     person.Mobile_TXT.Text = "966511111132"
                                     person.ToolStripButton2.PerformClick()
                                 End Sub
            Dim main = SignIn()

            ClickItem(main.BarButtonItem12)

            Assert.Equal("966511111132", Scalar("SELECT ch_mobileno FROM h_customer WHERE ch_name = N'Twice Saved Guest'").ToString())
        Finally
            ' Out of the searches' last 30 days; the row stays, as other tests count on the first ch_id.
            sql.Execute("UPDATE h_customer SET ch_enteredat = '2000-01-01' WHERE ch_name = N'Twice Saved Guest'")
        End Try
    End Sub

    ''' <summary>J20/J41: a guest with no block flag, picked in the booking dialog's guest search, becomes its guest.</summary>
    <Fact>
    Public Sub GuestWithNoBlockFlagPickedInTheBookingDialogBecomesItsGuest()
        sql.Execute($"INSERT INTO h_customer (ch_name, ch_mobileno, ch_enteredat) VALUES (N'Unflagged Guest', '966544444432', '{Now.AddDays(-1):yyyy-MM-dd}')")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (92, '902', '902', 1, 'V', 1, 0, 92)")
        Try
            Dim picked As String = Nothing
            steps("XtraForm1") = Sub(f)
                                     Dim booking = CType(f, XtraForm1)
                                     Press(booking.SearchPerson_PIC)
                                     picked = booking.PersonId & "|" & booking.Label20.Text
                                 End Sub
            steps("PersomSearchForm2") = Sub(f)
                                             Dim search = CType(f, PersomSearchForm2)
                                             Dim row = CType(search.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList().FindIndex(Function(r) r("ch_name").ToString() = "Unflagged Guest")
                                             ClickGridButton(search.GridControl1, row, search.GridColumn111)
                                         End Sub
            Dim main = SignIn()

            ClickTile(main, "902", MouseButtons.Left)

            Assert.Equal(Scalar("SELECT ch_id FROM h_customer WHERE ch_name = N'Unflagged Guest'").ToString() & "|Unflagged Guest", picked)
        Finally
            ' Out of the searches' last 30 days; the row stays, as other tests count on the first ch_id.
            sql.Execute("UPDATE h_customer SET ch_enteredat = '2000-01-01' WHERE ch_name = N'Unflagged Guest'; DELETE FROM h_apartment WHERE a_id = 92")
        End Try
    End Sub

    ''' <summary>J44: a Hijri birthday on a 30th that the Gregorian calendar lacks becomes its Gregorian date; a 30th that the Hijri month lacks is kept as typed.</summary>
    <Fact>
    Public Sub HijriBirthdayOnTheThirtiethIsTurnedIntoItsGregorianDate()
        Using person As New frmPerson()
            person.txtHijriDate.Text = "1411/02/30"
            Assert.Equal("1990/09/19", person.txtBirthday.Text)

            person.txtHijriDate.Text = "1410/06/30"
            Assert.Equal("1410/06/30", person.txtBirthday.Text)
        End Using
    End Sub

    ''' <summary>A guest's data read for the guest form carries the guest's stored photo, and the ID card scan as its own.</summary>
    <Fact>
    Public Sub GuestDataCarriesTheStoredPhoto()
        sql.Execute("INSERT INTO h_customer (ch_name, wh_id, ch_image, ch_attachment_id) VALUES (N'Photo Guest', 1, 0x010203, 0x0405)")
        Dim id = Convert.ToInt32(Scalar("SELECT ch_id FROM h_customer WHERE ch_name = N'Photo Guest'"))
        Try
            Using person As New frmPerson()
                Dim data = person.GetCustomerData(id, 1)

                Assert.Equal(New Byte() {1, 2, 3}, data.Image)
                Assert.Equal(New Byte() {4, 5}, data.AttachmentID)
            End Using
        Finally
            sql.Execute($"DELETE FROM h_customer WHERE ch_id = {id}")
        End Try
    End Sub

    ''' <summary>A discount given on a service posted to a room's booking lowers the net price the booking is charged.</summary>
    <Fact>
    Public Sub DiscountedServiceIsSavedWithItsNetPrice()
        sql.Execute("INSERT INTO h_scategory (sc_id, sc_name, sc_active) VALUES (7, N'Minibar', 1)")
        sql.Execute("INSERT INTO h_service (s_id, s_name, s_price, sc_id, s_active) VALUES (71, N'Water', 5, 7, 1), (72, N'Snacks', 40, 7, 1)")
        sql.Execute("INSERT INTO h_customer (ch_name) VALUES (N'Minibar Guest')")
        sql.Execute("INSERT INTO h_bookings (b_no, apartmentid, customer_id, fromdate, gfromdate, gtodate, bookingclosed) SELECT 'B62', 62, ch_id, '2026-01-01', '2026-01-01', '2026-01-05', 0 FROM h_customer WHERE ch_name = N'Minibar Guest'")
        Dim bookingId = Convert.ToInt32(Scalar("SELECT b_id FROM h_bookings WHERE b_no = 'B62'"))
        sql.Execute($"INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order, booking_id) VALUES (62, '602', '602', 1, 'O', 1, 0, 62, {bookingId})")
        steps("ServiceFRM") = Sub(f)
                                  Dim service = CType(f, ServiceFRM)
                                  service.PostToBooking_CHK.Checked = True
                                  Press(Descendants(service).OfType(Of ServiceCategoryTile)().Single(Function(t) t.ServiceCategoryId = 7).PictureBox1)
                                  Application.DoEvents()
                                  service.DiscountAmtTextBox.Text = "10"
                                  GetType(Control).GetMethod("OnLeave", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(service.DiscountAmtTextBox, {EventArgs.Empty})
                                  service.Save_BTN.PerformClick()
                              End Sub
        steps("ServicesListForm") = Sub(f)
                                        Dim list = CType(f, ServicesListForm)
                                        list.DGV1.Rows(1).Cells("SelectColumn").Value = True
                                        list.SelectButton.PerformClick()
                                    End Sub
        Dim main = SignIn()
        ClickTile(main, "602", MouseButtons.Right)

        main.btnAddService.PerformClick()

        Dim saved = Scalar($"SELECT CAST(CAST(total_amt AS INT) AS NVARCHAR(10)) + '|' + CAST(CAST(discamt AS INT) AS NVARCHAR(10)) + '|' + CAST(CAST(netprice AS INT) AS NVARCHAR(10)) FROM h_ServiceTrans WHERE b_id = {bookingId}")?.ToString()
        sql.Execute($"DELETE FROM h_ServiceTrans_d WHERE st_id IN (SELECT st_id FROM h_ServiceTrans WHERE b_id = {bookingId}); DELETE FROM h_ServiceTrans WHERE b_id = {bookingId}; DELETE FROM h_service WHERE sc_id = 7; DELETE FROM h_scategory WHERE sc_id = 7")
        Assert.Equal("40|10|30", saved)
    End Sub

    ''' <summary>The Shomoos screen's open-stays choice lists the guests posted in and not out, also after a date range that found no bookings.</summary>
    <Fact>
    Public Sub OpenStaysChoiceListsThePostedGuestsAfterAnEmptyDateRange()
        sql.Execute("UPDATE h_users SET u_flag4 = 1 WHERE loginname = 'admin'")
        sql.Execute("INSERT INTO h_customer (ch_name, wh_id) VALUES (N'Posted Guest', 1)")
        sql.Execute("INSERT INTO h_bookings (b_no, apartmentid, customer_id, wh_id, b_date, b_datetime, todate, bookingclosed, shin) SELECT 'SH5', 0, ch_id, 1, '2020-03-01', '2020-03-01 12:00:00', '2020-03-03', 1, '1' FROM h_customer WHERE ch_name = N'Posted Guest'")
        Dim inRange As Integer = -1, listed As String() = Nothing
        steps("fensatroForm") = Sub(f)
                                    Dim shomoos = CType(f, fensatroForm)
                                    shomoos.From_data.EditValue = New Date(2001, 1, 1)
                                    shomoos.ToDate_data.EditValue = New Date(2001, 1, 2)
                                    shomoos.btnDaily_rpt.PerformClick()
                                    inRange = shomoos.BandedGridView1.RowCount
                                    shomoos.ResourcesPopupCheckedListBoxControl3.SelectedIndex = 5
                                    listed = Enumerable.Range(0, shomoos.BandedGridView1.RowCount).Select(Function(r) shomoos.BandedGridView1.GetRowCellValue(r, "B_No").ToString()).ToArray()
                                End Sub
        Dim main = SignIn()

        ClickItem(main.BarButtonItem26)

        sql.Execute("DELETE FROM h_bookings WHERE b_no = 'SH5'; DELETE FROM h_customer WHERE ch_name = N'Posted Guest'")
        Assert.Equal(0, inRange)
        Assert.Contains("SH5", listed)
    End Sub

    ''' <summary>The rental contract printed from the closed stays' list gives what the guest paid with its halalas.</summary>
    <Fact>
    Public Sub ContractFromTheClosedStaysShowsThePaidAmountWithItsHalalas()
        sql.Execute("UPDATE h_users SET u_flag4 = 1 WHERE loginname = 'admin'")
        sql.Execute("INSERT INTO h_customer (ch_name, ch_block) VALUES (N'Contract Guest', 0)")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_name_ar, a_floorid, a_status, a_active, a_active2, show_order) VALUES (82, '802', '802', 1, 'V', 1, 0, 82)")
        sql.Execute($"INSERT INTO h_bookings (b_no, b_date, b_datetime, apartmentid, customer_id, rental, days, fromdate, todate, gfromdate, gtodate, company_id, taxincluded, rentalamount, amountpaid, bookingclosed, checkoutdate) " &
                    $"SELECT 'B82', '{Today.AddDays(-1):yyyy-MM-dd}', '{Today.AddDays(-1):yyyy-MM-dd}', 82, ch_id, 'd', 1, '{Today.AddDays(-1):yyyy-MM-dd}', '{Today:yyyy-MM-dd}', '{Today.AddDays(-1):yyyy-MM-dd}', '{Today:yyyy-MM-dd}', 0, 0, 200, 235.75, 1, '{Today:yyyy-MM-dd}' FROM h_customer WHERE ch_name = N'Contract Guest'")
        Dim contract As String = Nothing
        steps("frmBookingClosed") = Sub(f)
                                        Dim list = CType(f, frmBookingClosed)
                                        list.grdBookings.FocusedRowHandle = Enumerable.Range(0, list.grdBookings.RowCount).First(Function(r) list.grdBookings.GetRowCellValue(r, "B_No").ToString() = "B82")
                                        list.SimpleButton3.PerformClick()
                                    End Sub
        steps("Sub_Reports") = Sub(f) contract = CType(f, Sub_Reports).DocumentViewer1.DocumentText
        Dim main = SignIn()

        ClickItem(main.BarButtonItem17)

        sql.Execute("DELETE FROM h_bookings WHERE b_no = 'B82'; DELETE FROM h_apartment WHERE a_id = 82; DELETE FROM h_customer WHERE ch_name = N'Contract Guest'")
        Assert.Contains(contract.Split({Environment.NewLine}, StringSplitOptions.None), Function(l) l.Contains("المدفوع") AndAlso l.Contains("235.75"))
    End Sub
End Class
