' Lists hotel bookings whose checkout date falls in a chosen range, or every booking still open,
' in a DevExpress grid, and opens related screens and reports for the selected or focused row.
' Load sets both date pickers to today, fills the user checklist and calls Get_Bookings; the check
' box and the search button reload through Get_Bookings or Get_Bookings_IN, which share the same
' adapter and data set. Row buttons open the booking editor, the customer form, receipts and day
' details. Other buttons build a payments statement, an invoice carrying a QR text, and a contract
' report. The report methods share BookingId and the name fields, and all queries run on the
' shared connection Conn.
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports TassheelQRLib

Public Class frmBookingClosed
    Dim clsworing As New clsWork
    ''' <summary>
    ''' Produces the QR text that SimpleButton6 passes to the invoice report.
    ''' </summary>
    Private cls As New TassheelSoftClass
    ''' <summary>
    ''' Holds the QR text from the last successful GenerateQRAsText call. If generation fails, the
    ''' old value stays and goes into the next invoice; before any success it is empty.
    ''' </summary>
    Private qr2 As String = ""
    ''' <summary>
    ''' Holds the booking id shared across methods. MasterRowExpanded sets it from the focused row;
    ''' the statement, invoice and contract buttons set it from the last selected data row. If no
    ''' data row is selected, a button keeps whatever id was left here, which starts at 0.
    ''' </summary>
    Dim BookingId As Integer = 0
    ''' <summary>
    ''' Customer name in parentheses, for example "(Ali)", set from the grid and passed to the
    ''' statement and invoice reports.
    ''' </summary>
    Dim Ch_name As String = ""
    Dim A_name As String = ""
    ''' <summary>
    ''' Booking time and checkout time as text, read by SimpleButton6 from the last selected row and
    ''' passed unchanged to the invoice report.
    ''' </summary>
    Dim mB_DateTime As String = ""
    Dim mB_DateTime2 As String = ""
    ''' <summary>
    ''' Booking number text for the invoice report, set together with the two fields above.
    ''' </summary>
    Dim mB_No As String = ""


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Win32 AnimateWindow from user32; with Auto, the platform picks the ANSI or Unicode entry
    ''' point. It returns False if the animation fails, and animateWin ignores that result.
    ''' </summary>
    Public Declare Auto Function AnimateWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal time As Integer, ByVal flags As AnimateWindowFlags) As Boolean

    ''' <summary>
    ''' Win32 AnimateWindow flag values; they are bit flags combined with Or, for example AW_SLIDE
    ''' Or AW_HOR_NEGATIVE = &amp;H40002.
    ''' </summary>
    Public Enum AnimateWindowFlags
        AW_HOR_POSITIVE = &H1
        AW_HOR_NEGATIVE = &H2
        AW_VER_POSITIVE = &H4
        AW_VER_NEGATIVE = &H8
        AW_CENTER = &H10
        AW_HIDE = &H10000
        AW_ACTIVATE = &H20000
        AW_SLIDE = &H40000
        AW_BLEND = &H80000
    End Enum
#End Region

    ''' <summary>
    ''' Adapter shared by Get_Bookings and Get_Bookings_IN; each call replaces its SelectCommand
    ''' before filling.
    ''' </summary>
    Dim Adapter As New SqlDataAdapter
    ''' <summary>
    ''' Holds the single "Bookings" table bound to GridControl1. It is rebuilt from scratch on every
    ''' reload.
    ''' </summary>
    Dim ds As New DataSet
    Dim GSQLCmd As New SqlCommand
    Dim selectCMD2 As New SqlCommand
    ''' <summary>
    ''' Keeps the Customers table loaded by Get_Customers for as long as the form lives.
    ''' </summary>
    Dim ds_customer As New DataSet
    ''' <summary>
    ''' The ch_id of the focused booking's customer, set in Get_Customers and also copied to
    ''' getPersonId.
    ''' </summary>
    Dim PersonId As Integer

    ''' <summary>
    ''' Both pickers start at today, so the first load shows only bookings with today's checkout
    ''' date.
    ''' </summary>
    Private Sub frmBookingClosed_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        From_dtp.EditValue = Date.Now()
        ToDate_dtp.EditValue = Date.Now()


        ' fillcomboxEdit fills the user checklist; a failure there is swallowed and leaves it
        ' empty, and loading continues.
        Call fillcombo()
        Call fillcomboxEdit()

        Dim DefualtFormIcon As Bitmap
        DefualtFormIcon = My.Resources.apply_16x16
        Me.Icon = System.Drawing.Icon.FromHandle(DefualtFormIcon.GetHicon)

        ' Runs after the pickers are set, because Get_Bookings reads their values as its
        ' parameters.
        Call Get_Bookings()
    End Sub

    ''' <summary>
    ''' Loads bookings joined to their apartment and customer, filtered on checkoutdate between the
    ''' two pickers, inclusive at both ends. The INNER JOINs drop any booking whose apartment or
    ''' customer row is missing. The result replaces the grid's data source.
    ''' </summary>
    Public Sub Get_Bookings()
        GSQLCmd.CommandText = "SELECT dbo.h_bookings.B_Id, dbo.h_bookings.B_No, dbo.h_bookings.B_Non, dbo.h_bookings.B_Key, dbo.h_bookings.B_DateTime, dbo.h_bookings.B_date, dbo.h_bookings.BS_Id, dbo.h_bookings.ch_no, dbo.h_bookings.Rental, 
                         dbo.h_bookings.FromDate, dbo.h_bookings.ToDate, dbo.h_bookings.Calendar, dbo.h_bookings.GFromDate, dbo.h_bookings.GToDate, dbo.h_bookings.HFromDate, dbo.h_bookings.HToDate, dbo.h_bookings.Days, 
                         dbo.h_bookings.PeakDays, dbo.h_bookings.Months, dbo.h_bookings.Company_id, dbo.h_bookings.u_id, dbo.h_bookings.PeakPrice, dbo.h_bookings.RentalAmount, dbo.h_bookings.Total, dbo.h_bookings.Discount, 
                         dbo.h_bookings.NetAmount, dbo.h_bookings.TotalWithTax, dbo.h_bookings.AmountPaid, dbo.h_bookings.BalanceAmount, dbo.h_bookings.VatRate, dbo.h_bookings.VatAmount, dbo.h_bookings.LodgingTaxRate, 
                         dbo.h_bookings.LodgingTaxAmount, dbo.h_bookings.Dependants, dbo.h_bookings.Discount_R_amt, dbo.h_bookings.Comments, dbo.h_bookings.dt_id, dbo.h_bookings.b_uploaded, dbo.h_bookings.BookingClosed, 
                         dbo.h_bookings.taxincluded, dbo.h_bookings.discountreason, dbo.h_bookings.discountdate, dbo.h_bookings.s1, dbo.h_bookings.hdate, dbo.h_bookings.checkoutdate, dbo.h_bookings.checkoutdatetime2, dbo.h_bookings.vp_id, 
                         dbo.h_bookings.bdUserName, dbo.h_bookings.isClosedBooking, dbo.h_bookings.date_Rebook, dbo.h_bookings.b_calcbalance, dbo.h_bookings.checked1, dbo.h_bookings.bookingcanceldate, dbo.h_bookings.description, 
                         dbo.h_bookings.wh_id, dbo.h_bookings.vat_number, dbo.h_bookings.building_no, dbo.h_bookings.street_name, dbo.h_bookings.city_name, dbo.h_bookings.postal_code, dbo.h_bookings.ch_name_company, 
                         dbo.h_bookings.username_e, dbo.h_bookings.datetime_e, dbo.h_bookings.Rental_n, dbo.h_apartment.a_name, dbo.h_customer.ch_name, dbo.h_bookings.ApartmentId, dbo.h_customer.ch_id
                      FROM dbo.h_bookings INNER JOIN
                         dbo.h_apartment ON dbo.h_bookings.ApartmentId = dbo.h_apartment.a_id INNER JOIN
                         dbo.h_customer ON dbo.h_bookings.Customer_id = dbo.h_customer.ch_id where checkoutdate BETWEEN @FromDate and @ToDate"


        Dim SQLCmd1 As New SqlCommand(GSQLCmd.CommandText, Conn)
        SQLCmd1.CommandType = CommandType.Text
        ' The bounds are sent as dates with no time of day, so each compares as midnight of its
        ' day. If checkoutdate holds a time of day, a checkout later on the To day falls outside
        ' BETWEEN.
        SQLCmd1.Parameters.AddWithValue("@FromDate", CType(From_dtp.EditValue, Date).Date)
        SQLCmd1.Parameters.AddWithValue("@ToDate", CType(ToDate_dtp.EditValue, Date).Date)
        Adapter.SelectCommand = SQLCmd1
        ' Clearing the rows and then removing the tables lets Fill rebuild "Bookings" with a fresh
        ' schema, so no rows or columns from the other query are left over.
        ds.Clear()
        ds.Tables.Clear()
        ' Fill opens Conn itself if it is closed, and restores it to closed afterwards.
        Adapter.Fill(ds, "Bookings")

        ' Rebinding the new table makes the grid show only this query's rows.
        Me.GridControl1.DataSource = ds.Tables("Bookings")


    End Sub
    ''' <summary>
    ''' Same columns and joins as Get_Bookings, but it takes every booking with BookingClosed = 0
    ''' and ignores the date pickers. CheckEdit1 switches between the two loaders.
    ''' </summary>
    Public Sub Get_Bookings_IN()
        GSQLCmd.CommandText = "SELECT dbo.h_bookings.B_Id, dbo.h_bookings.B_No, dbo.h_bookings.B_Non, dbo.h_bookings.B_Key, dbo.h_bookings.B_DateTime, dbo.h_bookings.B_date, dbo.h_bookings.BS_Id, dbo.h_bookings.ch_no, dbo.h_bookings.Rental, 
                         dbo.h_bookings.FromDate, dbo.h_bookings.ToDate, dbo.h_bookings.Calendar, dbo.h_bookings.GFromDate, dbo.h_bookings.GToDate, dbo.h_bookings.HFromDate, dbo.h_bookings.HToDate, dbo.h_bookings.Days, 
                         dbo.h_bookings.PeakDays, dbo.h_bookings.Months, dbo.h_bookings.Company_id, dbo.h_bookings.u_id, dbo.h_bookings.PeakPrice, dbo.h_bookings.RentalAmount, dbo.h_bookings.Total, dbo.h_bookings.Discount, 
                         dbo.h_bookings.NetAmount, dbo.h_bookings.TotalWithTax, dbo.h_bookings.AmountPaid, dbo.h_bookings.BalanceAmount, dbo.h_bookings.VatRate, dbo.h_bookings.VatAmount, dbo.h_bookings.LodgingTaxRate, 
                         dbo.h_bookings.LodgingTaxAmount, dbo.h_bookings.Dependants, dbo.h_bookings.Discount_R_amt, dbo.h_bookings.Comments, dbo.h_bookings.dt_id, dbo.h_bookings.b_uploaded, dbo.h_bookings.BookingClosed, 
                         dbo.h_bookings.taxincluded, dbo.h_bookings.discountreason, dbo.h_bookings.discountdate, dbo.h_bookings.s1, dbo.h_bookings.hdate, dbo.h_bookings.checkoutdate, dbo.h_bookings.checkoutdatetime2, dbo.h_bookings.vp_id, 
                         dbo.h_bookings.bdUserName, dbo.h_bookings.isClosedBooking, dbo.h_bookings.date_Rebook, dbo.h_bookings.b_calcbalance, dbo.h_bookings.checked1, dbo.h_bookings.bookingcanceldate, dbo.h_bookings.description, 
                         dbo.h_bookings.wh_id, dbo.h_bookings.vat_number, dbo.h_bookings.building_no, dbo.h_bookings.street_name, dbo.h_bookings.city_name, dbo.h_bookings.postal_code, dbo.h_bookings.ch_name_company, 
                         dbo.h_bookings.username_e, dbo.h_bookings.datetime_e, dbo.h_bookings.Rental_n, dbo.h_apartment.a_name, dbo.h_customer.ch_name, dbo.h_bookings.ApartmentId, dbo.h_customer.ch_id
                      FROM dbo.h_bookings INNER JOIN
                         dbo.h_apartment ON dbo.h_bookings.ApartmentId = dbo.h_apartment.a_id INNER JOIN
                         dbo.h_customer ON dbo.h_bookings.Customer_id = dbo.h_customer.ch_id where BookingClosed=0"


        ' No parameters are added, because the filter is a constant in the SQL.
        Dim SQLCmd1 As New SqlCommand(GSQLCmd.CommandText, Conn)
        SQLCmd1.CommandType = CommandType.Text
        Adapter.SelectCommand = SQLCmd1
        ds.Clear()
        ds.Tables.Clear()
        Adapter.Fill(ds, "Bookings")

        Me.GridControl1.DataSource = ds.Tables("Bookings")


    End Sub
    ''' <summary>
    ''' Runs the given SQL text on Conn and returns the filled table. It opens Conn only if it is
    ''' closed, and it always closes Conn after a successful fill. A caller that expects Conn to
    ''' stay open, such as code that uses ExecuteReader, finds it closed afterwards.
    ''' </summary>
    Public Function GLOBALE_QUERY(ByVal Sql As String) As DataTable
        If Conn.State = ConnectionState.Closed Then
            Conn.Open()
        End If
        Dim Ds As New DataTable
        Dim Da As SqlDataAdapter

        Da = New SqlDataAdapter()

        Da.SelectCommand = New SqlCommand(Sql, Conn)
        Da.Fill(Ds)
        XtraMessageBox.Show(Ds.Rows.Count)
        ' The close is not in a Finally block, so if Fill throws, Conn stays open and the
        ' exception reaches the caller.
        Conn.Close()
        Return Ds
    End Function
    ''' <summary>
    ''' Expands the master-detail row of every data row in the given view.
    ''' </summary>
    Public Sub EXPAND_ALL_MASTER_GRIDCONTROL_ROWS(ByVal View As DevExpress.XtraGrid.Views.Grid.GridView)
        ' BeginUpdate defers repainting until EndUpdate, so the view is redrawn once rather than
        ' once per expanded row.
        View.BeginUpdate()
        Try
            Dim tmpCount As Integer = View.DataRowCount
            ' Data row handles run from 0 to DataRowCount - 1; group rows have negative handles
            ' and are not visited. With 0 rows the loop does not run.
            For i As Integer = 0 To tmpCount - 1
                View.SetMasterRowExpanded(i, True)
            Next
        Finally
            ' Placed in Finally so the update lock is released even if an expand throws; otherwise
            ' the view would stop repainting.
            View.EndUpdate()
        End Try
    End Sub


    ''' <summary>
    ''' Runs when a booking's detail view is expanded. It records the booking id and gives the
    ''' detail view's first column an ellipsis button editor with its text hidden.
    ''' </summary>
    Private Sub GridView1_MasterRowExpanded(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs) Handles grdBookings.MasterRowExpanded

        ' Uses the focused row, not e.RowHandle, so BookingId comes from the focused booking even
        ' if a different row was expanded.
        Dim i As Integer = grdBookings.FocusedRowHandle

        BookingId = grdBookings.GetRowCellValue(i, grdBookings.Columns("B_Id"))

        ' TryCast gives Nothing if the detail is not a GridView or has not been created; the setup
        ' below is then skipped.
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(Me.grdBookings.GetDetailView(e.RowHandle, e.RelationIndex), DevExpress.XtraGrid.Views.Grid.GridView)
        If view IsNot Nothing Then


            view.Columns(0).ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
            view.Columns(0).ImageOptions.Image = My.Resources.bosale_16x16


            Dim RepositoryItemButtonEdit1 As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
            ' HideTextEditor shows only the button, with no editable text area, in the cell.
            RepositoryItemButtonEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor


            Dim RepositoryItemButtonEdit1_Button As New DevExpress.XtraEditors.Controls.EditorButton
            ' Ellipsis shows the standard "..." glyph on the button.
            RepositoryItemButtonEdit1_Button.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis
            RepositoryItemButtonEdit1_Button.Appearance.Options.UseTextOptions = True


            RepositoryItemButtonEdit1.Buttons.Clear()
            RepositoryItemButtonEdit1.Buttons.Add(RepositoryItemButtonEdit1_Button)

            view.Columns(0).ColumnEdit = RepositoryItemButtonEdit1
            ' A width of 10 pixels leaves little more than room for the button.
            view.Columns(0).Width = 10
        End If


    End Sub
    ''' <summary>
    ''' Colors the caption of the detail view for the row and relation in the event yellow.
    ''' </summary>
    Private Sub GridView1_MasterRowGetRelationDisplayCaption(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.MasterRowGetRelationNameEventArgs) Handles grdBookings.MasterRowGetRelationDisplayCaption
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(Me.grdBookings.GetDetailView(e.RowHandle, e.RelationIndex), DevExpress.XtraGrid.Views.Grid.GridView)
        View.Appearance.ViewCaption.ForeColor = Color.Yellow
    End Sub
    ''' <summary>
    ''' Slides the given form over 1000 ms: when showing, right to left; when hiding, left to right
    ''' with AW_HIDE, which leaves the window hidden.
    ''' </summary>
    Public Sub animateWin(ByVal frmToAnimate As Form,
 ByVal showForm As Boolean)
        If showForm Then
            AnimateWindow(frmToAnimate.Handle, 1000, AnimateWindowFlags.AW_SLIDE Or AnimateWindowFlags.AW_HOR_NEGATIVE)
        Else
            AnimateWindow(frmToAnimate.Handle, 1000, AnimateWindowFlags.AW_HIDE Or AnimateWindowFlags.AW_HOR_POSITIVE)
        End If
    End Sub
    ''' <summary>
    ''' Asks Yes/No before the form closes; No is the default button, so pressing Enter keeps the
    ''' form open.
    ''' </summary>
    Private Sub Frm_MasterFacturePos_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Msg As New DialogResult
        Msg = XtraMessageBox.Show("هل تريد فعلا الخروج من الصفحة ؟", "تنبيه", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Msg = DialogResult.Yes Then
            ' The window is hidden by the slide animation, and then closing goes on.
            animateWin(Me, False)
        Else
            ' Setting Cancel stops the close and leaves the form as it was.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads by the date range. If the box was checked, clearing it raises CheckedChanged, which
    ''' already calls Get_Bookings, so the range is then loaded twice; if it was already clear, only
    ''' the call below runs.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click

        ' The form keeps the icon Load gave it; no new icon handle is made per click.
        CheckEdit1.Checked = False
        Call Get_Bookings()
    End Sub
    Public Sub fillcombo()
        Try
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Binds the user checklist to the FName and u_ID of users with u_disabled = 0. Any error is
    ''' swallowed, and the checklist keeps its previous data source.
    ''' </summary>
    Public Sub fillcomboxEdit()
        Try
            Dim adp As SqlDataAdapter = New SqlDataAdapter("SELECT  FName , u_ID  FROM h_users WHERE u_disabled=0 ", Conn)
            Dim userTable As New DataTable()
            adp.Fill(userTable)
            ' The table is bound first and then given its value and display members; checked items
            ' yield u_ID values and show FName.
            CheckedComboBoxEdit1.Properties.DataSource = userTable
            CheckedComboBoxEdit1.Properties.ValueMember = "u_ID"
            CheckedComboBoxEdit1.Properties.DisplayMember = "FName"

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ComboBoxEdit1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub
    ''' <summary>
    ''' Each time the checklist pops up, it hooks OkButton_Click to the OK button of the popup form.
    ''' </summary>
    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim ed As CheckedComboBoxEdit = TryCast(sender, CheckedComboBoxEdit)
        Dim form As DevExpress.XtraEditors.Popup.CheckedPopupContainerForm = ed.GetPopupEditForm()
        ' Removing before adding keeps exactly one subscription even if the same popup form is
        ' reused across openings. RemoveHandler does nothing when no handler is attached.
        RemoveHandler form.OkButton.Click, AddressOf OkButton_Click
        AddHandler form.OkButton.Click, AddressOf OkButton_Click
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the booking editor filled from the selected grid rows. A wait form is shown while the
    ''' fields are copied and is always closed before the editor opens as a modal dialog.
    ''' </summary>
    Private Sub RepositoryItemButtonSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemButtonSearch.Click


        ' MainForm's splash manager is shared, so the same wait form is closed in the Finally
        ' block below.
        MainForm.SplashScreenManager2.ShowWaitForm()

        Dim BookingsForm1 As BookingsForm = New BookingsForm
        Try

            ' With several rows selected, the loop writes each one into the same BookingsForm1, so
            ' the last selected data row wins.
            Dim SelectedRows = grdBookings.GetSelectedRows
            Dim i As Integer = 0
            Dim b_id = 0
            Dim person_id = 0
            Dim ApartmentId = 0
            ' b_id, person_id and ApartmentId are inferred as Integer from their 0 initializers.
            ' The .ToString values assigned to them later are converted back to Integer.
            For Each RowHandle As Integer In SelectedRows
                ' Negative handles are group rows, which have no booking cells, so they are
                ' skipped.
                If RowHandle >= 0 Then
                    BookingsForm1.PopulateVp_id()
                    BookingsForm1.populate_Discount()

                    ' Each date is formatted as "yyyy/MM/dd" text. Format with an empty format
                    ' string returns that text unchanged, so the editors receive strings, not Date
                    ' values. A null date cell makes CType throw, and the exception propagates
                    ' after the wait form closes.
                    BookingsForm1.BookingDateTimePicker.EditValue = Format(CType(grdBookings.GetRowCellValue(RowHandle, "B_date"), Date).ToString("yyyy/MM/dd"), "")
                    BookingsForm1.FromDate_DTP.EditValue = Format(CType(grdBookings.GetRowCellValue(RowHandle, "FromDate"), Date).ToString("yyyy/MM/dd"), "")
                    BookingsForm1.ToDate_DTP.EditValue = Format(CType(grdBookings.GetRowCellValue(RowHandle, "ToDate"), Date).ToString("yyyy/MM/dd"), "")
                    BookingsForm1.GFromDate_DTP.EditValue = Format(CType(grdBookings.GetRowCellValue(RowHandle, "GFromDate"), Date).ToString("yyyy/MM/dd"), "")
                    BookingsForm1.GToDate_DTP.EditValue = Format(CType(grdBookings.GetRowCellValue(RowHandle, "GToDate"), Date).ToString("yyyy/MM/dd"), "")
                    ' The booking time uses a 12-hour clock with AM/PM, for example "2024/03/05
                    ' 02:30:00 PM".
                    BookingsForm1.Time_DTP2.EditValue = Format(CType(grdBookings.GetRowCellValue(RowHandle, "B_DateTime"), Date).ToString("yyyy/MM/dd hh:mm:ss tt"), "")

                    ' Kept in b_id because the apartment lookup below uses it as its parameter.
                    b_id = grdBookings.GetRowCellValue(RowHandle, "B_Id").ToString
                    BookingsForm1.txtBookingId.Text = b_id
                    BookingsForm1.BookingNo_TXT.Text = grdBookings.GetRowCellValue(RowHandle, "B_No").ToString()
                    ' The global getCustomerFirstNameSTR receives the booking number text, not a
                    ' name.
                    getCustomerFirstNameSTR = BookingsForm1.BookingNo_TXT.Text

                    ' Rental codes map to radio buttons: "h" to hourly; "d" or its alternate text
                    ' to daily; "m" or its alternate text to monthly. Any other value leaves the
                    ' radio buttons as BookingsForm1 set them.
                    If grdBookings.GetRowCellValue(RowHandle, "Rental").ToString = "h" Then
                        BookingsForm1.Hourly_RB.Checked = True
                    ElseIf grdBookings.GetRowCellValue(RowHandle, "Rental").ToString = "d" Or grdBookings.GetRowCellValue(RowHandle, "Rental").ToString = "يومي" Then
                        BookingsForm1.Daily_RB.Checked = True
                    ElseIf grdBookings.GetRowCellValue(RowHandle, "Rental").ToString = "m" Or grdBookings.GetRowCellValue(RowHandle, "Rental").ToString = "شهري" Then
                        BookingsForm1.Monthly_RB.Checked = True
                    End If

                    BookingsForm1.CalendarComboBox.Text = grdBookings.GetRowCellValue(RowHandle, "Calendar").ToString
                    BookingsForm1.Days_TXT.Text = grdBookings.GetRowCellValue(RowHandle, "Days").ToString
                    BookingsForm1.username.Text = grdBookings.GetRowCellValue(RowHandle, "bdUserName").ToString

                    ' Converted to Integer through the inferred type; the same cell is also copied
                    ' as text to txtApartmentId.
                    ApartmentId = grdBookings.GetRowCellValue(RowHandle, "ApartmentId").ToString

                    BookingsForm1.txtApartmentId.Text = grdBookings.GetRowCellValue(RowHandle, "ApartmentId").ToString


                    ' Company_id is assigned as text, so VB converts it to whatever type CompanyId
                    ' has.
                    BookingsForm1.CompanyId = grdBookings.GetRowCellValue(RowHandle, "Company_id").ToString


                    BookingsForm1.LodgingTaxLabelValue.Text = grdBookings.GetRowCellValue(RowHandle, "LodgingTaxAmount").ToString
                    ' Val reads the leading number of the text, for example "15.5" gives 15.5, and
                    ' gives 0 for an empty or null cell.
                    BookingsForm1.VatLabelValue.Text = Val(grdBookings.GetRowCellValue(RowHandle, "VatAmount").ToString)
                    BookingsForm1.RentalAmount_TXT.Text = Val(grdBookings.GetRowCellValue(RowHandle, "RentalAmount").ToString)
                    BookingsForm1.Discount_TXT.Text = Val(grdBookings.GetRowCellValue(RowHandle, "Discount").ToString)
                    BookingsForm1.TotalWithTax = Val(grdBookings.GetRowCellValue(RowHandle, "TotalWithTax").ToString)
                    BookingsForm1.AmountPaid_TXT.Text = Val(grdBookings.GetRowCellValue(RowHandle, "AmountPaid").ToString)
                    ' taxincluded equal to 1 ticks the box; any other number leaves it clear.
                    BookingsForm1.TaxIncluded_CHK.Checked = IIf(grdBookings.GetRowCellValue(RowHandle, "taxincluded") = 1, True, False)

                    BookingsForm1.BalanceValue_LBL.Text = Val(grdBookings.GetRowCellValue(RowHandle, "b_calcbalance").ToString)
                    ' B_Key "1" marks the booking as new; any other value, including empty, marks
                    ' it as old.
                    If grdBookings.GetRowCellValue(RowHandle, "B_Key").ToString = "1" Then
                        BookingsForm1.RadioNew.Checked = True
                        BookingsForm1.RadioOld.Checked = False
                    Else
                        BookingsForm1.RadioNew.Checked = False
                        BookingsForm1.RadioOld.Checked = True
                    End If


                    BookingsForm1.totS1.Text = grdBookings.GetRowCellValue(RowHandle, "s1").ToString

                    ' If either combo rejects its value, the visit purpose is reset to 0.
                    ' DiscountType_CMB is then left as it was, or at the value just set if only
                    ' the second line threw.
                    Try
                        BookingsForm1.VisitPurpose_CMB.EditValue = Val(grdBookings.GetRowCellValue(RowHandle, "vp_id").ToString)
                        BookingsForm1.DiscountType_CMB.EditValue = Val(grdBookings.GetRowCellValue(RowHandle, "dt_id").ToString)
                    Catch ex As Exception
                        BookingsForm1.VisitPurpose_CMB.EditValue = 0
                    End Try
                    ' A closed booking disables the editor's SimpleButton1 unless gFlag2 is 1; in
                    ' that case the button keeps its default state.
                    If grdBookings.GetRowCellValue(RowHandle, "BookingClosed").ToString = "True" And gFlag2 <> 1 Then
                        BookingsForm1.SimpleButton1.Enabled = False
                    End If
                    ' For an open booking, the button is enabled only when gFlag3 is 1.
                    If grdBookings.GetRowCellValue(RowHandle, "BookingClosed").ToString = "False" Then
                        BookingsForm1.SimpleButton1.Enabled = (gFlag3 = 1)
                    End If


                    BookingsForm1.lblClosingDate.Text = grdBookings.GetRowCellValue(RowHandle, "checkoutdatetime2").ToString


                End If


                ' This lookup is outside the RowHandle check, so it runs for every selected
                ' handle. It uses b_id from the latest data row, or 0 if none has been read yet.
                Try

                    Dim FullBookingDataTable = New DataTable
                    Using CustomerNameAdaptor As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = @b_id", Conn)
                        ' b_id is an Integer here, so the parameter is sent as an int.
                        CustomerNameAdaptor.SelectCommand.Parameters.AddWithValue("@b_id", b_id)
                        CustomerNameAdaptor.Fill(FullBookingDataTable)
                        ' The apartment name is filled only if the apartment is active (a_active =
                        ' 1); otherwise the label keeps its default, and errors are swallowed.
                        If FullBookingDataTable.Rows.Count > 0 Then

                            BookingsForm1.ApartmentName_LBL.Text = FullBookingDataTable.Rows(0)("a_name").ToString

                        End If
                    End Using

                Catch ex As Exception
                End Try

            Next
        Finally
            ' The wait form is closed before ShowDialog, so the spinner never sits over the modal
            ' editor. If the loop throws, the exception leaves this method here and the editor is
            ' never shown.
            MainForm.SplashScreenManager2.CloseWaitForm()
        End Try
        ' The editor opens even if no data row was selected, in which case its fields keep their
        ' defaults.
        BookingsForm1.ShowDialog()

    End Sub
    ''' <summary>
    ''' Centers header and cell text, allows HTML and wrapping in headers, hides the group panel and
    ''' the find panel, and switches off automatic column widths so the horizontal scrollbar is
    ''' always shown. It does nothing while the grid has no rows.
    ''' </summary>
    Public Sub CUSTOMIZE_COLUMNS_GRIDCONTROL_TEXT_HEADER()

        ' The fixed indexes 0 to 6 assume at least seven columns; the check here only ensures that
        ' there are rows.
        If grdBookings.RowCount > 0 Then

            With grdBookings
                grdBookings.Columns.Item(0).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                grdBookings.Columns.Item(1).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                grdBookings.Columns.Item(2).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                grdBookings.Columns.Item(3).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                grdBookings.Columns.Item(4).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                grdBookings.Columns.Item(5).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                grdBookings.Columns.Item(6).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

                grdBookings.OptionsView.AllowHtmlDrawHeaders = True
                grdBookings.Appearance.HeaderPanel.Options.UseTextOptions = True
                grdBookings.Appearance.HeaderPanel.TextOptions.WordWrap = WordWrap.Wrap


                grdBookings.OptionsView.ShowGroupPanel = False
                grdBookings.HorzScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Always
                grdBookings.Columns.Item(0).SortMode = DevExpress.XtraGrid.ColumnSortMode.Default
                grdBookings.Columns.Item(1).SortMode = DevExpress.XtraGrid.ColumnSortMode.Default


                ' This loop also centers the headers of columns 0 to 6, so the per-index lines
                ' above give the same result for those columns.
                For Each gridcol As DevExpress.XtraGrid.Columns.GridColumn In grdBookings.Columns
                    gridcol.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                    gridcol.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                Next

                ' With auto width off, columns keep their own widths, and the always-visible
                ' horizontal scrollbar set above lets the user reach the columns past the edge.
                grdBookings.OptionsView.ColumnAutoWidth = False


                grdBookings.OptionsFind.AlwaysVisible = False
                grdBookings.OptionsFind.ShowFindButton = False

            End With
        End If

    End Sub

    ''' <summary>
    ''' Shows the receipts of the focused booking that have checked1 = 0 in a modal dialog. Nothing
    ''' opens when there are none.
    ''' </summary>
    Public Sub Get_receipts()

        ' Uses the focused row, not the selection, so it follows the row whose button was clicked
        ' only when clicking focuses that row.
        Dim i As Integer = grdBookings.FocusedRowHandle

        Dim Booking_Id = grdBookings.GetRowCellValue(i, grdBookings.Columns("B_Id"))


        ' IN with a single parameter matches exactly one B_Id, the same as an equality test.
        Dim sqlText = "SELECT * FROM h_receipts WHERE checked1 = 0 AND B_Id IN(@B_Id)"

        Dim dt As New DataTable

        Using adap As SqlDataAdapter = New SqlDataAdapter(sqlText, Conn)
            adap.SelectCommand.Parameters.AddWithValue("@B_Id", Booking_Id)
            adap.Fill(dt)

        End Using

        If dt.Rows.Count > 0 Then
            ' The table goes in as the first constructor argument and Nothing as the second; the
            ' dialog is disposed once it closes.
            Dim BookingReceipts As frmRelatedDailyReceipts = New frmRelatedDailyReceipts(dt, Nothing)
            BookingReceipts.ShowDialog()
            BookingReceipts.Dispose()

        End If

    End Sub
    Private Sub RepositoryItemButtonViewReceipt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemButtonViewReceipt.Click
        Get_receipts()
    End Sub
    ''' <summary>
    ''' Opens the customer form for the focused booking's customer, filled from h_customer by ch_id.
    ''' The form stays disabled behind a wait form while loading, and both are restored before the
    ''' dialog opens or when an error is shown.
    ''' </summary>
    Private Sub Get_Customers()

        Try
            ' OpenConn is called only when Conn is not already open, so an open connection is
            ' reused.
            If Not Conn.State = ConnectionState.Open Then
                OpenConn()
            End If

            Me.Enabled = False
            MainForm.SplashScreenManager2.ShowWaitForm()
            ' Create DataAdapter
            Dim MyDataAdapter As New SqlDataAdapter
            Dim strSelect As String


            Dim frmcustomer As New frmPerson
            ' Called before any values are assigned to frmcustomer's editors.
            frmcustomer.PopulateComboboxs_Customers()

            Dim i As Integer = grdBookings.FocusedRowHandle


            ' If no data row is focused, the cell is Nothing, which becomes 0 as an Integer, and
            ' the query then finds no customer.
            PersonId = grdBookings.GetRowCellValue(i, grdBookings.Columns("ch_id"))

            ' getPersonId is a global that receives the same customer id.
            getPersonId = PersonId

            ' Create CommandText
            strSelect = "select " _
                                    & "ch_id,ch_name,gtype_id,n_id,id_type," _
                                     & "ch_idserial_id,ch_idserial_f,ch_idserial_i,ch_idserial_g,ch_visano_p," _
                                     & "ch_docnum_id,ch_docnum_p,ch_docnum_f,ch_docnum_i,ch_docnum_g," _
                                     & "ch_issueplace_id,ch_issueplace_p,ch_issueplace_f,ch_issueplace_i,ch_issueplace_g," _
                                     & "ch_expdate_id,ch_expdate_p,ch_expdate_f,ch_expdate_i,ch_expdate_g," _
                                     & "ch_note_id,ch_note_p,ch_note_f,ch_note_i,ch_note_g," _
                                     & "ch_mobileno,ch_commentsp, ch_comments,ch_block,cmp_id,wh_id," _
                                     & "ch_enteredby,ch_enteredat,ch_image,ch_attachment_id,ch_attachment_p,ch_attachment_f,ch_attachment_i,ch_attachment_g," _
                                     & "guest_categoryId,ch_gender,ch_birthday" _
                    & " from h_customer where ch_id = @ch_id"
            ' Create SQL Command
            Dim cmdSelect As New SqlCommand(strSelect, Conn)
            cmdSelect.CommandType = CommandType.Text
            cmdSelect.Parameters.AddWithValue("@ch_id", PersonId)
            MyDataAdapter.SelectCommand = cmdSelect
            ' ds_customer lives as long as the form, so it is cleared first and the Customers
            ' table holds only this customer's row.
            ds_customer.Clear()
            MyDataAdapter.Fill(ds_customer, "Customers")

            Dim Row As DataRow

            ' ch_id selects at most one customer, so this loop copies one row. With no match, the
            ' form keeps its defaults.
            For Each Row In ds_customer.Tables("Customers").Rows

                frmcustomer.FirstName_TXT.EditValue = Row("ch_name").ToString()
                frmcustomer.lblCustomerName.Text = Row("ch_name").ToString
                frmcustomer.txtBirthday.EditValue = Row("ch_birthday").ToString()

                frmcustomer.GuestType_CMB.EditValue = Row("gtype_id").ToString()
                frmcustomer.Nationality_CMB.EditValue = Row("n_id").ToString()
                frmcustomer.Mobile_TXT.EditValue = Row("ch_mobileno").ToString()

                frmcustomer.IDType_CMB.EditValue = Row("id_type").ToString()
                frmcustomer.IdSerialTextBox.Text = Row("ch_idserial_id").ToString()
                frmcustomer.FamilyIdSerialTextBox.Text = Row("ch_idserial_f").ToString()
                frmcustomer.IqamaIdSerialTextBox.Text = Row("ch_idserial_i").ToString()
                frmcustomer.GccIdSerialTextBox.Text = Row("ch_idserial_g").ToString()
                frmcustomer.VisaNoTextBox.Text = Row("ch_visano_p").ToString()

                frmcustomer.IdNum_TXT.Text = Row("ch_docnum_id").ToString()
                frmcustomer.PassportNum_TXT.Text = Row("ch_docnum_p").ToString()
                frmcustomer.FamilyId_TXT.Text = Row("ch_docnum_f").ToString()
                frmcustomer.IqamaNo_TXT.Text = Row("ch_docnum_i").ToString()
                frmcustomer.GccId_TXT.Text = Row("ch_docnum_g").ToString()

                frmcustomer.idIssuePlaceTextBox.Text = Row("ch_issueplace_id").ToString()
                frmcustomer.PassportIssuePlaceTextBox.Text = Row("ch_issueplace_p").ToString()
                frmcustomer.FamilyIdIssuePlaceTextBox.Text = Row("ch_issueplace_f").ToString()
                frmcustomer.IqamaIssuePlaceTextBox.Text = Row("ch_issueplace_i").ToString()
                frmcustomer.GccIdIssuePlaceTextBox.Text = Row("ch_issueplace_g").ToString()


                ' A null expiry date turns into empty text, which clears the picker; otherwise the
                ' picker gets "yyyy/MM/dd" text. The same pattern repeats for the four document
                ' types below.
                If Row("ch_expdate_id").ToString() = vbNullString Then
                    frmcustomer.IdExpiryDateTimePicker.EditValue = Nothing
                Else
                    frmcustomer.IdExpiryDateTimePicker.EditValue = Format(CType(Row("ch_expdate_id"), Date).ToString("yyyy/MM/dd"), "")
                End If

                If Row("ch_expdate_p").ToString() = vbNullString Then
                    frmcustomer.PassportExpiryDateTimePicker.EditValue = Nothing
                Else
                    frmcustomer.PassportExpiryDateTimePicker.EditValue = Format(CType(Row("ch_expdate_p"), Date).ToString("yyyy/MM/dd"), "")
                End If

                If Row("ch_expdate_f").ToString() = vbNullString Then
                    frmcustomer.FamilyIdExpiryDateTimePicker.EditValue = Nothing
                Else
                    frmcustomer.FamilyIdExpiryDateTimePicker.EditValue = Format(CType(Row("ch_expdate_f"), Date).ToString("yyyy/MM/dd"), "")
                End If

                If Row("ch_expdate_i").ToString() = vbNullString Then
                    frmcustomer.IqamaExpiryDateTimePicker.EditValue = Nothing
                Else
                    frmcustomer.IqamaExpiryDateTimePicker.EditValue = Format(CType(Row("ch_expdate_i"), Date).ToString("yyyy/MM/dd"), "")
                End If

                If Row("ch_expdate_g").ToString() = vbNullString Then
                    frmcustomer.GccExpiryDateTimePicker.EditValue = Nothing
                Else
                    frmcustomer.GccExpiryDateTimePicker.EditValue = Format(CType(Row("ch_expdate_g"), Date).ToString("yyyy/MM/dd"), "")
                End If
                frmcustomer.GccIdNoteTextBox.Text = Row("ch_note_g").ToString()


                frmcustomer.PrivateComments_TXT.Text = Row("ch_commentsp").ToString()
                frmcustomer.CommentsTextBox.Text = Row("ch_comments").ToString()

                ' ch_block is converted from its text to Boolean by VB conversion rules; an empty
                ' cell counts as not blocked.
                IsBlocked = (Row("ch_block").ToString() <> "") AndAlso CBool(Row("ch_block").ToString())


                ' ch_gender "2" selects female; any other value, including empty, selects male.
                If Row("ch_gender").ToString() = "2" Then
                    frmcustomer.Male_RB.Checked = False
                    frmcustomer.Female_RB.Checked = True

                Else
                    frmcustomer.Male_RB.Checked = True
                    frmcustomer.Female_RB.Checked = False
                End If

            Next


            ' When no ID type came through, one is inferred from the first filled document number,
            ' in this order: ID 1, passport 6, family 3, iqama 4, GCC 5. For example, an empty ID
            ' number with a passport number "A123" gives 6. If all are empty, the type stays
            ' unset.
            If frmcustomer.IDType_CMB.EditValue = Nothing Then
                If frmcustomer.IdNum_TXT.Text.Length > 0 Then
                    frmcustomer.IDType_CMB.EditValue = 1
                ElseIf frmcustomer.PassportNum_TXT.Text.Length > 0 Then
                    frmcustomer.IDType_CMB.EditValue = 6
                ElseIf frmcustomer.FamilyId_TXT.Text.Length > 0 Then
                    frmcustomer.IDType_CMB.EditValue = 3
                ElseIf frmcustomer.IqamaNo_TXT.Text.Length > 0 Then
                    frmcustomer.IDType_CMB.EditValue = 4
                ElseIf frmcustomer.GccId_TXT.Text.Length > 0 Then
                    frmcustomer.IDType_CMB.EditValue = 5
                End If
            End If

            ' The form is re-enabled and the wait form closed before the modal dialog, so the
            ' dialog is not covered.
            Me.Enabled = True
            MainForm.SplashScreenManager2.CloseWaitForm()
            frmcustomer.ShowDialog()
            frmcustomer.Dispose()

        Catch ex As Exception
            ' The wait form is closed only if visible, because the error may have come before
            ' ShowWaitForm ran.
            Me.Enabled = True
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub RepositoryItemButtonperson_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemButtonperson.Click
        Get_Customers()
    End Sub
    ''' <summary>
    ''' Builds the payments statement for the last selected booking: receipts with checked1 = 0, all
    ''' refunds and all service transactions, merged by UNION ALL and ordered by date. It shows the
    ''' statement in a viewer, or a warning when there are no rows.
    ''' </summary>
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Dim SelectedRows = grdBookings.GetSelectedRows
        Dim rowIndex As Integer

        ' Each selected data row overwrites BookingId and Ch_name, so the statement covers the
        ' last one only.
        For Each rowIndex In SelectedRows
            If rowIndex >= 0 Then
                BookingId = grdBookings.GetRowCellValue(rowIndex, "B_Id").ToString()
                Ch_name = "(" & grdBookings.GetRowCellValue(rowIndex, "ch_name").ToString & ")"
            End If
        Next

        Try

            Dim Sql_Statment = "select b_id, 'R' as Doc, receipt_no, receipt_date, receipt_time
, iif(receipt_type='O', 'آخر', iif(receipt_type='R', 'ايجار', 'تأمين')) as r_Type
, amount_received
, vat_amount, lodgingtaxamount, total_received, purpose
, comments
, u_name from h_receipts  WHERE checked1=0 and b_id=@BookingId

UNION ALL 

SELECT b_id, 'F' as Doc, receipt_no, receipt_date, receipt_time
, iif(receipt_type='I', 'صرف تأمين',  'صرف ايجار') as r_Type
, amount_received
, vat_amount, lodgingtaxamount, total_received, purpose
, comments
, u_name from h_refunds 
     where b_id=@BookingId          
UNION ALL 

SELECT b_id, 'S' as doc, st_no as receipt_no, st_date, '' as receipt_time
, '' as r_type
, balanceamt as amount_received
, vatamt as vat_amount, 0 as lodgingtaxamount, netprice as total_received, service_details as purpose
, ' ' as comments
, '' as u_name 
FROM h_servicetrans 

where b_id=@BookingId
order by receipt_date"

            Dim sqlDataAdapter2 As New SqlClient.SqlDataAdapter(Sql_Statment, Conn)
            ' BookingId is converted to Integer, so the parameter is sent as an int.
            sqlDataAdapter2.SelectCommand.Parameters.AddWithValue("@BookingId", BookingId)
            Dim dataSet2 As New DataSet()

            Dim rpt As XtraReport = New rptMadfo3atNazeel

            ' RequestParameters False stops the report from prompting; every value is set in code
            ' below.
            rpt.RequestParameters = False


            ' The picker values are passed as they are, which may include a time of day.
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString
            rpt.Parameters("ParamCh_name").Value = Ch_name.ToString
            rpt.Parameters("ParamAddress").Value = gAddress.ToString
            rpt.Parameters("ParamPhone").Value = gPhone.ToString


            ' Hiding the parameters keeps them out of the viewer's parameter panel.
            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False
            rpt.Parameters("ParamCh_name").Visible = False
            rpt.Parameters("ParamAddress").Visible = False
            rpt.Parameters("ParamPhone").Visible = False

            ' Fill data set
            sqlDataAdapter2.Fill(dataSet2, "DataTable2")
            ' Create data table
            Dim dataTable2 As DataTable = dataSet2.Tables(0)
            ' Data binding
            If dataTable2.Rows.Count = 0 Then
                ' Return here leaves before the ReportPrintTool is created, so there is nothing to
                ' dispose.
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' DataMember must name the table filled above, "DataTable2", or the report would bind
            ' to no rows.
            rpt.DataSource = dataSet2
            rpt.DataAdapter = sqlDataAdapter2

            rpt.DataMember = "DataTable2"

            ' Only the PreviewForm of the ReportPrintTool is used, to set a 1×1 page view; the
            ' report itself is shown in Sub_Reports.
            Dim rpt_printing = New ReportPrintTool(rpt, False)

            ' SetPageView(1, 1) lays out one page across and one page down.
            rpt_printing.PreviewForm.PrintControl.SetPageView(1, 1)

            rpt.CreateDocument()

            ' Run the report viewer
            Using frmReport As New Sub_Reports
                frmReport.DocumentViewer1.DocumentSource = rpt
                frmReport.Text = "تقرير مدفوعات النزيل"
                frmReport.ShowDialog()
            End Using
            ' The preview form is not shown, only created through the tool, and it is disposed
            ' after the viewer closes.
            rpt_printing.PreviewForm.Dispose()

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Builds the invoice for the last selected booking. It first sums paid amounts and VAT into a
    ''' QR text, then lists receipts as credits and refunds as debits, with signed VAT, lodging tax
    ''' and pre-tax amounts. The booking, customer and apartment fields are set from the grid row
    ''' and passed as report parameters.
    ''' </summary>
    Private Sub SimpleButton6_Click(sender As Object, e As EventArgs) Handles SimpleButton6.Click
        Dim SelectedRows = grdBookings.GetSelectedRows
        Dim rowIndex As Integer
        ' Each selected data row overwrites the fields, so the invoice and QR use the last one.
        For Each rowIndex In SelectedRows
            If rowIndex >= 0 Then
                BookingId = grdBookings.GetRowCellValue(rowIndex, "B_Id").ToString()
                Ch_name = "(" & grdBookings.GetRowCellValue(rowIndex, "ch_name").ToString & ")"
                A_name = "(" & grdBookings.GetRowCellValue(rowIndex, "a_name").ToString & ")"

                mB_No = grdBookings.GetRowCellValue(rowIndex, "B_No").ToString()
                mB_DateTime = grdBookings.GetRowCellValue(rowIndex, "B_DateTime").ToString()
                mB_DateTime2 = grdBookings.GetRowCellValue(rowIndex, "checkoutdatetime2").ToString()

            End If
        Next
        ' Both stay 0 if the sum query fails, and that zero is then encoded into the QR text.
        Dim AmountPaid As Decimal
        Dim VATT As Decimal
        Try

            ' Sums every receipt of the booking with no checked1 filter, so the QR totals can
            ' differ from the payments statement. With no receipts, SUM gives one row of NULLs:
            ' HasRows is still true and both totals are taken as zero.
            Dim paidSql As String = "SELECT sum([total_received]) as paid, " _
             & " sum([Vat_Amount]) as VAT" _
              & " from h_receipts WHERE [B_Id]= @BookingId"


            ' ExecuteReader needs Conn already open, and this method does not open it; any failure
            ' falls to the empty catch below.
            Using cmd_mysql As New SqlCommand(paidSql, Conn)
                cmd_mysql.Parameters.AddWithValue("@BookingId", BookingId)
                Using rd_Mysql As SqlDataReader = cmd_mysql.ExecuteReader
                    rd_Mysql.Read()
                    If rd_Mysql.HasRows Then
                        AmountPaid = If(IsDBNull(rd_Mysql("paid")), 0D, CDec(rd_Mysql("paid")))
                        VATT = If(IsDBNull(rd_Mysql("VAT")), 0D, CDec(rd_Mysql("VAT")))
                    End If

                End Using
            End Using
            ' The picker is made visible only while its Text is read with the custom format, then
            ' hidden again. Its Value is first set to the current UTC time, which the Z suffix
            ' labels.
            DateTimePicker1_ref.Value = Date.UtcNow
            DateTimePicker1_ref.Visible = True
            DateTimePicker1_ref.Format = DateTimePickerFormat.Custom
            DateTimePicker1_ref.CustomFormat = "yyyy-MM-ddTHH:mm:ssZ"
            ' The seller text is a fixed name, a CR LF line break and the branch name gWH_Name. It
            ' is passed with a fixed numeric string, the UTC timestamp text read from the picker,
            ' the total paid and the VAT total.
            qr2 = cls.GenerateQRAsText("مؤسسة النموذج للفنادق" & Chr(13) & Chr(10) & "فرع" & Space(2) & gWH_Name, "300000000000003", DateTimePicker1_ref.Text,
                                     AmountPaid, VATT)
            DateTimePicker1_ref.Visible = False
        Catch ex As Exception
        End Try



        Try


            ' Create DataAdapter
            Dim sqlDataAdapter2 As New SqlClient.SqlDataAdapter("
    SELECT purpose,  docdate, gdesc, u_date,  dr, cr, 
           CASE 
               WHEN dr > 0 THEN -1 * vat 
               ELSE vat 
           END AS vat, 
           CASE 
               WHEN dr > 0 THEN -1 * lodg 
               ELSE lodg 
           END AS lodg, 
           total,
           CASE 
               WHEN dr = 0 THEN cr - vat - lodg 
               WHEN dr > 0 THEN -1 * (dr - vat - lodg) 
           END AS beforeVAT 
    FROM (
        SELECT purpose, receipt_date AS docdate, receipt_no AS gdesc, u_datetime AS u_date, 
               0 AS dr, total_received AS cr, Vat_Amount AS vat, LodgingTaxAmount AS lodg, total_received AS total   
        FROM h_receipts 
        WHERE b_id = @BookingId 		
        UNION ALL 		
        SELECT purpose, receipt_date AS docdate, receipt_no AS gdesc, u_datetime AS u_date,  
               total_received AS dr, 0 AS cr, Vat_Amount AS vat,  LodgingTaxAmount AS lodg, total_received AS total   
        FROM h_refunds  
        WHERE b_id = @BookingId  
    ) AS x  
    WHERE dr + cr > 0  
    ORDER BY 2, u_date ASC", Conn)
            ' The invoice query maps receipts to cr and refunds to dr. VAT and lodging tax are
            ' negated for debit rows, and beforeVAT is the amount less both taxes, negated for
            ' debits. Example: a receipt of 115 with VAT 15 and lodging 0 gives beforeVAT 100; a
            ' refund of 57.5 with VAT 7.5 gives VAT -7.5 and beforeVAT -50. WHERE dr + cr > 0
            ' drops zero-amount rows. ORDER BY 2 sorts by docdate, then by u_date.
            sqlDataAdapter2.SelectCommand.Parameters.AddWithValue("@BookingId", BookingId)
            ' Create data set
            Dim dataSet2 As New DataSet()

            ' Create report
            Dim rpt As XtraReport = New rptFatooraNazeel

            rpt.RequestParameters = False


            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString
            rpt.Parameters("ParamCh_name").Value = Ch_name.ToString
            rpt.Parameters("ParamAddress").Value = gAddress.ToString
            rpt.Parameters("ParamPhone").Value = gPhone.ToString
            rpt.Parameters("ParamA_name").Value = A_name.ToString
            rpt.Parameters("ParamB_No").Value = mB_No.ToString
            rpt.Parameters("ParamB_DateTime").Value = mB_DateTime.ToString
            ' With no checkout time, the parameter gets a fixed text message instead of a date.
            If mB_DateTime2 = "" Then
                rpt.Parameters("ParamB_DateTime2").Value = "النزيل لم يغادر بعد"
            Else
                rpt.Parameters("ParamB_DateTime2").Value = mB_DateTime2.ToString

            End If


            ' qr2 comes from the QR step above and is empty only if no generation has succeeded
            ' yet.
            rpt.Parameters("ParamQR2").Value = qr2.ToString




            rpt.Parameters("ParamWh_name").Visible = False
            rpt.Parameters("ParamCh_name").Visible = False
            rpt.Parameters("ParamAddress").Visible = False
            rpt.Parameters("ParamPhone").Visible = False
            rpt.Parameters("ParamA_name").Visible = False
            rpt.Parameters("ParamB_No").Visible = False
            rpt.Parameters("ParamB_DateTime").Visible = False
            rpt.Parameters("ParamB_DateTime2").Visible = False
            rpt.Parameters("ParamQR2").Visible = False

            ' Fill data set
            sqlDataAdapter2.Fill(dataSet2, "DataTable2")
            ' Create data table
            Dim dataTable2 As DataTable = dataSet2.Tables(0)
            ' Data binding
            If dataTable2.Rows.Count = 0 Then
                ' With no receipts or refunds of a non-zero amount, the invoice is not built, even
                ' though the QR was already generated.
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            rpt.DataSource = dataSet2
            rpt.DataAdapter = sqlDataAdapter2

            rpt.DataMember = "DataTable2"

            Dim rpt_printing = New ReportPrintTool(rpt, False)

            rpt_printing.PreviewForm.PrintControl.SetPageView(1, 1)

            rpt.CreateDocument()

            ' Run the report viewer
            Using frmReport As New Sub_Reports
                frmReport.DocumentViewer1.DocumentSource = rpt
                frmReport.Text = "تقرير  فاتورة نزيل"
                frmReport.ShowDialog()
            End Using
            rpt_printing.PreviewForm.Dispose()

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Builds the rental contract report for the last selected booking from h_bookingContractView.
    ''' It adds the first receipt's start date, the apartment and customer names, the end date and
    ''' the amount paid from the grid row.
    ''' </summary>
    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        Dim SelectedRows = grdBookings.GetSelectedRows
        ' These locals hide the form's A_name and Ch_name fields, so this method leaves them as
        ' they were. A_name here has no parentheses, unlike in the invoice.
        Dim A_name As String = ""
        Dim Ch_name As String = ""
        Dim AmountPaid As Decimal = 0
        Dim ToDate As String = ""
        ' Each selected data row overwrites the values, so the contract uses the last one.
        For Each rowIndex In SelectedRows

            If rowIndex >= 0 Then
                BookingId = grdBookings.GetRowCellValue(rowIndex, "B_Id").ToString()
                A_name = grdBookings.GetRowCellValue(rowIndex, "a_name").ToString()
                Ch_name = "(" & grdBookings.GetRowCellValue(rowIndex, "ch_name").ToString & ")"
                ' AmountPaid is a Decimal, so text such as "150.75" keeps its fractional part.
                AmountPaid = grdBookings.GetRowCellValue(rowIndex, "AmountPaid").ToString()
                ' ToDate becomes "dd/MM/yyyy" text, for example "05/03/2024"; a null cell throws
                ' here, and that exception is not caught in this method.
                ToDate = Format(CType(grdBookings.GetRowCellValue(rowIndex, "ToDate"), Date).ToString("dd/MM/yyyy"), "")

            End If
        Next

        ' Stays empty if the booking has no receipts or if the lookup fails.
        Dim FirstDate As String = ""
        Try

            ' TOP 1 with no ORDER BY returns the receipt_fromdate of one receipt of the booking,
            ' with no defined choice among several.
            Dim firstReceiptSql As String = "SELECT TOP 1 [receipt_fromdate] as FirstDate from h_receipts WHERE [B_Id]= @BookingId"


            Using cmd_mysql As New SqlCommand(firstReceiptSql, Conn)
                cmd_mysql.Parameters.AddWithValue("@BookingId", BookingId)
                Using rd_Mysql As SqlDataReader = cmd_mysql.ExecuteReader
                    rd_Mysql.Read()
                    ' When the reader has a row, a null date becomes empty text.
                    If rd_Mysql.HasRows Then
                        FirstDate = rd_Mysql("FirstDate").ToString()

                    End If

                End Using
            End Using

        Catch ex As Exception
        End Try

        Try

            ' Create DataAdapter
            Dim sqlDataAdapter2 As New SqlClient.SqlDataAdapter("SELECT * from h_bookingContractView  where b_id =@BookingId ", Conn)
            sqlDataAdapter2.SelectCommand.Parameters.AddWithValue("@BookingId", BookingId)
            ' Create data set
            Dim dataSet2 As New DataSet()
            ' Create report
            Dim rpt As XtraReport = New rptContract


            rpt.RequestParameters = False


            ' The first receipt date goes to the report as text.
            rpt.Parameters("ParamFirstDate").Value = FirstDate


            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString
            rpt.Parameters("ParamAddress").Value = gAddress.ToString
            rpt.Parameters("ParamPhone").Value = gPhone.ToString
            rpt.Parameters("ParameterA_name").Value = A_name.ToString
            rpt.Parameters("ParameterCh_name").Value = Ch_name.ToString

            ' The GFromDate parameter is always sent as an empty string.
            rpt.Parameters("ParameterGFromDate").Value = ""
            rpt.Parameters("ParameterToDate").Value = ToDate.ToString
            ' Val turns the Decimal into a Double, so the report gets a number, for example
            ' 150.75.
            rpt.Parameters("ParameterTotal_received").Value = Val(AmountPaid)


            rpt.Parameters("ParamWh_name").Visible = False
            rpt.Parameters("ParamAddress").Visible = False
            rpt.Parameters("ParamPhone").Visible = False
            rpt.Parameters("ParameterA_name").Visible = False
            rpt.Parameters("ParameterCh_name").Visible = False

            rpt.Parameters("ParameterGFromDate").Visible = False
            rpt.Parameters("ParameterToDate").Visible = False
            rpt.Parameters("ParameterTotal_received").Visible = False

            ' Fill data set
            sqlDataAdapter2.Fill(dataSet2, "DataTable2")
            ' Create data table
            Dim dataTable2 As DataTable = dataSet2.Tables(0)
            ' Data binding
            If dataTable2.Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            rpt.DataSource = dataSet2
            rpt.DataAdapter = sqlDataAdapter2
            rpt.DataMember = "DataTable2"

            Dim rpt_printing = New ReportPrintTool(rpt, False)

            rpt_printing.PreviewForm.PrintControl.SetPageView(1, 1)

            rpt.CreateDocument()

            ' Run the report viewer
            Using frmReport As New Sub_Reports
                frmReport.DocumentViewer1.DocumentSource = rpt
                frmReport.Text = "تقريرعقدإيجار"
                frmReport.ShowDialog()
            End Using
            rpt_printing.PreviewForm.Dispose()

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Paints closed bookings light salmon and leaves open ones in the grid's default style.
    ''' </summary>
    Private Sub grdBookings_RowStyle(sender As Object, e As RowStyleEventArgs) Handles grdBookings.RowStyle
        Dim View As GridView = TryCast(sender, GridView)
        ' For a handle with no booking cell, the value is Nothing, which CType turns into False,
        ' so such rows are not painted.
        Dim isClosed = CType(View.GetRowCellValue(e.RowHandle, "BookingClosed"), Boolean)
        If isClosed = True Then
            ' This line runs only when isClosed is True, so the If always picks LightSalmon.
            e.Appearance.BackColor = If(isClosed, Color.LightSalmon, Color.LightGreen)
        End If
    End Sub
    ''' <summary>
    ''' Opens frmBookingDetails with the day-by-day rows of the focused booking, joined to the
    ''' booking for its number and discount and to the apartment for its name. Nothing opens when
    ''' there are no rows.
    ''' </summary>
    Public Sub Get_booking_Details()

        Dim i As Integer = grdBookings.FocusedRowHandle
        Dim Booking_Id = grdBookings.GetRowCellValue(i, grdBookings.Columns("B_Id"))

        ' IN(@B_Id) with a single parameter matches only the focused booking.
        Dim sqlText = "select bd.dv_id, bd.b_id, bd.a_id, b.b_no, bd.dv_date, bd.dv_datetime, a.a_name, bd.dv_price, bd.dv_lodgingtax, bd.dv_vat, bd.dv_total, bd.dv_received, bd.dv_pending, bd.dv_approved, bd.dv_remarks, b.discount, bd.bdUserName from (h_bookingdays as bd  inner join h_bookings as b on b.b_id = bd.b_id) inner join h_apartment as a on bd.a_id = a.a_id  where b.b_id IN(@B_Id)"


        Dim dt As New DataTable
        Dim da As New SqlDataAdapter

        da = New SqlDataAdapter(sqlText, Conn)
        ' The parameter takes the cell's own type, so an int column sends an int.
        da.SelectCommand.Parameters.AddWithValue("@B_Id", Booking_Id)
        da.Fill(dt)
        ' The dialog is not disposed after ShowDialog here, unlike the receipts dialog.
        If dt.Rows.Count > 0 Then
            Dim BookingDayDetails As frmBookingDetails = New frmBookingDetails
            BookingDayDetails.GridControl3.DataSource = dt
            BookingDayDetails.ShowDialog()

        End If

    End Sub

    Private Sub RepositoryItemButtonDetails_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonDetails.Click
        Get_booking_Details()
    End Sub

    ''' <summary>
    ''' Checked shows every open booking regardless of dates; unchecked goes back to the date-range
    ''' query.
    ''' </summary>
    Private Sub CheckEdit1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEdit1.CheckedChanged
        If CheckEdit1.CheckState = CheckState.Checked Then
            Get_Bookings_IN()
        Else
            Get_Bookings()
        End If
    End Sub


    ''' <summary>
    ''' Backing field for IsBlocked.
    ''' </summary>
    Private _isBlocked As Boolean

    ''' <summary>
    ''' Set by Get_Customers from the loaded customer's ch_block, so it reflects the last customer
    ''' opened from this form.
    ''' </summary>
    Public Property IsBlocked() As Boolean
        Get
            Return _isBlocked
        End Get
        Set(ByVal value As Boolean)
            _isBlocked = value
        End Set
    End Property
End Class
