' Runs the main form's daily hotel work: posting nightly room charges for open bookings, running a
' remote backup in the background, re-login, the bank and expense dialogs, and guest checkout.
' Charge posting starts when SetDailyTimer or the background worker's completion enables
' Clock_TMR. Each tick calls AddBookingDate, which reads the check-out minute from config and then
' writes h_bookingdays and h_bookings rows through the shared connection Conn. Checkout
' recalculates the room balance with FCalcRoomBalance, asks for password confirmation, and closes
' the booking through an XtraForm1 that is never shown. Most handlers check the network first and
' wrap slow steps in the SplashScreenManager2 wait form.
Imports SelvaVan.GlobalModule
Imports DevExpress.XtraEditors

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private Sub btnTempRoom_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTempRoom.ItemClick
        ' With gFlag3 = 1 this button opens a separate modal form; otherwise it filters the main
        ' grid to apartments whose status is 'T'.
        If gFlag3 = 1 Then
            SplashScreenManager2.ShowWaitForm()
            Using frmX2 As New Fensatro_Mojam3Form
                ' The wait form is closed before ShowDialog, so it is not left showing on top of
                ' the modal dialog.
                SplashScreenManager2.CloseWaitForm()
                frmX2.ShowDialog()
            End Using
        Else
            ' The DataView is a filtered view over the shared gDataset table, so later refreshes
            ' of that table show through in the grid.
            Dim grdDV As New DataView(gDataset.Tables("Apartments"))
            grdDV.RowFilter = "a_status='T'"
            GridControl1.DataSource = grdDV
        End If
    End Sub

    ''' <summary>
    ''' This runs on the worker thread, so it must not touch controls. The scheduled message is sent
    ''' only while messageSent is still False.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        MakeRemoteBackup()
        If Not messageSent Then SendScheduledMessage()
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted is raised back on the thread that started the worker, which is why the
    ''' label and both timers can be changed here. The day-charge clock only starts once the backup
    ''' work has finished.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Label2.ForeColor = Color.DarkGreen
        Label2.Text = "Done!"
        Clock_TMR.Enabled = True
        Timer1.Enabled = True
    End Sub

    Private Sub SetDailyTimer()
        Dim mNow_Time As Integer
        Dim mCheckoutTime As Integer

        ' Time of day is counted in minutes from midnight. For example, 18:00 gives 18*60 + 0 =
        ' 1080, which is the fixed threshold on the next line.
        mNow_Time = (Now.Hour * 60) + Now.Minute
        mCheckoutTime = 1080
        ' Before 18:00 nothing changes. From 18:00 on, the day is marked closed and the minute
        ' clock that posts day charges is enabled.
        If mNow_Time < mCheckoutTime Then 'wait for shootime to finished 
            Exit Sub
        Else
            CloseDailyDone = True
            'تفعيل الساعة تقبل 24 ساعة   20-6-2020
            Clock_TMR.Enabled = True
        End If
    End Sub

    Private Sub AddBookingDate()
        Dim lastdv_date As Date
        Dim checkouttime As Integer
        Dim mNow_Time As Integer
        Dim mCheckoutTime As Integer
        Dim rent As Decimal
        Dim factor As Short
        Dim price As Decimal
        Dim value0 As Decimal
        Dim vat As Decimal
        Dim amount33 As Decimal
        Dim lodgingTax As Decimal
        Dim dayTotal As Decimal
        Dim sqlstr As String
        Dim daySql As String

        ' Same minutes-from-midnight scale as the config value wh_checkouttime, so 16:20 compares
        ' as 980.
        mNow_Time = (Now.Hour * 60) + Now.Minute


        sqlstr = ""
        daySql = ""

        Try
            ' ExecuteReader needs Conn to be open already when this runs. All later work in this
            ' method sits inside this Using block.
            Using sqlCmd As New System.Data.SqlClient.SqlCommand("select checkedoutdate, wh_checkouttime  from config", Conn)
                Using dr As System.Data.SqlClient.SqlDataReader = sqlCmd.ExecuteReader()
                    ' If config has several rows, each one overwrites the values, so the last row
                    ' read wins.
                    While dr.Read
                        Dim isNull As Boolean
                        isNull = IsDBNull(dr("checkedoutdate"))
                        lastdv_date = IIf(isNull, DateValue(Now.AddDays(-1)), dr("checkedoutdate"))
                        checkouttime = dr("wh_checkouttime")
                    End While
                End Using


                mCheckoutTime = checkouttime 'by minutes (4pm 16:20)

                ' Charges are posted only once the current minute reaches the branch check-out
                ' minute. Before that, every tick does nothing.
                If mNow_Time >= mCheckoutTime Then

                    Dim ds As New DataTable
                    ' Picks non-hourly, still-open bookings on occupied apartments whose booking
                    ' date is today and whose booking time falls between 00:01 and 05:30 today.
                    Dim da As New SqlClient.SqlDataAdapter("select *, ap.a_name from h_bookings inner join h_apartment as ap ON ap.Booking_id=h_bookings.b_id where rental <> 'h' AND (B_date = CONVERT(VARCHAR(10), getdate(), 111))  AND ((B_DateTime > cast(cast(SYSDATETIME() as date) as datetime) + cast('00:01' as datetime))) AND ((B_DateTime < cast(cast(SYSDATETIME() as date) as datetime) + cast('05:30' as datetime))) AND BookingClosed=0 AND ap.a_status IN ('O') ", Conn)
                    Dim newdv_date As Date
                    ' The data adapter opens and closes Conn by itself if it is closed, so this
                    ' works whatever state the reader left.
                    da.Fill(ds)
                    If ds.Rows.Count > 0 Then
                        For x As Integer = 0 To ds.Rows.Count - 1
                            Dim da_b_bookings As New SqlClient.SqlDataAdapter("SELECT * FROM h_bookingdays WHERE b_id=" & ds(x)("b_id"), Conn)
                            Dim ds_b_bookings As New DataTable
                            da_b_bookings.Fill(ds_b_bookings)
                            ' Only a booking with exactly one posted day gets an extra row here,
                            ' stamped with today's date. Bookings with no days or with more are
                            ' left to the catch-up loop below.
                            If ds_b_bookings.Rows.Count = 1 Then

                                rent = ds(x)("rentalamount")
                                factor = 1
                                price = 0
                                value0 = 0
                                vat = 0
                                amount33 = 0
                                lodgingTax = 0
                                dayTotal = 0
                                ' The factor is always 1 in this method, so price equals rent.
                                price = rent * factor
                                ' With tax added on top and price 100: lodging tax is 2.5, and VAT
                                ' is 5% of 102.5, which is 5.125 and rounds to even as 5.12 when
                                ' gRounding is 2. The total is then 107.62.
                                If ds(x)("taxincluded") = 0 Then
                                    lodgingTax = Math.Round(Convert.ToDouble(price) * 2.5 / 100, gRounding)
                                    vat = Math.Round(((price + lodgingTax) * 5) / 100, gRounding)
                                    dayTotal = Math.Round(price + vat + lodgingTax, gRounding, MidpointRounding.ToEven)


                                Else
                                    ' With tax already included, the taxes are taken back out of
                                    ' the price. For price 105, VAT is 105 - 105*100/105 = 5.
                                    ' Lodging tax is then 100 - 100*100/102.5 ≈ 2.44, and the
                                    ' total stays at 105.
                                    vat = Math.Round(Convert.ToDouble(price) - (Convert.ToDouble(price) * (100 / (100 + 5))), gRounding)
                                    lodgingTax = Math.Round(Convert.ToDouble(price - vat) - (Convert.ToDouble(price - vat) * (100 / (100 + 2.5))), gRounding)
                                    dayTotal = price
                                End If

                                If ds(x)("rental") = "m" Then
                                    rent = rent / 30
                                    rent = RoundDown(rent, 2)
                                End If


                                Dim dayInsertCmd As New SqlClient.SqlCommand("insert into h_bookingdays (b_uploaded, dv_datetime, b_id, a_id, dv_date, dv_price, dv_lodgingtax, dv_vat, dv_total, bdUserName, wh_id) " &
                                                    " values(NULL ," &
                                                    "CURRENT_TIMESTAMP," &
                                                    ds(x)("b_id") & ", " &
                                                      ds(x)("apartmentid") & ", " &
                                                      "GETDATE(), " &
                                                  rent & ", " &
                                                    lodgingTax & ", " &
                                                    vat & ", " &
                                                    dayTotal & "," &
                                                    "@bdUserName" & "," &
                                                      gWh_ID &
                                                ")", Conn)
                                dayInsertCmd.Parameters.AddWithValue("@bdUserName", My.Settings.UserName)
                                ' This check reopens Conn if an earlier insert's Close left it
                                ' closed, so each insert in the loop can run.
                                If Conn.State = ConnectionState.Closed Then
                                    Conn.Open()

                                End If

                                ' A failed insert is silently ignored and skips the Close, so Conn
                                ' stays open for the next booking.
                                Try
                                    dayInsertCmd.ExecuteNonQuery()
                                    Conn.Close()
                                Catch ex As Exception

                                End Try

                            End If

                        Next
                    End If

                    ' Picks every open, non-hourly booking on an occupied apartment whose
                    ' paid-through date is earlier than today at the check-out minute. These are
                    ' the bookings that still need days posted.
                    sqlstr = "SELECT h_bookings.*, ap.a_name " & vbCrLf &
                             "FROM h_bookings " & vbCrLf &
                             "INNER JOIN h_apartment AS ap ON ap.Booking_id = h_bookings.b_id " & vbCrLf &
                             "WHERE h_bookings.rental <> 'h' " & vbCrLf &
                             "AND CONVERT(DATETIME, h_bookings.gtodate) < DATEADD(MINUTE, " & checkouttime & ", CONVERT(DATETIME, CONVERT(DATE, GETDATE()))) " & vbCrLf &
                             "AND h_bookings.bookingclosed = 0 " & vbCrLf &
                             "AND ap.a_status = 'O' " & vbCrLf &
                             "ORDER BY h_bookings.b_id"

                    Try
                        ' The day-one inserts above may have closed Conn, so it is reopened before
                        ' the reader is used.
                        If Conn.State = ConnectionState.Closed Then
                            Conn.Open()
                        End If
                        Using cmd1 As New SqlClient.SqlCommand(sqlstr, Conn)
                            Using ReadAgain As SqlClient.SqlDataReader = cmd1.ExecuteReader
                                If ReadAgain.HasRows = True Then
                                    While ReadAgain.Read
                                        Try
                                            ' The newest day already posted for the booking is the
                                            ' point from which missing days are added.
                                            daySql = "Select max(dv_date) as dvdate2 from h_bookingdays where b_id = " & ReadAgain("b_id")
                                            Dim lastDate As Date
                                            Using lastDateCmd As New SqlClient.SqlCommand(daySql, Conn)
                                                lastDate = lastDateCmd.ExecuteScalar
                                            End Using
                                            Dim dayOffset As Integer = 1
                                            rent = ReadAgain("rentalamount")
                                            factor = 1
                                            price = 0
                                            value0 = 0
                                            vat = 0
                                            amount33 = 0
                                            lodgingTax = 0
                                            dayTotal = 0
                                            ' Monthly bookings, under either of the two monthly
                                            ' codes, are charged a thirtieth of the monthly amount
                                            ' per day before taxes are worked out.
                                            If ReadAgain("rental") = "m" Or ReadAgain("rental") = "شهري" Then
                                                rent = rent / 30
                                                rent = RoundDown(rent, 2)
                                            End If
                                            price = rent * factor
                                            ' Same two tax formulas as the day-one posting above,
                                            ' applied here to the per-day rent.
                                            If ReadAgain("taxincluded") = 0 Then
                                                lodgingTax = Math.Round(Convert.ToDouble(price) * 2.5 / 100, gRounding)
                                                vat = Math.Round(((price + lodgingTax) * 5) / 100, gRounding)
                                                dayTotal = Math.Round(price + vat + lodgingTax, gRounding, MidpointRounding.ToEven)

                                            Else
                                                vat = Math.Round(Convert.ToDouble(price) - (Convert.ToDouble(price) * (100 / (100 + 5))), gRounding)
                                                lodgingTax = Math.Round(Convert.ToDouble(price - vat) - (Convert.ToDouble(price - vat) * (100 / (100 + 2.5))), gRounding)
                                                dayTotal = price
                                            End If
                                            If mNow_Time >= mCheckoutTime Then
                                                newdv_date = Now.Date
                                            Else
                                                newdv_date = Now.Date.AddDays(-1)
                                            End If
                                            ' Dates are compared without time of day. Example:
                                            ' last posted day the 10th and newdv_date the 12th
                                            ' gives offsets 1 and 2, so the 11th and 12th are
                                            ' inserted and the loop stops at offset 3.
                                            Do While CDate(DateAdd(DateInterval.Day, dayOffset, lastDate).ToShortDateString()) <= newdv_date
                                                daySql = "insert into h_bookingdays (b_uploaded, dv_datetime, b_id, a_id, dv_date, dv_price, dv_lodgingtax, dv_vat, dv_total, bdUserName, wh_id, floor_id) " &
                                                        " values(NULL, " &
                                                        "GETDATE()," &
                                                        ReadAgain("b_id") & ", " &
                                                          ReadAgain("apartmentid") & ", " &
                                                          "@dv_date , " &
                                                      rent & ", " &
                                                        lodgingTax & ", " &
                                                        vat & ", " &
                                                        dayTotal & "," &
                                                        "@bdUserName" & "," &
                                                          gWh_ID & "," &
                                                         "@floor_id)"
                                                Using cmd2 As New SqlClient.SqlCommand(daySql, Conn)
                                                    ' Each inserted row carries the missing day's date
                                                    ' from the offset, not today's date.
                                                    cmd2.Parameters.AddWithValue("@dv_date", SqlDbType.Date).Value = DateAdd(DateInterval.Day, dayOffset, lastDate)
                                                    ' Only the branch with this warehouse id stores
                                                    ' MyFloorID on the day row. Every other branch
                                                    ' stores 0.
                                                    If gWh_ID = 860 Then
                                                        cmd2.Parameters.AddWithValue("@floor_id", SqlDbType.Int).Value = MyFloorID.ToString
                                                    Else
                                                        cmd2.Parameters.AddWithValue("@floor_id", SqlDbType.Int).Value = 0
                                                    End If
                                                    cmd2.Parameters.AddWithValue("@bdUserName", My.Settings.UserName)

                                                    cmd2.ExecuteNonQuery()

                                                End Using
                                                ' This statement is only built here; it runs once
                                                ' after the loop. Example: gfromdate the 10th and
                                                ' today the 12th gives days = 3 and gtodate the
                                                ' 13th.
                                                daySql = "UPDATE h_bookings set  " &
                                          "days= datediff( DAY , gfromdate, convert( date, getdate())) " &
                                          " + 1, " &
                                          " gtodate = DateAdd(Day, 1,  Convert( Date, getdate())) " &
                                          " where b_id =  " & ReadAgain("b_id")
                                                ' The room balance is recalculated after each posted
                                                ' day, before the booking's days and gtodate are
                                                ' updated.
                                                FCalcRoomBalance(ReadAgain("b_id"))
                                                dayOffset += 1
                                            Loop


                                            ' If the loop posted no day, daySql still holds the
                                            ' SELECT max(dv_date) query, so this runs that SELECT
                                            ' and no booking is updated.
                                            Using cmd3 As New SqlClient.SqlCommand(daySql, Conn)
                                                cmd3.ExecuteNonQuery()
                                            End Using
                                        Catch ex4 As Exception
                                            ' An error on one booking is logged, and the reader
                                            ' moves on to the next booking.
                                            WriteLog("Main:AddBookingDate:1:" & ex4.Message())
                                        End Try

                                    End While

                                End If

                            End Using
                        End Using

                    Catch ex2 As Exception
                        WriteLog("Main:AddBookingDate:2:" & ex2.Message())
                    End Try

                Else
                    '0 date string for ALL customers
                End If
            End Using


        Catch ex As Exception
            WriteLog("Main:AddBookingDate:3:" & ex.Message())
        End Try

    End Sub

    ''' <summary>
    ''' Each minute while it runs (from the day's closing on: SetDailyTimer and BackgroundWorker1's
    ''' completion start it), the day charges of open bookings past the branch's check-out hour are
    ''' posted (AddBookingDate).
    ''' </summary>
    Private Sub Clock_TMR_Tick(sender As Object, e As EventArgs) Handles Clock_TMR.Tick
        AddBookingDate()
    End Sub

    ''' <summary>
    ''' Lets another user log in without restarting, then refreshes the user caption and the buttons
    ''' that depend on the new user's flags.
    ''' </summary>
    Private Sub btnOtherLogin_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOtherLogin.ItemClick
        If Not CheckNetConnection_Public() Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        SplashScreenManager2.ShowWaitForm()

        Try
            Dim frmX As New LoginForm
            SplashScreenManager2.CloseWaitForm()
            ' The global user name and flags read below are expected to have been updated by the
            ' login dialog.
            frmX.ShowDialog()

            UserName_LBL.Caption = gU_Name.ToString
            btnTarget.Enabled = (gFlag14 = 1)
            btnYawmia.Enabled = (gFlag4 = 1)
            ' Every item in this ribbon group is enabled or disabled together with btnYawmia.
            For Each link As DevExpress.XtraBars.BarItemLink In RibbonPageGroup8.ItemLinks : link.Item.Enabled = btnYawmia.Enabled : Next
            ' The caption only shows for users whose gFlag3 is 1, which is the same flag that
            ' makes btnTempRoom open its own form.
            If gFlag3 = 1 Then
                btnTempRoom.Caption = "فرع الواحة"
            Else
                btnTempRoom.Caption = ""
            End If

        Catch ex2 As Exception

        End Try


    End Sub

    Private Sub BarButtonItem3_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        DoIt()
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        If Not CheckNetConnection_Public() Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Both dialogs below open only after the connection check passes, and they are disposed
        ' when closed.
        Using frmX5 As New BankForm
            frmX5.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        If Not CheckNetConnection_Public() Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Using frmX As New ExpensesFRM
            frmX.ShowDialog()
        End Using
    End Sub

    Private Sub btnCancelRoom_Click(sender As Object, e As EventArgs) Handles btnCancelRoom.Click

        ' If the closed-state query fails, this stays False and checkout continues.
        Dim ifClosed As Boolean = False
        ' Integer storage rounds the decimal balance to even. For example, 0.4 becomes 0 and lets
        ' checkout go on, while 1.5 becomes 2 and blocks it.
        Dim balance As Integer

        If Not CheckNetConnection_Public() Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        SplashScreenManager2.ShowWaitForm()

        Try
            Using sqlCMD2 As New SqlClient.SqlCommand("select BookingClosed from h_bookings where b_id = " & bookingId.ToString, Conn)
                ifClosed = sqlCMD2.ExecuteScalar
            End Using
        Catch ex As Exception

        End Try

        ' An already-closed booking is not closed again. The data is refreshed so the grid stops
        ' showing it as occupied.
        If ifClosed Then
            SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show("الزبون ده سافر  ", "سافر ", MessageBoxButtons.OK)
            RefreshDataSet()
            Exit Sub
        End If
        balance = 0
        ' The stored balance is recalculated first, so the value read next includes any day
        ' charges just posted.
        FCalcRoomBalance(bookingId)
        Try
            Using sqlCMD2 As New SqlClient.SqlCommand("select b_calcbalance from h_bookings where b_id = " & bookingId.ToString, Conn)
                balance = sqlCMD2.ExecuteScalar
            End Using
        Catch ex As Exception

        End Try
        'CHECK IF BALANCE <> 0
        If balance > 0 Then
            SplashScreenManager2.CloseWaitForm()
            System.Threading.Thread.Sleep(200)
            XtraMessageBox.Show(IIf(gLang = "ar", "عفوا يجب تصفية حساب النزيل بمبلغ", "Balance Amount Must be NILL to proceed with checkout") & " (" & balance & ")" & "  ريـال")
            Exit Sub
        End If

        ' This flag stays True while the booking is being closed and is reset to False on both the
        ' success and the error path.
        isNewCancelOutside = True
        Dim myfrmConfirm = New frmConfirm
        myfrmConfirm.SendToBack()
        myfrmConfirm.Password_TXT.Focus()
        SplashScreenManager2.CloseWaitForm()
        System.Threading.Thread.Sleep(200)
        myfrmConfirm.ShowDialog()


        ' Checkout continues only if the confirmation form granted permission. Closing it any
        ' other way stops here.
        If Not myfrmConfirm.MyUserPrems Then
            Exit Sub
        End If

        Try
            ' The main form stays disabled while the close runs, and the catch block enables it
            ' again if anything throws.
            Me.Enabled = False
            SplashScreenManager2.ShowWaitForm()
            ' The booking form is never shown; it is used only to run its close-booking handler
            ' with this room's apartment, booking and customer ids.
            Dim frmX As New XtraForm1()
            frmX.ApartmentId = ApartmentId
            frmX.BookingId = bookingId
            frmX.PersonId = CustomerId

            frmX.CloseBookingButton_Click(Nothing, Nothing)
            RefreshDataSet()
            SetLang_Apartments(gLang)
            isNewCancelOutside = False
            SplashScreenManager2.CloseWaitForm()
            Me.Enabled = True
        Catch ex As Exception
            If SplashScreenManager2.IsSplashFormVisible Then
                SplashScreenManager2.CloseWaitForm()
            End If
            isNewCancelOutside = False
            Me.Enabled = True
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the number of rows the statement affected. If the command itself throws (an overflow
    ''' of the Int16 result included), the inner catch swallows it and 0 is returned; -1 comes back
    ''' only when the outer block fails.
    ''' </summary>
    Public Function ExecuteNonQuery2(ByVal pQ As String) As Int16

        Try
            Using dvcommand111 As New SqlClient.SqlCommand(pQ, Conn)
                Try
                    ExecuteNonQuery2 = dvcommand111.ExecuteNonQuery()
                Catch ex1 As Exception

                End Try
            End Using
        Catch ex As Exception
            ExecuteNonQuery2 = -1
        End Try

    End Function
End Class
