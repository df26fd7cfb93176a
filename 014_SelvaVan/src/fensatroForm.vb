' Lists bookings from h_bookings in a grid, lets the user narrow them by a date range or by their
' shin/shout/BookingClosed status, and builds a printable report from a wider query over the same
' tables. populate_Transactions fills the "fensatro" table in k_Dataset. The status list reads
' that same table, either filtering the loaded rows in memory or reloading from the database. Left
' clicks on grid cells start the native check-in and check-out calls or open customer and escort
' dialogs. The drop-down button keeps the chosen report mode in its Tag, which the report code
' reads to build its WHERE clause, so InitControls must run before any report is requested.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports DevExpress.XtraBars

Public Class fensatroForm
    ''' <summary>
    ''' Holds the one "fensatro" table that populate_Transactions rebuilds and that the status-list
    ''' handler filters.
    ''' </summary>
    Dim k_Dataset As New DataSet
    Dim dataTable As New DataTable()
    Dim k
    Dim BookingId As Integer = 0

    ''' <summary>
    ''' Each of the three native calls takes a request id from SelectReqId, the branch code and
    ''' secret globals, and the language "ar". The shown callers treat a return of 0 as success and
    ''' put the BSTR text returned in res into the result message.
    ''' </summary>
    Private Declare Function shnNoTransToday_94 Lib "ShomosSynchronizer.dll" (ByVal reqID As String, ByVal shUser As String, ByVal shBC As String, ByVal shBS As String, ByVal lang As String, <MarshalAs(UnmanagedType.BStr)> ByRef res As String) As Integer
    ''' <summary>
    ''' Also receives the server, database name and credentials, plus the booking id in ords;
    ''' callers pass an Integer B_Id there, which is converted to text because the parameter is
    ''' declared as String.
    ''' </summary>
    Private Declare Function shnCheckin_94 Lib "ShomosSynchronizer.dll" (ByVal dbHost As String, ByVal dbName As String, ByVal dbUser As String, ByVal dbPass As String, ByVal ords As String, ByVal reqID As String, ByVal shUser As String, ByVal shBC As String, ByVal shBS As String, ByVal lang As String, <MarshalAs(UnmanagedType.BStr)> ByRef res As String) As Integer
    Private Declare Function shnCheckout_94 Lib "ShomosSynchronizer.dll" (ByVal dbHost As String, ByVal dbName As String, ByVal dbUser As String, ByVal dbPass As String, ByVal ords As String, ByVal reqID As String, ByVal shUser As String, ByVal shBC As String, ByVal shBS As String, ByVal lang As String, <MarshalAs(UnmanagedType.BStr)> ByRef res As String) As Integer
    ''' <summary>
    ''' The bar manager, popup menu and its three items are built in code by InitControls, not by
    ''' the designer, so they stay Nothing until that method runs.
    ''' </summary>
    Private barManager1 As DevExpress.XtraBars.BarManager
    Private popupMenu1 As PopupMenu
    Private btnSelect As DevExpress.XtraBars.BarButtonItem
    Private btnAll As DevExpress.XtraBars.BarButtonItem
    Private btnIn As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' Only ever set to the choice-5 condition, which is then handed to populate_Transactions as
    ''' its extra filter.
    ''' </summary>
    Private currentDateFilter As String = ""

    ''' <summary>
    ''' Opens the customer dialog for the focused grid row. It reads Customer_id, wh_id and B_Id
    ''' from that row, not from the row handle the caller tested. An empty cell turns into "" and
    ''' makes CInt throw, and the exception then reaches the caller's Catch, which closes the wait
    ''' form.
    ''' </summary>
    Private Sub StartLongOperation()
        ' Show the splash screen
        MainForm.SplashScreenManager2.ShowWaitForm()

        ' CInt is applied to the cell's text, so a numeric cell converts, while a DBNull cell
        ' gives "" and throws.
        Dim id As Integer = CInt(BandedGridView1.GetRowCellValue(BandedGridView1.FocusedRowHandle, "Customer_id").ToString())

        Dim wh_id As Integer = CInt(BandedGridView1.GetRowCellValue(BandedGridView1.FocusedRowHandle, "wh_id").ToString())
        ' Perform the long-running operation here
        getPersonId = id
        Dim person As New frmPerson

        ' Call the PopulateComboboxs_Customers to populate the combo boxes
        person.PopulateComboboxs_Customers()

        ' Retrieve the customer data based on the provided customer ID
        Dim customerData As CustomerData = person.GetCustomerData(id, wh_id)

        ' Populate the controls with the customer data
        person.PopulateControls(customerData)

        person.txtB_Bid.Text = BandedGridView1.GetRowCellValue(BandedGridView1.FocusedRowHandle, "B_Id").ToString()
        ' Close the splash screen after the operation is complete
        MainForm.SplashScreenManager2.CloseWaitForm()
        ' The wait form is closed first because ShowDialog blocks until the user closes the
        ' dialog, and the splash would otherwise stay over it.
        person.ShowDialog()
        ' A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
        ' released here.
        person.Dispose()

    End Sub
    ''' <summary>
    ''' Both pickers start at today, so the first load lists only bookings whose B_date falls on
    ''' today.
    ''' </summary>
    Private Sub fensatro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        From_data.EditValue = DateTime.Now
        ToDate_data.EditValue = DateTime.Now

        Call populate_Transactions()
        Guna2TextBox1.Text = GlobalModule.gWH_Name
        ' UpdateDropDownButton below reads btnSelect, which is Nothing until InitControls has
        ' created it, so the order of these two calls matters.
        InitControls()
        ' Starting on btnSelect sets the button's Tag to "select", so clicking the button itself
        ' does nothing until a report item is chosen.
        UpdateDropDownButton(btnSelect)
        DropDownButton1.Appearance.Font = DevExpress.XtraEditors.WindowsFormsSettings.DefaultMenuFont
    End Sub
    ''' <summary>
    ''' Builds the report menu at run time, with a BarManager bound to this form and three items in
    ''' a popup menu. Each item's Tag ("select", "all" or "in") is copied to the button and later
    ''' read by dropDownButton1_Click and ShowReportButton_Click. Running this twice would attach
    ''' the Click handler twice.
    ''' </summary>
    Private Sub InitControls()
        ' DropDownButton1

        barManager1 = New BarManager()
        barManager1.Form = Me
        popupMenu1 = New PopupMenu(barManager1)

        btnSelect = New DevExpress.XtraBars.BarButtonItem(barManager1, "اختر التقرير")
        btnAll = New DevExpress.XtraBars.BarButtonItem(barManager1, "تقرير العملاء خلال فترة")
        btnIn = New DevExpress.XtraBars.BarButtonItem(barManager1, "تقرير بكل العملاء الساكنين")

        popupMenu1.AddItem(btnSelect)

        popupMenu1.AddItem(btnAll)

        popupMenu1.AddItem(btnIn)


        ' Assigning the popup makes the button show these items as its drop-down list.
        DropDownButton1.DropDownControl = popupMenu1

        ' Add the Click handler to the DropDownButton

        AddHandler DropDownButton1.Click, AddressOf dropDownButton1_Click

        btnAll.Tag = "all"
        ' Handlers are attached here because the items do not exist at design time; each one gets
        ' the clicked item in e.Item.
        AddHandler btnAll.ItemClick, AddressOf btnAll_ItemClick

        btnIn.Tag = "in"
        AddHandler btnIn.ItemClick, AddressOf btnIn_ItemClick

        btnSelect.Tag = "select"
        AddHandler btnSelect.ItemClick, AddressOf btnSelect_ItemClick
    End Sub

    ''' <summary>
    ''' Only changes the button's caption and Tag to "select"; no report runs.
    ''' </summary>
    Private Sub btnSelect_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)


        UpdateDropDownButton(e.Item)


    End Sub
    Private Sub btnAll_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)


        UpdateDropDownButton(e.Item)
        ' Nothing is safe to pass because ShowReportButton_Click uses neither sender nor e, only
        ' the Tag that UpdateDropDownButton has just set.
        ShowReportButton_Click(Nothing, Nothing)


    End Sub
    Private Sub btnIn_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)

        ' The Tag must be set to "in" before the report runs, since the report reads it to drop
        ' the date range.
        UpdateDropDownButton(e.Item)

        ShowReportButton_Click(Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' Copies the item's caption, SVG image and Tag onto the main button, so the button always
    ''' reflects the last item picked and its Tag decides what a later click does.
    ''' </summary>
    Private Sub UpdateDropDownButton(ByVal submenuItem As DevExpress.XtraBars.BarItem)
        DropDownButton1.Text = submenuItem.Caption
        DropDownButton1.ImageOptions.SvgImage = submenuItem.ImageOptions.SvgImage
        DropDownButton1.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        DropDownButton1.Tag = submenuItem.Tag
    End Sub


    ''' <summary>
    ''' Runs the report for the "all" and "in" modes, and for "select" it does nothing. The Tag is
    ''' an Object compared with a String here, so the comparison is resolved at run time.
    ''' </summary>
    Private Sub dropDownButton1_Click(sender As Object, e As EventArgs)


        If DropDownButton1.Tag = "all" Then
            ShowReportButton_Click(Nothing, Nothing)

        ElseIf DropDownButton1.Tag = "in" Then
            ShowReportButton_Click(Nothing, Nothing)
        Else
            ' Handle other options here if needed
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's data from the database. Unless choice 5 is selected, it limits B_date to
    ''' the two pickers. Any filter passed in is joined on with AND.
    ''' </summary>
    Private Sub populate_Transactions(Optional ByVal filter As String = "")
        ' Removing the table as well as its rows lets Fill build a new "fensatro" table each time,
        ' instead of merging into the old schema. If Fill throws, the table is missing and the
        ' grid is bound to Nothing, so it shows no rows.
        k_Dataset.Clear()
        k_Dataset.Tables.Clear()
        Try
            Dim retval1 As String = ""
            Dim dataAdapt As New SqlDataAdapter
            ' The LastMessage expression keeps the text after the second colon. For "A:B:hello",
            ' the first colon is at 2 and the second at 4, so SUBSTRING starts at 5 and gives
            ' "hello". For "A:x" or text with no colon, the second CHARINDEX is 0, the start
            ' becomes 1, and the whole text is kept. Days counts the day boundaries between
            ' B_DateTime and ToDate.
            retval1 = "SELECT dbo.h_bookings.B_Id, 
            dbo.Config.wh_name,
            CONVERT(varchar(10), dbo.h_bookings.B_DateTime, 111) AS B_date,
            dbo.h_bookings.GToDate,
            dbo.h_bookings.ToDate,
            dbo.h_bookings.BookingClosed, 
            dbo.h_bookings.Customer_id,
            dbo.h_customer.wh_id,
            dbo.h_customer.ch_name,
            dbo.h_bookings.SHInoutID,
            dbo.h_bookings.shin,
            dbo.h_bookings.shout,
            dbo.h_bookings.Dependants,
            dbo.h_bookings.B_No,
            DATEDIFF(DAY, dbo.h_bookings.B_DateTime, dbo.h_bookings.ToDate) AS Days,
            dbo.h_apartment.a_name,
            CASE WHEN dbo.h_bookings.shin = 1 THEN N'دخول إلى شموس' ELSE N'لم يدخل إلى شموس' END AS RegistrationStatus,
            CASE WHEN dbo.h_bookings.shout = 1 THEN N'خروج من شموس' ELSE N'لم يخرج من شموس' END AS CancellationStatus,
            CASE WHEN dbo.h_bookings.BookingClosed = 0 THEN N'ساكن' ELSE N'غادر' END AS BookingStatus,
            SUBSTRING(LastMessage, CHARINDEX(':', LastMessage, CHARINDEX(':', LastMessage) + 1) + 1, LEN(LastMessage)) AS LastMessage
            FROM dbo.h_bookings
            LEFT OUTER JOIN dbo.h_apartment ON dbo.h_bookings.ApartmentId = dbo.h_apartment.a_id
            LEFT OUTER JOIN dbo.h_customer ON dbo.h_bookings.Customer_id = dbo.h_customer.ch_id
            LEFT OUTER JOIN dbo.Config ON dbo.Config.wh_id = dbo.h_bookings.wh_id"

            If ResourcesPopupCheckedListBoxControl3.SelectedIndex <> 5 Then
                ' The dates are formatted with the invariant culture because "/" in a .NET format
                ' string is the culture's date separator; this keeps the literal in yyyy/MM/dd
                ' form whatever the machine's settings are.
                retval1 &= " WHERE B_date BETWEEN '" & CDate(From_data.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture) & "' and '" & CDate(ToDate_data.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture) & "'"
            ElseIf ResourcesPopupCheckedListBoxControl3.SelectedIndex = 5 Then
                ' With choice 5 the caller also passes this same condition as its filter, so the
                ' WHERE lists it twice, which selects the same rows.
                retval1 &= " WHERE (shin = 1) AND (shout = 0 OR shout IS NULL)"
            End If

            ' The filter is pasted in as raw SQL after AND, so it must be a complete boolean
            ' expression over the joined columns; it relies on a WHERE already being present, and
            ' both branches above add one.
            If Not String.IsNullOrEmpty(filter) Then
                retval1 &= " AND " & filter
            End If

            dataAdapt = New SqlDataAdapter(retval1, Conn)
            ' The table name "fensatro" is the key that the grid binding and the status-list
            ' handler use to find these rows.
            dataAdapt.Fill(k_Dataset, "fensatro")
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Error: " & ex.Message)
        End Try

        ' Set the DataSource after the DataSet is populated
        GridControl1.DataSource = k_Dataset.Tables("fensatro")
    End Sub

    ''' <summary>
    ''' Choices 1 and 2 filter only the rows already loaded. Choices 3 and 4 set no filter, so they
    ''' show a copy of every row. Choice 5 goes back to the database. When no rows are loaded, only
    ''' choice 5 has any effect.
    ''' </summary>
    Private Sub ResourcesPopupCheckedListBoxControl3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ResourcesPopupCheckedListBoxControl3.SelectedIndexChanged

        Try

            If ResourcesPopupCheckedListBoxControl3.SelectedIndex = 5 Then

                ' Choice 5 is the only one that queries the database again, ignoring the date
                ' pickers, and it returns before the in-memory filtering below.
                currentDateFilter = "(shin = 1) AND (shout = 0 OR shout IS NULL)"
                populate_Transactions(currentDateFilter)
                Return
            End If

            ' The count check is needed because a failed Fill leaves the DataSet with no tables,
            ' and indexing "fensatro" would then give Nothing.
            If k_Dataset.Tables.Count > 0 Then
                If k_Dataset.Tables("fensatro").Rows.Count > 0 Then
                    Dim dataView As New DataView(k_Dataset.Tables("fensatro"))

                    ' This binding is replaced right away by the unfiltered copy bound below, so
                    ' choice 0 also ends up showing every row as a copy.
                    If ResourcesPopupCheckedListBoxControl3.SelectedIndex = 0 Then
                        GridControl1.DataSource = k_Dataset.Tables("fensatro")
                    ElseIf ResourcesPopupCheckedListBoxControl3.SelectedIndex = 1 Then
                        ' RowFilter uses DataColumn expression syntax, not SQL. Choice 1 keeps
                        ' open bookings that are not yet checked in, with shin 0 or null and
                        ' BookingClosed 0.
                        dataView.RowFilter = "(shin = 0 OR shin IS NULL) AND BookingClosed = 0"
                    ElseIf ResourcesPopupCheckedListBoxControl3.SelectedIndex = 2 Then
                        ' Choice 2 keeps rows that are checked in (shin 1) but not yet checked out
                        ' (shout 0 or null).
                        dataView.RowFilter = "(shout = 0 OR shout IS NULL) AND shin = 1"
                    End If

                    ' ToTable makes a separate table, so values the cell-click code later writes
                    ' into the grid rows go to this copy, not to k_Dataset.
                    GridControl1.DataSource = dataView.ToTable()
                End If
            End If

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Error: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads by date range. When choice 5 is selected it switches back to choice 0 first;
    ''' otherwise populate_Transactions would use the shin/shout condition instead of the pickers.
    ''' Setting SelectedIndex also raises SelectedIndexChanged, which rebinds the old rows just
    ''' before the reload.
    ''' </summary>
    Private Sub btnDaily_rpt_Click(sender As Object, e As EventArgs) Handles btnDaily_rpt.Click
        If ResourcesPopupCheckedListBoxControl3.SelectedIndex = 5 Then
            ResourcesPopupCheckedListBoxControl3.SelectedIndex = 0
            populate_Transactions()
        Else
            populate_Transactions()
        End If
    End Sub

    ''' <summary>
    ''' Builds the report from its own query, separate from the grid data. Tag "in" lists every open
    ''' booking that has a customer name, ignoring all dates. Any other Tag limits B_Date to both
    ''' the picker range and the range held in gFromDate and gTodate, so only the overlap of the two
    ''' ranges is reported.
    ''' </summary>
    Private Sub ShowReportButton_Click(sender As Object, e As EventArgs) Handles ShowReportButton.Click
        Try
            Dim dataAdapter As SqlDataAdapter
            Dim checkedCondition As String = ""
            If DropDownButton1.Tag = "in" Then
                checkedCondition = " AND dbo.h_bookings.BookingClosed = 0 AND dbo.h_customer.ch_name IS NOT NULL"
            End If
            ' checkoutdatetime falls back to GToDate when no checkout time was stored. Both
            ' non-shin branches of RegistrationType give the same text. DependantsCount counts the
            ' rows in h_bookingsDependant for each booking.
            Dim query = "SELECT dbo.h_bookings.B_Id, 
   dbo.Config.wh_name, 
   dbo.h_bookings.B_DateTime, 
   CASE 
       WHEN dbo.h_bookings.checkoutdatetime IS NULL THEN dbo.h_bookings.GToDate
       ELSE dbo.h_bookings.checkoutdatetime
   END AS checkoutdatetime, 
   dbo.h_bookings.BookingClosed, 
   dbo.h_bookings.Customer_id, 
   dbo.h_customer.wh_id, 
   dbo.h_customer.ch_name, 
   dbo.h_bookings.SHInoutID, 
   dbo.h_bookings.shin, 
   dbo.h_bookings.shout, 
   dbo.h_bookings.Dependants, 
   dbo.h_bookings.B_No, 
   DATEDIFF(DAY, dbo.h_bookings.B_DateTime, dbo.h_bookings.ToDate) AS Days, 
   dbo.h_apartment.a_name, 
   CASE 
       WHEN dbo.h_bookings.shin = 1 THEN N'آلي' 
       WHEN dbo.h_bookings.BookingClosed = 0 THEN N'يدوي' 
       ELSE N'يدوي' 
   END AS RegistrationType,
   CASE WHEN dbo.h_bookings.shin = 1 THEN N'دخول إلى شموس' ELSE N'لم يدخل إلى شموس' END AS RegistrationStatus, 
   CASE WHEN dbo.h_bookings.shout = 1 THEN N'خروج من شموس' ELSE N'لم يخرج من شموس' END AS CancellationStatus, 
   CASE WHEN dbo.h_bookings.BookingClosed = 0 THEN N'ساكن' ELSE N'غادر' END AS BookingStatus, 
   SUBSTRING(dbo.h_bookings.LastMessage, CHARINDEX(':', dbo.h_bookings.LastMessage, CHARINDEX(':', dbo.h_bookings.LastMessage) + 1) + 1, LEN(dbo.h_bookings.LastMessage)) AS LastMessage, 
   dbo.h_bookings.GFromDate,
   (SELECT COUNT(*) FROM h_bookingsDependant WHERE B_Id = dbo.h_bookings.B_Id) AS DependantsCount, 
   h_nationality.n_name_ar
