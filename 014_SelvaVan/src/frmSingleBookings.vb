' Lists the closed bookings of one apartment from SQL Server in a DevExpress grid, lets staff
' narrow them by date and by the entering user, and launches receipts, refunds, reports and
' customer and booking dialogs for the rows they pick. Load fills the user picker and calls
' Get_Bookings_OUT, which refills the shared DataSet ds and binds its Bookings table to
' GridControl1. The user filter later wraps that same table in a DataView. Most buttons read cells
' of the focused or selected rows into fields such as BookingId, Ch_name and mB_No, then run their
' own queries and open modal forms or XtraReports. ApartmentId must be set before the form loads,
' because the booking query filters on it.
Imports System.Data.SqlClient
Imports TassheelQRLib
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports System.ComponentModel
Imports DevExpress
Imports DevExpress.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base

''' <summary>
''' Form class whose grid view is grdBookings, bound through GridControl1. Every database call goes
''' through the shared connection Conn, and the booking queries build their SQL by joining numeric
''' ids into the text.
''' </summary>
Public Class frmSingleBookings
    Dim clsworing As New clsWork()
    Dim cls As New TassheelSoftClass
    ''' <summary>
    ''' Holds the QR text built in SimpleButton6_Click for the invoice report. It is a field, so if
    ''' building it throws, it keeps the text from an earlier click, or "" on the first one.
    ''' </summary>
    Dim qr2 As String = ""
    ''' <summary>
    ''' Set when the footer summary menu opens and read by item_Click, so the copy item always
    ''' copies the summary whose menu was last opened.
    ''' </summary>
    Dim sumItem As GridColumnSummaryItem
    ''' <summary>
    ''' Public so callers can read it. Master-row expansion and the report buttons overwrite it;
    ''' when several rows are selected, the last selected row's id wins.
    ''' </summary>
    Public BookingId As Integer = 0
    Dim Ch_name As String = ""
    Dim A_name As String = ""
    Dim ApartmentTypename As String = ""
    ''' <summary>
    ''' mB_No follows the focused row through FocusedRowChanged and is also set by
    ''' SimpleButton6_Click; btnCompany_Click reads it. The two date strings feed only the invoice
    ''' report.
    ''' </summary>
    Dim mB_DateTime, mB_DateTime2, mB_No As String
    ''' <summary>
    ''' Adapter and ds are reused on every reload. ds's Bookings table is also the source that
    ''' OkButton_Click filters.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    Dim ds As New DataSet
    Dim GSQLCmd As New SqlCommand
    Private selectCMD2 As New SqlCommand
    Dim ds_customer As New DataSet
    Dim PersonId As Integer
    ''' <summary>
    ''' Must be set before Load runs: it is joined into the booking query's WHERE clause, and with
    ''' the default 0 the query asks for bookings whose ApartmentId is 0.
    ''' </summary>
    Public ApartmentId As Integer = 0
    ''' <summary>
    ''' Written by Get_Customers from the customer's ch_block value.
    ''' </summary>
    Public Property IsBlocked As Boolean
    ''' <summary>
    ''' Stays False until the search button is pressed, so the first load lists every date. The
    ''' closing handler resets it.
    ''' </summary>
    Private isButtonClicked As Boolean = False
    ''' <summary>
    ''' Sets the skin after InitializeComponent. UserLookAndFeel.Default is the application-wide
    ''' default, so the skin name chosen here applies to every DevExpress form that uses the default
    ''' look and feel, not only this one.
    ''' </summary>
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = "cramel"
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Both pickers start at the current moment. The user list is filled before the first query,
    ''' and the AmountPaid footer summary is set only after the grid has data.
    ''' </summary>
    Private Sub frmSingleBookings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        From_dtp.EditValue = Now
        ToDate_dtp.EditValue = Now
        fillcomboxEdit()
        Get_Bookings_OUT()
        ' Clearing first leaves exactly one Sum item on AmountPaid, whatever the designer defined.
        ' CustomDrawFooterCell later replaces the "{0}" text with two-decimal formatting.
        grdBookings.Columns("AmountPaid").Summary.Clear()
        grdBookings.Columns("AmountPaid").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "AmountPaid", "{0}")

    End Sub

    ''' <summary>
    ''' Rebuilds the booking query, fills ds and rebinds the grid. It is called on load and by the
    ''' search button, and only a search-button call adds the date range.
    ''' </summary>
    Sub Get_Bookings_OUT()
        Try
            Dim dateFilter As String = ""

            If isButtonClicked Then
                If From_dtp.EditValue IsNot Nothing AndAlso ToDate_dtp.EditValue IsNot Nothing Then
                    ' Both dates are formatted with the invariant culture as yyyy/MM/dd, so the
                    ' SQL text gets the same literal whatever the UI culture is. BETWEEN includes
                    ' both end values.
                    dateFilter = "AND B.B_date BETWEEN '" & CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) & "' AND '" & CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) & "'"
                End If
            End If

            ' Only closed bookings of ApartmentId are listed. Doc_Num is the first non-blank of
            ' the six document columns in the order listed; NULLIF turns '' into NULL so COALESCE
            ' skips blanks. The mobile CASE rewrites 966512345678 as "05" plus "12345678", giving
            ' 0512345678, and 966123 as 123. Days_ counts days from B_DateTime2 to
            ' checkoutdatetime2, or to now if that is blank, and shows a same-day stay as 1. Rows
            ' sort by the number after the first '-' in B_No, so X-12 comes after X-9. A
            ' non-numeric suffix makes CONVERT fail, and the Catch shows the message.
            GSQLCmd.CommandText = "SELECT 
            B.B_Id, 
            B.B_No, 
            B.B_Non, 
            B.B_Key, 
            B.B_DateTime, 
            B.B_DateTime2, 
            B.B_date, 
            B.ApartmentId, 
            B.BS_Id, 
            B.ch_no, 
            B.Rental, 
            B.FromDate, 
            B.ToDate, 
            B.Calendar, 
            B.GFromDate, 
            B.GToDate, 
            B.HFromDate, 
            B.HToDate, 
            B.Days, 
            B.PeakDays, 
            B.Months, 
            B.Company_id, 
            B.u_id, 
            B.PeakPrice, 
            B.RentalAmount, 
            B.Total, 
            B.Discount, 
            B.NetAmount, 
            B.TotalWithTax, 
            B.AmountPaid, 
            B.BalanceAmount, 
            B.VatRate, 
            B.VatAmount, 
            B.LodgingTaxRate, 
            B.LodgingTaxAmount, 
            B.Dependants, 
            B.Discount_R_amt, 
            B.Comments, 
            B.dt_id, 
            B.b_uploaded, 
            B.BookingClosed, 
            B.taxincluded, 
            B.discountreason, 
            B.discountdate, 
            B.s1, 
            B.hdate, 
            B.checkoutdate, 
            B.checkoutdatetime2, 
            B.vp_id, 
            B.bdUserName, 
            B.isClosedBooking, 
            B.date_Rebook, 
            B.b_calcbalance, 
            B.checked1, 
            B.bookingcanceldate, 
            B.description, 
            B.wh_id, 
            B.vat_number, 
            B.building_no, 
            B.street_name, 
            B.city_name, 
            B.postal_code, 
            B.ch_name_company, 
            B.username_e, 
            B.datetime_e, 
            B.Rental_n, 
            A.a_name, 
            C.ch_name, 
            C.ch_id,
            COALESCE(NULLIF(C.ch_visano_p, ''), 
                     NULLIF(C.ch_docnum_id, ''), 
                     NULLIF(C.ch_docnum_p, ''), 
                     NULLIF(C.ch_docnum_f, ''), 
                     NULLIF(C.ch_docnum_i, ''), 
                     NULLIF(C.ch_docnum_g, '')) AS Doc_Num,
            CASE 
                WHEN LEFT(C.ch_mobileno, 4) = '9665' THEN '05' + SUBSTRING(C.ch_mobileno, 5, LEN(C.ch_mobileno) - 4)
                WHEN LEFT(C.ch_mobileno, 3) = '966' THEN  SUBSTRING(C.ch_mobileno, 4, LEN(C.ch_mobileno) - 3)
                ELSE C.ch_mobileno
            END AS ch_mobileno,
            B.Customer_id,
            CASE 
                WHEN DATEDIFF(DAY, B.B_DateTime2, COALESCE(NULLIF(B.checkoutdatetime2, ''), GETDATE())) = 0 THEN 1 
                ELSE DATEDIFF(DAY, B.B_DateTime2, COALESCE(NULLIF(B.checkoutdatetime2, ''), GETDATE())) 
            END AS Days_
        FROM 
            dbo.h_bookings AS B
        INNER JOIN
            dbo.h_apartment AS A ON B.ApartmentId = A.a_id
        INNER JOIN
            dbo.h_customer AS C ON B.Customer_id = C.ch_id   
        WHERE 
            BookingClosed = 1  
            AND ApartmentId = " & ApartmentId & "
            " & dateFilter & "
        ORDER BY 
            CONVERT(INT, SUBSTRING(B_No, CHARINDEX('-', B_No) + 1, LEN(B_No)))"

            ' A new command is made on each call against the shared Conn. SqlDataAdapter.Fill
            ' opens a closed connection itself and closes it again, and leaves an open one open.
            Dim SelectCMD1 As New SqlCommand(GSQLCmd.CommandText, Conn)
            SelectCMD1.CommandType = CommandType.Text
            Adapter.SelectCommand = SelectCMD1

            ' Removing the tables, not just the rows, makes Fill recreate Bookings from the new
            ' result. Otherwise Fill would merge into the old table's schema.
            ds.Clear()
            ds.Tables.Clear()
            Adapter.Fill(ds, "Bookings")

            ' Rebinding to the table drops any DataView that the user filter had put on the grid.
            GridControl1.DataSource = ds.Tables("Bookings")

        Catch ex As Exception
            ' On failure the grid keeps whatever it was bound to before.
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs any SELECT text on Conn, shows the row count in a message box and returns the filled
    ''' table. State 0 is ConnectionState.Closed. Conn is closed afterwards even if it was open on
    ''' entry, so later code on this connection must reopen it.
    ''' </summary>
    Public Function GLOBALE_QUERY(ByVal Sql As String) As DataTable
        If Conn.State = 0 Then Conn.Open()
        'Active query
        Dim DtBL As New DataTable
        Dim adap As New SqlDataAdapter
        adap.SelectCommand = New SqlCommand(Sql, Conn)
        adap.Fill(DtBL)
        Dim NumberOfRows As UInteger = 0
        NumberOfRows = DtBL.Rows.Count
        XtraMessageBox.Show(NumberOfRows)
        Conn.Close()
        Return DtBL
    End Function
    ''' <summary>
    ''' Expands every master row from handle 0 to DataRowCount - 1. BeginUpdate/EndUpdate batch the
    ''' redraw into one, and the Finally keeps the view from staying locked if an expansion throws.
    ''' </summary>
    Public Sub EXPAND_ALL_MASTER_GRIDCONTROL_ROWS(ByVal View As GridView)
        View.BeginUpdate()
        Dim i As Integer
        Dim row As Integer = View.DataRowCount
        Try
            For i = 0 To row - 1
                View.SetMasterRowExpanded(i, True)
            Next
        Finally
            View.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' BookingId is taken from the focused row, not from e.RowHandle, so it holds the focused
    ''' booking's id. The new detail view's first column then gets a button editor with its text
    ''' hidden and a 10-pixel width.
    ''' </summary>
    Private Sub GridView1_MasterRowExpanded(ByVal sender As Object, ByVal e As CustomMasterRowEventArgs) Handles grdBookings.MasterRowExpanded

        Dim rowHandle As Integer = grdBookings.FocusedRowHandle
        BookingId = CInt(grdBookings.GetRowCellValue(rowHandle, grdBookings.Columns("B_Id")))
        Dim view As GridView = TryCast(grdBookings.GetDetailView(e.RowHandle, e.RelationIndex), GridView)

        If view IsNot Nothing Then

            view.Columns(0).ColumnEdit = New RepositoryItemButtonEdit()
            view.Columns(0).ImageOptions.Image = My.Resources.bosale_16x16

            ' A single predefined button replaces the editor's default buttons. HideTextEditor
            ' shows only the button, with no editable text beside it.
            Dim btnDetails As RepositoryItemButtonEdit = New RepositoryItemButtonEdit()
            btnDetails.TextEditStyle = TextEditStyles.HideTextEditor
            Dim btnDetailsEditorBtn As EditorButton = New EditorButton()
            btnDetailsEditorBtn.Kind = CType(9, ButtonPredefines)
            btnDetailsEditorBtn.Appearance.Options.UseTextOptions = True
            btnDetails.Buttons.Clear()
            btnDetails.Buttons.Add(btnDetailsEditorBtn)

            view.Columns(0).ColumnEdit = btnDetails
            view.Columns(0).Width = 10
        End If

    End Sub


    ''' <summary>
    ''' Paints the detail view's caption yellow each time the grid asks for the relation caption.
    ''' </summary>
    Private Sub GridView1_MasterRowGetRelationDisplayCaption(ByVal sender As Object, ByVal e As MasterRowGetRelationNameEventArgs) Handles grdBookings.MasterRowGetRelationDisplayCaption

        Dim view1 As GridView = TryCast(grdBookings.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        view1.Appearance.ViewCaption.ForeColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Sets the flag before reloading, so this reload and every later one use the picker dates
    ''' until the form closes.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        isButtonClicked = True
        Get_Bookings_OUT()
    End Sub
    ''' <summary>
    ''' Centres footer text in black with the shared footer font and shows at most two decimals. For
    ''' example, 1500.756 shows as 1500.76, 1500.5 as 1500.5 and 1500 as 1500.
    ''' </summary>
    Private Sub grdBookings_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles grdBookings.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:0.##}", e.Info.SummaryItem.SummaryValue)
    End Sub
    ''' <summary>
    ''' Loads the enabled users into the checked combo, which shows FName and stores u_ID. Any error
    ''' is swallowed and leaves the combo empty.
    ''' </summary>
    Sub fillcomboxEdit()
        Try
            Dim Da As New SqlDataAdapter("SELECT  FName , u_ID  FROM h_users WHERE u_disabled=0 ", Conn)
            Dim dt As New DataTable
            Da.Fill(dt)
            CheckedComboBoxEdit1.Properties.DataSource = dt
            CheckedComboBoxEdit1.Properties.ValueMember = "u_ID"
            CheckedComboBoxEdit1.Properties.DisplayMember = "FName"
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The popup form can be reused on later openings. Removing the handler before adding it keeps
    ''' exactly one OkButton_Click attached, and removing one that is not attached does nothing.
    ''' </summary>
    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup

        Dim edit As CheckedComboBoxEdit = TryCast(sender, CheckedComboBoxEdit)
        Dim popupForm As CheckedPopupContainerForm = edit.GetPopupEditForm()
        RemoveHandler popupForm.OkButton.Click, AddressOf OkButton_Click
        AddHandler popupForm.OkButton.Click, AddressOf OkButton_Click
    End Sub

    ''' <summary>
    ''' Filters the loaded bookings by the users checked in the combo without querying again.
    ''' EditValue holds the checked values joined by the editor's separator, so checking users 3 and
    ''' 7 gives the filter "u_id IN (3, 7)".
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim dv As New DataView(ds.Tables("Bookings"))

        ' The ids array is only used to test that something is checked. If nothing is checked, the
        ' grid keeps its current source. Each value is cast with CInt, so a non-integer value
        ' throws.
        Dim ids As Integer() = CheckedComboBoxEdit1.Properties.Items _
            .Where(Function(item) item.CheckState = CheckState.Checked) _
            .Select(Function(item) CInt(item.Value)).ToArray()
        If ids.Length > 0 Then
            dv.RowFilter = "u_id IN (" & CheckedComboBoxEdit1.EditValue & ")"
            GridControl1.DataSource = dv
        End If
    End Sub

    ''' <summary>
    ''' Opens XtraForm1 modally for each selected data row in turn and fills it from that row's
    ''' cells. The grid is disabled and a wait form shown while the dialog is prepared, and any
    ''' exception is swallowed.
    ''' </summary>
    Private Sub RepositoryItemButtonSearch_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonSearch.Click

        Try
            GridControl1.Enabled = False
            MainForm.SplashScreenManager2.ShowWaitForm()

            Dim selectedRows() As Integer = grdBookings.GetSelectedRows()

            For Each rowHandle As Integer In selectedRows
                ' Negative handles are group or special rows, which have no booking cells, so they
                ' are skipped.
                If rowHandle >= 0 Then
                    Dim bookingForm As New XtraForm1
                    ' The cell values are passed as strings and converted implicitly to the types
                    ' of the target properties.
                    bookingForm.ApartmentId = grdBookings.GetRowCellValue(rowHandle, "ApartmentId").ToString()
                    bookingForm.BookingId = grdBookings.GetRowCellValue(rowHandle, "B_Id").ToString()
                    bookingForm.BookingClosed = grdBookings.GetRowCellValue(rowHandle, "BookingClosed").ToString()

                    Dim CheckOutDateTime As Object = grdBookings.GetRowCellValue(rowHandle, "checkoutdatetime2")

                    Dim dateString As String

                    If CheckOutDateTime Is Nothing OrElse CheckOutDateTime Is DBNull.Value Then
                        dateString = Now.ToString
                    Else
                        dateString = CheckOutDateTime.ToString()
                    End If

                    ' Looks up the apartment type name for the booking. The query requires an
                    ' active apartment, so for an inactive one, or on any error, lblTypeName keeps
                    ' its designer text.
                    Try
                        Dim dt As New DataTable()
                        Using Da As New SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                                             FROM  dbo.h_apartment INNER JOIN
                                             dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                                             dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                                            WHERE (dbo.h_apartment.a_active = 1) AND  b_id = " & grdBookings.GetRowCellValue(rowHandle, "B_Id").ToString(), Conn)
                            Da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                bookingForm.lblTypeName.Text = dt.Rows(0)("atype_name").ToString()
                            End If
                        End Using
                    Catch
                    End Try
                    bookingForm.ApartmentName_LBL.Text = grdBookings.GetRowCellValue(rowHandle, "a_name").ToString()
                    bookingForm.PersonId = grdBookings.GetRowCellValue(rowHandle, "Customer_id").ToString()
                    ' Enabled is set only when the global gFlag2 is 1; otherwise the form keeps
                    ' its own default.
                    If gFlag2 = 1 Then
                        bookingForm.Enabled = True
                    End If
                    ' Builds a two-line text: the date as yyyy/MM/dd, then a 12-hour time with the
                    ' AM/PM marker, such as 02:05:09 PM for 14:05:09. The "/" is the current
                    ' culture's date separator, because no culture is passed. If no checkout time
                    ' is stored, the current time is used.
                    Dim dateCheckout As String
                    If CheckOutDateTime Is Nothing OrElse CheckOutDateTime Is DBNull.Value Then
                        dateCheckout = Now.ToString("yyyy/MM/dd") & vbCrLf & Now.ToString("hh:mm:ss tt")
                    Else
                        Dim CheckOutDateTime2 As DateTime = Convert.ToDateTime(CheckOutDateTime)
                        dateCheckout = CheckOutDateTime2.ToString("yyyy/MM/dd") & vbCrLf & CheckOutDateTime2.ToString("hh:mm:ss tt")
                    End If

                    ' BookingClosed was set from a Boolean cell's ToString, so a closed booking
                    ' compares equal to the text "True".
                    If bookingForm.BookingClosed = "True" Then
                        bookingForm.txtCh_no.Visible = True

                        bookingForm.txtCh_no.Text = dateCheckout
                    End If
                    ' The wait form is closed before the modal dialog, so it does not cover it.
                    ' The grid is re-enabled after each dialog returns.
                    MainForm.SplashScreenManager2.CloseWaitForm()
                    bookingForm.ShowDialog()
                    GridControl1.Enabled = True
                End If
            Next

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Applies header and cell layout only when the grid has rows. The loop centres every column,
    ''' and auto width is turned off so columns keep their own widths and the horizontal scrollbar
    ''' appears as needed.
    ''' </summary>
    Sub CUSTOMIZE_COLUMNS_GRIDCONTROL_TEXT_HEADER()

        If (grdBookings.RowCount > 0) Then
            With grdBookings
                .Columns(0).AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                .Columns(1).AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                .Columns(2).AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                .Columns(3).AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                .Columns(4).AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                .Columns(5).AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                .Columns(6).AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                .OptionsView.AllowHtmlDrawHeaders = True
                .Appearance.HeaderPanel.Options.UseTextOptions = True
                .Appearance.HeaderPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
                .OptionsView.ShowGroupPanel = False
                .HorzScrollVisibility = Views.Base.ScrollVisibility.Auto
                .Columns(0).SortMode = ColumnSortMode.Default
                .Columns(1).SortMode = ColumnSortMode.Default
                For Each column As GridColumn In .Columns
                    column.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
                    column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Center
                Next

                .OptionsView.ColumnAutoWidth = False
                .OptionsFind.AlwaysVisible = False
                .OptionsFind.ShowFindButton = False

            End With

        End If

    End Sub


    ''' <summary>
    ''' Returns the booking's receipts whose checked1 is 0. bookingId is an Integer, so only digits
    ''' reach the SQL text.
    ''' </summary>
    Function Get_receipts(bookingId As Integer) As DataTable
        Dim sql As String = "SELECT * FROM h_receipts WHERE checked1 = 0 AND B_Id = " & bookingId
        Dim departmentsTable As New DataTable()

        Using da As New SqlDataAdapter(sql, Conn)
            da.Fill(departmentsTable)
        End Using
        Return departmentsTable
    End Function
    ''' <summary>
    ''' Returns every refund of the booking, with no checked1 condition, unlike Get_receipts.
    ''' </summary>
    Function Get_refunds(bookingId As Integer) As DataTable
        Dim sql As String = "SELECT * FROM h_refunds WHERE B_Id = " & bookingId
        Dim dt As New DataTable()

        Using Da As New SqlDataAdapter(sql, Conn)
            Da.Fill(dt)
        End Using
        Return dt
    End Function
    ''' <summary>
    ''' Shows the receipts and refunds of the focused booking in one dialog. Convert.ToInt32 turns a
    ''' missing cell, Nothing, into 0, which gives two empty tables. The form is disposed after
    ''' ShowDialog because a modal form is not disposed when it closes.
    ''' </summary>
    Private Sub RepositoryItemButtonViewReceipt_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonViewReceipt.Click
        Dim rowHandle As Integer = grdBookings.FocusedRowHandle
        Dim bookingIdStr As Integer = Convert.ToInt32(grdBookings.GetRowCellValue(rowHandle, "B_Id"))

        Dim departmentsTable As DataTable = Get_receipts(bookingIdStr)
        Dim departmentsTable1 As DataTable = Get_refunds(bookingIdStr)

        Dim frm As New frmRelatedDailyReceipts(departmentsTable, departmentsTable1)
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Opens frmPerson filled with the focused row's customer. It reconnects if needed, locks this
    ''' form behind a wait form while loading, and unlocks it before the modal dialog.
    ''' </summary>
    Private Sub Get_Customers()
        Try
            If Conn.State <> ConnectionState.Open Then OpenConn()
            Me.Enabled = False
            MainForm.SplashScreenManager2.ShowWaitForm()
            Dim Strsql As String
            Dim workDA As New SqlDataAdapter
            Dim NewForm As New frmPerson
            ' Runs on the new person form before any of its combo values are assigned below.
            NewForm.PopulateComboboxs_Customers()
            Dim rowHandle As Integer = grdBookings.FocusedRowHandle
            ' The customer id comes from the ch_id column and is also copied to the global
            ' getPersonId before the dialog opens. A DBNull cell fails the implicit conversion and
            ' goes to the Catch.
            PersonId = grdBookings.GetRowCellValue(rowHandle, grdBookings.Columns("ch_id"))
            getPersonId = PersonId
            Strsql = "select ch_id,ch_name,gtype_id,n_id,id_type,ch_idserial_id,ch_idserial_f,ch_idserial_i,ch_idserial_g,ch_visano_p,ch_docnum_id,ch_docnum_p,ch_docnum_f,ch_docnum_i,ch_docnum_g,ch_issueplace_id,ch_issueplace_p,ch_issueplace_f,ch_issueplace_i,ch_issueplace_g,ch_expdate_id,ch_expdate_p,ch_expdate_f,ch_expdate_i,ch_expdate_g,ch_note_id,ch_note_p,ch_note_f,ch_note_i,ch_note_g,ch_mobileno,ch_commentsp, ch_comments,ch_block,cmp_id,wh_id,ch_enteredby,ch_enteredat,ch_image,ch_attachment_id,ch_attachment_p,ch_attachment_f,ch_attachment_i,ch_attachment_g,guest_categoryId,ch_gender,ch_birthday from h_customer where ch_id =  " & PersonId.ToString
            selectCMD2 = New SqlCommand(Strsql, Conn)
            selectCMD2.CommandType = CommandType.Text
            workDA.SelectCommand = selectCMD2
            ' ds_customer is a field, so it is cleared first and "Customers" holds only the
            ' current guest.
            ds_customer.Clear()
            workDA.Fill(ds_customer, "Customers")

            ' If more than one row came back, each pass overwrites the same controls, so the last
            ' row's values are the ones shown.
            For Each row As DataRow In ds_customer.Tables("Customers").Rows
                NewForm.FirstName_TXT.EditValue = row("ch_name").ToString
                NewForm.lblCustomerName.Text = row("ch_name").ToString
                NewForm.txtHijriDate.Text = row("ch_birthday").ToString
                NewForm.GuestType_CMB.EditValue = row("gtype_id").ToString
                NewForm.Nationality_CMB.EditValue = row("n_id").ToString
                NewForm.Mobile_TXT.EditValue = row("ch_mobileno").ToString
                NewForm.IDType_CMB.EditValue = row("id_type").ToString
                NewForm.IdSerialTextBox.Text = row("ch_idserial_id").ToString()
                NewForm.FamilyIdSerialTextBox.Text = row("ch_idserial_f").ToString()
                NewForm.IqamaIdSerialTextBox.Text = row("ch_idserial_i").ToString()
                NewForm.GccIdSerialTextBox.Text = row("ch_idserial_g").ToString()
                NewForm.VisaNoTextBox.Text = row("ch_visano_p").ToString()
                NewForm.IdNum_TXT.Text = row("ch_docnum_id").ToString()
                NewForm.PassportNum_TXT.Text = row("ch_docnum_p").ToString()
                NewForm.FamilyId_TXT.Text = row("ch_docnum_f").ToString()
                NewForm.IqamaNo_TXT.Text = row("ch_docnum_i").ToString()
                NewForm.GccId_TXT.Text = row("ch_docnum_g").ToString()

                NewForm.idIssuePlaceTextBox.Text = row("ch_issueplace_id").ToString()
                NewForm.PassportIssuePlaceTextBox.Text = row("ch_issueplace_p").ToString()
                NewForm.FamilyIdIssuePlaceTextBox.Text = row("ch_issueplace_f").ToString()
                NewForm.IqamaIssuePlaceTextBox.Text = row("ch_issueplace_i").ToString()
                NewForm.GccIdIssuePlaceTextBox.Text = row("ch_issueplace_g").ToString()

                ' In VB, comparing a String with Nothing treats Nothing as "", so a DBNull expiry,
                ' whose ToString is "", clears the picker. Any other value goes through CDate,
                ' which uses the current culture and throws on unparseable text, and becomes
                ' yyyy/MM/dd text. Format with an empty style returns that text unchanged.
                If row("ch_expdate_id").ToString = Nothing Then
                    NewForm.IdExpiryDateTimePicker.EditValue = Nothing
                Else
                    NewForm.IdExpiryDateTimePicker.EditValue = Format(CDate(row("ch_expdate_id")).ToString("yyyy/MM/dd"), "")
                End If
                If row("ch_expdate_p").ToString = Nothing Then
                    NewForm.PassportExpiryDateTimePicker.EditValue = Nothing
                Else
                    NewForm.PassportExpiryDateTimePicker.EditValue = Format(CDate(row("ch_expdate_p")).ToString("yyyy/MM/dd"), "")
                End If
                If row("ch_expdate_f").ToString = Nothing Then
                    NewForm.FamilyIdExpiryDateTimePicker.EditValue = Nothing
                Else
                    NewForm.FamilyIdExpiryDateTimePicker.EditValue = Format(CDate(row("ch_expdate_f")).ToString("yyyy/MM/dd"), "")
                End If
                If row("ch_expdate_i").ToString = Nothing Then
                    NewForm.IqamaExpiryDateTimePicker.EditValue = Nothing
                Else
                    NewForm.IqamaExpiryDateTimePicker.EditValue = Format(CDate(row("ch_expdate_i")).ToString("yyyy/MM/dd"), "")
                End If
                If row("ch_expdate_g").ToString = Nothing Then
                    NewForm.GccExpiryDateTimePicker.EditValue = Nothing
                Else
                    NewForm.GccExpiryDateTimePicker.EditValue = Format(CDate(row("ch_expdate_g")).ToString("yyyy/MM/dd"), "")
                End If

                NewForm.GccIdNoteTextBox.Text = row("ch_note_g").ToString()
                NewForm.PrivateComments_TXT.Text = row("ch_commentsp").ToString()
                NewForm.CommentsTextBox.Text = row("ch_comments").ToString()
                ' ch_block comes through as "True" or "False" and converts to Boolean here; an
                ' empty cell counts as not blocked.
                Me.IsBlocked = row("ch_block").ToString <> "" AndAlso CBool(row("ch_block").ToString)
                ' A gender value of "2" selects Female; any other value, including empty, selects
                ' Male.
                If row("ch_gender").ToString = "2" Then
                    NewForm.Male_RB.Checked = False
                    NewForm.Female_RB.Checked = True
                Else
                    NewForm.Male_RB.Checked = True
                    NewForm.Female_RB.Checked = False
                End If
            Next

            ' When no ID type is stored, it is taken from the first non-empty document number in
            ' this order: id, passport, family, iqama, gcc, giving 1, 6, 3, 4 or 5. An empty
            ' id_type string counts as Nothing in this late-bound comparison.
            If NewForm.IDType_CMB.EditValue = Nothing Then
                If NewForm.IdNum_TXT.Text.Length > 0 Then
                    NewForm.IDType_CMB.EditValue = 1
                ElseIf NewForm.PassportNum_TXT.Text.Length > 0 Then
                    NewForm.IDType_CMB.EditValue = 6
                ElseIf NewForm.FamilyId_TXT.Text.Length > 0 Then
                    NewForm.IDType_CMB.EditValue = 3
                ElseIf NewForm.IqamaNo_TXT.Text.Length > 0 Then
                    NewForm.IDType_CMB.EditValue = 4
                ElseIf NewForm.GccId_TXT.Text.Length > 0 Then
                    NewForm.IDType_CMB.EditValue = 5
                End If
            End If
            ' This form is unlocked and the wait form closed before the modal dialog, so the
            ' dialog is not shown behind the splash.
            Me.Enabled = True
            MainForm.SplashScreenManager2.CloseWaitForm()
            NewForm.ShowDialog()
            NewForm.Dispose()
        Catch ex As Exception
            ' The error path also unlocks the form, and closes the wait form only if it is still
            ' showing, so a failure after the normal close does not close it twice.
            Me.Enabled = True
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub RepositoryItemButtonperson_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonperson.Click
        Get_Customers()
    End Sub

    ''' <summary>
    ''' Builds the guest payments report for the last selected row. If no row is selected, BookingId
    ''' and Ch_name keep their earlier values.
    ''' </summary>
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Dim selectedRows() As Integer = grdBookings.GetSelectedRows()
        For Each rowHandle As Integer In selectedRows
            If rowHandle >= 0 Then
                BookingId = grdBookings.GetRowCellValue(rowHandle, "B_Id").ToString()
                Ch_name = "(" & grdBookings.GetRowCellValue(rowHandle, "ch_name").ToString() & ")"
            End If
        Next
        Try

            Dim Da As New SqlDataAdapter("select b_id, 'R' as Doc, receipt_no, receipt_date, receipt_time
, iif(receipt_type='O', 'آخر', iif(receipt_type='R', 'ايجار', 'تأمين')) as r_Type
, amount_received
, vat_amount, lodgingtaxamount, total_received, purpose
, comments
, u_name from h_receipts  WHERE checked1=0 and b_id=" & BookingId & "

UNION ALL 

SELECT b_id, 'F' as Doc, receipt_no, receipt_date, receipt_time
, iif(receipt_type='I', 'صرف تأمين',  'صرف ايجار') as r_Type
, amount_received
, vat_amount, lodgingtaxamount, total_received, purpose
, comments
, u_name from h_refunds 
     where b_id=" & BookingId & "          
UNION ALL 

SELECT b_id, 'S' as doc, st_no as receipt_no, st_date, '' as receipt_time
, '' as r_type
, balanceamt as amount_received
, vatamt as vat_amount, 0 as lodgingtaxamount, netprice as total_received, service_details as purpose
, ' ' as comments
, '' as u_name 
FROM h_servicetrans 

where b_id=" & BookingId & "
order by receipt_date", Conn)
            Dim ds As New DataSet
            ' RequestParameters = False stops the preview from asking for parameter values, and
            ' the Visible = False lines hide the parameters from the preview's parameter panel.
            Dim report As XtraReport = New rptMadfo3atNazeel With {.RequestParameters = False}
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamCh_name").Value = Ch_name.ToString
            report.Parameters("ParamAddress").Value = gAddress.ToString
            report.Parameters("ParamPhone").Value = gPhone.ToString

            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamCh_name").Visible = False
            report.Parameters("ParamAddress").Visible = False
            report.Parameters("ParamPhone").Visible = False
            ' ds is a new local DataSet, so Tables(0) is the DataTable2 that was just filled.
            Da.Fill(ds, "DataTable2")
            Dim dt As DataTable = ds.Tables(0)
            ' With no rows, a warning box is shown and the method returns before any report
            ' document is built.
            If dt.Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            report.DataSource = ds
            report.DataAdapter = Da
            report.DataMember = "DataTable2"
            ' A print tool is created around the report, its preview is set to one page across by
            ' one down, and the tool is disposed. The report is then shown through Sub_Reports.
            Dim PrintTool As DevExpress.XtraReports.UI.ReportPrintTool
            PrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            PrintTool.PreviewForm.PrintControl.SetPageView(1, 1)
            PrintTool.Dispose()

            ' CreateDocument builds the pages before the report is handed to the viewer, so the
            ' dialog opens with the document ready.
            report.CreateDocument()
            Using newF As New Sub_Reports()
                newF.DocumentViewer1.DocumentSource = report
                newF.Text = "تقرير مدفوعات النزيل"
                newF.ShowDialog()
            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the guest invoice report for the last selected row. The first step sums the paid
    ''' amount and VAT into the QR text; the second loads the signed receipt and refund lines.
    ''' </summary>
    Private Sub SimpleButton6_Click(sender As Object, e As EventArgs) Handles SimpleButton6.Click
        Dim selectedRows() As Integer = grdBookings.GetSelectedRows()
        For Each rowHandle As Integer In selectedRows
            If rowHandle >= 0 Then
                BookingId = grdBookings.GetRowCellValue(rowHandle, "B_Id").ToString()
                Ch_name = "(" & grdBookings.GetRowCellValue(rowHandle, "ch_name").ToString() & ")"
                A_name = "(" & grdBookings.GetRowCellValue(rowHandle, "a_name").ToString() & ")"
                mB_No = grdBookings.GetRowCellValue(rowHandle, "B_No").ToString()
                mB_DateTime = grdBookings.GetRowCellValue(rowHandle, "B_DateTime").ToString()
                mB_DateTime2 = grdBookings.GetRowCellValue(rowHandle, "checkoutdatetime2").ToString()

            End If
        Next
        Dim total1, vat As Decimal
        Try
            ' SUM always returns exactly one row, so HasRows is true even when the booking has no
            ' receipts. In that case paid and VAT come back as NULL and both totals are taken as
            ' zero.
            Dim query = "SELECT sum([total_received]) as paid,  sum([Vat_Amount]) as VAT from h_receipts WHERE [B_Id]= " & BookingId & ""
            Using cmd As New SqlCommand(query, Conn)
                Using dr As SqlDataReader = cmd.ExecuteReader
                    ' The value read here is the single aggregate row, so Read is not checked
                    ' before HasRows.
                    dr.Read()
                    If dr.HasRows = True Then

                        total1 = If(IsDBNull(dr("paid")), 0D, CDec(dr("paid")))
                        vat = If(IsDBNull(dr("VAT")), 0D, CDec(dr("VAT")))

                    End If
                End Using
            End Using
            ' Setting Value to UtcNow before the custom format means Text, read for the QR, shows
            ' that instant. The picker is shown only while this runs and is hidden again
            ' afterwards.
            DateTimePicker1_ref.Value = Date.UtcNow
            DateTimePicker1_ref.Visible = True
            DateTimePicker1_ref.Format = DateTimePickerFormat.Custom
            ' The QR timestamp is the picker's Text in this custom format. Its Value is set above
            ' to the current UTC time, which the Z suffix labels.
            DateTimePicker1_ref.CustomFormat = "yyyy-MM-ddTHH:mm:ssZ"

            ' The QR text is built from a fixed seller name line with the branch name gWH_Name
            ' after it, a fixed number, the UTC timestamp text, the total paid and the VAT. Any
            ' failure here is swallowed and leaves qr2 as it was.
            qr2 = cls.GenerateQRAsText(
                  "شركة مجموعة solnovik التجارية المحدودة" & vbCrLf & "فرع" & Space(2) + gWH_Name,
                  "300000000000003",
                  DateTimePicker1_ref.Text,
                  total1,
                  vat)
            DateTimePicker1_ref.Visible = False

        Catch ex As Exception

        End Try


        Try

            ' Receipts become credits and refunds become debits. For refunds, VAT and lodging tax
            ' are negated and the amount before tax is negative. A receipt of 115 with VAT 15 and
            ' lodging tax 0 gives beforeVAT 100; a refund of 115 with VAT 15 gives vat -15 and
            ' beforeVAT -100. Rows with no amount are dropped by dr + cr > 0. ORDER BY 2 sorts by
            ' docdate first, then by entry time.
            Dim Da As New SqlDataAdapter("SELECT purpose,  docdate, gdesc, u_date,  dr, cr, 
           CASE 
               WHEN dr > 0 THEN -1 * vat 
               ELSE vat 
           END AS vat, 
            CASE 
               WHEN dr > 0 THEN -1 * lodg 
               ELSE lodg 
           END AS lodg,            total,
           CASE 
               WHEN dr = 0 THEN cr - vat - lodg 
               WHEN dr > 0 THEN -1 * (dr - vat - lodg) 
           END AS beforeVAT 
    FROM (
        SELECT purpose, receipt_date AS docdate, receipt_no AS gdesc, u_datetime AS u_date, 
               0 AS dr, total_received AS cr, Vat_Amount AS vat, LodgingTaxAmount AS lodg, total_received AS total   
        FROM h_receipts   where b_id = " & BookingId & "		
        UNION ALL 		
        SELECT purpose, receipt_date AS docdate, receipt_no AS gdesc, u_datetime AS u_date,  
               total_received AS dr, 0 AS cr, Vat_Amount AS vat,  LodgingTaxAmount AS lodg, total_received AS total   
        FROM h_refunds    where b_id = " & BookingId & "

    ) AS x  
    WHERE dr + cr > 0  
    ORDER BY 2, u_date ASC", Conn)
            Dim ds As New DataSet

            Dim report As XtraReport = New rptFatooraNazeel With {.RequestParameters = False}

            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamCh_name").Value = Ch_name.ToString
            report.Parameters("ParamAddress").Value = gAddress.ToString
            report.Parameters("ParamPhone").Value = gPhone.ToString
            report.Parameters("ParamA_name").Value = A_name.ToString
            report.Parameters("ParamB_No").Value = mB_No.ToString
            report.Parameters("ParamB_DateTime").Value = mB_DateTime.ToString

            If mB_DateTime2 = "" Then
                report.Parameters("ParamB_DateTime2").Value = "النزيل لم يغادر بعد"

            Else
                report.Parameters("ParamB_DateTime2").Value = mB_DateTime2.ToString

            End If
            report.Parameters("ParamB_DateTime2").Value = mB_DateTime2.ToString
            ' Passes the QR text from the first block, or its earlier value if that block failed,
            ' to the report as a hidden parameter.
            report.Parameters("ParamQR2").Value = qr2.ToString
            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamCh_name").Visible = False
            report.Parameters("ParamAddress").Visible = False
            report.Parameters("ParamPhone").Visible = False
            report.Parameters("ParamA_name").Visible = False
            report.Parameters("ParamB_No").Visible = False
            report.Parameters("ParamB_DateTime").Visible = False
            report.Parameters("ParamB_DateTime2").Visible = False
            report.Parameters("ParamQR2").Visible = False

            ' As in the payments report, an empty result shows the warning and returns before the
            ' document is built.
            Da.Fill(ds, "DataTable2")
            Dim dt As DataTable = ds.Tables(0)
            If dt.Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            report.DataSource = ds
            report.DataAdapter = Da
            report.DataMember = "DataTable2"
            Dim PrintTool As DevExpress.XtraReports.UI.ReportPrintTool
            PrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            PrintTool.PreviewForm.PrintControl.SetPageView(1, 1)
            PrintTool.Dispose()

            report.CreateDocument()
            Using newF As New Sub_Reports()
                newF.DocumentViewer1.DocumentSource = report
                newF.Text = "تقرير  فاتورة نزيل"
                newF.ShowDialog()
            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the rental contract for the last selected row. It takes the apartment and guest
    ''' names, the amount paid and the booking's ToDate from the grid, and the first period date
    ''' from the receipts.
    ''' </summary>
    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        Dim selectedRows() As Integer = grdBookings.GetSelectedRows()
        Dim aName As String = "" ' Declare the variable outside the loop
        Dim chName As String = ""
        ' AmountPaid is a Decimal, so the grid value keeps its fractional part, for example
        ' 1500.75.
        Dim AmountPaid As Decimal = 0
        Dim TODATE As String = ""
        For Each rowHandle As Integer In selectedRows
            If rowHandle >= 0 Then
                BookingId = grdBookings.GetRowCellValue(rowHandle, "B_Id").ToString()
                aName = grdBookings.GetRowCellValue(rowHandle, "a_name").ToString() ' Assign value to the declared variable
                chName = "(" & grdBookings.GetRowCellValue(rowHandle, "ch_name").ToString() & ")"
                ' The cell's text is converted implicitly to Decimal using the current culture.
                AmountPaid = grdBookings.GetRowCellValue(rowHandle, "AmountPaid").ToString()

                ' ToDate is rendered as dd/MM/yyyy, where "/" is the current culture's date
                ' separator. A DBNull ToDate fails CDate, and because this line sits outside any
                ' Try the exception is not caught here.
                TODATE = Format(CDate(grdBookings.GetRowCellValue(rowHandle, "ToDate")).ToString("dd/MM/yyyy"), "")
            End If
        Next
        Dim FromDate As String = ""
        Try
            ' Reads receipt_fromdate from one receipt of the booking. With no receipts, Read
            ' returns False and FromDate stays "". A NULL value fails CStr, the Catch swallows it,
            ' and FromDate again stays "".
            Dim query = "SELECT TOP 1 [receipt_fromdate] as FirstDate from h_receipts WHERE [B_Id]= " & BookingId & ""
            Using cmd As New SqlCommand(query, Conn)
                Using dr As SqlDataReader = cmd.ExecuteReader
                    dr.Read()
                    If dr.HasRows = True Then
                        FromDate = CStr(dr("FirstDate".ToString))
                    End If
                End Using
            End Using

        Catch ex As Exception

        End Try

        Try
            ' The contract rows come from h_bookingContractView for this booking.
            ' ParameterGFromDate is always passed as "".
            Dim Da As New SqlDataAdapter("SELECT * from h_bookingContractView  where b_id =" & BookingId & " ", Conn)
            Dim ds As New DataSet
            Dim report As XtraReport = New rptContract With {.RequestParameters = False}
            report.Parameters("ParamFirstDate").Value = FromDate
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamAddress").Value = gAddress.ToString
            report.Parameters("ParamPhone").Value = gPhone.ToString
            report.Parameters("ParameterA_name").Value = aName.ToString
            report.Parameters("ParameterCh_name").Value = chName.ToString
            report.Parameters("ParameterGFromDate").Value = ""
            report.Parameters("ParameterToDate").Value = TODATE.ToString()
            report.Parameters("ParameterTotal_received").Value = Val(AmountPaid)

            report.Parameters("ParamWh_name").Visible = False
            report.Parameters("ParamAddress").Visible = False
            report.Parameters("ParamPhone").Visible = False
            report.Parameters("ParameterA_name").Visible = False
            report.Parameters("ParameterCh_name").Visible = False
            report.Parameters("ParameterGFromDate").Visible = False
            report.Parameters("ParameterToDate").Visible = False
            report.Parameters("ParameterTotal_received").Visible = False

            Da.Fill(ds, "DataTable2")
            Dim dt As DataTable = ds.Tables(0)
            If dt.Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If

            report.DataSource = ds
            report.DataAdapter = Da
            report.DataMember = "DataTable2"
            Dim PrintTool As DevExpress.XtraReports.UI.ReportPrintTool
            PrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            PrintTool.PreviewForm.PrintControl.SetPageView(1, 1)
            PrintTool.Dispose()

            report.CreateDocument()
            Using newF As New Sub_Reports()
                newF.DocumentViewer1.DocumentSource = report
                newF.Text = "تقريرعقدإيجار"
                newF.ShowDialog()
            End Using
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Negative row handles belong to group or special rows without data cells, so the handler
    ''' returns for them before reading any cell.
    ''' </summary>
    Private Sub grdBookings_RowStyle(sender As Object, e As RowStyleEventArgs) Handles grdBookings.RowStyle
        Dim view = TryCast(sender, GridView)
        If e.RowHandle < 0 Then Exit Sub
        Dim AmountPaid As Decimal = Convert.ToDecimal(view.GetRowCellValue(e.RowHandle, "AmountPaid"))
        Dim RentalAmount As Object = view.GetRowCellValue(e.RowHandle, "RentalAmount")
        Dim NetAmount As Decimal
        If RentalAmount IsNot DBNull.Value AndAlso RentalAmount IsNot Nothing AndAlso Convert.ToDecimal(RentalAmount) <> 0 Then
            NetAmount = Convert.ToDecimal(RentalAmount)
        End If
        Dim Days_ As Object = view.GetRowCellValue(e.RowHandle, "Days_")

        Dim Rental_n As String = Convert.ToString(view.GetRowCellValue(e.RowHandle, "Rental_n"))
    End Sub
    ''' <summary>
    ''' Loads the per-day lines of the focused booking, joined to the booking number and apartment
    ''' name, and opens them in frmBookingDetails only if at least one line exists.
    ''' </summary>
    Sub Get_booking_Details()
        Dim rowHandle As Integer = grdBookings.FocusedRowHandle
        Dim B_Id As Object = grdBookings.GetRowCellValue(rowHandle, grdBookings.Columns("B_Id"))
        Dim strSQL1 As String
        strSQL1 = "select bd.dv_id, bd.b_id, bd.a_id, b.b_no, bd.dv_date, bd.dv_datetime, a.a_name, bd.dv_price, bd.dv_lodgingtax, bd.dv_vat, bd.dv_total, bd.dv_received, bd.dv_pending, bd.dv_approved, bd.dv_remarks, b.discount, bd.bdUserName from (h_bookingdays as bd  inner join h_bookings as b on b.b_id = bd.b_id) inner join h_apartment as a on bd.a_id = a.a_id  where b.b_id IN(" & B_Id & ")"
        Dim mytable As New DataTable
        Dim workDA As New SqlDataAdapter
        workDA = New SqlDataAdapter(strSQL1, Conn)
        workDA.Fill(mytable)
        If mytable.Rows.Count > 0 Then
            Dim frm = New frmBookingDetails()
            frm.GridControl3.DataSource = mytable
            frm.ShowDialog()
        End If
    End Sub

    Private Sub RepositoryItemButtonDetails_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonDetails.Click
        Get_booking_Details()
    End Sub


    ''' <summary>
    ''' A click in a cell focuses that cell and opens its editor. SelectAll followed by Select(0, 0)
    ''' leaves the caret at the start with nothing selected.
    ''' </summary>
    Private Sub grdBookings_MouseUp(sender As Object, e As MouseEventArgs) Handles grdBookings.MouseUp
        Dim view As GridView = TryCast(sender, GridView)
        Dim hitInfo As GridHitInfo = view.CalcHitInfo(e.Location)
        If hitInfo.InRowCell Then
            view.FocusedColumn = hitInfo.Column
            view.FocusedRowHandle = hitInfo.RowHandle

            view.ShowEditor()
            Dim edit As TextEdit = TryCast(view.ActiveEditor, TextEdit)
            If edit IsNot Nothing Then
                edit.SelectAll()
                edit.Select(0, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each time the pointer enters the grid, the focused cell's display text is copied to the
    ''' clipboard. Empty text leaves the clipboard unchanged.
    ''' </summary>
    Private Sub grdBookings_MouseEnter(sender As Object, e As EventArgs) Handles grdBookings.MouseEnter
        Dim s As String = grdBookings.GetFocusedDisplayText()
        If Not String.IsNullOrEmpty(s) Then
            Clipboard.SetText(s)
        End If
    End Sub

    Private Sub SimpleButton4_Click(sender As Object, e As EventArgs) Handles SimpleButton4.Click
        GridControl1.ShowPrintPreview()
    End Sub
    ''' <summary>
    ''' Asks for a target file, starting in a PDF folder next to the executable, and exports the
    ''' grid only when the user confirms the dialog.
    ''' </summary>
    Private Sub ExportGridToPDF(ByVal grid As DevExpress.XtraGrid.GridControl)
        Dim destinationDirectory As String = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\PDF"
        Using dialog As New SaveFileDialog()
            dialog.Filter = "PDF files (.pdf)|.pdf"
            dialog.InitialDirectory = destinationDirectory

            If dialog.ShowDialog() = DialogResult.OK Then
                grid.ExportToPdf(dialog.FileName)
            End If
        End Using
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        ExportGridToPDF(GridControl1)
    End Sub

    ''' <summary>
    ''' For footer menus only, it remembers the clicked summary item and adds a copy entry. A new
    ''' menu item is created on each opening, so each entry has a single Click handler.
    ''' </summary>
    Private Sub grdBookings_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles grdBookings.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim items As DXMenuItem = New DXMenuItem("Copy to clipboard")
            CType(e.Menu, DXSubMenuItem).Items.Add(items)
            AddHandler items.Click, AddressOf item_Click
        End If
    End Sub

    ''' <summary>
    ''' Copies the raw SummaryValue, not the footer's formatted text, so a sum of 1500.756 is copied
    ''' as 1500.756 while the footer shows 1500.76.
    ''' </summary>
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem IsNot Nothing Then
            Dim s As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(s)
        End If
    End Sub


    ''' <summary>
    ''' Opens the company info form for the booking number in mB_No, which follows the focused row,
    ''' and also stores it in the global getBookingNO. Nothing happens when the grid has no rows.
    ''' </summary>
    Private Sub btnCompany_Click(sender As Object, e As EventArgs) Handles btnCompany.Click
        If grdBookings.RowCount > 0 Then
            Using nform As New CompanyInfoForm
                nform.mopenFromOut = True
                getBookingNO = mB_No


                nform.lblBookingId.Text = mB_No
                nform.ShowDialog()
            End Using

        End If
    End Sub

    ''' <summary>
    ''' GetDataRow returns Nothing for group rows, so focusing one leaves mB_No at the last data
    ''' row's number.
    ''' </summary>
    Private Sub grdBookings_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles grdBookings.FocusedRowChanged
        Dim row As DataRow = grdBookings.GetDataRow(e.FocusedRowHandle)

        If row IsNot Nothing Then
            mB_No = row("B_No")
        End If
    End Sub
    Private Sub grdBookings_RowClick(sender As Object, e As RowClickEventArgs) Handles grdBookings.RowClick

    End Sub
    ''' <summary>
    ''' A right click on a cell first focuses that cell, so the context menu's actions act on the
    ''' row under the pointer.
    ''' </summary>
    Private Sub grdBookings_MouseDown(sender As Object, e As MouseEventArgs) Handles grdBookings.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim grid As GridView = TryCast(sender, GridView)
            Dim info As ViewInfo.GridHitInfo = grid.CalcHitInfo(e.Location)

            If info.InRowCell Then
                grid.FocusedRowHandle = info.RowHandle
                grid.FocusedColumn = info.Column
                Me.ContextMenuStrip1.Show(grid.GridControl, e.Location)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens XtraForm1 on its receipts tab, prefilled for the last selected booking with the rent
    ''' amount, payer name and a purpose text. It stops early if the connection check fails or if
    ''' the user declines a receipt for a departed guest.
    ''' </summary>
    Private Sub btnRcpt_Click(sender As Object, e As EventArgs) Handles btnRcpt.Click
        If Not CheckNetConnection_Public() Then
            Dim message As String = "Please Check your connection."
            XtraMessageBox.Show(message, "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim selBookingId As Integer = 0
        Dim selPersonId As Integer = 0
        Dim selApartmentId As Integer = 0
        Dim ToDateStr As String = "d"
        Dim selectedRows() As Integer = grdBookings.GetSelectedRows()
        For Each rowHandle As Integer In selectedRows
            selApartmentId = grdBookings.GetRowCellValue(rowHandle, "ApartmentId").ToString()
            selBookingId = grdBookings.GetRowCellValue(rowHandle, "B_Id").ToString()
            selPersonId = grdBookings.GetRowCellValue(rowHandle, "Customer_id").ToString()
            ToDateStr = grdBookings.GetRowCellValue(rowHandle, "ToDate").ToString()
            Ch_name = grdBookings.GetRowCellValue(rowHandle, "ch_name").ToString()

        Next
        Dim accountClosed As Boolean = False

        Try
            ' The scalar is converted implicitly to Boolean. A query error leaves accountClosed
            ' False, so the confirmation is not asked in that case.
            Using cmd As New SqlCommand("select BookingClosed from h_bookings where b_id = " & selBookingId, Conn)
                accountClosed = cmd.ExecuteScalar()
            End Using
        Catch
        End Try
        If accountClosed Then

            Dim result As DialogResult = XtraMessageBox.Show("هل تريد إضافة سند قبض لنزيل مغادر؟", "نزيل مغادر", MessageBoxButtons.YesNo)
            If result = DialogResult.No Then
                Return
            End If
        End If


        Try
            Dim dt As New DataTable()
            ' Gets the apartment and type names for the labels. For an inactive apartment, or on
            ' error, A_name and ApartmentTypename keep whatever an earlier call stored.
            Using Da As New SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = " & selBookingId, Conn)
                Da.Fill(dt)
                If dt.Rows.Count > 0 Then
                    A_name = dt.Rows(0)("a_name").ToString()
                    ApartmentTypename = dt.Rows(0)("atype_name").ToString()
                End If
            End Using
        Catch ex As Exception
        End Try



        ' The globals isNewReceiptOutside and isNewRefundOutside are True only while the dialog is
        ' open, and this form stays disabled until the dialog returns.
        Me.Enabled = False
        isNewReceiptOutside = True
        isNewRefundOutside = True
        Using Newform As New XtraForm1()

            Newform.ApartmentId = selApartmentId
            Newform.BookingId = selBookingId
            Newform.PersonId = selPersonId
            Newform.ApartmentName_LBL.Text = A_name
            Newform.lblTypeName.Text = ApartmentTypename
            Newform.ReceivedFromTextBox.Text = Ch_name
            Newform.XtraTabControl2.Visible = False
            Newform.XtraTabPage3.PageVisible = False
            Newform.XtraTabControl1.Location = New System.Drawing.Point(561, 61)
            Newform.XtraTabControl1.SelectedTabPage = Newform.XtraTabPage2
            Newform.Get_receipts()
            Dim BD_Rental As String = ""
            Try
                ' Reads the booking's Rental code as a string. A NULL or failed read is swallowed
                ' and leaves "".
                Using cmd As New SqlCommand("select Rental from h_bookings where b_id = " & selBookingId, Conn)
                    BD_Rental = cmd.ExecuteScalar()
                End Using
            Catch ex As Exception
            End Try
            ' A NULL RentalAmount throws on conversion, the Catch keeps 0, and the new receipt
            ' opens with amount 0.
            Dim RentalAmount As Decimal = 0
            Try
                Using cmd As New SqlCommand("select RentalAmount from h_bookings where b_id = " & selBookingId, Conn)
                    RentalAmount = cmd.ExecuteScalar()
                End Using
            Catch ex As Exception
            End Try


            ' Val reads the leading number with "." as the decimal point, while Decimal.ToString
            ' follows the current culture. 1500.5 gives 1500.5 where "." is the separator, but
            ' with a comma culture "1500,5" gives 1500.
            Newform.AmtRcvd_TXT.Text = Val(RentalAmount.ToString)
            Newform.ReceivedFromTextBox.Text = Ch_name.ToString
            Dim iRcptsCnt As Integer = 0
            Dim Purpouse As String = ""
            Try
                ' Counts earlier rent receipts (type R). The count decides both the period dates
                ' and which purpose prefix is used.
                Using cmd As New SqlCommand("select COUNT(R_ID) from h_receipts WHERE Receipt_Type='R' and b_id = " & selBookingId, Conn)
                    iRcptsCnt = CInt(cmd.ExecuteScalar)
                End Using
            Catch ex As Exception
            End Try
            ' When rent receipts exist, the new receipt's period starts at the booking's ToDate,
            ' and the final pair of assignments sets To one day later. With no rent receipts the
            ' pickers keep the values the form already had.
            If iRcptsCnt > 0 Then
                If BD_Rental = "m" Then
                    Newform.FromDate_DTP_1.Value = ToDateStr
                    Newform.ToDate_DTP_1.Value = CDate(ToDateStr).AddDays(30)

                Else
                    Newform.FromDate_DTP_1.Value = ToDateStr
                    Newform.ToDate_DTP_1.Value = CDate(ToDateStr).AddDays(1)
                End If
                Newform.FromDate_DTP_1.Value = ToDateStr
                Newform.ToDate_DTP_1.Value = CDate(ToDateStr).AddDays(1)
            End If

            Dim fromDateValue As Date = Newform.FromDate_DTP_1.Value
            Dim toDateValue As Date = Newform.ToDate_DTP_1.Value


            Dim formattedFromDate As String = fromDateValue.ToString("yyyy/MM/dd")
            Dim formattedToDate As String = toDateValue.ToString("yyyy/MM/dd")
            ' The purpose starts with one fixed Arabic prefix when earlier rent receipts exist and
            ' another otherwise. The two dates follow in the current culture's default Date
            ' format, then the "#شقة#" marker and the apartment name.
            If iRcptsCnt >= 1 Then
                Purpouse = "قيمة تجديد ايجار من "
                Purpouse = Purpouse & fromDateValue & " إلى " & toDateValue
                Purpouse = Purpouse & "#شقة#" & Newform.ApartmentName_LBL.Text.ToString()

            Else

                Purpouse = "قيمة ايجار من "
                Purpouse = Purpouse & fromDateValue & " إلى " & toDateValue
                Purpouse = Purpouse & "#شقة#" & Newform.ApartmentName_LBL.Text.ToString()

            End If

            Newform.PurposeTextBox.Text = Purpouse
            ' The amount handler is called directly with Nothing for both arguments, after the
            ' amount and purpose are already set.
            Newform.AmtRcvd_TXT_TextChanged(Nothing, Nothing)
            Newform.ShowDialog()
            isNewReceiptOutside = False
            isNewRefundOutside = False
        End Using
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Opens XtraForm1 on its refunds tab only, for the last selected booking. For a departed guest
    ''' it needs gFlag2 = 1 and the user's confirmation; otherwise an information box is shown and
    ''' the method returns.
    ''' </summary>
    Private Sub btnRfnd_Click(sender As Object, e As EventArgs) Handles btnRfnd.Click
        If Not CheckNetConnection_Public() Then
            Dim message As String = "Please Check your connection."
            XtraMessageBox.Show(message, "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim selBookingId As Integer = 0
        Dim selPersonId As Integer = 0
        Dim A_Id As Integer = 0
        Dim ToDateStr As String = "d"
        Dim selectedRows() As Integer = grdBookings.GetSelectedRows()
        For Each rowHandle As Integer In selectedRows
            A_Id = grdBookings.GetRowCellValue(rowHandle, "ApartmentId").ToString()
            selBookingId = grdBookings.GetRowCellValue(rowHandle, "B_Id").ToString()
            selPersonId = grdBookings.GetRowCellValue(rowHandle, "Customer_id").ToString()
            ToDateStr = grdBookings.GetRowCellValue(rowHandle, "ToDate").ToString()
            Ch_name = grdBookings.GetRowCellValue(rowHandle, "ch_name").ToString()

        Next
        Dim accountClosed As Boolean = False

        Try
            ' As in btnRcpt_Click, a failed or empty lookup leaves accountClosed False, so the
            ' permission check is skipped.
            Using cmd As New SqlCommand("select BookingClosed from h_bookings where b_id = " & selBookingId, Conn)
                accountClosed = cmd.ExecuteScalar()
            End Using
        Catch
        End Try

        If accountClosed Then
            If gFlag2 = 1 Then
                Dim result As DialogResult = XtraMessageBox.Show("هل تريد إضافة سند صرف لنزيل مغادر؟", "نزيل مغادر", MessageBoxButtons.YesNo)
                If result = DialogResult.No Then
                    Return
                End If
            Else
                XtraMessageBox.Show("يجب التواصل مع الإدارة حيث لا يوجد لديك الصلاحيات", "الإدارة", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
        End If
        Try
            Dim dt As New DataTable()
            Using Da As New SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = " & selBookingId, Conn)
                Da.Fill(dt)
                If dt.Rows.Count > 0 Then
                    A_name = dt.Rows(0)("a_name").ToString()
                    ApartmentTypename = dt.Rows(0)("atype_name").ToString()
                End If
            End Using
        Catch ex As Exception
        End Try

        Me.Enabled = False
        isNewReceiptOutside = True
        isNewRefundOutside = True
        Using Newform As New XtraForm1()

            Newform.ApartmentId = A_Id
            Newform.BookingId = selBookingId
            Newform.PersonId = selPersonId
            Newform.ApartmentName_LBL.Text = A_name
            Newform.lblTypeName.Text = ApartmentTypename
            Newform.ReceivedFromTextBox.Text = Ch_name
            Newform.XtraTabControl2.Visible = False
            ' Hiding both receipt pages and selecting the refunds page limits the dialog to
            ' refunds.
            Newform.XtraTabPage1.PageVisible = False
            Newform.XtraTabPage2.PageVisible = False
            Newform.XtraTabControl1.Location = New System.Drawing.Point(561, 61)
            Newform.XtraTabControl1.SelectedTabPage = Newform.XtraTabPage3
            Newform.Get_refunds()

            Newform.ShowDialog()
            isNewReceiptOutside = False
            isNewRefundOutside = False
        End Using
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens RebookingForm with its room picker set to the focused row's apartment name, but only
    ''' when that row's BookingClosed value is not False. Any error is swallowed.
    ''' </summary>
    Private Sub btnRebooking_Click(sender As Object, e As EventArgs) Handles btnRebooking.Click
        If Not CheckNetConnection_Public() Then
            Dim message As String = "Please Check your connection."
            XtraMessageBox.Show(message, "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Try

            Dim rowHandle As Integer = grdBookings.FocusedRowHandle
            Dim statusValue = grdBookings.GetRowCellValue(rowHandle, grdBookings.Columns("BookingClosed"))
            If statusValue = False Then
                Return
            End If
            Using NewForm As New RebookingForm()
                ' The room list is filled before the room name text is set, so the name can match
                ' an entry in the list.
                NewForm.PopulateALLRooms()
                Dim rowHandle_ As Integer = grdBookings.FocusedRowHandle
                Dim a_nameValue = grdBookings.GetRowCellValue(rowHandle_, grdBookings.Columns("a_name"))
                NewForm.CMB_Rooms.Text = CStr(a_nameValue)

                NewForm.ShowDialog()
            End Using

        Catch ex As Exception
        End Try

    End Sub

    Private Sub lblClose_Click(sender As Object, e As EventArgs) Handles lblClose.Click
        Me.Close()
    End Sub

    Private Sub LabelControl3_Click(sender As Object, e As EventArgs) Handles LabelControl3.Click
        Me.WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Resetting the flag on close means the next load of this form instance lists all dates again
    ''' until search is pressed.
    ''' </summary>
    Private Sub frmSingleBookings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        isButtonClicked = False
    End Sub

End Class
