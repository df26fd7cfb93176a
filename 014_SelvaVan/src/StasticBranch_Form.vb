' Shows yearly booking and income statistics in three drill-down levels: year, apartment type,
' then apartment. A year button clears both panels, hides the grid and runs an aggregate query
' that adds one circular button per apartment type to FlowLayoutPanel1, each with a badge.
' Clicking a type button fills FlowLayoutPanel2 with one button per apartment name of that type.
' Clicking an apartment button loads its receipts and refunds for that year into GridControl1 and
' shows the grid. Each click handler keeps the selected year in its closure. All queries use the
' shared Conn, which only ExecuteQuery opens, so the deeper levels rely on a year having been
' chosen first.
Imports System.Data.SqlClient
Imports Guna.UI2.WinForms
Public Class StasticBranch_Form

    Private Sub StasticBranch_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Handles the six year buttons. The year is parsed from the button's own text, so each caption
    ''' must be a plain integer such as "2023"; otherwise Integer.Parse throws a FormatException
    ''' before anything is queried.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs) Handles btnYear2024.Click, btnYear2023.Click, btnYear2022.Click, btnYear2021.Click, btnYear2020.Click, btnYear2019.Click
        ' Children are disposed before the collections are cleared, because Controls.Clear only
        ' detaches controls and would leave them and their badge components undisposed.
        DisposeChildren(FlowLayoutPanel1)
        DisposeChildren(FlowLayoutPanel2)
        FlowLayoutPanel1.Controls.Clear()
        FlowLayoutPanel2.Controls.Clear()
        ' The grid holds data for an apartment from the previous selection. It becomes visible
        ' again only through ApplyAdvancedView_Room when an apartment button is clicked.
        GridControl1.Visible = False
        ' All six handled buttons must be Guna2CircleButton, or this cast throws
        ' InvalidCastException.
        Dim selectedButton = CType(sender, Guna.UI2.WinForms.Guna2CircleButton)
        Dim selectedYear As Integer = Integer.Parse(selectedButton.Text)
        ExecuteQuery(selectedYear)
        ' The highlight is applied only after the query succeeds; if ExecuteQuery throws, the year
        ' buttons keep their previous colours.
        ApplyAdvancedView(selectedButton)
    End Sub

    ''' <summary>
    ''' Disposes the child controls of a panel together with any component kept in their Tag.
    ''' </summary>
    Private Sub DisposeChildren(panel As Control)
        ' Walks the collection backwards because disposing a control removes it from its parent's
        ' Controls, which would shift the later indexes in a forward loop.
        For i As Integer = panel.Controls.Count - 1 To 0 Step -1
            Dim ctrl As Control = panel.Controls(i)
            ' In the type buttons, the Tag holds the Guna2NotificationPaint created in
            ' ExecuteQuery. It is not a child control, so it is disposed here explicitly when it
            ' implements IDisposable. An empty or non-disposable Tag makes TryCast return Nothing,
            ' and the ?. skips the call.
            TryCast(ctrl.Tag, IDisposable)?.Dispose()
            ctrl.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Chosen by overload resolution when the argument is typed as Guna2CircleButton, as in
    ''' Button_Click; the lambda in ExecuteQuery passes sender As Object and so reaches the Object
    ''' overload instead. Every other circle button in PanelControl2 goes back to blue with regular
    ''' white text, and the selected one turns orange and bold.
    ''' </summary>
    Private Sub ApplyAdvancedView(selectedButton As Guna.UI2.WinForms.Guna2CircleButton)
        For Each ctrl As Control In PanelControl2.Controls
            If TypeOf ctrl Is Guna.UI2.WinForms.Guna2CircleButton AndAlso ctrl IsNot selectedButton Then
                Dim button As Guna.UI2.WinForms.Guna2CircleButton = CType(ctrl, Guna.UI2.WinForms.Guna2CircleButton)
                button.FillColor = Color.FromArgb(94, 148, 255) ' Change to your desired default color
                button.Font = New Font(button.Font, FontStyle.Regular)
                button.ForeColor = Color.White ' Change to your desired default ForeColor
            End If
        Next

        ' Apply the clicked button's design and color
        selectedButton.FillColor = Color.FromArgb(255, 128, 0) ' Change to your desired clicked color
        ' The selected button's ForeColor is not set here, so it keeps whatever colour it already
        ' had.
        selectedButton.Font = New Font(selectedButton.Font, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Highlights an apartment-type button in FlowLayoutPanel1 and hides the grid, since a new type
    ''' makes any shown apartment details stale. The argument must be a Guna2CircleButton, or the
    ''' cast below throws.
    ''' </summary>
    Private Sub ApplyAdvancedView(button As Object)
        GridControl1.Visible = False
        For Each ctrl As Control In FlowLayoutPanel1.Controls
            If TypeOf ctrl Is Guna2CircleButton AndAlso ctrl IsNot button Then
                Dim btn As Guna2CircleButton = CType(ctrl, Guna2CircleButton)
                btn.FillColor = Color.FromArgb(94, 148, 255) ' Change to your desired default color
                btn.Font = New Font(btn.Font, FontStyle.Regular)
            End If
        Next

        Dim btnC As Guna2CircleButton = CType(button, Guna2CircleButton)
        btnC.FillColor = Color.FromArgb(255, 128, 0) ' Change to your desired clicked color
        btnC.Font = New Font(btnC.Font, FontStyle.Bold)

    End Sub
    ''' <summary>
    ''' Counterpart for the rectangular apartment buttons in FlowLayoutPanel2. It only touches
    ''' Guna2Button children and shows the grid that ShowReceiptsAndRefunds has just filled.
    ''' </summary>
    Private Sub ApplyAdvancedView_Room(button As Object)
        GridControl1.Visible = True
        For Each ctrl As Control In FlowLayoutPanel2.Controls
            If TypeOf ctrl Is Guna2Button AndAlso ctrl IsNot button Then
                Dim btn As Guna2Button = CType(ctrl, Guna2Button)
                btn.FillColor = Color.FromArgb(94, 148, 255) ' Change to your desired default color
                btn.Font = New Font(btn.Font, FontStyle.Regular)
            End If
        Next

        Dim btnC As Guna2Button = CType(button, Guna2Button)
        btnC.FillColor = Color.FromArgb(255, 128, 0) ' Change to your desired clicked color
        btnC.Font = New Font(btnC.Font, FontStyle.Bold)

    End Sub

    ''' <summary>
    ''' Opens the shared connection if needed and builds one button per apartment type. The
    ''' connection is left open afterwards for DisplayRooms and ShowReceiptsAndRefunds.
    ''' </summary>
    Private Sub ExecuteQuery(selectedYear As Integer)
        If Conn.State <> ConnectionState.Open Then
            Conn.Open()
        End If

        ' Only types with at least one booking appear, because of the inner join to h_bookings.
        ' Receipts are grouped per booking with their earliest start and latest end, then prorated
        ' by days into the selected year. Example: 620 received from 2023-12-01 to 2024-01-31
        ' gives 620 × 30 / 61 for 2023. The year's refunds are then subtracted. The badge count
        ' covers active apartments only and falls back to 0 through COALESCE.
        Dim query As String = "SELECT 
    atype.atype_id,
    atype.atype_name,
    COALESCE(atype_count.count_per_atype, 0) AS count_per_atype,
    COUNT(CASE WHEN YEAR(b.B_date) = @SelectedYear THEN 1 END) AS booking_count,
    SUM(CASE 
            WHEN YEAR(r.receipt_fromdate) = @SelectedYear AND YEAR(r.receipt_todate) = @SelectedYear THEN r.total_received 
            WHEN YEAR(r.receipt_fromdate) = @SelectedYear AND YEAR(r.receipt_todate) <> @SelectedYear THEN 
                r.total_received * DATEDIFF(day, r.receipt_fromdate, CAST(CAST(@SelectedYear AS VARCHAR(4)) + '-12-31' AS datetime)) / DATEDIFF(day, r.receipt_fromdate, r.receipt_todate)
            WHEN YEAR(r.receipt_fromdate) <> @SelectedYear AND YEAR(r.receipt_todate) = @SelectedYear THEN 
                r.total_received * DATEDIFF(day, CAST(CAST(@SelectedYear AS VARCHAR(4)) + '-01-01' AS DATETIME), r.receipt_todate) / DATEDIFF(day, r.receipt_fromdate, r.receipt_todate)
            ELSE 0 
        END) 
        - SUM(COALESCE(rr.total_received, 0)) AS total_amount_paid
