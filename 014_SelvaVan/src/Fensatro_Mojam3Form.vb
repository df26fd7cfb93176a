' Lists combined booking rows from several branch databases in a banded grid and lets the user
' register a booking's check-in or check-out with an external service through native functions.
' populate_Transactions builds the query from the date range, the status list and the branch
' restriction, then fills k_Dataset, which the grid, the status filter and the report all read. A
' click on the check column switches the shared GlobalModule settings to the clicked row's branch
' and calls check-in or check-out. Afterwards it restores the values captured at load, and closing
' the form restores them too. Load must run before any click, since it takes that snapshot.
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Public Class Fensatro_Mojam3Form

    ''' <summary>
    ''' The three native functions return 0 on success and pass the service's reply text back
    ''' through res as a BSTR; each caller shows that text and records the request id only on 0.
    ''' </summary>
    Private Declare Function shnNoTransToday_94 Lib "ShomosSynchronizer.dll" (ByVal reqID As String, ByVal shUser As String, ByVal shBC As String, ByVal shBS As String, ByVal lang As String, <MarshalAs(UnmanagedType.BStr)> ByRef res As String) As Integer

    Private Declare Function shnCheckin_94 Lib "ShomosSynchronizer.dll" (ByVal dbHost As String, ByVal dbName As String, ByVal dbUser As String, ByVal dbPass As String, ByVal ords As String, ByVal reqID As String, ByVal shUser As String, ByVal shBC As String, ByVal shBS As String, ByVal lang As String, <MarshalAs(UnmanagedType.BStr)> ByRef res As String) As Integer

    Private Declare Function shnCheckout_94 Lib "ShomosSynchronizer.dll" (ByVal dbHost As String, ByVal dbName As String, ByVal dbUser As String, ByVal dbPass As String, ByVal ords As String, ByVal reqID As String, ByVal shUser As String, ByVal shBC As String, ByVal shBS As String, ByVal lang As String, <MarshalAs(UnmanagedType.BStr)> ByRef res As String) As Integer

    ''' <summary>
    ''' Holds the single table "fensatro" that the grid, the status filter and the report read; it
    ''' is cleared and refilled on each reload.
    ''' </summary>
    Private k_Dataset As New DataSet
    Private dataTable As New DataTable
    Private k As Object

    Private BookingId As Integer = 0

#Region "Org. info?"
    ''' <summary>
    ''' The org_ fields snapshot the GlobalModule branch settings at load; the grid click handler
    ''' and FormClosing copy them back after the globals have been switched to another branch.
    ''' </summary>
    Private org_WhId As UInteger = 0
    Private org_Req_id As Long = 0
    Private org_BranchSecret As String = ""
    Private org_BranchCode As String = ""
    Private org_UserId As String = ""
    Private org_dbName As String
    Private org_ConnString As String = ""
    ''' <summary>
    ''' Set to the index-5 condition when that entry is chosen, and passed to the reload as its
    ''' extra filter.
    ''' </summary>
    Dim currentDateFilter As String = ""
