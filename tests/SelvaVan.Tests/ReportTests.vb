Imports SelvaVan

''' <summary>
''' The report side: the report hubs fill their lookups from the database and show their reports in
''' their viewer, a booking's transactions print from its transactions list, and the bookings
''' calendar fills from the database. A message box the program shows (no data, an error)
''' is closed and kept, so a test fails instead of waiting on it.
''' </summary>
<Collection("SelvaVan")>
Public Class ReportTests
    Implements IClassFixture(Of SqlStandIn), IDisposable

    Private ReadOnly sql As SqlStandIn
    Private ReadOnly messages As New List(Of String)
    Private WithEvents dialogCloser As New Timer With {.Interval = 50}

    Public Sub New(server As SqlStandIn)
        sql = server
        ' What the login leaves: the shared connection open and the financial year picked.
        OpenConn()
        gFromDate = #1/1/2026#
        gTodate = #12/31/2026#
        dialogCloser.Start()
    End Sub

    Private Sub dialogCloser_Tick(sender As Object, e As EventArgs) Handles dialogCloser.Tick
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            messages.Add(box.Text)
            box.Close()
        Next
    End Sub

    <Fact>
    Public Sub BranchHubListsTheYearsAndShowsTheDailyReport()
        sql.Execute("INSERT INTO h_customer (ch_id, ch_name) VALUES (601, N'Guest 601')")
        sql.Execute("INSERT INTO h_bookings (b_id, b_no, checked1, customer_id, apartmentid) VALUES (601, 'B601', 0, 601, 1)")
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, total_received, receipt_mode, receivedfrom_id, apartment_id, checked1, u_datetime) VALUES (601, 'R601', '2026-03-10', 1150, 'C', 601, 1, 0, '2026-03-10 10:00')")
        sql.Execute("INSERT INTO h_refunds (b_id, receipt_no, receipt_date, total_received, receivedfrom_id, apartment_id, u_datetime) VALUES (601, 'F601', '2026-03-11', 200, 601, 1, '2026-03-11 09:00')")
        Using hub As New MAIN_Reports()
            hub.Show()
            Assert.Contains("2026", hub.CMB_YEAR.Properties.Items.Cast(Of Object)().Select(Function(i) i.ToString()))
            hub.From_dtp.EditValue = #3/1/2026#
            hub.ToDate_dtp.EditValue = #3/31/2026#
            hub.btnDaily_rpt.PerformClick()
            Dim lines = hub.DocumentViewer1.DocumentText.Split({Environment.NewLine}, StringSplitOptions.None)
            Assert.Empty(messages)
            Assert.Contains(lines, Function(l) l.Contains("R601") AndAlso l.Contains("Guest 601") AndAlso l.Contains("1,150"))
            Assert.Contains(lines, Function(l) l.Contains("F601") AndAlso l.Contains("200"))
            Assert.Contains(lines, Function(l) l.StartsWith("الإجمالي") AndAlso l.EndsWith("1,150 | 200"))
        End Using
    End Sub

    ''' <summary>The branch hub's daily report asked with its from-date box emptied shows the error instead of failing the click.</summary>
    <Fact>
    Public Sub DailyReportWithAnEmptyDateShowsTheError()
        Using hub As New MAIN_Reports()
            hub.Show()
            hub.From_dtp.EditValue = Nothing
            hub.btnDaily_rpt.PerformClick()

            Assert.Single(messages)
        End Using
    End Sub

    <Fact>
    Public Sub DailyReportUnderTheSaudiCultureShowsThePeriodsReceipts()
        sql.Execute("INSERT INTO h_customer (ch_id, ch_name) VALUES (621, N'Guest 621')")
        sql.Execute("INSERT INTO h_bookings (b_id, b_no, checked1, customer_id, apartmentid) VALUES (621, 'B621', 0, 621, 1)")
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, total_received, receipt_mode, receivedfrom_id, apartment_id, checked1, u_datetime) VALUES (621, 'R621', '2026-05-14', 700, 'C', 621, 1, 0, '2026-05-14 10:00')")
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Using hub As New MAIN_Reports()
            hub.Show()
            hub.From_dtp.EditValue = #5/1/2026#
            hub.ToDate_dtp.EditValue = #5/31/2026#
            ' The Saudi culture writes dates in the Hijri calendar.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ar-SA")
            Try
                hub.btnDaily_rpt.PerformClick()
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
            Assert.Empty(messages)
            Assert.Contains("R621", hub.DocumentViewer1.DocumentText)
        End Using
    End Sub

    <Fact>
    Public Sub ShopsHubListsTheShopsAndShowsOneShopsExpenses()
        sql.Execute("INSERT INTO h_floor (floor_id, floor_name, wh_id) VALUES (679, N'Shop A', 860), (680, N'Shop B', 860)")
        sql.Execute("INSERT INTO h_expcat (expcat_id, expcat_name) VALUES (601, N'Cleaning')")
        sql.Execute("INSERT INTO h_expense (exp_no, exp_amt, exp_desc, exp_date, expcat_id, floor_id) VALUES ('E1', 75, N'soap for A', '2026-04-02', 601, 679), ('E2', 90, N'soap for B', '2026-04-03', 601, 680)")
        Using hub As New Main_Reports_shops()
            hub.Show()
            Dim shops = CType(hub.Shops_CMB.Properties.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("Text").ToString().Trim())
            Assert.Equal({"All  الكل", "Shop A", "Shop B"}, shops.ToArray())
            hub.Shops_CMB.EditValue = 679
            hub.From_dtp.EditValue = #4/1/2026#
            hub.ToDate_dtp.EditValue = #4/30/2026#
            hub.btnExpense_rpt.PerformClick()

            Dim text = hub.DocumentViewer1.DocumentText
            Assert.Empty(messages)
            Assert.Contains("Shop A", text)
            Assert.Contains("soap for A", text)
            Assert.DoesNotContain("soap for B", text)
        End Using
    End Sub

    ''' <summary>A shop's period closing shows the period's first deposit of the shop as its deposit.</summary>
    <Fact>
    Public Sub ShopsPeriodClosingShowsThePeriodsFirstDeposit()
        sql.Execute("INSERT INTO h_expense (exp_no, exp_amt, exp_desc, exp_date, expcat_id, floor_id) VALUES ('E5', 900, N'later deposit', '2026-05-20', 712, 681), ('E6', 300, N'first deposit', '2026-05-05', 712, 681)")
        Using hub As New Main_Reports_shops()
            hub.Show()
            hub.Shops_CMB.EditValue = 681
            hub.From_dtp.EditValue = #5/1/2026#
            hub.ToDate_dtp.EditValue = #5/31/2026#
            hub.btnCMonth.PerformClick()

            Dim deposit = hub.DocumentViewer1.DocumentText.Split({Environment.NewLine}, StringSplitOptions.None).Single(Function(l) l.StartsWith("الإيداع:"))
            Assert.Empty(messages)
            Assert.Contains("300", deposit)
        End Using
    End Sub

    <Fact>
    Public Sub AccountsHubListsTheBuildingsAndReportsOnTheChosenOne()
        sql.Execute("INSERT INTO h_DataBasesName (wh_id, city_id, db_name) VALUES (1, 1, 'RHotel_db')")
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_type, total_received, vat_amount, lodgingtaxamount, checked1) VALUES (605, 'R605', '2026-08-04', 'R', 115, 15, 0, 0)")
        gFlag8 = 1
        Using hub As New Main_reports_7sabat()
            hub.Show()
            Assert.Equal("RHotel_db", CType(hub.cbDataBase.Properties.DataSource, DataTable).Rows(0)("db_name"))
            hub.cbDataBase.EditValue = 1
            hub.From_dtp.EditValue = #8/1/2026#
            hub.ToDate_dtp.EditValue = #8/31/2026#
            hub.btnIncome_rpt.PerformClick()

            Dim text = hub.DocumentViewer1.DocumentText
            Assert.Empty(messages)
            Assert.Contains("SelvaVan", text)
            Assert.Contains("2026/08/04 | 100", text)
        End Using
    End Sub

    <Fact>
    Public Sub AccountsReportSumsEveryBranchsReceiptsByMode()
        sql.Execute("INSERT INTO h_receipts (receipt_no, receipt_date, receipt_type, receipt_mode, total_received, vat_amount, lodgingtaxamount, checked1, wh_id) VALUES ('R606', '2026-09-01', 'R', 'C', 1000, 0, 0, 0, 1), ('R607', '2026-09-02', 'R', 'N', 500, 0, 0, 0, 1)")
        Using hub As New Reports_7esabat()
            hub.Show()
            hub.From_dtp.EditValue = #9/1/2026#
            hub.ToDate_dtp.EditValue = #9/30/2026#
            hub.btnDaily_rpt.PerformClick()

            Dim text = hub.DocumentViewer1.DocumentText
            Assert.Empty(messages)
            Assert.Contains("SelvaVan | 1,500 |  | 1,000 | 500", text)
        End Using
    End Sub

    <Fact>
    Public Sub ExpensesByCategoryListsThePeriodsExpensesButBankDeposits()
        sql.Execute("INSERT INTO h_expcat (expcat_id, expcat_name) VALUES (17, N'Power'), (712, N'Bank')")
        sql.Execute("INSERT INTO h_expense (exp_no, exp_amt, exp_desc, exp_date, expcat_id) VALUES ('E3', 60, N'power bill', '2026-10-05', 17), ('E4', 900, N'deposit', '2026-10-06', 712)")
        Using frm As New ExpenseForm_RPT()
            frm.Show()
            frm.From_dtp.EditValue = #10/1/2026#
            frm.ToDate_dtp.EditValue = #10/31/2026#
            frm.btnExpense_rpt.PerformClick()
            Dim rows = CType(frm.GridControl2.DataSource, DataTable).Rows.Cast(Of DataRow)()
            Assert.Equal({"power bill"}, rows.Select(Function(r) r("exp_desc").ToString()).ToArray())
        End Using
    End Sub

    ''' <summary>J60: the transactions list of a booking prints its receipts, services and refunds in date order.</summary>
    <Fact>
    Public Sub BookingTransactionsPrintInDateOrder()
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_type, total_received, checked1) VALUES (603, 'R603', '2026-06-01', 'R', 500, 0)")
        sql.Execute("INSERT INTO h_refunds (b_id, receipt_no, receipt_date, receipt_type, total_received) VALUES (603, 'F603', '2026-06-05', 'I', 100)")
        sql.Execute("INSERT INTO h_ServiceTrans (b_id, st_no, st_date, netprice, service_details) VALUES (603, 'S603', '2026-06-03', 40, N'laundry')")
        Dim text As String = Nothing
        Using list As New TransList(), driver As New DialogDriver
            list.BookingId = "603"
            list.Show()
            driver.Then(Of SReport)(Sub(f)
                                        text = f.DocumentViewer1.DocumentText
                                        f.Close()
                                    End Sub)
            list.Button2.PerformClick()
            driver.AssertDone()
            Assert.True(text.IndexOf("R603") < text.IndexOf("S603") AndAlso text.IndexOf("S603") < text.IndexOf("F603"), text)
            Assert.Contains("laundry", text)
        End Using
    End Sub

    <Fact>
    Public Sub CalendarShowsTheBookingOnTheNightsItHoldsTheApartment()
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, a_active, show_order) VALUES (604, '604', 1, 604)")
        sql.Execute("INSERT INTO h_bookings (b_no, apartmentid, fromdate, todate, checked1) VALUES ('B604', 604, '2026-07-10', '2026-07-12', 0)")
        Using frm As New CalendarForm()
            frm.Show()
            frm.Month_dtp.EditValue = #7/15/2026#
            Dim room = CType(frm.GridControl1.DataSource, DataTable).Select("a_name = '604'").Single()
            Assert.Equal({"", "B604", "B604", ""}, {room("9"), room("10"), room("11"), room("12")}.Select(Function(v) v.ToString()).ToArray())
        End Using
    End Sub

    ''' <summary>J92: the head office's all-branch daily summary counts each branch's takings and rooms from the aggregate database.</summary>
    <Fact>
    Public Sub HeadOfficeDailySummaryCountsEachBranchsTakingsAndRooms()
        sql.Execute("INSERT INTO Aggregated_db.dbo.config (wh_id, wh_name, wh_delivery) VALUES (61, N'Branch 61', 1)")
        sql.Execute("INSERT INTO Aggregated_db.dbo.h_receipts (receipt_no, receipt_date, receipt_type, receipt_mode, total_received, checked1, wh_id) VALUES ('A61', '2026-11-02', 'R', 'C', 700, 0, 61)")
        sql.Execute("INSERT INTO Aggregated_db.dbo.h_apartment (a_id, a_name, a_status, a_active, a_flat_apart, wh_id) VALUES (611, '611', 'o', 1, 'f', 61), (612, '612', 'v', 1, 'f', 61)")
        Using hq As New MainForm_7sabat()
            hq.Show()
            hq.From_dtp.EditValue = #11/2/2026#
            hq.ToDate_dtp.EditValue = #11/2/2026#
            hq.SimpleButton1.PerformClick()

            Dim row = CType(hq.GridControl1.DataSource, DataTable).Select("wh_name = 'Branch 61'").Single()
            Assert.Equal("700|700|2|1|1", String.Join("|", CInt(row("cash_amt")), CInt(row("CASH")), row("total_rooms"), row("o_room"), row("v_room")))
        End Using
    End Sub

    ''' <summary>J94/J96/J99: the head-office screens that join the branches (vCombinedConfig) list the branch's network, paid-online and transfer receipts, its booking takings and its cash under its name.</summary>
    <Fact>
    Public Sub HeadOfficeScreensListTheBranchsTakingsUnderItsName()
        sql.Execute("INSERT INTO h_city (city_id, city_name) SELECT 1, N'Riyadh' WHERE NOT EXISTS (SELECT 1 FROM h_city WHERE city_id = 1)")
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_hdate, receipt_type, receipt_mode, total_received, amount_received, checked1, wh_id, city_id, bs_id) VALUES " &
                    "(62, 'N62', '2026-11-03', '2026-11-03', 'R', 'N', 620, 620, 0, 1, 1, 2), (62, 'O62', '2026-11-03', '2026-11-03', 'R', 'O', 630, 630, 0, 1, 1, 2), (62, 'T62', '2026-11-03', '2026-11-03', 'R', 'T', 640, 640, 0, 1, 1, 2), (62, 'C62', '2026-11-03', '2026-11-03', 'R', 'C', 650, 650, 0, 1, 1, 2)")
        Dim listed As New List(Of String)
        Dim list = Sub(screen As Form, fromDate As DevExpress.XtraEditors.DateEdit, toDate As DevExpress.XtraEditors.DateEdit, show As Button, grid As DevExpress.XtraGrid.GridControl, amount As String)
                       Using screen
                           screen.Show()
                           fromDate.EditValue = #11/3/2026#
                           toDate.EditValue = #11/3/2026#
                           show.PerformClick()
                           listed.Add(String.Join(",", CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("wh_name") & " " & CInt(r(amount)))))
                       End Using
                   End Sub
        Dim networks As New frm_Networks(), online As New frm_Online(), transfers As New frm_TBank(), bookings As New frm_Bookingg()
        list(networks, networks.From_dtp, networks.ToDate_dtp, networks.SimpleButton1, networks.GridControl1, "Network")
        list(online, online.From_dtp, online.ToDate_dtp, online.SimpleButton1, online.GridControl1, "Network")
        list(transfers, transfers.From_dtp, transfers.ToDate_dtp, transfers.SimpleButton1, transfers.GridControl1, "Network")
        list(bookings, bookings.From_dtp, bookings.ToDate_dtp, bookings.SimpleButton1, bookings.GridControl1, "received")
        Using ledger As New frm_Ledger()
            ledger.Show()
            listed.Add(String.Join(",", CType(ledger.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("wh_name").ToString())))
        End Using

        Assert.Empty(messages)
        Assert.Equal({"SelvaVan 620", "SelvaVan 630", "SelvaVan 640", "SelvaVan 2540", "SelvaVan"}, listed.ToArray())
    End Sub

    ''' <summary>A search on the head office's expenses screen that cannot reach the database closes the wait form and says why.</summary>
    <Fact>
    Public Sub ExpensesSearchThatCannotReachTheDatabaseClosesTheWaitFormAndSaysWhy()
        Dim reachable = Conn.ConnectionString
        Using expenses As New frm_Expens()
            expenses.Show()
            ' Nothing answers on port 1.
            Conn.Close()
            Conn.ConnectionString = New SqlClient.SqlConnectionStringBuilder(reachable) With {.DataSource = "127.0.0.1,1", .ConnectTimeout = 1}.ConnectionString
            Try
                expenses.SimpleButton1.PerformClick()
            Finally
                Conn.ConnectionString = reachable
            End Try
            Assert.Empty(Application.OpenForms.OfType(Of MyWaitForm)())
            Assert.Equal({"RENREVAN"}, messages.ToArray())
        End Using
    End Sub

    ''' <summary>The head office's branch takings show the VAT and the net of the year's receipts, not only those of 2023.</summary>
    <Fact>
    Public Sub BranchTakingsShowTheVatAndNetOfTheYearsReceipts()
        sql.Execute("INSERT INTO h_receipts (receipt_no, receipt_date, receipt_type, receipt_mode, total_received, vat_amount, lodgingtaxamount, checked1, wh_id) VALUES ('W64', '2026-12-08', 'R', 'C', 1150, 150, 25, 0, 1)")
        Using takings As New frm_Weltenix()
            takings.Show()
            takings.From_dtp.EditValue = #12/8/2026#
            takings.ToDate_dtp.EditValue = #12/8/2026#
            takings.SimpleButton1.PerformClick()
            sql.Execute("DELETE FROM h_receipts WHERE receipt_no = 'W64'")

            Dim row = CType(takings.GridControl1.DataSource, DataTable).Select("wh_name = 'SelvaVan'").Single()
            Assert.Empty(messages)
            Assert.Equal("1150|150|975", String.Join("|", {"cash_amt", "vat", "without_amt"}.Select(Function(c) If(IsDBNull(row(c)), "empty", CInt(row(c)).ToString()))))
        End Using
    End Sub

    ''' <summary>J97: the annual closing lists the chosen year's months of the branch (the year goes to SQL as text).</summary>
    <Fact>
    Public Sub ClosingYearListsTheMonthsOfTheChosenYear()
        sql.Execute("INSERT INTO h_receipts (receipt_no, receipt_date, receipt_type, total_received, checked1, wh_id) VALUES ('C63', '2026-05-06', 'R', 900, 0, 1)")
        Using closing As New frmClosingYear()
            closing.Show()
            closing.ComboBoxEdit1.Text = "2026"
            closing.SearchLookUpEdit1.EditValue = 1
            closing.SimpleButton1.PerformClick()

            Dim may = CType(closing.GridControl1.DataSource, DataTable).Select("Month_ = 5").Single()
            Assert.Equal(900, CInt(may("REC")))
        End Using
    End Sub

    ''' <summary>J102: the booking department's occupancy counts each building's vacant rooms by their kind.</summary>
    <Fact>
    Public Sub OccupancyCountsTheVacantRoomsByKind()
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, atype_id, a_status, a_active, kind_of_room) VALUES (641, '641', 1, 'V', 1, 'l'), (642, '642', 1, 'T', 1, 'l'), (643, '643', 1, 'O', 1, 'l'), (644, '644', 1, 'V', 1, 'r')")
        Using occupancy As New frm_Occupancy()
            occupancy.Show()
            Dim row = CType(occupancy.GridControl1.DataSource, DataTable).Rows(0)
            Assert.Equal("SelvaVan|2|1", String.Join("|", row("wh_name"), row("LANSANOR_ghorfa"), row("ThreeRooms")))
        End Using
    End Sub

    ''' <summary>The booking department's totals screen, searched with its from-date box emptied, closes the wait form and tells why nothing was listed.</summary>
    <Fact>
    Public Sub TotalsSearchWithAnEmptyDateClosesTheWaitFormAndShowsTheError()
        Using totals As New frm_Total()
            totals.Show()
            totals.From_dtp.EditValue = Nothing
            totals.SimpleButton1.PerformClick()

            Assert.Empty(Application.OpenForms.OfType(Of MyWaitForm)())
            Assert.Equal({"RENREVAN"}, messages.ToArray())
        End Using
    End Sub

    ''' <summary>The accounts hub's daily report finds the period's receipts when the user's culture writes dates in the Hijri calendar.</summary>
    <Fact>
    Public Sub AccountsDailyReportUnderTheSaudiCultureShowsThePeriodsReceipts()
        sql.Execute("INSERT INTO h_DataBasesName (wh_id, city_id, db_name) VALUES (2, 1, 'RHotel_db')")
        sql.Execute("INSERT INTO h_customer (ch_id, ch_name) VALUES (631, N'Guest 631')")
        sql.Execute("INSERT INTO h_bookings (b_id, b_no, checked1, customer_id, apartmentid) VALUES (631, 'B631', 0, 631, 1)")
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, total_received, receipt_mode, receivedfrom_id, apartment_id, checked1, u_datetime) VALUES (631, 'R631', '2026-07-14', 800, 'C', 631, 1, 0, '2026-07-14 10:00')")
        gFlag8 = 1
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Using hub As New Main_reports_7sabat()
            hub.Show()
            hub.cbDataBase.EditValue = 2
            hub.From_dtp.EditValue = #7/1/2026#
            hub.ToDate_dtp.EditValue = #7/31/2026#
            ' The Saudi culture writes dates in the Hijri calendar.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ar-SA")
            Try
                hub.btnDaily_rpt.PerformClick()
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
            Assert.Empty(messages)
            Assert.Contains("R631", hub.DocumentViewer1.DocumentText)
        End Using
    End Sub

    ''' <summary>The branch statistics show a room's year net of its refund, taken once however many receipts the booking has.</summary>
    <Fact>
    Public Sub BranchStatisticsShowARoomsYearNetOfItsRefund()
        sql.Execute("INSERT INTO h_apartmenttype (atype_id, atype_name) VALUES (651, N'Type 651')")
        sql.Execute("INSERT INTO h_apartment (a_id, a_name, atype_id, a_active) VALUES (651, '651', 651, 1)")
        sql.Execute("INSERT INTO h_bookings (b_id, b_no, b_date, checked1, apartmentid) VALUES (651, 'B651', '2024-03-01', 0, 651)")
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_fromdate, receipt_todate, total_received, apartment_id, checked1) VALUES (651, 'R651', '2024-03-01', '2024-03-01', '2024-03-31', 1000, 651, 0), (651, 'R652', '2024-04-01', '2024-04-01', '2024-04-30', 500, 651, 0)")
        sql.Execute("INSERT INTO h_refunds (b_id, receipt_no, receipt_date, total_received, apartment_id) VALUES (651, 'F651', '2024-04-15', 200, 651)")
        Using stats As New StasticBranch_Form()
            stats.Show()
            stats.btnYear2024.PerformClick()
            CType(stats.FlowLayoutPanel1.Controls.Cast(Of Control)().Single(Function(c) c.Text.StartsWith("Type 651")), Button).PerformClick()

            Dim room = stats.FlowLayoutPanel2.Controls.Cast(Of Control)().Single(Function(c) c.Text.StartsWith("651"))
            Assert.Contains("Amount: 1,300.00", room.Text)
        End Using
    End Sub

    ''' <summary>The targets screen lists nothing for a month without targets, instead of the month searched before.</summary>
    <Fact>
    Public Sub TargetsOfAMonthWithoutTargetsListNothing()
        sql.Execute("INSERT INTO h_target (wh_id, city_id, target_date, target_num, max_percent, min_percent) VALUES (1, 1, '2026-02-01', 50000, 20, 10)")
        Using targets As New TargetForm_Hesab()
            targets.Show()
            targets.FromDate_DTP.EditValue = #2/1/2026#
            targets.SimpleButton1.PerformClick()
            Assert.Equal(1, CType(targets.GridControl1.DataSource, DataTable).Rows.Count)

            targets.FromDate_DTP.EditValue = #3/1/2026#
            targets.SimpleButton1.PerformClick()
            Assert.Empty(messages)
            Assert.Empty(CType(targets.GridControl1.DataSource, DataTable).Rows)
        End Using
    End Sub

    ''' <summary>The HR targets screen lists nothing for a month without targets, instead of the month shown before.</summary>
    <Fact>
    Public Sub HrTargetsOfAMonthWithoutTargetsListNothing()
        sql.Execute("INSERT INTO h_target (wh_id, city_id, target_date, target_num, max_percent, min_percent) VALUES (1, 1, '2026-06-01', 40000, 20, 10)")
        Using targets As New frm_targetHR()
            targets.Show()
            targets.FromDate_DTP.EditValue = #6/1/2026#
            targets.SimpleButton1.PerformClick()
            Assert.Equal(1, CType(targets.GridControl1.DataSource, DataTable).Rows.Count)

            targets.FromDate_DTP.EditValue = #7/1/2026#
            targets.SimpleButton1.PerformClick()
            sql.Execute("DELETE FROM h_target WHERE target_date = '2026-06-01'")
            Assert.Empty(messages)
            Assert.Empty(CType(targets.GridControl1.DataSource, DataTable).Rows)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogCloser.Stop()
    End Sub

    ''' <summary>A right click on a column header of the head office's booking-sources screen is not taken for its footer.</summary>
    <Fact>
    Public Sub BookingSourcesScreenTakesARightClickOnAColumnHeader()
        Using sources As New frm_BookingHR()
            sources.Show()
            Dim table = Descendants(sources.GridControl1).OfType(Of DataGridView)().First()
            Dim header = table.GetCellDisplayRectangle(table.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index, -1, False)
            GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(table, {New MouseEventArgs(MouseButtons.Right, 1, header.X + header.Width \ 2, header.Y + header.Height \ 2, 0)})
            Assert.True(sources.Visible)
        End Using
    End Sub
End Class