FROM 
    dbo.h_apartment AS a
INNER JOIN 
    dbo.h_apartmenttype AS atype ON a.atype_id = atype.atype_id
INNER JOIN 
    dbo.h_bookings AS b ON a.a_id = b.ApartmentId
LEFT JOIN 
    (SELECT b_id, SUM(total_received) AS total_received, MIN(receipt_fromdate) AS receipt_fromdate, MAX(receipt_todate) AS receipt_todate FROM h_receipts WHERE YEAR(receipt_fromdate) = @SelectedYear OR YEAR(receipt_todate) = @SelectedYear GROUP BY b_id) AS r ON b.B_Id = r.b_id AND YEAR(r.receipt_fromdate) <= @SelectedYear AND YEAR(r.receipt_todate) >= @SelectedYear
LEFT JOIN 
    (SELECT b_id, SUM(total_received) AS total_received FROM h_refunds WHERE YEAR(Receipt_date) = @SelectedYear GROUP BY b_id) AS rr ON b.B_Id = rr.b_id
LEFT JOIN 
    (SELECT 
         atype_id, 
         COUNT(*) AS count_per_atype 
     FROM 
         h_apartment 
     WHERE 
         a_active = 1 
     GROUP BY 
         atype_id) AS atype_count ON atype.atype_id = atype_count.atype_id
