''' <summary>
''' Shows the nightly rows of one booking in a grid and sums them into price, tax, total, received,
''' discount and net labels. Setting BookingID is what loads the form: its setter calls
''' PopulateDays, which runs a detail query for the grid and then a sum query for the labels.
''' TaxIncluded is read during that load, so it must be set before BookingID. In the grid,
''' CellBeginEdit records the price and remark and CellEndEdit compares against them. Save writes
''' every row back and Delete removes a row at once, and both set My.Settings.isdone.
''' </summary>
Public Class BookingDaysFRM

    ''' <summary>
    ''' Price and remark of the current row, recorded when editing begins, so CellEndEdit can tell
    ''' whether either one changed.
    ''' </summary>
    Dim MyPrice As Double
    Dim MyRemark As String
    Dim _BookingID As Integer
    ''' <summary>
    ''' رقم الحجز
    ''' </summary>
    Public Property BookingID() As Integer
        Get
            Return _BookingID
        End Get
        Set(ByVal value As Integer)
            _BookingID = value
            ' Assigning the ID loads the grid and labels straight away, using whatever TaxIncluded
            ' holds at that moment.
            PopulateDays()
        End Set
    End Property
    ''' <summary>
    ''' Read only when PopulateDays computes Total_LBL, so it has no effect if set after BookingID.
    ''' </summary>
    Dim _TaxIncluded As Boolean
    Public Property TaxIncluded() As Boolean
        Get
            Return _TaxIncluded
        End Get
        Set(ByVal value As Boolean)
            _TaxIncluded = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the query text for both queries in PopulateDays. RefreshBPaymentX declares its own
    ''' local mQ instead.
    ''' </summary>
    Dim mQ As String = ""

    Private Sub BookingDaysFRM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetLang(gLang)
        ' The Save button and column 16 are shown only when gFlag2 is 1. Column 16 lies past the
        ' sixteen values each row is filled with.
        Button1.Visible = (gFlag2 = 1)
        BDays_DGV.Columns(16).Visible = (gFlag2 = 1)
        Formatgrd(BDays_DGV)
    End Sub

    Private Sub SetLang(pLang As String)
        If (pLang = "ar") Then
            Me.Text = "أيام الحجز"
            CloseBPayment_BTN.Text = "خروج"
            Button1.Text = "حفظ"
            Net_LBL.Text = "الصافي"
        Else
            Me.Text = "Booking Days"
            CloseBPayment_BTN.Text = "Close"
            Button1.Text = "Save"
            Net_LBL.Text = "Net"
        End If
    End Sub

    Private Sub PopulateDays()
        Try
            Dim mVat As Decimal = 0.0

            Dim mDiscount As Decimal = 0.0

            ' Joins each night to its booking and apartment, sorted by date. The booking's
            ' discount repeats on every row.
            mQ = "select bd.dv_id, bd.b_id, bd.a_id, b.b_no, bd.dv_date, bd.dv_datetime, a.a_name, bd.dv_price, bd.dv_lodgingtax, bd.dv_vat, bd.dv_total, bd.dv_received, bd.dv_pending, bd.dv_approved, bd.dv_remarks, b.discount, bd.bdUserName from (h_bookingdays as bd  inner join h_bookings as b on b.b_id = bd.b_id) inner join h_apartment as a on bd.a_id = a.a_id where b.b_id = " & BookingID.ToString & " order by bd.dv_date "
            Dim i As Decimal = 0
            Dim j As Integer = 1
            Using mCMD As New SqlClient.SqlCommand(mQ, Conn)
                ' The connection is opened here only if it is closed. The second query below
                ' relies on it staying open.
                If Conn.State = ConnectionState.Closed Then Conn.Open()

                Using mReader As SqlClient.SqlDataReader = mCMD.ExecuteReader
                    While mReader.Read
                        ' The values are added by position, so their order must match the grid's
                        ' columns 0 to 15. Price, lodging tax and VAT are formatted with
                        ' gRounding, while total, received and pending use gRoundingShow.
                        BDays_DGV.Rows.Add(mReader("dv_id"), mReader("b_id"), mReader("a_id"), mReader("b_no"), mReader("dv_date"), mReader("dv_datetime"), mReader("a_name"), FormatNumber(mReader("dv_price"), gRounding), FormatNumber(mReader("dv_lodgingtax"), gRounding), FormatNumber(mReader("dv_vat"), gRounding), FormatNumber(mReader("dv_total"), gRoundingShow), FormatNumber(mReader("dv_received"), gRoundingShow), FormatNumber(mReader("dv_pending"), gRoundingShow), mReader("dv_approved"), mReader("dv_remarks"), mReader("bdUserName"))
                        ' Both values are rounded to gRoundingShow with banker's rounding before
                        ' they are compared. With two places, a total of 150.004 and a received of
                        ' 150 both become 150.00, so the cell turns green. A total of 150 with 120
                        ' received turns it pink.
                        If Math.Round(mReader("dv_total"), gRoundingShow, MidpointRounding.ToEven) = Math.Round(mReader("dv_received"), gRoundingShow, MidpointRounding.ToEven) Then
                            BDays_DGV.Rows(BDays_DGV.Rows.Count - 1).Cells("dv_received").Style.BackColor = Color.LightGreen
                        Else
                            BDays_DGV.Rows(BDays_DGV.Rows.Count - 1).Cells("dv_received").Style.BackColor = Color.LightPink
                        End If
                        ' Gold marks today's night. The comparison is with Now.Date, so a dv_date
                        ' that carries a time of day does not match.
                        If mReader("dv_date") = Now.Date Then
                            BDays_DGV.Rows(BDays_DGV.Rows.Count - 1).DefaultCellStyle.BackColor = Color.Gold
                        End If
                        ' Parsed with the invariant culture and Val, so a decimal point reads the
                        ' same in any locale. Each row overwrites the value, but every row carries
                        ' the same booking discount. With no rows it stays 0.
                        mDiscount = Val(Convert.ToString(mReader("discount"), System.Globalization.CultureInfo.InvariantCulture))
                        If (i <> mReader("dv_price")) Then
                            i = mReader("dv_price")
                            Try
                                If j > 1 Or j < 1 Then
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        j = j + 1
                    End While
                End Using
            End Using

            ' Hides the three id columns plus lodging tax, VAT and total (8 to 10), and also
            ' approved and pending by name.
            With BDays_DGV
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(10).Visible = False
                .Columns("dv_approved").Visible = False
                .Columns("dv_pending").Visible = False

                .Columns(3).Width = 80
                .Columns(4).Width = 80
                .Columns(5).Width = 180
                .Columns(6).Width = 55
                .Columns(7).Width = 70
                .Columns(8).Width = 80
                .Columns(9).Width = 80
                .Columns(10).Width = 75
                .Columns(11).Width = 100
                .Columns(12).Width = 70
                .Columns(13).Width = 50

                ' The Arabic branch also sets the yyyy/MM/dd format on dv_date. It leaves headers
                ' 8 to 10 unset, since those columns are hidden.
                If (gLang = "ar") Then
                    .Columns(3).HeaderText = "رقم العقد"
                    .Columns(4).HeaderText = "تاريخ اليوم"
                    .Columns("dv_date").DefaultCellStyle.Format = "yyyy/MM/dd"
                    .Columns(5).HeaderText = "تاريخ الإغلاق"
                    .Columns(6).HeaderText = "شقة"
                    .Columns(7).HeaderText = "مبلغ الايجار"
                    .Columns(11).HeaderText = "المبالغ المستلمة"
                    .Columns(12).HeaderText = "متاخرات"
                    .Columns(13).HeaderText = "Approved"
                    .Columns(14).HeaderText = "ملاحظات"
                    .Columns(15).HeaderText = "المستخدم"

                    Label7.Text = "السعر"
                    Label8.Text = "خصم"
                    Label9.Text = "رسوم الاشغال"
                    Label10.Text = "القيمة المضافة"
                    Label11.Text = "مجموع"
                    Label12.Text = "قبض"
                Else
                    .Columns(3).HeaderText = "Booking #"
                    .Columns(4).HeaderText = "Date"
                    .Columns(5).HeaderText = "Date"
                    .Columns(6).HeaderText = "Room"
                    .Columns(7).HeaderText = "Price"
                    .Columns(8).HeaderText = "Lodging Tax"
                    .Columns(9).HeaderText = "VAT"
                    .Columns(10).HeaderText = "Total"
                    .Columns(11).HeaderText = "Received"
                    .Columns(12).HeaderText = "Pending"
                    .Columns(13).HeaderText = "Approved"
                    .Columns(14).HeaderText = "Remarks"
                    .Columns(15).HeaderText = "Username"

                    Label7.Text = "Price"
                    Label8.Text = "Discount"
                    Label9.Text = "Lodging Tax"
                    Label10.Text = "VAT"
                    Label11.Text = "Total With Tax"
                    Label12.Text = "Received"
                End If
            End With

            ' Returns one row with the booking's sums over all nights. These feed the summary
            ' labels.
            mQ = " select sum(dv_price) as  v_price, " & _
                 "  sum(dv_lodgingtax) as v_lodgingtax, sum(dv_vat) as v_vat, " & _
                 "sum(dv_received) as v_received, " & _
                 " sum(dv_total) as v_total  " & _
                 "From h_bookingdays where b_id =" & BookingID.ToString


            Using mCMD As New SqlClient.SqlCommand(mQ, Conn)

                Using mReader As SqlClient.SqlDataReader = mCMD.ExecuteReader
                    While mReader.Read

                        ' mPriceNoTax is the summed price after being formatted and converted back
                        ' to Decimal. Price_LBL shows price minus lodging tax minus VAT, so 1000,
                        ' 50 and 150 show 800.
                        Dim mPriceNoTax As Decimal = FormatNumber(mReader("v_price"), gRoundingShow)
                        Price_LBL.Text = FormatNumber(mReader("v_price") - mReader("v_lodgingtax") - mReader("v_vat"), gRoundingShow)

                        Dim mLodgingTax As Double = mReader("v_lodgingtax")

                        ' The lodging tax is shifted by gRoundingAdjustment and then rounded to a
                        ' fixed 2 places, not to gRoundingShow.
                        mLodgingTax = Math.Round(mLodgingTax + gRoundingAdjustment, 2, MidpointRounding.ToEven)

                        LodgingTax_LBL.Text = mLodgingTax

                        Dim mVatX As Decimal = Math.Round(mReader("v_vat"), gRoundingShow, MidpointRounding.ToEven)
                        Vat_LBL.Text = mVatX
                        Dim mTotalTax As Decimal = 0.0
                        ' If tax is not included, the total is the summed price minus lodging tax
                        ' plus VAT. If it is included, the total is the summed price alone. With
                        ' 1000, 50 and 150, that gives 1100 or 1000.
                        If Not TaxIncluded Then
                            mTotalTax = mPriceNoTax - mLodgingTax + mVatX
                        Else
                            mTotalTax = mPriceNoTax
                        End If

                        Dim mReceived As Decimal = Math.Round(mReader("v_received"), gRoundingShow)
                        ' The discount comes from the booking, so it is subtracted once, not per
                        ' night. A total of 1100 with 600 received and 100 discount gives a net of
                        ' 400.
                        Dim mNet As Decimal = mTotalTax - mReceived - mDiscount
                        Total_LBL.Text = mTotalTax
                        Received_LBL.Text = mReceived
                        Discount_LBL.Text = mDiscount
                        NetV_LBL.Text = mNet

                    End While

                End Using
            End Using
        Catch ex As Exception
            ' Errors are only logged. Any labels not yet reached keep their previous text.
            WriteLog(ex.Message)
        End Try

    End Sub

    Private Sub CloseBPayment_BTN_Click(sender As Object, e As EventArgs) Handles CloseBPayment_BTN.Click
        Me.Close()
    End Sub

    Private Sub RefreshBPayment_BTN_Click(sender As Object, e As EventArgs) Handles RefreshBPayment_BTN.Click
        ' Passes the booking ID to SetDayValuePayment. The grid and labels are not reloaded here.
        SetDayValuePayment(BookingID)
    End Sub

    ''' <summary>
    ''' Spreads the booking's net payments over its nights in date order, filling each night's total
    ''' before moving to the next.
    ''' </summary>
    Private Sub RefreshBPaymentX(pBookingID As Long)
        Try
            Dim mQ = "select ifnull(sum(total_received)) as amt " & _
                      "from h_receipts where b_id = " & BookingID

            mQ = "SELECT iif(isnull(amt) = -1, 0, amt) as amt " & _
                 " FROM ( " & mQ & " ) as x "

            ' This third text replaces the two before it. It adds up receipts, subtracts refunds
            ' through the union, and the outer iif turns a null sum into 0.
            mQ = " SELECT iif(isnull(amt) = -1, 0, amt) as x  FROM  (     select sum(amt) as amt     from (           SELECT       sum(total_received)  as amt             FROM h_receipts where b_id = " & BookingID & _
                 "           union all            SELECT       sum(0-total_received)  as amt             FROM h_refunds where b_id = " & BookingID & _
                 "         )  ) as x  "

            Dim mPaid As Decimal = 0.0
            Using mCMD As New SqlClient.SqlCommand(mQ, Conn)
                ' ExecuteScalar is run without an open check, so Conn must already be open.
                mPaid = mCMD.ExecuteScalar
            End Using
            Dim mExtraPayment As Decimal = mPaid

            Dim mNights As Integer = 0
            ' Reads the earliest from date and latest to date of the booking and counts the days
            ' between them.
            mQ = "select min(gfromdate) as gfromdate, max(gtodate) as gtodate from h_bookings where b_id=" & pBookingID.ToString
            Dim mFDate As Date
            Using mCMD2 As New SqlClient.SqlCommand(mQ, Conn)
                Using mDW As SqlClient.SqlDataReader = mCMD2.ExecuteReader
                    While mDW.Read
                        mFDate = mDW("gfromdate")
                        mNights = DateDiff(DateInterval.Day, mFDate, mDW("GToDate"))
                    End While
                End Using
            End Using
            ' Every night is first reset to 0 received, so nights the payment does not reach end
            ' at zero.
            Using mCMD3 As New SqlClient.SqlCommand("update h_bookingdays set dv_received = 0 where b_id=" & pBookingID, Conn)

                mCMD3.ExecuteNonQuery()
            End Using

            Dim mUpdateSql As String = ""
            Dim mDayReceived As Object
            Using mCMD As New SqlClient.SqlCommand("select * from h_bookingdays where b_id = " & pBookingID.ToString & " order by dv_date ", Conn)

                Using mDW As SqlClient.SqlDataReader = mCMD.ExecuteReader
                    While mDW.Read
                        ' Greedy allocation: paying 250 over nights of 100 gives 100, 100 and 50,
                        ' and the loop then exits at the fourth night. A zero or negative amount
                        ' allocates nothing.
                        If mExtraPayment > 0 Then
                            If mExtraPayment >= mDW("dv_total") Then
                                mUpdateSql = "update h_bookingdays set dv_received = @received where dv_id = @id"
                                mDayReceived = mDW("dv_total")
                                mExtraPayment = mExtraPayment - mDW("dv_total")
                            Else
                                mUpdateSql = "update h_bookingdays set dv_received = @received where dv_id = @id"
                                mDayReceived = mExtraPayment
                                mExtraPayment = 0.0
                            End If

                            Using mCmd2 As New SqlClient.SqlCommand(mUpdateSql, Conn)
                                mCmd2.Parameters.AddWithValue("@received", mDayReceived)
                                mCmd2.Parameters.AddWithValue("@id", mDW("dv_id"))
                                mCmd2.ExecuteNonQuery()
                            End Using
                        Else
                            Exit While
                        End If
                    End While
                End Using
            End Using

        Catch ex As Exception

        End Try
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            ' Commits any cell still being edited, so its value is in the row before the rows are
            ' read.
            BDays_DGV.EndEdit()
            For i As Integer = 0 To BDays_DGV.Rows.Count - 1
                ' Writes each grid row back by dv_id, with the price, tax, VAT, total, received,
                ' remark and LoginName values the grid now holds.
                UpdateRowIn_h_bookingdays(BDays_DGV.Rows(i).Cells("dv_price").Value, BDays_DGV.Rows(i).Cells("dv_lodgingtax").Value, BDays_DGV.Rows(i).Cells("dv_vat").Value, BDays_DGV.Rows(i).Cells("dv_total").Value, BDays_DGV.Rows(i).Cells("dv_received").Value, BDays_DGV.Rows(i).Cells("dv_remarks").Value.ToString, BDays_DGV.Rows(i).Cells("LoginName").Value.ToString, BDays_DGV.Rows(i).Cells("dv_id").Value)
            Next
            MsgBox("تم الحفظ بنجاح")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Reached after either message, so the flag is set and the form closes even when a row
        ' failed.
        My.Settings.isdone = True
        Me.Close()
    End Sub

    Private Sub BDays_DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles BDays_DGV.CellContentClick
        ' Acts only when the current cell is in the Delete column. The row is deleted in the
        ' database right away, without any confirmation.
        If BDays_DGV.CurrentCell.ColumnIndex = BDays_DGV.Columns("Delete").Index Then
            Try

                Dim DeleteCMD As New SqlClient.SqlCommand("DELETE  FROM h_bookingdays WHERE dv_id=@dv_id", Conn)
                DeleteCMD.Parameters.AddWithValue("@dv_id", BDays_DGV.CurrentRow.Cells("dv_id").Value)
                If Conn.State = ConnectionState.Closed Then Conn.Open()
                DeleteCMD.ExecuteNonQuery()
                Conn.Close()
                ' The grid row is removed only after ExecuteNonQuery succeeds. A failure reaches
                ' the catch with the row still shown.
                BDays_DGV.Rows.RemoveAt(e.RowIndex)
                My.Settings.isdone = True
            Catch ex As Exception
                MsgBox("خطأ في الحذف")
            End Try
        End If
    End Sub

    Private Sub BDays_DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles BDays_DGV.CellEndEdit
        Try
            If BDays_DGV.CurrentRow IsNot Nothing Then
                ' Reacts only when the current row's price or remark cell is selected, and only if
                ' either differs from the values recorded at edit start.
                If (BDays_DGV.CurrentRow.Cells("dv_price").Selected) Or (BDays_DGV.CurrentRow.Cells("dv_remarks").Selected) Then
                    If (Not IsNumeric(BDays_DGV.CurrentRow.Cells("dv_price").Value) OrElse CDbl(BDays_DGV.CurrentRow.Cells("dv_price").Value) <> MyPrice) Or (BDays_DGV.CurrentRow.Cells("dv_remarks").Value.ToString <> MyRemark) Then
                        If IsNumeric(BDays_DGV.CurrentRow.Cells("dv_price").Value) Then
                            ' A valid number is stored back as N2 text, so 75 becomes "75.00". A
                            ' non-number shows a message and is replaced with "0.00".
                            BDays_DGV.CurrentRow.Cells("dv_price").Value = CDbl(BDays_DGV.CurrentRow.Cells("dv_price").Value).ToString("N2")
                        Else
                            MsgBox("قيمة غير مقبولة")
                            BDays_DGV.CurrentRow.Cells("dv_price").Value = "0.00"
                        End If
                        ' A night whose price is edited gets total and received equal to the new price. The
                        ' lodging tax and VAT cells keep their loaded values.
                        If CDbl(BDays_DGV.CurrentRow.Cells("dv_price").Value) <> MyPrice Then
                            BDays_DGV.CurrentRow.Cells("dv_total").Value = BDays_DGV.CurrentRow.Cells("dv_price").Value
                            BDays_DGV.CurrentRow.Cells("dv_received").Value = BDays_DGV.CurrentRow.Cells("dv_price").Value
                        End If
                        ' Any change to the price or remark stamps the row with the current user
                        ' name.
                        BDays_DGV.CurrentRow.Cells("LoginName").Value = My.Settings.UserName
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub BDays_DGV_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles BDays_DGV.CellLeave
        ' Ending the edit on leave makes CellEndEdit run as soon as the user moves off a cell.
        BDays_DGV.EndEdit()
    End Sub
    Private Sub BDays_DGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles BDays_DGV.CellBeginEdit
        ' The recorded price is converted from the cell text to Double. A null remark becomes its
        ' ToString text.
        MyPrice = BDays_DGV.CurrentRow.Cells("dv_price").Value.ToString
        MyRemark = BDays_DGV.CurrentRow.Cells("dv_remarks").Value.ToString

    End Sub

End Class
