' Builds and filters the main form's room board. Apartments are loaded with their current booking,
' customer, type and a per-booking money summary into the shared gDataset table "Apartments",
' which is bound to GridControl1. Floor buttons are built in FlowLayoutPanel1 and filter that
' table by a_floorId. Tile and menu handlers store the chosen room in ApartmentId, which the
' colour and status handlers then read. Those handlers write to h_apartment and, except for
' C_Click, also change the cached row found through FindBypk. "Apartments" must already be filled
' by PopulateApartments or RefreshDataSet before the floor filter, FindBypk or the cached-row
' updates run, because they all reach that table by name.
Imports DevExpress.Utils.ToolTip
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Internal
Imports System.Drawing.Drawing2D

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Both branches run nearly the same query. With gLogin_id = 1 the dataset is emptied first.
    ''' The other branch fills into whatever Apartments table already exists and also groups by
    ''' x.b_id; that equals a.Booking_id on every joined row, so the grouping is unchanged.
    ''' </summary>
    Public Sub PopulateApartments(ByVal floorId As Integer, ByVal searchParam As String)

        Dim b_connection_closed As Boolean = False
        If gLogin_id = 1 Then
            gDataset.Clear()
            gDataset.Tables.Clear()

            Try
                Dim en_st As String = ""
                Dim en_name As String = ""
                ' The derived table x stacks per-booking sums. Column x holds money received
                ' (receipts positive, refunds negative) and Total holds booking-day charges;
                ' h_servicetrans adds no rows because of WHERE 1=0. Example: receipts 500, refunds
                ' 100, booking days 800 give TOT = 400, MyTOTAL = 800, NET = 400. A room with no
                ' booking, or a booking with no such rows, gets NULL in all three sums.
                en_st = "SELECT a.a_id, a.a_name, a.a_name_ar, a.a_floorId, a.a_price_dp, a.a_price_d, a.a_price_dm, a.a_price_m, a.a_price_mm, a.a_price_h, a.a_price_hm, a.a_price_daily, a.a_price_monthly, a.a_status, a.Booking_id, b.GToDate, atype.atype_name, b.fromdate,c.ch_name," &
                        " b.Customer_id, b.b_calcbalance, b.rental, b.GFromDate, b.Calendar, a.Roomcolor, a.atype_id, b.rental_n," &
                        " SUM(x.x) AS TOT, SUM(x.Total) AS MyTOTAL, SUM(x.Total) - SUM(x.x) AS NET" &
                        " FROM dbo.h_apartment AS a" &
                        " LEFT JOIN dbo.h_bookings AS b ON a.Booking_id = b.B_Id" &
                        " LEFT JOIN dbo.h_customer AS c ON b.Customer_id = c.ch_id" &
                        " LEFT JOIN dbo.h_apartmenttype AS atype ON a.atype_id = atype.atype_id" &
                        " LEFT JOIN (" &
                        "SELECT b_id, SUM(total_received) AS x, 0 AS Total FROM h_receipts GROUP BY b_id" &
                        " UNION ALL" &
                        " SELECT b_id, SUM(0 - total_received) AS x, 0 AS Total FROM h_refunds GROUP BY b_id" &
                        " UNION ALL" &
                        " SELECT b_id, 0 AS x, SUM(0 - netprice) AS Total FROM h_servicetrans WHERE 1=0 GROUP BY b_id" &
                        " UNION ALL" &
                        " SELECT b_id, 0 AS x, SUM(dv_price) AS Total FROM h_bookingdays GROUP BY b_id" &
                        ") AS x ON a.Booking_id = x.b_id" &
                        " WHERE (a.a_status IN ('O', 'C', 'V', 'M', 'T')) AND (a.a_active = 1) AND (a.a_active2 = 0)" &
                        " GROUP BY a.a_id, a.a_name, a.a_name_ar, a.a_floorId, a.a_price_dp, a.a_price_d, a.a_price_dm, a.a_price_m, a.a_price_mm, a.a_price_h, a.a_price_hm, a.a_price_daily, a.a_price_monthly, a.a_status, a.Booking_id, b.GToDate, atype.atype_name, b.fromdate,c.ch_name," &
                        " b.Customer_id, b.b_calcbalance, b.rental, b.GFromDate, b.Calendar, a.Roomcolor, a.atype_id, b.rental_n, a.show_order "

                ' show_order is listed in the GROUP BY, which is what allows ordering by it even
                ' though it is not selected.
                If gwh_oclock_name = 1 Then
                    en_name = "ORDER BY a_id"
                Else
                    en_name = "ORDER BY show_order"
                End If

                en_st = en_st & en_name
                adapter = New SqlClient.SqlDataAdapter(en_st, Conn)
                ' Fill opens and closes a closed connection by itself. Errors are dropped here, so
                ' after the clear above the Apartments table may not exist and the grid below is
                ' then bound to Nothing.
                adapter.Fill(gDataset, "Apartments")

            Catch ex As Exception

            End Try

            Try
                ' The connection is opened after the fill so later commands, such as status and
                ' colour updates, find it open.
                If Conn.State <> ConnectionState.Open Then
                    OpenConn()
                    b_connection_closed = True
                End If
            Catch ex As Exception

            End Try
            '----
            GridControl1.DataSource = gDataset.Tables("Apartments")
            SetLang_Apartments(gLang)
            '---------------------------------

        Else
            '2-----------------------------------------------------------------------
            Dim boardSql As String = ""
            Dim en_name As String = ""

            Try
                ' UNION ALL takes its column names from the first SELECT, so the unnamed third
                ' column of the h_bookingdays part still lands in Total and the h_refunds amounts
                ' in x. The summary arithmetic therefore matches the first branch.
                boardSql = "SELECT a.a_id, a.a_name, a.a_name_ar, a.a_floorId, a.a_price_dp, a.a_price_d, a.a_price_dm, a.a_price_m, a.a_price_mm, a.a_price_h, a.a_price_hm, a.a_price_daily, a.a_price_monthly, a.a_status, a.Booking_id, b.GToDate, atype.atype_name, b.fromdate,c.ch_name," &
                        " b.Customer_id, b.b_calcbalance, b.rental, b.GFromDate, b.Calendar, a.Roomcolor, a.atype_id, b.rental_n, x.b_id," &
                        " Sum(x.x) AS TOT, SUM(x.Total) AS MyTOTAL, SUM(x.Total) - Sum(x.x) AS NET" &
                " FROM dbo.h_apartment AS a" &
                " LEFT JOIN dbo.h_bookings AS b ON a.Booking_id = b.B_Id" &
                " LEFT JOIN dbo.h_customer AS c ON b.Customer_id = c.ch_id" &
                " LEFT JOIN dbo.h_apartmenttype AS atype ON a.atype_id = atype.atype_id" &
                " LEFT JOIN (" &
                          "SELECT b_id, SUM(total_received) AS x, 0 AS Total FROM h_receipts GROUP BY b_id" &
                          " UNION ALL" &
                          " SELECT b_id, SUM(0 - total_received) AS x, 0 FROM h_refunds GROUP BY b_id" &
                         " UNION ALL" &
                         " SELECT b_id, SUM(0 - netprice) AS x, 0 FROM h_servicetrans WHERE 1=0" &
                         " GROUP BY b_id" &
                         " UNION ALL" &
                         " SELECT b_id, 0, SUM(dv_price) AS v_total FROM h_bookingdays GROUP BY b_id" &
                ") AS x ON a.Booking_id = x.b_id" &
                " WHERE (a.a_status IN ('O', 'C', 'V', 'M', 'T')) AND (a.a_active = 1)" &
                " AND (a.a_active2 = 0)" &
                " GROUP BY a.a_id, a.a_name, a.a_name_ar, a.a_floorId, a.a_price_dp, a.a_price_d, a.a_price_dm, a.a_price_m, a.a_price_mm, a.a_price_h, a.a_price_hm, a.a_price_daily, a.a_price_monthly," &
                " a.a_status, a.Booking_id, b.GToDate, atype.atype_name, b.fromdate, c.ch_name, b.Customer_id, b.b_calcbalance, b.rental, b.GFromDate, b.Calendar, a.Roomcolor, a.atype_id, b.rental_n, x.b_id, a.show_order "

                If gwh_oclock_name = 1 Then
                    en_name = "ORDER BY a_id"
                Else
                    en_name = "ORDER BY show_order"
                End If

                boardSql = boardSql & en_name
                adapter = New SqlClient.SqlDataAdapter(boardSql, Conn)
                ' Without a prior clear, Fill adds to or refreshes the existing Apartments rows
                ' instead of replacing the table.
                adapter.Fill(gDataset, "Apartments")
            Catch ex As Exception

            End Try

            Try
                If Conn.State <> ConnectionState.Open Then
                    OpenConn()
                    b_connection_closed = True
                End If
            Catch ex As Exception

            End Try
            '----
            GridControl1.DataSource = gDataset.Tables("Apartments")
            SetLang_Apartments(gLang)

        End If

        ' The caption is an Arabic label followed by mHour in the short-time "t" format.
        CheckOutTime_LBL.Caption = "وقت الإغلاق اليومي" & Space(1) & mHour.ToString("t")

    End Sub
    ''' <summary>
    ''' Opens frmConnectionDBData modally and disposes it when the dialog closes.
    ''' </summary>
    Private Sub itemClick(ByVal sender As Object, ByVal e As TileItemEventArgs)
        Using frmConnectionDBData As New frmConnectionDBData
            frmConnectionDBData.ShowDialog()
        End Using
    End Sub
    Private Sub itemRight_Click(ByVal sender As Object, ByVal e As TileItemEventArgs)
        ' The tile's Tag holds the room id. Storing it in ApartmentId is what the colour and
        ' status handlers rely on to know which room to change.
        ApartmentId = CType(CType(sender, TileItem).Tag, Integer)
        MessageBox.Show(ApartmentId)
    End Sub

    ''' <summary>
    ''' The colour picked in ColorDialog1 becomes the right-clicked room's RoomColor (as HTML text,
    ''' a name or #RRGGBB), stored and shown on its tile; the default-colour item clears it.
    ''' </summary>
    Private Sub btnRoomColor_Click(sender As Object, e As EventArgs) Handles btnRoomColor.Click
        ' Cancelling the dialog leaves both the database and the board untouched.
        If ColorDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim roomColor As String = ColorTranslator.ToHtml(ColorDialog1.Color)
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Using command As New SqlClient.SqlCommand("UPDATE h_apartment SET RoomColor = @RoomColor WHERE a_id = @a_id", Conn)
                command.Parameters.AddWithValue("@RoomColor", roomColor)
                command.Parameters.AddWithValue("@a_id", ApartmentId)
                command.ExecuteNonQuery()
            End Using
            ' The cached row is updated only when it is present, so the tile shows the new colour
            ' after RefreshData without a full reload.
            If FindBypk(ApartmentId) Then gDataset.Tables("Apartments").Rows.Find(ApartmentId)("RoomColor") = roomColor
            TileView1.RefreshData()
        Catch ex As Exception
            ' The room id is used as the message box title so the failing room can be identified.
            MsgBox(ex.Message, MsgBoxStyle.Information, ApartmentId)
        End Try
    End Sub

    ''' <summary>
    ''' Clears a room's colour. The cached row is changed before the database, so the board loses
    ''' the colour even if the UPDATE below fails.
    ''' </summary>
    Private Sub btnDefaultColor_Click(sender As Object, e As EventArgs) Handles btnDefaultColor.Click
        Dim dataRow As DataRow
        If FindBypk(ApartmentId) = True Then
            dataRow = gDataset.Tables("Apartments").Rows.Find(ApartmentId)

            dataRow("RoomColor") = Nothing
        Else
            XtraMessageBox.Show("Boom")

        End If
        '-----------------------------------------------------
        Dim sQl As String
        ' ApartmentId is concatenated into the statement text rather than passed as a parameter.
        sQl = "UPDATE h_apartment SET RoomColor= NULL WHERE a_id=" & ApartmentId
        Try

            Dim command As New SqlClient.SqlCommand(sQl, Conn)
            If Conn.State <> ConnectionState.Open Then
                Conn.Open()
            End If
            command.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, ApartmentId)

        End Try

    End Sub
    ''' <summary>
    ''' Queries tblRoomColorByUser for the room. Each returned row sets TileViewColumn1's header
    ''' background to ColorDialog1's current colour; the row values themselves are not read, so only
    ''' whether any row exists matters.
    ''' </summary>
    Private Sub Color_elements(ByRef pApartmentID As Integer)
        Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
        Dim ds As DataSet = New DataSet
        Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT * FROM tblRoomColorByUser WHERE RoomID=" & pApartmentID, Conn)

        cmd.CommandType = CommandType.Text
        cmd.Parameters.Clear()
        da.SelectCommand = cmd

        Dim dt As New DataTable

        da.Fill(dt)
        Dim dataView As DataView
        dataView = New DataView(dt)
        Dim dataRowView As DataRowView
        Dim dataRow As DataRow
        For Each dataRowView In dataView
            dataRow = dataRowView.Row
            TileViewColumn1.AppearanceHeader.BackColor = ColorDialog1.Color
        Next dataRowView
    End Sub
    ''' <summary>
    ''' Sizes a FlowLayoutPanel to fit its controls in one row. SuspendLayout and ResumeLayout keep
    ''' the panel from laying out again while its width changes.
    ''' </summary>
    Public Shared Sub ReOrganise(ByVal panel As FlowLayoutPanel)
        Dim intWidth As Integer = 0
        Dim intHeight As Integer = 0
        Dim controlCount As Integer = 0
        Dim ctrl As Control = Nothing

        'IMPORTANT PART
        panel.SuspendLayout()

        'GETS CONTROLS COUNT
        controlCount = panel.Controls.Count

        'WIDTH OF A CONTROL TIMES THE CONTROLS COUNT
        For Each ctrl In panel.Controls()
            ' Each pass overwrites intWidth, so the result is the last control's width times the
            ' count. Example: five buttons with the last 40 wide give 200; an empty panel gives 0.
            intWidth = ctrl.Width * controlCount
        Next ctrl

        'ASSIGN
        panel.Width = intWidth

        'IMPORTANT PART
        panel.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Builds the floor bar: one leading button with Tag 0, then one button per h_floor row in
    ''' show_order order. All buttons go through btnFloorClicked, and the bar is sized afterwards by
    ''' ReOrganise.
    ''' </summary>
    Public Sub PopulateLeftBar()
        If gLogin_id = 1 Then
            ' Only this branch empties dtFloor first; the other fills on top of any rows already
            ' there.
            dtFloor.Rows.Clear()
            Try
                Dim b_connection_closed As Boolean = False
                Dim en_st As String = "SELECT floor_id, floor_name, floor_name_ar  FROM h_floor order by show_order"
                Dim adapter As New SqlClient.SqlDataAdapter(en_st, Conn)
                adapter.Fill(dtFloor)
                Dim dv As DataView = New DataView(dtFloor)

                If Conn.State = ConnectionState.Closed Then
                    Conn.Open()
                End If

                Dim simpleButtonL As New SimpleButton()

                If gWh_ID = 840 Then
                    simpleButtonL.Size = New Size(40, 24)
                Else
                    simpleButtonL.Size = New Size(40, 24)
                End If
                simpleButtonL.Font = New Font("Calibri", 10, FontStyle.Bold)
                simpleButtonL.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
                simpleButtonL.LookAndFeel.UseDefaultLookAndFeel = True
                ' Tag 0 is the "all floors" value, which btnFloorClicked treats as no filter.
                simpleButtonL.Tag = 0
                If gLang = "en" Then
                    simpleButtonL.Text = "*"
                ElseIf gLang = "ar" Then
                    simpleButtonL.Text = "*"
                End If

                AddHandler simpleButtonL.Click, AddressOf btnFloorClicked
                FlowLayoutPanel1.Controls.Add(simpleButtonL)

                ' Floor buttons keep floor_id in Tag so the click handler can filter on it. Their
                ' width is 90 only when gWh_ID is 104.
                For i As Integer = 0 To dtFloor.Rows.Count - 1
                    Dim simpleButton As New SimpleButton()

                    If gWh_ID = 104 Then
                        simpleButton.Size = New Size(90, 24)
                    Else
                        simpleButton.Size = New Size(40, 24)
                    End If

                    simpleButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
                    simpleButton.LookAndFeel.UseDefaultLookAndFeel = True
                    simpleButton.Appearance.Options.UseBackColor = True

                    ' With gLang "ar" the button shows floor_name; with any other value it shows
                    ' floor_name_ar.
                    If gLang = "ar" Then
                        simpleButton.Tag = dtFloor.Rows(i).Item("floor_id")
                        simpleButton.Text = dtFloor.Rows(i).Item("floor_name")
                    Else
                        simpleButton.Tag = dtFloor.Rows(i).Item("floor_id")
                        simpleButton.Text = dtFloor.Rows(i).Item("floor_name_ar")

                    End If
                    AddHandler simpleButton.Click, AddressOf btnFloorClicked
                    ' The focus handlers recolour every button in the panel, not only the focused
                    ' one.
                    AddHandler simpleButton.GotFocus, AddressOf simpleButton_G_GotFocus
                    AddHandler simpleButton.LostFocus, AddressOf simpleButton_L_LostFocus
                    FlowLayoutPanel1.Controls.Add(simpleButton)

                Next

            Catch ex As Exception

            End Try

        Else

            Try
                Dim b_connection_closed As Boolean = False
                Dim en_st As String = "SELECT floor_id, floor_name, floor_name_ar  FROM h_floor order by show_order"
                Dim adapter As New SqlClient.SqlDataAdapter(en_st, Conn)
                adapter.Fill(dtFloor)
                Dim dv As DataView = New DataView(dtFloor)

                If Conn.State = ConnectionState.Closed Then
                    Conn.Open()
                End If

                ' In this branch the leading button gets no explicit Size, so it keeps the
                ' SimpleButton default.
                Dim simpleButtonL As New SimpleButton()

                simpleButtonL.Font = New Font("Calibri", 10, FontStyle.Bold)
                simpleButtonL.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
                simpleButtonL.LookAndFeel.UseDefaultLookAndFeel = True
                simpleButtonL.Tag = 0
                If gLang = "en" Then
                    simpleButtonL.Text = "All Floors"
                ElseIf gLang = "ar" Then
                    simpleButtonL.Text = "*"
                End If

                AddHandler simpleButtonL.Click, AddressOf btnFloorClicked
                FlowLayoutPanel1.Controls.Add(simpleButtonL)

                For i As Integer = 0 To dtFloor.Rows.Count - 1
                    Dim simpleButton As New SimpleButton()

                    If gWh_ID = 104 Then
                        simpleButton.Size = New Size(90, 24)
                    Else
                        simpleButton.Size = New Size(40, 24)
                    End If

                    simpleButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
                    simpleButton.LookAndFeel.UseDefaultLookAndFeel = True
                    simpleButton.Appearance.Options.UseBackColor = True

                    If gLang = "ar" Then
                        simpleButton.Tag = dtFloor.Rows(i).Item("floor_id")
                        simpleButton.Text = dtFloor.Rows(i).Item("floor_name")
                    Else
                        simpleButton.Tag = dtFloor.Rows(i).Item("floor_id")
                        simpleButton.Text = dtFloor.Rows(i).Item("floor_name_ar")

                    End If
                    AddHandler simpleButton.Click, AddressOf btnFloorClicked
                    AddHandler simpleButton.GotFocus, AddressOf simpleButton_G_GotFocus
                    AddHandler simpleButton.LostFocus, AddressOf simpleButton_L_LostFocus
                    FlowLayoutPanel1.Controls.Add(simpleButton)

                Next

            Catch ex As Exception

            End Try
        End If
        ' Runs after the buttons are added so the width reflects them. If the floor query fails,
        ' only the buttons added so far are counted.
        ReOrganise(FlowLayoutPanel1)
    End Sub
    ''' <summary>
    ''' Filters the board to the clicked floor, showing a wait form for the duration.
    ''' </summary>
    Public Sub btnFloorClicked(ByVal sender As Object, ByVal e As EventArgs)
        Try

            SplashScreenManager2.ShowWaitForm()
            ' MyFloorID keeps the selected floor for other code that reads it.
            MyFloorID = CType(sender, SimpleButton).Tag
            If MyFloorID > 0 Then
                Dim ApartmentsView As DataView = New DataView(gDataset.Tables("Apartments"))

                ' Example: Tag 3 yields the filter "a_floorId=3". The grid is bound to a new view
                ' over the same table, so cached-row edits still show through it.
                ApartmentsView.RowFilter = "a_floorId=" & MyFloorID & ""
                GridControl1.DataSource = ApartmentsView
            Else
                GridControl1.DataSource = gDataset.Tables("Apartments")

            End If
            SetLang_Apartments(gLang)
            SplashScreenManager2.CloseWaitForm()

        Catch ex As Exception
            ' The wait form is closed on error only when it is visible, so a failure before
            ' ShowWaitForm does not call CloseWaitForm on nothing.
            If SplashScreenManager2.IsSplashFormVisible Then
                SplashScreenManager2.CloseWaitForm()
            End If
        End Try
    End Sub

    Private Sub simpleButton_L_LostFocus(sender As Object, e As EventArgs)
        ' The loop casts every control to SimpleButton, which holds because PopulateLeftBar adds
        ' only SimpleButtons to this panel.
        For Each ctrl As SimpleButton In FlowLayoutPanel1.Controls
            ctrl.Appearance.BackColor = Color.Blue
        Next
    End Sub
    Private Sub simpleButton_G_GotFocus(sender As Object, e As EventArgs)
        For Each ctrl As SimpleButton In FlowLayoutPanel1.Controls
            ctrl.Appearance.BackColor = Color.Red
        Next
    End Sub

    ''' <summary>
    ''' Reloads Apartments with the same query as the gLogin_id = 1 branch of PopulateApartments and
    ''' rebinds the grid.
    ''' </summary>
    Public Sub RefreshDataSet()
        If Conn.State <> ConnectionState.Open Then
            Conn.Open()
        End If
        '-------------------------------------
        Try
            Dim en_st As String = ""
            Dim en_name As String = ""
            en_st = "SELECT a.a_id, a.a_name, a.a_name_ar, a.a_floorId, a.a_price_dp, a.a_price_d, a.a_price_dm, a.a_price_m, a.a_price_mm, a.a_price_h, a.a_price_hm, a.a_price_daily, a.a_price_monthly, a.a_status, a.Booking_id, b.GToDate, atype.atype_name, b.fromdate,c.ch_name," &
                        " b.Customer_id, b.b_calcbalance, b.rental, b.GFromDate, b.Calendar, a.Roomcolor, a.atype_id, b.rental_n," &
                        " SUM(x.x) AS TOT, SUM(x.Total) AS MyTOTAL, SUM(x.Total) - SUM(x.x) AS NET" &
                        " FROM dbo.h_apartment AS a" &
                        " LEFT JOIN dbo.h_bookings AS b ON a.Booking_id = b.B_Id" &
                        " LEFT JOIN dbo.h_customer AS c ON b.Customer_id = c.ch_id" &
                        " LEFT JOIN dbo.h_apartmenttype AS atype ON a.atype_id = atype.atype_id" &
                        " LEFT JOIN (" &
                        "SELECT b_id, SUM(total_received) AS x, 0 AS Total FROM h_receipts GROUP BY b_id" &
                        " UNION ALL" &
                        " SELECT b_id, SUM(0 - total_received) AS x, 0 AS Total FROM h_refunds GROUP BY b_id" &
                        " UNION ALL" &
                        " SELECT b_id, 0 AS x, SUM(0 - netprice) AS Total FROM h_servicetrans WHERE 1=0 GROUP BY b_id" &
                        " UNION ALL" &
                        " SELECT b_id, 0 AS x, SUM(dv_price) AS Total FROM h_bookingdays GROUP BY b_id" &
                        ") AS x ON a.Booking_id = x.b_id" &
                        " WHERE (a.a_status IN ('O', 'C', 'V', 'M', 'T')) AND (a.a_active = 1) AND (a.a_active2 = 0)" &
                        " GROUP BY a.a_id, a.a_name, a.a_name_ar, a.a_floorId, a.a_price_dp, a.a_price_d, a.a_price_dm, a.a_price_m, a.a_price_mm, a.a_price_h, a.a_price_hm, a.a_price_daily, a.a_price_monthly, a.a_status, a.Booking_id, b.GToDate, atype.atype_name, b.fromdate,c.ch_name," &
                        " b.Customer_id, b.b_calcbalance, b.rental, b.GFromDate, b.Calendar, a.Roomcolor, a.atype_id, b.rental_n, a.show_order "

            If gwh_oclock_name = 1 Then
                en_name = "ORDER BY a_id"
            Else
                en_name = "ORDER BY show_order"
            End If

            en_st = en_st & en_name
            adapter = New SqlClient.SqlDataAdapter(en_st, Conn)
            ' The clear happens just before Fill, so a failing Fill leaves the dataset without an
            ' Apartments table. It also drops the primary key, which FindBypk sets again on its
            ' next call.
            gDataset.Clear()
            gDataset.Tables.Clear()
            adapter.Fill(gDataset, "Apartments")
            '------------------------------
            GridControl1.DataSource = gDataset.Tables("Apartments")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Holding Alt disposes and closes the form directly.
    ''' </summary>
    Public Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (Control.ModifierKeys And Keys.Alt) = Keys.Alt Then
            Me.Dispose()
            Me.Close()
        End If
        ' For grole_id 1, a Yes/No question decides: Yes kills the process, No cancels closing.
        ' Other roles close without asking.
        If grole_id = 1 Then
            Dim result As DialogResult = XtraMessageBox.Show("الخروج من البرنامج ؟", "خروج", MessageBoxButtons.YesNo, MessageBoxIcon.Question, DevExpress.Utils.DefaultBoolean.[True])
            If result = DialogResult.Yes Then
                Process.GetCurrentProcess.Kill()
                End
            Else
                e.Cancel = True
            End If
        End If
        ' Reset on every pass, including when closing was cancelled.
        isOpenedFirstTime = False
    End Sub

    ''' <summary>
    ''' Writes a new a_status for ApartmentId and sets b_uploaded to 0. The form is disabled and a
    ''' wait form shown until the write finishes. Errors are dropped, and the form is re-enabled
    ''' either way.
    ''' </summary>
    Private Sub ChangeStatus(pStatus As String)
        SplashScreenManager2.ShowWaitForm()
        Me.Enabled = False

        Dim sql As String

        Try
            ' The status is passed as a parameter, while the room id is concatenated into the
            ' text.
            sql = "update h_apartment set b_uploaded = 0,  a_status = @status where a_id  =   " & ApartmentId.ToString
            If Conn.State <> ConnectionState.Open Then
                OpenConn()

            End If
            Using cmd As New SqlClient.SqlCommand(sql, Conn)
                cmd.Parameters.AddWithValue("@status", pStatus)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception

        End Try
        SetLang_Apartments(gLang)
        SplashScreenManager2.CloseWaitForm()
        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' Unlike M, V and T, this handler leaves the cached row's status unchanged and only writes to
    ''' the database.
    ''' </summary>
    Private Sub C_Click(sender As Object, e As EventArgs) Handles C.Click
        ChangeStatus("C")
    End Sub
    ''' <summary>
    ''' Rows.Find needs a primary key, so a_id is made the key on each call. This keeps lookups
    ''' working after the dataset has been cleared and refilled. The id arrives as a String and is
    ''' converted to the column's type by Find.
    ''' </summary>
    Private Function FindBypk(pApartmentID As String) As Boolean

        Dim PrimaryKeyCoulmn(0) As DataColumn
        PrimaryKeyCoulmn(0) = gDataset.Tables("Apartments").Columns("a_id")
        gDataset.Tables("Apartments").PrimaryKey = PrimaryKeyCoulmn
        Dim row As DataRow = gDataset.Tables("Apartments").Rows.Find(pApartmentID)

        If row Is Nothing Then
            Return False
        Else

            Return True
        End If
    End Function
    ''' <summary>
    ''' Marks the room "M" in the cached row first, so the board changes at once, then writes it
    ''' through ChangeStatus. The write runs even when the room is not found locally.
    ''' </summary>
    Private Sub M_Click(sender As Object, e As EventArgs) Handles M.Click
        Dim dataRow As DataRow
        If FindBypk(ApartmentId) = True Then
            dataRow = gDataset.Tables("Apartments").Rows.Find(ApartmentId)

            dataRow("a_status") = "M"
        Else
            XtraMessageBox.Show("Boom")

        End If
        '-----------------------------------------------------
        ChangeStatus("M")
    End Sub

    ''' <summary>
    ''' Same sequence as M_Click with status "V": cached row first, then the database through
    ''' ChangeStatus.
    ''' </summary>
    Private Sub V_Click(sender As Object, e As EventArgs) Handles V.Click
        Dim dataRow As DataRow
        If FindBypk(ApartmentId) = True Then
            dataRow = gDataset.Tables("Apartments").Rows.Find(ApartmentId)

            dataRow("a_status") = "V"
        Else
            XtraMessageBox.Show("Boom")

        End If
        '-----------------------------------------------------
        ChangeStatus("V")
    End Sub

    ''' <summary>
    ''' Same sequence as M_Click with status "T": cached row first, then the database through
    ''' ChangeStatus.
    ''' </summary>
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        Dim dataRow As DataRow
        If FindBypk(ApartmentId) = True Then
            dataRow = gDataset.Tables("Apartments").Rows.Find(ApartmentId)

            dataRow("a_status") = "T"
        Else
            XtraMessageBox.Show("Boom")

        End If
        '-----------------------------------------------------
        ChangeStatus("T")
    End Sub

End Class