GROUP BY 
    atype.atype_id, atype.atype_name, atype_count.count_per_atype;
"

        ' Create a SqlCommand object and execute the query
        Using command As New SqlCommand(query, Conn)
            ' Specify the selected year as a parameter
            command.Parameters.AddWithValue("@SelectedYear", selectedYear)

            ' Execute the DataReader
            Dim reader As SqlDataReader = command.ExecuteReader()

            ' Read each apartment type
            While reader.Read()
                ' Columns are read by name, so the order of the SELECT list does not matter here.
                ' Both SUM terms are non-null for every grouped row, so Convert.ToDecimal receives
                ' a number.
                Dim apartmentTypeName As String = reader("atype_name").ToString()
                Dim AtypeCount As Integer = Convert.ToInt32(reader("count_per_atype"))
                Dim bookingCount As Integer = Convert.ToInt32(reader("booking_count"))
                Dim totalAmountPaid As Decimal = Convert.ToDecimal(reader("total_amount_paid"))
                Dim apartmentTypeId As Integer = Convert.ToInt32(reader("atype_id"))

                ' Create a button for each apartment type with displayed data
                Dim apartmentTypeButton As New Guna2CircleButton()

                ' The "0,0.00" format gives group separators, two decimals and at least two
                ' integer digits: 1234.5 shows as "1,234.50" and 5 as "05.00". Separators follow
                ' the current culture.
                apartmentTypeButton.Text = $"{apartmentTypeName}{Environment.NewLine}Bookings: {bookingCount}{Environment.NewLine}Amount: {totalAmountPaid:0,0.00}{Environment.NewLine} ر.س"

                apartmentTypeButton.Size = New System.Drawing.Size(150, 150)
                apartmentTypeButton.TextAlign = ContentAlignment.MiddleCenter
                ' Each button's handler keeps the type id from its own row, together with the
                ' year. It highlights first and then replaces the apartment buttons.
                AddHandler apartmentTypeButton.Click, Sub(sender, e)
                                                          ApplyAdvancedView(sender)
                                                          DisplayRooms(apartmentTypeId, selectedYear)
                                                      End Sub

                ' The badge shows the active-apartment count for the type. It is kept in Tag so
                ' that DisposeChildren can release it together with the button.
                Dim notification As New Guna2NotificationPaint()
                notification.TargetControl = apartmentTypeButton
                notification.Alignment = CType(9, Guna.UI2.WinForms.Enums.CustomContentAlignment)
                notification.Offset = New Point(2, 5)
                notification.Text = AtypeCount.ToString()
                notification.FillColor = Color.FromArgb(255, 128, 0) 'COLOR ORANGE
                apartmentTypeButton.Tag = notification

                FlowLayoutPanel1.Controls.Add(apartmentTypeButton)
            End While

            ' Close the DataReader
            reader.Close()
        End Using

        ' Layout is reapplied on every year selection: a single right-to-left row that sizes
        ' itself, with the scroll bars' maximums zeroed and disabled.
        FlowLayoutPanel1.WrapContents = False
        FlowLayoutPanel1.AutoScroll = True
        FlowLayoutPanel1.Dock = DockStyle.Fill
        FlowLayoutPanel1.FlowDirection = FlowDirection.RightToLeft
        FlowLayoutPanel1.HorizontalScroll.Maximum = 0
        FlowLayoutPanel1.HorizontalScroll.Enabled = False
        FlowLayoutPanel1.VerticalScroll.Maximum = 0
        FlowLayoutPanel1.VerticalScroll.Enabled = False
        FlowLayoutPanel1.ScrollControlIntoView(PanelControl1)
        FlowLayoutPanel1.Anchor = AnchorStyles.Left Or
                                 AnchorStyles.Top Or
                                 AnchorStyles.Bottom Or
                                 AnchorStyles.Right
        FlowLayoutPanel1.Padding = New Padding(0, 0, 0, 0)
        FlowLayoutPanel1.Margin = New Padding(0, 0, 0, 0)
        FlowLayoutPanel1.AutoSize = True
    End Sub

    ''' <summary>
    ''' Rebuilds FlowLayoutPanel2 for one type and year. The query groups by a_name, so apartments
    ''' of the type sharing a name merge into one button, and apartments without receipts still
    ''' appear through the left joins. Rows are ordered by prorated income, highest first. Column 4
    ''' is that income minus the year's refunds for apartments of that name and type.
    ''' </summary>
    Private Sub DisplayRooms(atypeId As Integer, selectedYear As Integer)
        DisposeChildren(FlowLayoutPanel2)
        FlowLayoutPanel2.Controls.Clear()

        ' SQL query to retrieve room data
        Dim query As String = "SELECT 
    a.a_name,
    COUNT(CASE WHEN YEAR(r.receipt_fromdate) = @SelectedYear THEN r.b_id END) AS booking_count,
    SUM(CASE 
            WHEN YEAR(r.receipt_fromdate) = @SelectedYear AND YEAR(r.receipt_todate) = @SelectedYear THEN r.total_received
            WHEN YEAR(r.receipt_fromdate) = @SelectedYear AND YEAR(r.receipt_todate) <> @SelectedYear THEN 
                r.total_received * DATEDIFF(DAY, r.receipt_fromdate, CAST(CAST(@SelectedYear AS VARCHAR(4)) + '-12-31' AS DATETIME)) / NULLIF(DATEDIFF(DAY, r.receipt_fromdate, r.receipt_todate), 0)
            WHEN YEAR(r.receipt_fromdate) <> @SelectedYear AND YEAR(r.receipt_todate) = @SelectedYear THEN 
                r.total_received * DATEDIFF(DAY, CAST(CAST(@SelectedYear AS VARCHAR(4)) + '-01-01' AS DATETIME), r.receipt_todate) / NULLIF(DATEDIFF(DAY, r.receipt_fromdate, r.receipt_todate), 0)
            ELSE 0 
        END) AS total_amount_paid,
    (SELECT COALESCE(SUM(f.total_received), 0) FROM h_refunds AS f INNER JOIN h_apartment AS fa ON f.Apartment_id = fa.a_id WHERE fa.a_name = a.a_name AND fa.atype_id = @TypeId AND YEAR(f.Receipt_date) = @SelectedYear) AS total_refunds,
    SUM(CASE 
            WHEN YEAR(r.receipt_fromdate) = @SelectedYear AND YEAR(r.receipt_todate) = @SelectedYear THEN r.total_received 
            WHEN YEAR(r.receipt_fromdate) = @SelectedYear AND YEAR(r.receipt_todate) <> @SelectedYear THEN 
                r.total_received * DATEDIFF(day, r.receipt_fromdate, CAST(CAST(@SelectedYear AS VARCHAR(4)) + '-12-31' AS datetime)) / DATEDIFF(day, r.receipt_fromdate, r.receipt_todate)
            WHEN YEAR(r.receipt_fromdate) <> @SelectedYear AND YEAR(r.receipt_todate) = @SelectedYear THEN 
                r.total_received * DATEDIFF(day, CAST(CAST(@SelectedYear AS VARCHAR(4)) + '-01-01' AS DATETIME), r.receipt_todate) / DATEDIFF(day, r.receipt_fromdate, r.receipt_todate)
            ELSE 0 
        END) - (SELECT COALESCE(SUM(f.total_received), 0) FROM h_refunds AS f INNER JOIN h_apartment AS fa ON f.Apartment_id = fa.a_id WHERE fa.a_name = a.a_name AND fa.atype_id = @TypeId AND YEAR(f.Receipt_date) = @SelectedYear) AS safy