#End Region


    ''' <summary>
    ''' Opens the person dialog for the focused row. It publishes the row's branch and customer ids
    ''' through GlobalModule for frmPerson, fills the dialog from them and copies the booking id in.
    ''' The wait form is closed before ShowDialog so it does not sit over the modal dialog. The
    ''' changed gWh_ID is put back by the click handler's restore step.
    ''' </summary>
    Private Sub StartLongOperation()

        MainForm.SplashScreenManager2.ShowWaitForm()

        ' The cell text is converted to Integer implicitly; an empty or null cell throws here and
        ' is reported by the calling handler's Catch.
        Dim PERSON_ID As Integer = BandedGridView1.GetRowCellValue(BandedGridView1.FocusedRowHandle, "Customer_id").ToString
        Dim WH_ID As Integer = BandedGridView1.GetRowCellValue(BandedGridView1.FocusedRowHandle, "wh_id").ToString
        GlobalModule.gWh_ID = WH_ID

        GlobalModule.getPersonId = PERSON_ID

        Dim frm = New frmPerson
        frm.PopulateComboboxs_Customers()
        Dim data = frm.GetCustomerData(PERSON_ID, WH_ID)
        frm.PopulateControls(data)
        frm.txtB_Bid.Text = BandedGridView1.GetRowCellValue(BandedGridView1.FocusedRowHandle, "B_Id").ToString

        MainForm.SplashScreenManager2.CloseWaitForm()
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub fensatro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MainForm.SplashScreenManager2.ShowWaitForm()

        ' Both pickers start on today, so the first load shows only bookings dated today.
        From_data.EditValue = DateTime.Now
        ToDate_data.EditValue = DateTime.Now

        ' The snapshot is taken before any grid click can change these globals.
        org_WhId = GlobalModule.gWh_ID
        org_Req_id = GlobalModule.gReq_id
        org_BranchSecret = GlobalModule.gBranchSecret
        org_BranchCode = GlobalModule.gBranchCode
        org_UserId = GlobalModule.gUserId
        org_dbName = GlobalModule.dbName
        org_ConnString = gConnString

        populate_Transactions()

        MainForm.SplashScreenManager2.CloseWaitForm()

        ' Users with gFlag2 = 1 see every branch and a fixed caption; others see the first word of
        ' their branch name, e.g. "North Hub" becomes "North", the same word the query filters on.
        If GlobalModule.gFlag2 = 1 Then
            Guna2TextBox1.Text = "كل الفروع"
        Else
            Dim whName As String = GlobalModule.gWH_Name.Trim()
            Dim spaceIndex As Integer = whName.IndexOf(" ")
            If spaceIndex <> -1 Then
                whName = whName.Substring(0, spaceIndex)
            End If
            Guna2TextBox1.Text = whName
        End If


    End Sub
    ''' <summary>
    ''' Rebuilds the query from the current controls, refills k_Dataset and binds the grid to the
    ''' raw table. The extra filter is appended with AND, which relies on both branches of the index
    ''' check having already added a WHERE.
    ''' </summary>
    Private Sub populate_Transactions(Optional filter As String = "")
        ' Tables are cleared before the query. If the query throws, the error is shown,
        ' Tables("fensatro") is Nothing, and the grid shows no rows.
        k_Dataset.Clear()
        k_Dataset.Tables.Clear()
        Try
            Dim sql As String = ""
            Dim adapter As New SqlClient.SqlDataAdapter
            Dim fromDate As Object = DBNull.Value
            Dim toDate As Object = DBNull.Value
            Dim whPattern As String = ""

            ' LastMessage keeps only the text after the second colon. For example, "A:B:text"
            ' becomes "text". With fewer than two colons, both CHARINDEX steps fall back to
            ' position 1, so "A:text" stays whole. The BETWEEN below compares the bookings' B_date
            ' column with date values.
            sql = "SELECT
    CB.B_Id,
    CC.wh_name,
    CONVERT(varchar(10), CB.B_DateTime, 111) AS B_date,
    CB.GToDate,
    CB.ToDate,
    CB.BookingClosed, 
    CB.Customer_id,
	CC1.ch_name,
    CC1.wh_id,
    CB.SHInoutID,
    CB.shin,
    CB.shout,
    CB.Dependants,
    CB.B_No,
    DATEDIFF(DAY, CB.B_DateTime, CB.ToDate) AS Days,
    CA.a_name,
    CASE WHEN CB.shin = 1 THEN N'دخول إلى شموس' ELSE N'لم يدخل إلى شموس' END AS RegistrationStatus,
    CASE WHEN CB.shout = 1 THEN N'خروج من شموس' ELSE N'لم يخرج من شموس' END AS CancellationStatus,
    CASE WHEN CB.BookingClosed = 0 THEN N'ساكن' ELSE N'غادر' END AS BookingStatus,
    SUBSTRING(CB.LastMessage, CHARINDEX(':', CB.LastMessage, CHARINDEX(':', CB.LastMessage) + 1) + 1, LEN(CB.LastMessage)) AS LastMessage
FROM 
    [Baha1].[dbo].[vCombinedBookings] CB

	LEFT OUTER JOIN 
    [Baha1].[dbo].vCombinedApartments CA ON CB.ApartmentId = CA.a_id

	LEFT OUTER JOIN [Baha1].[dbo].vCombinedCustomers CC1 
    ON CB.Customer_id = CC1.ch_id
    AND CB.wh_id = CC1.wh_id

LEFT OUTER JOIN 
    [Baha1].[dbo].vCombinedConfig CC ON CC.wh_id = CB.wh_id"


            If ResourcesPopupCheckedListBoxControl3.SelectedIndex() <> 5 Then
                ' Both bounds are sent as dates with no time of day. For index 5 they stay NULL
                ' and the date range is not applied.
                fromDate = CDate(From_data.EditValue).Date
                toDate = CDate(ToDate_data.EditValue).Date
                sql &= " WHERE B_date BETWEEN @FromDate and @ToDate"
            ElseIf ResourcesPopupCheckedListBoxControl3.SelectedIndex() = 5 Then
                ' Index 5 lists bookings checked in with the service but not yet checked out whose
                ' booking is already closed, whatever their date.
                sql &= " WHERE (shin = 1) AND (shout = 0 OR shout IS NULL) AND BookingClosed=1"
            End If


            ' The filter is SQL text joined as-is after the WHERE; callers pass a condition over
            ' selected column names such as shin and shout.
            If Not String.IsNullOrEmpty(filter) Then
                sql &= " AND " & filter
            End If

            ' Only restricted users get a branch condition, which matches the first word of
            ' gWH_Name against CC.wh_name.
            If GlobalModule.gFlag2 = 1 Then ' if user has permission to view all branchs
            Else
                Dim whName As String = GlobalModule.gWH_Name.Trim()
                Dim spaceIndex As Integer = whName.IndexOf(" ")
                If spaceIndex <> -1 Then
                    whName = whName.Substring(0, spaceIndex)
                End If

                ' Construct the SQL condition based on the whName value
                Dim whCondition As String
                ' The two names tested here share one condition that matches either name, so a
                ' user of either branch sees both branches' bookings; any other name is matched as
                ' a substring through @whName.
                If whName = "مكة" Then
                    whCondition = "(CC.wh_name LIKE '%مكة%' OR CC.wh_name LIKE '%الطائف%')"
                ElseIf whName = "الطائف" Then
                    whCondition = "(CC.wh_name LIKE '%مكة%' OR CC.wh_name LIKE '%الطائف%')"
                Else
                    whPattern = "%" & whName & "%"
                    whCondition = "CC.wh_name LIKE @whName"
                End If

                sql &= " AND " & whCondition
            End If
            ' Rows come out in the branches' wh_delivery order.
            sql &= " ORDER BY CC.wh_delivery"

            adapter = New SqlClient.SqlDataAdapter(sql, Conn)
            ' All three parameters are always added, even when the text does not use them; the
            ' NULL dates are harmless for index 5 because the BETWEEN is absent.
            adapter.SelectCommand.Parameters.AddWithValue("@FromDate", fromDate)
            adapter.SelectCommand.Parameters.AddWithValue("@ToDate", toDate)
            adapter.SelectCommand.Parameters.AddWithValue("@whName", whPattern)

            ' Fill creates the "fensatro" table from the query's columns, and the grid's field
            ' names and the status filters depend on those column names.
            adapter.Fill(k_Dataset, "fensatro")

        Catch ex As Exception
            XtraMessageBox.Show("Error: " & ex.Message)
        End Try


        ' Binding sits outside the Try, so a failed query still rebinds the grid, to Nothing.
        GridControl1.DataSource = k_Dataset.Tables("fensatro")
    End Sub
    ''' <summary>
    ''' Filters the already loaded rows by the chosen status without a new query, except index 5,
    ''' which reloads.
    ''' </summary>
    Private Sub ResourcesPopupCheckedListBoxControl3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ResourcesPopupCheckedListBoxControl3.SelectedIndexChanged
        Try
            ' Index 5 reloads from the database instead of filtering in memory, without the date
            ' range, so it runs even when the loaded set is empty.
            If ResourcesPopupCheckedListBoxControl3.SelectedIndex = 5 Then
                currentDateFilter = "(shin = 1) AND (shout = 0 OR shout IS NULL) AND BookingClosed=1"
                populate_Transactions(currentDateFilter)
                Return
            End If
            ' With no rows loaded, changing the list has no effect on the grid.
            If k_Dataset.Tables.Count > 0 AndAlso k_Dataset.Tables("fensatro").Rows.Count > 0 Then
                Dim dv As New DataView(k_Dataset.Tables("fensatro"))

                ' Index 0 binds the table, but the ToTable call below then rebinds a copy of all
                ' rows; indices other than 1 and 2 likewise show every row.
                If ResourcesPopupCheckedListBoxControl3.SelectedIndex = 0 Then
                    GridControl1.DataSource = k_Dataset.Tables("fensatro")
                ElseIf ResourcesPopupCheckedListBoxControl3.SelectedIndex = 1 Then
                    ' Index 1: bookings not yet checked in with the service and still open.
                    dv.RowFilter = "(shin = 0 OR shin IS NULL) AND BookingClosed = 0"
                ElseIf ResourcesPopupCheckedListBoxControl3.SelectedIndex = 2 Then
                    ' Index 2: checked in but not yet checked out, whether the booking is closed
                    ' or not.
                    dv.RowFilter = "(shout = 0 OR shout IS NULL) AND shin = 1"
                End If

                ' ToTable makes a detached copy, so later changes to grid rows, such as setting
                ' shin after a check-in, do not reach k_Dataset or the report.
                GridControl1.DataSource = dv.ToTable() ' Convert the filtered DataView to a DataTable to set as the DataSource
            End If
        Catch ex As Exception
            XtraMessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads with the date range. Resetting index 5 to 0 first raises SelectedIndexChanged, and
    ''' it also makes populate_Transactions apply the date range instead of the index-5 condition.
    ''' </summary>
    Private Sub btnDaily_rpt_Click(sender As Object, e As EventArgs) Handles btnDaily_rpt.Click
        MainForm.SplashScreenManager2.ShowWaitForm()
        If ResourcesPopupCheckedListBoxControl3.SelectedIndex = 5 Then
            ResourcesPopupCheckedListBoxControl3.SelectedIndex = 0
            populate_Transactions()
        Else
            populate_Transactions()
        End If
        MainForm.SplashScreenManager2.CloseWaitForm()

    End Sub

    ''' <summary>
    ''' The report shows every row in k_Dataset, not the status-filtered copy bound to the grid.
    ''' </summary>
    Private Sub ShowReportButton_Click(sender As Object, e As EventArgs) Handles ShowReportButton.Click

        Try
            ' إنشاء التقرير
            Dim report As New SelvaVan.fensatro

            ' تعيين مصدر البيانات للتقرير
            report.DataSource = k_Dataset.Tables("fensatro")

            ' إنشاء وتخصيص شريط الطباعة
            Dim printTool As New ReportPrintTool(report)

            ' عرض التقرير في نافذة معاينة
            printTool.ShowPreviewDialog()
            ' ShowPreviewDialog is modal, so the tool is disposed only after the preview closes.
            printTool.Dispose()

        Catch ex As Exception
            MessageBox.Show("حدث خطأ أثناء عرض التقرير: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Tells the service that the current branch had no transactions today. It takes a fresh
    ''' request id for gWh_ID, calls the native function with the branch credentials and records the
    ''' id with InsertReqId only when the call returns 0.
    ''' </summary>
    Private Sub UpdateButton_Click(sender As Object, e As EventArgs) Handles UpdateButton.Click

        Try

            GlobalModule.gReq_id = GlobalModule.SelectReqId(GlobalModule.gWh_ID)

            Dim result As String = ""
            Dim res As Integer

            res = shnNoTransToday_94(gReq_id, gUserId, gBranchCode, gBranchSecret, "ar", result)

            If res = 0 Then
                ' The If inside each branch always yields that branch's own color: green here, red
                ' below.
                Dim messageForm As New CustomMessageBoxForm("shnNoTransToday_94 Successful result no: " & result, "shnNoTransToday_94", If(res = 0, Color.Green, Color.Red))
                messageForm.ShowDialog()

                Dim updatedRows As Integer = GlobalModule.InsertReqId(gWh_ID, gReq_id)

            Else
                Dim messageForm As New CustomMessageBoxForm("shnNoTransToday_94 Failed result no: " & result, "shnNoTransToday_94", If(res = 0, Color.Green, Color.Red))
                messageForm.ShowDialog()
            End If

        Catch ex As Exception
            ' Any exception in the block, not only a failed library load, is shown with this text.
            MsgBox("Can't load DLL" & vbCrLf & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the service credentials for gWh_ID from the combined config view into the globals.
    ''' With several matching rows the last one wins; with none, the previous values stay.
    ''' </summary>
    Private Sub New_Load()

        Try
            Dim cmd1 As New SqlClient.SqlCommand("SELECT  * FROM [Baha1].[dbo].[vCombinedConfig] where wh_id=@wh_id ORDER BY wh_delivery", Conn)
            cmd1.Parameters.AddWithValue("@wh_id", CStr(GlobalModule.gWh_ID))
            Using reader As SqlClient.SqlDataReader = cmd1.ExecuteReader()
                While reader.Read()

                    gWh_ID = reader("wh_id").ToString()

                    ' Assigning values from the reader to global variables
                    gBranchSecret = reader("BranchSecret").ToString()
                    gBranchCode = reader("BranchCode").ToString()
                    gUserId = reader("UserId").ToString()

                End While
            End Using


        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Left-click handler. A click on the check column registers check-in or check-out for the
    ''' row's booking, and a click on column "C" opens the person dialog. The row's branch settings
    ''' are loaded into the globals first, then restored from the org_ snapshot after the Try,
    ''' whatever happened.
    ''' </summary>
    Private Sub BandedGridView1_MouseUp(sender As Object, e As MouseEventArgs) Handles BandedGridView1.MouseUp
        ' Check if the left mouse button is released
        If e.Button = MouseButtons.Left Then
            ' Show the dialog
            Try
                ' Retrieve the current GridView associated with the GridControl
                Dim gridView As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(GridControl1.MainView, DevExpress.XtraGrid.Views.Grid.GridView)

                If gridView IsNot Nothing Then

                    ' Get the hit info based on the mouse location
                    Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = gridView.CalcHitInfo(e.Location)

                    If hitInfo.InRowCell Then

                        If hitInfo.Column.FieldName = "CheckedColumn" Then

                            ' Get the row handle of the clicked cell
                            Dim rowHandle As Integer = hitInfo.RowHandle

                            Dim dataRow As DataRowView = CType(gridView.GetRow(rowHandle), DataRowView)

                            If dataRow IsNot Nothing Then
                                ' Access the grid columns
                                Dim B_ID As Integer = If(IsDBNull(dataRow("B_Id")), 0, CInt(dataRow("B_Id")))
                                Dim shin As Integer = If(IsDBNull(dataRow("shin")), 0, CInt(dataRow("shin")))
                                Dim shout As Integer = If(IsDBNull(dataRow("shout")), 0, CInt(dataRow("shout")))
                                Dim BookingClosed As Integer = If(IsDBNull(dataRow("BookingClosed")), 0, CInt(dataRow("BookingClosed")))
                                Dim wh_id As Integer = If(IsDBNull(dataRow("wh_id")), 0, CInt(dataRow("wh_id")))

                                ' New_Load and the db_name lookup below both read gWh_ID, so it
                                ' must be set to the row's branch first.
                                GlobalModule.gWh_ID = wh_id

                                New_Load()

                                Dim cmd As New SqlClient.SqlCommand("SELECT db_name FROM h_DataBasesName WHERE wh_id=@wh_id", Conn)
                                cmd.Parameters.Add("@wh_id", SqlDbType.Int).Value = GlobalModule.gWh_ID
                                ' If the branch has several names, the last row read sets dbName
                                ' and gConnString.
                                Dim dr1 As SqlClient.SqlDataReader = cmd.ExecuteReader
                                While dr1.Read
                                    GlobalModule.dbName = dr1.GetString(0)
                                    gConnString = ("Data Source= " & My.Settings.XServer & ";Initial Catalog= " & GlobalModule.dbName & " ;User ID=app_user;Password=YOUR_PASSWORD;MultipleActiveResultSets=true")
                                End While


                                ' The flags choose the action: shin 0 leads to check-in, shin 1
                                ' with shout 0 leads to check-out, and shin 1 with shout 1 sends
                                ' nothing and only runs the restore step.
                                If shin = 0 OrElse IsDBNull(shin) Then
                                    MainForm.SplashScreenManager2.ShowWaitForm()

                                    Dim result As String = ""
                                    Dim res As Integer

                                    ' Each call takes a fresh request id for the branch, and
                                    ' InsertReqId records it only after a 0 result.
                                    GlobalModule.gReq_id = GlobalModule.SelectReqId(wh_id)


                                    ' The booking id goes in the ords argument as text; server,
                                    ' database login and password come from settings, while dbName
                                    ' is the one found above for the row's branch.
                                    res = shnCheckin_94(My.Settings.XServer, GlobalModule.dbName, My.Settings.XUserID, My.Settings.XPassword, CStr(B_ID), CStr(gReq_id), gUserId, gBranchCode, gBranchSecret, "ar", result)

                                    If res = 0 Then
                                        ' Marking the grid row lets the grid show the new state
                                        ' without a reload.
                                        dataRow("shin") = 1
                                        Dim messageForm As New CustomMessageBoxForm("shnCheckin_94 Successful result no: " & result, "shnCheckin_94", If(res = 0, Color.Green, Color.Red))
                                        ' The wait form is closed before the modal message so the
                                        ' message is not hidden behind it.
                                        MainForm.SplashScreenManager2.CloseWaitForm()

                                        messageForm.ShowDialog()

                                        Dim updatedRows As Integer = GlobalModule.InsertReqId(gWh_ID, gReq_id)

                                    Else
                                        Dim messageForm As New CustomMessageBoxForm("shnCheckin_94 Failed result no: " & result, "shnCheckin_94", If(res = 0, Color.Green, Color.Red))
                                        MainForm.SplashScreenManager2.CloseWaitForm()

                                        messageForm.ShowDialog()
                                    End If

                                ElseIf shin = 1 AndAlso (shout = 0 OrElse IsDBNull(shout)) Then
                                    MainForm.SplashScreenManager2.ShowWaitForm()

                                    ' Check-out requires the booking to be closed and today's date
                                    ' not to be earlier than ToDate; e.g. with ToDate tomorrow,
                                    ' the user is shown GToDate and nothing is sent. A
                                    ' BookingClosed value other than 0 or 1 goes straight on to
                                    ' check-out.
                                    If dataRow("BookingClosed") = 0 Then
                                        Dim message As String = "العميل لم يغادر برنامج الشقق بعد. لا يمكن إتمام عملية الخروج حتى يتم إغلاق الحجز. يرجى التأكد من إغلاق الحجز قبل محاولة الخروج."
                                        MainForm.SplashScreenManager2.CloseWaitForm()

                                        MessageBox.Show(message, "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                                        Return
                                    ElseIf dataRow("BookingClosed") = 1 Then
                                        If Date.Now.Date < CDate(dataRow("ToDate")) Then
                                            Dim endDate As Date = dataRow("GToDate")
                                            Dim message As String = $"تاريخ الخروج غير متطابق مع السجل الموجود في قاعدة البيانات. تاريخ الخروج المسجل: {endDate.ToString("yyyy/MM/dd")}"


                                            MainForm.SplashScreenManager2.CloseWaitForm()

                                            MessageBox.Show(message, "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                                            Return
                                        End If

                                    End If

                                    ' Uses gWh_ID, which New_Load set from the same branch's
                                    ' config row, whereas check-in passes wh_id directly.
                                    GlobalModule.gReq_id = GlobalModule.SelectReqId(GlobalModule.gWh_ID)
                                    Dim result As String
                                    Dim res As Integer

                                    res = shnCheckout_94(My.Settings.XServer, GlobalModule.dbName, My.Settings.XUserID, My.Settings.XPassword, CStr(B_ID), CStr(gReq_id), gUserId, gBranchCode, gBranchSecret, "ar", result)

                                    If res = 0 Then
                                        ' As with check-in, only the grid row is marked here.
                                        dataRow("shout") = 1
                                        Dim messageForm As New CustomMessageBoxForm("shnCheckout_94 Successful result no: " & result, "shnCheckout_94", If(res = 0, Color.Green, Color.Red))
                                        MainForm.SplashScreenManager2.CloseWaitForm()

                                        messageForm.ShowDialog()

                                        Dim updatedRows As Integer = GlobalModule.InsertReqId(gWh_ID, gReq_id)

                                    Else
                                        Dim messageForm As New CustomMessageBoxForm("shnCheckout_94 Failed result no: " & result, "shnCheckout_94", If(res = 0, Color.Green, Color.Red))
                                        MainForm.SplashScreenManager2.CloseWaitForm()

                                        messageForm.ShowDialog()
                                    End If

                                End If
                            End If


                        ElseIf hitInfo.Column.FieldName = "C" Then


                            ' Get the row handle of the clicked cell
                            Dim rowHandle As Integer = hitInfo.RowHandle

                            ' Retrieve the data row (DataRow)
                            Dim dataRow As DataRow = gridView.GetDataRow(rowHandle)

                            ' Check if dataRow is not null before proceeding
                            If dataRow IsNot Nothing Then

                                StartLongOperation()

                            End If


                        End If
                    End If
                End If
            Catch ex As Exception
                ' The wait form may still be open when a step throws, so it is closed before the
                ' error box.
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                End If
                XtraMessageBox.Show("Error: " & ex.Message)

            End Try

            ' Runs for every left click, even outside a cell, putting back the settings captured
            ' at load.
            GlobalModule.gWh_ID = org_WhId
            GlobalModule.gReq_id = org_Req_id
            GlobalModule.gBranchSecret = org_BranchSecret
            GlobalModule.gBranchCode = org_BranchCode
            GlobalModule.gUserId = org_UserId
            GlobalModule.dbName = org_dbName
            gConnString = org_ConnString

        End If
    End Sub

    ''' <summary>
    ''' Colors the two status columns green when the text equals the positive label from the query's
    ''' CASE, and red otherwise. These literals must match the SQL text exactly, or every cell turns
    ''' red.
    ''' </summary>
    Private Sub BandedGridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles BandedGridView1.CustomDrawCell
        ' Check if the current column is the one you want to customize
        If e.Column.FieldName = "RegistrationStatus" OrElse e.Column.FieldName = "CancellationStatus" Then
            Dim columnName As String = e.Column.FieldName
            Dim currentValue As String = BandedGridView1.GetRowCellValue(e.RowHandle, columnName).ToString()

            ' Apply specific formatting based on the column
            If columnName = "RegistrationStatus" Then
                If currentValue = "دخول إلى شموس" Then
                    e.Appearance.ForeColor = Color.Green
                Else
                    e.Appearance.ForeColor = Color.Red
                End If
            ElseIf columnName = "CancellationStatus" Then
                If currentValue = "خروج من شموس" Then
                    e.Appearance.ForeColor = Color.Green
                Else
                    e.Appearance.ForeColor = Color.Red
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the globals captured at load so that other forms see the original branch settings
    ''' after this one closes.
    ''' </summary>
    Private Sub Fensatro_Mojam3Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        GlobalModule.gWh_ID = org_WhId
        GlobalModule.gReq_id = org_Req_id
        GlobalModule.gBranchSecret = org_BranchSecret
        GlobalModule.gBranchCode = org_BranchCode
        GlobalModule.gUserId = org_UserId
        GlobalModule.dbName = org_dbName
        gConnString = org_ConnString
    End Sub

End Class