FROM dbo.h_bookings 
LEFT OUTER JOIN dbo.h_apartment ON dbo.h_bookings.ApartmentId = dbo.h_apartment.a_id 
LEFT OUTER JOIN dbo.h_customer ON dbo.h_bookings.Customer_id = dbo.h_customer.ch_id 
LEFT OUTER JOIN dbo.h_nationality ON dbo.h_customer.n_id = dbo.h_nationality.n_id 
LEFT OUTER JOIN dbo.Config ON dbo.Config.wh_id = dbo.h_bookings.wh_id 
WHERE 1=1"
            If DropDownButton1.Tag <> "in" Then
                ' WHERE 1=1 lets every optional condition start with AND, whether or not the date
                ' block is added.
                query &= " AND B_Date BETWEEN '" & Format(CDate(From_data.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' 
    AND '" & Format(CDate(ToDate_data.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' 
    AND B_Date >= '" & Format(gFromDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' 
    AND B_Date <= '" & Format(gTodate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' AND dbo.h_customer.ch_name IS NOT NULL"
            End If
            ' Append the checked condition to the query
            query &= checkedCondition
            ' Rows reach the report in booking-time order; the report's own grouping or sorting,
            ' if any, acts on top of this.
            query &= " ORDER BY dbo.h_bookings.B_DateTime"

            dataAdapter = New SqlDataAdapter(query, Conn)

            Dim ds As New DataSet
            ' The three named parameters must exist in this report definition. They are filled in
            ' and hidden, and with RequestParameters False the preview does not ask the user for
            ' them.
            Dim r As DevExpress.XtraReports.UI.XtraReport = New Global.SelvaVan.SelvaVan.fensatro()
            r.RequestParameters = False

            r.Parameters("ParamFrom_Date").Value = From_data.EditValue
            r.Parameters("ParamTo_Date").Value = ToDate_data.EditValue
            r.Parameters("ParamWh_name").Value = gWH_Name.ToString()

            r.Parameters("ParamFrom_Date").Visible = False
            r.Parameters("ParamTo_Date").Visible = False
            r.Parameters("ParamWh_name").Visible = False

            ' ds is new, so the table filled here is its only table, which is why ds.Tables(0)
            ' below is the same "DataTable2" that DataMember names.
            dataAdapter.Fill(ds, "DataTable2")

            Dim dt As DataTable = ds.Tables(0)

            ' With no rows, the report is disposed and no preview opens.
            If dt.Rows.Count = 0 Then
                '   If the query returns no data, display a message
                DevExpress.XtraEditors.XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                r.Dispose()
                Return
            End If

            r.DataSource = ds
            r.DataAdapter = dataAdapter
            r.DataMember = "DataTable2"

            ' The print tool is used only to set a one-by-one page layout on its preview form; the
            ' report is actually shown in the Sub_Reports viewer after CreateDocument has built
            ' its pages.
            Using printTool As New DevExpress.XtraReports.UI.ReportPrintTool(r, False)
                printTool.PreviewForm.PrintControl.SetPageView(1, 1)
                r.CreateDocument()
                Using s = New Sub_Reports()
                    s.DocumentViewer1.DocumentSource = r
                    s.Text = "تقرير مدفوعات النزيل"

                    s.ShowDialog()
                End Using
            End Using
            ' The Using blocks release the print tool and the viewer form, but not the report,
            ' which is released here.
            r.Dispose()
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Sends the "no transactions today" call for this warehouse's request id. On a return of 0 it
    ''' shows a green result box and stores the request id with InsertReqId; any other value shows a
    ''' red box and stores nothing. Because the color test sits inside each branch, it always gives
    ''' green in the first branch and red in the second.
    ''' </summary>
    Private Sub UpdateButton_Click(sender As Object, e As EventArgs) Handles UpdateButton.Click
        Dim rResult As Integer
        Dim rRes As String
        Try
            ' Check for new GUID with BranchCode & Secret
            gReq_id = SelectReqId(gWh_ID)
            ' gReq_id is a shared global, refreshed from SelectReqId just before each native call.
            rResult = shnNoTransToday_94(gReq_id, gUserId, gBranchCode, gBranchSecret, "ar", rRes)
            If rResult = 0 Then
                Dim customMessageBox As New CustomMessageBoxForm("shnNoTransToday_94 Successful result no: " & rRes, "shnNoTransToday_94", If(rResult = 0, Color.Green, Color.Red))
                customMessageBox.ShowDialog()
                ' Save 
                Dim updatedRows As Integer = InsertReqId(gWh_ID, gReq_id)


            Else
                ' response is -1 Then
                Dim customMessageBox As New CustomMessageBoxForm("shnNoTransToday_94 Failed result no: " & rRes, "shnNoTransToday_94", If(rResult = 0, Color.Green, Color.Red))
                customMessageBox.ShowDialog()
                Exit Sub
            End If
        Catch ex As Exception
            ' Any exception in the block, whether from loading the DLL, from SelectReqId or from
            ' InsertReqId, shows this same text.
            MsgBox("Can't load DLL" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles left clicks on grid cells and branches on the column's FieldName: CheckedColumn
    ''' starts check-in or check-out, C opens the customer dialog, and Escort opens the dependants
    ''' list. The connection is opened first because the later queries and calls use the shared
    ''' Conn.
    ''' </summary>
    Private Sub BandedGridView1_MouseUp(sender As Object, e As MouseEventArgs) Handles BandedGridView1.MouseUp
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If
        If e.Button = MouseButtons.Left Then
            Try
                ' The view is taken from GridControl1.MainView rather than from sender; if it is
                ' not a GridView, the click is ignored.
                Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(Me.GridControl1.MainView, DevExpress.XtraGrid.Views.Grid.GridView)

                If view IsNot Nothing Then
                    Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = view.CalcHitInfo(e.Location)

                    If hitInfo.InRowCell Then

                        ' Clicked on a cell (not a row)
                        If hitInfo.Column.FieldName = "CheckedColumn" Then
                            ' Handle cell click
                            Dim clickedRowHandle As Integer = hitInfo.RowHandle

                            ' Rows come back as DataRowView because the grid is bound to a
                            ' DataTable; GetRow returns Nothing for handles with no data row, and
                            ' the check below handles that.
                            Dim dataView As DataRowView = DirectCast(view.GetRow(clickedRowHandle), DataRowView)
                            If dataView IsNot Nothing Then
                                ' Get the shin, shout values from the data row
                                Dim B_Id As Integer = If(IsDBNull(dataView("B_Id")), 0, dataView("B_Id"))
                                ' DBNull values become 0 here, so the branches below act only on
                                ' these integers. shin 0 starts check-in; shin 1 with shout 0
                                ' starts check-out; shin 1 with shout 1, or any other shin value,
                                ' does nothing.
                                Dim shin As Integer = If(IsDBNull(dataView("shin")), 0, dataView("shin"))
                                Dim shout As Integer = If(IsDBNull(dataView("shout")), 0, dataView("shout"))
                                Dim BookingClosed As Integer = If(IsDBNull(dataView("BookingClosed")), 0, dataView("BookingClosed"))

                                ' Check if shin is not equal to 1 or if it's DBNull
                                If shin = 0 OrElse IsDBNull(shin) Then

                                    ' Perform the value change
                                    MainForm.SplashScreenManager2.ShowWaitForm()
                                    gReq_id = SelectReqId(gWh_ID)
                                    Dim rRes As String
                                    ' Check-in always uses a fresh request id and the connection
                                    ' details from My.Settings together with dbName.
                                    Dim rResult As Integer = shnCheckin_94(My.Settings.XServer, dbName, My.Settings.XUserID, My.Settings.XPassword, B_Id, gReq_id, gUserId, gBranchCode, gBranchSecret, "ar", rRes)
                                    If rResult = 0 Then
                                        ' Marking the grid row lets the next click on it take the
                                        ' check-out path without a reload.
                                        dataView("shin") = 1
                                        Dim customMessageBox As New CustomMessageBoxForm("shnCheckin_94 Successful result no: " & rRes, "shnCheckin_94", If(rResult = 0, Color.Green, Color.Red))
                                        ' The wait form closes before the modal result box so it
                                        ' does not stay over it.
                                        MainForm.SplashScreenManager2.CloseWaitForm()
                                        customMessageBox.ShowDialog()
                                        ' Save 
                                        Dim updatedRows As Integer = InsertReqId(gWh_ID, gReq_id)


                                    Else
                                        ' response is -1 Then
                                        Dim customMessageBox As New CustomMessageBoxForm("shnCheckin_94 Failed result no: " & rRes, "shnCheckin_94", If(rResult = 0, Color.Green, Color.Red))
                                        ' Failure closes the wait form the same way but leaves the
                                        ' row and the stored request ids unchanged.
                                        MainForm.SplashScreenManager2.CloseWaitForm()
                                        customMessageBox.ShowDialog()

                                    End If


                                ElseIf shin = 1 AndAlso (shout = 0 OrElse IsDBNull(shout)) Then
                                    ' Perform the value change
                                    MainForm.SplashScreenManager2.ShowWaitForm()

                                    ' Check if the customer hasn't left the apartment program yet (BookingClosed = 0)
                                    If dataView("BookingClosed") = 0 Then
                                        ' Show a warning message to prevent checkout
                                        Dim warningMessage As String = "العميل لم يغادر برنامج الشقق بعد. " & vbCrLf &
                                                           "لا يمكن إتمام عملية الخروج حتى يتم إغلاق الحجز." & vbCrLf &
                                                           "يرجى التأكد من إغلاق الحجز قبل محاولة الخروج."
                                        ' The check-out path opened the wait form before these
                                        ' checks, so each early exit has to close it. Check-out
                                        ' goes ahead only when BookingClosed is 1.
                                        MainForm.SplashScreenManager2.CloseWaitForm()
                                        System.Windows.Forms.MessageBox.Show(warningMessage, "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                                        Return ' Exit the sub to prevent further execution
                                    End If

                                    ' Check if the customer has left the apartment program (BookingClosed = 1)
                                    If dataView("BookingClosed") = 1 Then
                                        ' Check if today's date is before the "ToDate" to prevent unnecessary checkout
                                        If DateTime.Now.Date < CDate(dataView("ToDate")) Then
                                            ' Show a big warning message
                                            Dim registeredDate As DateTime = dataView("GToDate")
                                            ' The date test uses ToDate while the message shows
                                            ' GToDate. If ToDate is tomorrow, check-out is refused
                                            ' today, and the message still shows GToDate's date.
                                            Dim warningMessage As String = String.Format("تاريخ الخروج غير متطابق مع السجل الموجود في قاعدة البيانات. تاريخ الخروج المسجل: {0}", registeredDate.ToString("yyyy/MM/dd"))
                                            MainForm.SplashScreenManager2.CloseWaitForm()
                                            System.Windows.Forms.MessageBox.Show(warningMessage, "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                                            Return ' Exit the sub to prevent further execution
                                        End If
                                    End If

                                    ' A new request id is fetched for the check-out call rather
                                    ' than reusing the check-in one.
                                    gReq_id = SelectReqId(gWh_ID)
                                    Dim rRes As String
                                    Dim rResult As Integer = shnCheckout_94(My.Settings.XServer, dbName, My.Settings.XUserID, My.Settings.XPassword, B_Id, gReq_id, gUserId, gBranchCode, gBranchSecret, "ar", rRes)
                                    If rResult = 0 Then
                                        ' With shout set to 1, the row matches none of the
                                        ' branches above, so further clicks on this cell do
                                        ' nothing.
                                        dataView("shout") = 1
                                        Dim customMessageBox As New CustomMessageBoxForm("shnCheckout_94 Successful result no: " & rRes, "shnCheckout_94", If(rResult = 0, Color.Green, Color.Red))
                                        MainForm.SplashScreenManager2.CloseWaitForm()
                                        customMessageBox.ShowDialog()
                                        ' Save 
                                        Dim updatedRows As Integer = InsertReqId(gWh_ID, gReq_id)

                                    Else
                                        ' response is -1 Then
                                        Dim customMessageBox As New CustomMessageBoxForm("shnCheckout_94 Failed result no: " & rRes, "shnCheckout_94", If(rResult = 0, Color.Green, Color.Red))
                                        MainForm.SplashScreenManager2.CloseWaitForm()
                                        customMessageBox.ShowDialog()
                                    End If
                                End If


                            End If
                        ElseIf hitInfo.Column.FieldName = "C" Then
                            ' Clicked on the "C" column
                            Dim clickedRowHandle As Integer = hitInfo.RowHandle
                            ' StartLongOperation reads the focused row, so this check only
                            ' confirms that the clicked handle is a data row.
                            Dim dataRow As DataRow = view.GetDataRow(clickedRowHandle)
                            If dataRow IsNot Nothing Then

                                ' Show the splash screen and perform the long-running operation
                                StartLongOperation()
                            End If

                        ElseIf hitInfo.Column.FieldName = "Escort" Then
                            ' Clicked on the "Escort" column
                            Dim clickedRowHandle As Integer = hitInfo.RowHandle

                            Dim dataRow As DataRow = view.GetDataRow(clickedRowHandle)
                            If dataRow IsNot Nothing Then
                                ' Show the splash screen and perform the long-running operation
                                Get_Escort()
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Several branches open the wait form before calls that can throw, so it is closed
                ' here if it is still open before the error is shown.
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
                DevExpress.XtraEditors.XtraMessageBox.Show("Error: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Colors the two status columns by comparing their text with the exact literals produced by
    ''' the CASE expressions in the queries: a matching value is green and anything else is red.
    ''' Changing that SQL text without changing these literals would turn every cell red.
    ''' </summary>
    Private Sub BandedGridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles BandedGridView1.CustomDrawCell
        If e.Column.FieldName = "RegistrationStatus" OrElse e.Column.FieldName = "CancellationStatus" Then
            Dim columnName As String = e.Column.FieldName
            Dim statusValue As String = (BandedGridView1.GetRowCellValue(e.RowHandle, columnName)).ToString()

            If columnName = "RegistrationStatus" Then
                If statusValue = "دخول إلى شموس" Then
                    e.Appearance.ForeColor = Color.Green
                Else
                    e.Appearance.ForeColor = Color.Red
                End If
            ElseIf columnName = "CancellationStatus" Then
                If statusValue = "خروج من شموس" Then
                    e.Appearance.ForeColor = Color.Green
                Else
                    e.Appearance.ForeColor = Color.Red
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the dependants of the focused booking whose sh_esc_in is above zero, joined to
    ''' h_customer for their names. When there are none, the wait form closes and nothing else is
    ''' shown.
    ''' </summary>
    Private Sub Get_Escort()
        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If

            ' Show the splash screen and perform the long-running operation
            MainForm.SplashScreenManager2.ShowWaitForm()

            Dim selectedRowHandle As Integer = BandedGridView1.FocusedRowHandle
            If selectedRowHandle >= 0 Then
                ' B_Id is read from the focused row and converted to Int32, so it is joined into
                ' the query below as plain digits.
                Dim selectedBookingId As Integer = Convert.ToInt32(BandedGridView1.GetRowCellValue(selectedRowHandle, BandedGridView1.Columns("B_Id")))

                ' Query to fetch values from h_bookingsDependant table and join with h_customer
                Dim dependantsQuery As String = "SELECT BD_id, checkin_date, checkout_date, c.ch_name  
                                FROM h_bookingsDependant 
                                LEFT JOIN h_customer c ON h_bookingsDependant.ch_id = c.ch_id
                                WHERE B_Id = " & selectedBookingId & " AND sh_esc_in > 0"

                ' Execute the query to fetch dependants' details
                Dim dependantsData As DataTable = New DataTable()
                Dim dependantsAdapter As SqlDataAdapter = New SqlDataAdapter(dependantsQuery, Conn)
                dependantsAdapter.Fill(dependantsData)

                ' Check if any dependants are available for the selected booking
                If dependantsData.Rows.Count > 0 Then
                    ' Show the EscortForm and populate the grid control with dependants' data
                    Dim escortForm As EscortForm = New EscortForm()
                    ' The grid gets the filled table directly, and its columns come from the
                    ' query: BD_id, checkin_date, checkout_date and ch_name.
                    escortForm.GridControl1.DataSource = dependantsData

                    ' Close the splash screen after operation is complete
                    MainForm.SplashScreenManager2.CloseWaitForm()

                    ' Show the escort form
                    escortForm.ShowDialog()
                Else
                    ' No dependants found, close the splash screen
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
            End If
        Catch ex As Exception
            ' Handle any exceptions that occur
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                ' The wait form may or may not be open when an exception arrives, so it is closed
                ' only if it is still visible.
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            MessageBox.Show("An error occurred: " & ex.Message)
        End Try
    End Sub

End Class