FROM 
    h_apartment AS a
LEFT JOIN 
    (SELECT 
        Apartment_id, 
        b_id, 
        total_received,
        receipt_fromdate,
        receipt_todate
    FROM 
        h_receipts 
    WHERE 
        YEAR(receipt_fromdate) <= @SelectedYear AND YEAR(receipt_todate) >= @SelectedYear
    ) AS r ON a.a_id = r.Apartment_id 
LEFT JOIN 
    (SELECT 
        Apartment_id, 
        b_id, 
        SUM(total_received) AS total_received 
    FROM 
        h_refunds 
    WHERE 
        YEAR(Receipt_date) = @SelectedYear 
    GROUP BY 
        Apartment_id, b_id
    ) AS rr ON a.a_id = rr.Apartment_id AND r.b_id = rr.b_id
WHERE 
    a.atype_id = @TypeId
GROUP BY 
    a.a_name
ORDER BY 
    total_amount_paid DESC;"

        Using Cmd As New SqlCommand(query, Conn)
            ' Set the parameter value for atype_id and selected year
            Cmd.Parameters.AddWithValue("@TypeId", atypeId)
            Cmd.Parameters.AddWithValue("@SelectedYear", selectedYear)

            ' Execute the query and read the data
            Dim reader As SqlDataReader = Cmd.ExecuteReader()

            ' Iterate through the result set and create buttons with room name and count
            While reader.Read()
                ' Reads by position, so these indexes must match the SELECT order: 0 is the name,
                ' 1 is the receipt count and 4 is the net amount.
                Dim roomName As String = reader.GetString(0)
                ' COUNT here counts receipt rows whose start falls in the year, not distinct
                ' bookings, because the receipts subquery is not grouped.
                Dim bookingCount As Integer = reader.GetInt32(1)

                Dim totalAmountPaid As Decimal = Convert.ToDecimal(reader(4))

                Dim roomText As String = $"{roomName}{Environment.NewLine}" &
                                         $"Bookings: {bookingCount}{Environment.NewLine}" &
                                       $"Amount: {totalAmountPaid:0,0.00} ر.س"

                Dim roomButton As New Guna2Button()
                roomButton.Text = roomText
                roomButton.Size = New Size(150, 100)
                roomButton.TextAlign = ContentAlignment.MiddleCenter
                roomButton.BorderRadius = 20 ' Adjust the radius as needed
                roomButton.BorderColor = Color.Transparent
                roomButton.BorderStyle = Drawing2D.DashStyle.Solid

                ' The grid is filled before the button is highlighted and the grid is shown. The
                ' handler keeps this row's roomName and the year.
                AddHandler roomButton.Click, Sub(sender, e)
                                                 ShowReceiptsAndRefunds(roomName, selectedYear)
                                                 ApplyAdvancedView_Room(sender)
                                             End Sub

                FlowLayoutPanel2.Controls.Add(roomButton)
            End While

            reader.Close()
        End Using

        ' Configure the FlowLayoutPanel2 properties
        FlowLayoutPanel2.AutoScroll = True
        FlowLayoutPanel2.FlowDirection = FlowDirection.LeftToRight
        FlowLayoutPanel2.Padding = New Padding(5)
    End Sub
    ''' <summary>
    ''' Loads the grid with one row per receipt and one per refund for the apartment. The receipts
    ''' are prorated like the other queries, but here they run from Receipt_date rather than
    ''' receipt_fromdate. The apartment is looked up by name alone, across all types, via TOP 1
    ''' without ORDER BY, so when names repeat the server picks which apartment is used. Receipt
    ''' rows passing the filter carry the first label and refund rows the second.
    ''' </summary>
    Private Sub ShowReceiptsAndRefunds(roomName As String, selectedYear As Integer)
        ' SQL query to fetch receipts and refunds for a room within the selected year
        Dim query As String = "SELECT 
    b_id,
    CASE 
        WHEN YEAR(Receipt_date) = @SelectedYear AND YEAR(receipt_todate) = @SelectedYear THEN total_received 
        WHEN YEAR(Receipt_date) = @SelectedYear AND YEAR(receipt_todate) <> @SelectedYear THEN 
            total_received * DATEDIFF(day, receipt_date, CAST(CAST(@SelectedYear AS varchar(4)) + '-12-31' AS datetime)) / DATEDIFF(day, receipt_date, receipt_todate)
        WHEN YEAR(Receipt_date) <> @SelectedYear AND YEAR(receipt_todate) = @SelectedYear THEN 
            total_received * DATEDIFF(day, CAST(CAST(@SelectedYear AS varchar(4)) + '-01-01' AS datetime), receipt_todate) / DATEDIFF(day, receipt_date, receipt_todate)
        ELSE 0 
    END AS amount_paid,
    CASE 
        WHEN YEAR(Receipt_date) = @SelectedYear OR YEAR(receipt_todate) = @SelectedYear THEN 'قبض'
        ELSE 'صرف' 
    END AS transaction_type
FROM 
    h_receipts 
WHERE 
    (YEAR(Receipt_date) = @SelectedYear OR YEAR(receipt_todate) = @SelectedYear) AND 
    b_id IN (SELECT b_id FROM h_bookings WHERE ApartmentId = (SELECT TOP 1 a_id FROM h_apartment WHERE a_name = @RoomName))
UNION ALL
SELECT 
    b_id,
    total_received AS amount_paid,
    'صرف' AS transaction_type
FROM 
    h_refunds 
WHERE 
    YEAR(Receipt_date) = @SelectedYear AND 
    b_id IN (SELECT b_id FROM h_bookings WHERE ApartmentId = (SELECT TOP 1 a_id FROM h_apartment WHERE a_name = @RoomName))"

        ' SqlDataAdapter.Fill opens the connection itself if it is closed and puts it back in its
        ' earlier state.
        Using cmd As New SqlCommand(query, Conn)
            cmd.Parameters.AddWithValue("@RoomName", roomName)
            cmd.Parameters.AddWithValue("@SelectedYear", selectedYear)
            ' Fill DataTable with data from SQL query
            Dim da As New SqlDataAdapter(cmd)
            ' A new DataTable is built on each click, so the grid's previous contents are replaced
            ' rather than appended to.
            Dim dt As New DataTable()
            da.Fill(dt)

            ' Set the DataSource of GridControl to the DataTable
            GridControl1.DataSource = dt
        End Using
    End Sub
End Class
