' Manages one service transaction. The user picks category tiles and fills a grid of service
' lines, and the form works out the total, discount, VAT and net price from that grid. Saving
' writes one header row to h_ServiceTrans and one detail row per grid line to h_ServiceTrans_d.
' Every figure is recalculated by CalcNetPrice, which runs after grid edits, added or removed
' rows, the VAT check box and both discount boxes. ViewMode "Edit" with a nonzero SpId loads an
' existing record on Load and makes Save update it, while any other mode inserts a new record. The
' BookingId, ApartmentId and CustomerId setters look up and show names over the shared Conn
' connection, and setting BookingId also sets CustomerId.
Imports System.Data.SqlClient
Imports System.IO

Public Class ServiceFRM
    ''' <summary>
    ''' MDC and dt are used only by PopulateEdit_Rec, which fills dt through MDC and copies its rows
    ''' into the grid.
    ''' </summary>
    Private MDC As New clsWork
    Private dt As New DataTable

    ''' <summary>
    ''' st_id of the transaction. EditRecord and UpdateRecord read it, and SaveRecord sets it to the
    ''' new identity after its insert.
    ''' </summary>
    Public Property SpId As Integer
    ''' <summary>
    ''' Only the exact string "Edit" selects loading and updating. Any other value, including
    ''' Nothing, means a new record.
    ''' </summary>
    Public Property ViewMode As String
    ''' <summary>
    ''' Result of the last save attempt, left for the caller to read after the form has closed.
    ''' </summary>
    Public Property IsRecordSaved As Boolean
    ''' <summary>
    ''' A percentage such as 15. Load sets it from gVatRate, and EditRecord then replaces it with
    ''' the stored rate. CalcNetPrice and UpdateRecord use it, but SaveRecord writes gVatRate
    ''' instead.
    ''' </summary>
    Public Property VatRate As Decimal

    Private _customerId As Integer
    Private _bookingId As Integer
    Private _apartmentId As Integer

    ''' <summary>
    ''' The field is assigned before the lookup because GetCustomerName queries the CustomerId
    ''' property, not its argument. An id of 0 or less blanks the name box.
    ''' </summary>
    Public Property CustomerId As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
            CustomerNameTextBox.Text = GetCustomerName(value)
        End Set
    End Property

    ''' <summary>
    ''' The field is stored first because GetBookingNo reads BookingId. That lookup also assigns
    ''' CustomerId from the booking row, so the customer name box fills as a side effect.
    ''' </summary>
    Public Property BookingId As Integer
        Get
            Return _bookingId
        End Get
        Set(value As Integer)
            _bookingId = value
            BookingNo_TXT.Text = GetBookingNo(value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the other id setters: the field is stored first, then GetApartnemtnName
    ''' reads the property and fills the name box, or blanks it for ids of 0 or less.
    ''' </summary>
    Public Property ApartmentId As Integer
        Get
            Return _apartmentId
        End Get
        Set(value As Integer)
            _apartmentId = value
            ApartmentNameTextBox.Text = GetApartnemtnName(value)
        End Set
    End Property

    ''' <summary>
    ''' True means grid prices already contain VAT, so CalcNetPrice extracts the VAT and the net
    ''' price equals the balance. False adds the VAT on top.
    ''' </summary>
    Public Property TaxIncluded As Boolean = True

    ''' <summary>
    ''' Order matters here. Categories load first, then the default VAT rate, then EditRecord so a
    ''' stored rate overrides the setting, and the labels last. A missing or unreadable icon file is
    ''' ignored.
    ''' </summary>
    Private Sub ServiceFRM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateServiceCategory()

        'Read the Vat rate from settings
        VatRate = gVatRate

        If ViewMode = "Edit" Then
            EditRecord()
        End If

        SetLang(gLang) 'Set Language

        Try
            Icon = New Icon(gIconFile)
        Catch ex As Exception

        End Try

    End Sub

    ' Set the form language
    Private Sub SetLang(pLang As String)
        ' Any language other than "eng" or "ar" keeps the designer texts. An exception, such as a
        ' grid with fewer than six columns, is swallowed and leaves only the texts set before it.
        Try
            If pLang = "eng" Then
                Text = "Services"
                Label3.Text = "Service Category"
                Label4.Text = "Services"
                DataGridView2.Columns(0).HeaderText = "id"
                DataGridView2.Columns(1).HeaderText = "Service"
                DataGridView2.Columns(2).HeaderText = "Service"
                DataGridView2.Columns(3).HeaderText = "Qty"
                DataGridView2.Columns(4).HeaderText = "Price"
                DataGridView2.Columns(5).HeaderText = "Total"
                Label12.Text = "Service #"
                Label1.Text = "Date"
                PostToBooking_CHK.Text = "Post to Booking/Appartment"
                PostToBooking_GB.Text = "Post to Booking"
                Label17.Text = "Booking #"
                Label5.Text = "Apartment #"
                Label10.Text = "Customer Name"
                Label2.Text = "Total"
                Label6.Text = "Discount"
                Label7.Text = "Total with Discount"
                Label8.Text = "VAT"
                Label9.Text = "Net Price"
                VatEnableCheckBox.Text = "Enable VAT"
                Close_BTN.Text = "Close"
                Save_BTN.Text = "Save"
            ElseIf pLang = "ar" Then
                Text = "خدمات"
                Label3.Text = "فئة الخدمة"
                Label4.Text = "خدمات"
                DataGridView2.Columns(0).HeaderText = "م"
                DataGridView2.Columns(1).HeaderText = "اختر"
                DataGridView2.Columns(2).HeaderText = "الخدمات"
                DataGridView2.Columns(3).HeaderText = "العدد"
                DataGridView2.Columns(4).HeaderText = "السعر"
                DataGridView2.Columns(5).HeaderText = "مجموع"
                Label12.Text = "رقم الخدمة"
                Label1.Text = "تاريخ"
                PostToBooking_CHK.Text = "وضعت على الحجز"
                PostToBooking_GB.Text = "  "
                Label17.Text = "رقم الحجز"
                Label5.Text = "رقم الشقة"
                Label10.Text = " العميل"
                Label2.Text = "مجموع"
                Label6.Text = "خصم"
                Label7.Text = "المجموع بعد الخصم"
                Label8.Text = "ضريبة"
                Label9.Text = "السعر الصافي"
                VatEnableCheckBox.Text = "تفعيل الضريبة"
                Close_BTN.Text = "خروج"
                Save_BTN.Text = "حفظ"

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PostToBooking_CHK_CheckedChanged(sender As Object, e As EventArgs) Handles PostToBooking_CHK.CheckedChanged
        ' The booking fields are only usable while posting to a booking is checked.
        PostToBooking_GB.Enabled = PostToBooking_CHK.Checked
    End Sub

    Private Sub Close_BTN_Click(sender As Object, e As EventArgs) Handles Close_BTN.Click
        Me.Close()
        Me.Dispose()
    End Sub


    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click

    End Sub

    ''' <summary>
    ''' Adds one tile per active category to FlowLayoutPanel1, which is cleared first so a second
    ''' call does not duplicate tiles. Each tile is given a reference to DataGridView2.
    ''' </summary>
    Private Sub PopulateServiceCategory()
        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If

        Using sqlComm As New SqlCommand
            sqlComm.Connection = Conn

            Dim _Rd As SqlDataReader
            Dim _SQL As String

            _SQL = "SELECT sc_id, sc_name, sc_image FROM h_scategory where sc_active = @sc_active"
            sqlComm.CommandText = _SQL

            sqlComm.Parameters.Clear()
            sqlComm.Parameters.AddWithValue("@sc_active", True)

            _Rd = sqlComm.ExecuteReader

            FlowLayoutPanel1.Controls.Clear()

            While _Rd.Read
                Dim _serviceCategoryTitle = New ServiceCategoryTile
                _serviceCategoryTitle.ServiceCategoryId = Val(_Rd("sc_id").ToString)
                _serviceCategoryTitle.ServiceCategoryName = _Rd("sc_name").ToString
                _serviceCategoryTitle.SeviceGrid = DataGridView2

                Try
                    ' A NULL or non-image value makes the cast or FromStream throw, and the tile
                    ' then shows no picture. The stream stays open because Image.FromStream needs
                    ' it for the life of the image.
                    Dim imgBytes() As Byte = _Rd("sc_image")
                    Dim ms As New MemoryStream(imgBytes)
                    _serviceCategoryTitle.PictureBox1.Image = Image.FromStream(ms)
                Catch ex As Exception
                    _serviceCategoryTitle.PictureBox1.Image = Nothing
                End Try

                FlowLayoutPanel1.Controls.Add(_serviceCategoryTitle)
            End While

            _Rd.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Recomputes every line total, then the total, balance, VAT and net price text boxes. Writing
    ''' TotalAmount_TXT also toggles the Save button through its TextChanged handler.
    ''' </summary>
    Private Sub CalcNetPrice()
        Dim _totalAmt As Decimal = 0
        Dim _balance As Decimal
        Dim _vat As Decimal

        ' The check box column is not consulted, so every row in the grid counts toward the total.
        For Each dr As DataGridViewRow In DataGridView2.Rows
            Dim _total As Decimal
            Try
                ' An empty Qty cell throws on ToString, so that row counts as 0 and its Total cell
                ' keeps its old value; an empty Price cell counts as 0. Val reads only a leading
                ' number, so "3x" counts as 3 and plain text as 0.
                _total = Math.Round(Val(dr.Cells("QntyColumn").Value.ToString) * Val(Convert.ToString(dr.Cells("PriceColumn").Value, System.Globalization.CultureInfo.InvariantCulture)), 2)
                dr.Cells("TotalColumn").Value = _total

            Catch ex As Exception
                _total = 0
            End Try
            _totalAmt += _total
        Next

        TotalAmount_TXT.Text = _totalAmt

        '1. Calculate the balance after discount
        _balance = _totalAmt - Val(DiscountAmtTextBox.Text.ToString)
        BalanceAmt_TXT.Text = _balance

        '2. Calculat the Vat value 
        If VatEnableCheckBox.Checked = True Then
            If TaxIncluded = False Then
                'Calc (line_amt * Vat)/ 100
                _vat = (_balance * VatRate) / 100
            Else
                'VAT is included: Actual Vat = Balance - Balance * 100 / (100 + Vat%)
                _vat = _balance - ((_balance) * (100 / (100 + VatRate)))
                _vat = Math.Round(_vat, 2, MidpointRounding.ToEven)
            End If
        Else
            _vat = 0
        End If
        VatAmt_TXT.Text = _vat

        'The net price 
        If TaxIncluded = False Then
            NetPrice_TXT.Text = _balance + _vat
        Else
            NetPrice_TXT.Text = _balance
        End If

    End Sub

    Private Sub DataGridView2_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellEndEdit
        CalcNetPrice()
    End Sub

    Private Sub DiscountRateTextBox_Leave(sender As Object, e As EventArgs) Handles DiscountRateTextBox.Leave
        CalcDiscountAmt()
    End Sub

    ''' <summary>
    ''' Converts a rate into an amount from the displayed total: 200 at 10 gives 20.00. An empty
    ''' rate box leaves the amount and all totals as they were.
    ''' </summary>
    Private Sub CalcDiscountAmt()
        If Not String.IsNullOrEmpty(DiscountRateTextBox.Text.ToString) Then
            Dim _discAmt As Decimal = Math.Round((Val(TotalAmount_TXT.Text.ToString) * Val(DiscountRateTextBox.Text.ToString)) / 100, 2)
            DiscountAmtTextBox.Text = _discAmt
            CalcNetPrice()
        End If
    End Sub

    ''' <summary>
    ''' Converts an amount back into a rate: 20 of 200 gives 10.0000. With a zero total the division
    ''' yields infinity or NaN, and converting that to Decimal throws. The rate box then stays as it
    ''' was, but CalcNetPrice still runs.
    ''' </summary>
    Private Sub CalcDiscountRate()
        Try
            Dim _discAmt As Decimal = Val(DiscountAmtTextBox.Text.ToString)
            Dim _discRate As Decimal = Math.Round((_discAmt * 100) / Val(TotalAmount_TXT.Text.ToString), 4)
            DiscountRateTextBox.Text = _discRate
        Catch ex As Exception

        End Try

        CalcNetPrice()
    End Sub

    Private Sub VatEnableCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles VatEnableCheckBox.CheckedChanged
        CalcNetPrice()
    End Sub

    ''' <summary>
    ''' Each added row schedules its own recalculation, including every row EditRecord loads, so
    ''' loaded totals are recomputed from the grid.
    ''' </summary>
    Private Sub DataGridView2_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGridView2.RowsAdded
        ' After the event: Mono's Rows.Add(values) raises it before the new row holds its values.
        BeginInvoke(New Action(AddressOf CalcNetPrice))
    End Sub

    Private Sub DiscountAmtTextBox_Leave(sender As Object, e As EventArgs) Handles DiscountAmtTextBox.Leave
        CalcDiscountRate()
    End Sub

    ''' <summary>
    ''' The booking and apartment are adopted only when the search dialog reports Selected. Setting
    ''' BookingId also brings in the customer.
    ''' </summary>
    Private Sub SearchBookingPictureBox_Click(sender As Object, e As EventArgs) Handles SearchBookingPictureBox.Click
        Using frmApartmentSearch As New ApartmentSearchForm()
            frmApartmentSearch.ShowDialog()

            If frmApartmentSearch.Selected Then
                Me.BookingId = frmApartmentSearch.BookingId
                Me.ApartmentId = frmApartmentSearch.Apartmentid
            End If
        End Using
    End Sub

    ''' <summary>
    ''' After a Yes answer, the zero ids make the setters blank the booking and apartment boxes, and
    ''' the customer box is cleared directly.
    ''' </summary>
    Private Sub RemoveBookingPictureBox_Click(sender As Object, e As EventArgs) Handles RemoveBookingPictureBox.Click

        If MessageBox.Show("Remove booking information from this service?", "Remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Return
        End If

        Me.BookingId = 0
        Me.ApartmentId = 0
        Me.ApartmentNameTextBox.Text = Nothing
        Me.CustomerNameTextBox.Text = Nothing

    End Sub
    ''' <summary>
    ''' Filters on the ApartmentId property, which the setter has already assigned. a_name_ar is
    ''' fetched but not used. The result of Read is not checked, so an id with no matching row makes
    ''' the column read throw.
    ''' </summary>
    Private Function GetApartnemtnName(aId As Integer) As String
        If ApartmentId <= 0 Then
            Return Nothing
        Else
            Dim SqlComm As New SqlCommand
            Dim _Rd As SqlDataReader

            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If

            SqlComm.Connection = Conn

            Dim _SQL As String

            _SQL = "Select a_name,a_name_ar From h_apartment where a_Id = @a_Id"

            SqlComm.Parameters.AddWithValue("@a_Id", ApartmentId)
            SqlComm.CommandText = _SQL

            _Rd = SqlComm.ExecuteReader

            _Rd.Read()
            Dim _ApartmentName As String = _Rd("a_name").ToString

            _Rd.Close()

            SqlComm.Parameters.Clear()
            SqlComm.CommandText = ""

            Return _ApartmentName
        End If
    End Function

    ''' <summary>
    ''' frmConfirm must report MyUserPrems, otherwise nothing is saved and the form stays open.
    ''' After a save attempt the form closes whether or not it succeeded, and IsRecordSaved tells
    ''' the caller which.
    ''' </summary>
    Private Sub Save_BTN_Click(sender As Object, e As EventArgs) Handles Save_BTN.Click

        Dim frmPin As New frmConfirm
        frmPin.ShowDialog()
        Dim _Permit As Boolean
        _Permit = frmPin.MyUserPrems
        If _Permit = False Then Exit Sub

        If ViewMode = "Edit" Then
            IsRecordSaved = UpdateRecord()
        Else
            IsRecordSaved = SaveRecord()
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Inserts the header, reads back its identity, then inserts one detail row per grid line, all
    ''' on one reused command. Any failure is logged, reported and returned as False.
    ''' </summary>
    Private Function SaveRecord() As Boolean

        Dim sqlCom As New SqlCommand

        Try
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
            sqlCom.Connection = Conn

            Dim _Rd As SqlDataReader
            Dim _SQL As String

            'Get the last servicetrans no
            _SQL = "Select max(st_non) from h_ServiceTrans"

            ' The next number is max(st_non)+1. On an empty table MAX returns NULL, whose text is
            ' "", so Val gives 0 and the number is 1. A max of 41 gives 42. The number is shown,
            ' then reused for st_non and, prefixed with gDocPrefix, for st_no.
            sqlCom.CommandText = _SQL

            ServiceTransNoTextBox.Text = (Val(sqlCom.ExecuteScalar.ToString) + 1).ToString

            _SQL = "insert into h_ServiceTrans (st_date,st_no, st_non,postToBooking,B_id," &
                    "a_id,ch_id,Total_amt,DiscRate,DiscAmt,BalanceAmt,VatEnable,VatRate,VatAmt,NetPrice,Receipt_mode,Service_details) values " &
                    "(@st_date,@st_no,@st_non,@postToBooking,@B_id,@a_id,@ch_id,@Total_amt,@DiscRate,@DiscAmt,@BalanceAmt,@VatEnable,@VatRate,@VatAmt,@NetPrice,@Receipt_mode,@Service_details)"

            sqlCom.CommandText = _SQL

            sqlCom.Parameters.AddWithValue("@st_date", DateTimePicker1.Value)
            sqlCom.Parameters.AddWithValue("@st_no", gDocPrefix & Val(ServiceTransNoTextBox.Text.ToString))

            sqlCom.Parameters.AddWithValue("@st_non", Val(ServiceTransNoTextBox.Text.ToString))
            sqlCom.Parameters.AddWithValue("@postToBooking", PostToBooking_CHK.Checked)

            ' When not posting to a booking, all three ids are stored as 0.
            If PostToBooking_CHK.Checked Then
                sqlCom.Parameters.AddWithValue("@B_id", BookingId)
                sqlCom.Parameters.AddWithValue("@a_id", ApartmentId)
                sqlCom.Parameters.AddWithValue("@ch_id", CustomerId)
            Else
                sqlCom.Parameters.AddWithValue("@B_id", 0)
                sqlCom.Parameters.AddWithValue("@a_id", 0)
                sqlCom.Parameters.AddWithValue("@ch_id", 0)
            End If

            sqlCom.Parameters.AddWithValue("@Total_amt", Val(TotalAmount_TXT.Text.ToString))
            sqlCom.Parameters.AddWithValue("@DiscRate", Val(DiscountRateTextBox.Text.ToString))
            sqlCom.Parameters.AddWithValue("@DiscAmt", Val(DiscountAmtTextBox.Text.ToString))
            ' The balance is recomputed as total minus discount rather than read from
            ' BalanceAmt_TXT.
            sqlCom.Parameters.AddWithValue("@BalanceAmt", Val(TotalAmount_TXT.Text.ToString) - Val(DiscountAmtTextBox.Text.ToString))
            sqlCom.Parameters.AddWithValue("@VatEnable", VatEnableCheckBox.Checked)

            sqlCom.Parameters.AddWithValue("@VatRate", gVatRate)
            sqlCom.Parameters.AddWithValue("@VatAmt", Val(VatAmt_TXT.Text.ToString))
            sqlCom.Parameters.AddWithValue("@NetPrice", Val(NetPrice_TXT.Text.ToString))

            sqlCom.Parameters.AddWithValue("@Receipt_mode", "C")

            'Get all the services as single string
            Dim _serviceDetails As String
            ' Lines are joined with commas. A Wash row with qty 2 and total 20 and an Iron row
            ' with qty 1 and total 5 give "Wash [2] 20,Iron [1] 5". An empty name, qty or total
            ' cell makes ToString throw before the insert runs.
            _serviceDetails = ""

            For i As Integer = 0 To DataGridView2.Rows.Count - 1

                If Not String.IsNullOrEmpty(_serviceDetails) Then
                    _serviceDetails &= ","
                End If

                _serviceDetails &= DataGridView2.Rows(i).Cells("ServiceNameColumn").Value.ToString
                _serviceDetails &= " [" & DataGridView2.Rows(i).Cells("QntyColumn").Value.ToString & "]"
                _serviceDetails &= " " & DataGridView2.Rows(i).Cells("TotalColumn").Value.ToString
            Next

            sqlCom.Parameters.AddWithValue("@Service_details", _serviceDetails)

            sqlCom.ExecuteNonQuery()

            'Get the last inserted onto h_ServiceTrans table
            sqlCom.CommandText = "Select @@Identity"
            ' @@Identity returns the last identity generated on this connection, so it has to run
            ' straight after the header insert.
            SpId = CInt(sqlCom.ExecuteScalar)

            sqlCom.Parameters.Clear()

            'Add the details
            _SQL = "insert into h_ServiceTrans_d (St_id,s_id,Qnty,Price,Total) " &
                  "values (@St_id,@s_id,@Qnty,@Price,@Total)"
            sqlCom.CommandText = _SQL

            ' Parameters are cleared and rebuilt for each row, with one insert per row. Price and
            ' Total are formatted with the invariant culture because Val only accepts "." as the
            ' decimal separator.
            For i As Integer = 0 To DataGridView2.Rows.Count - 1

                sqlCom.Parameters.Clear()
                sqlCom.Parameters.AddWithValue("@St_id", SpId)

                sqlCom.Parameters.AddWithValue("@s_id", Val(DataGridView2.Rows(i).Cells("ServiceIdColumn").Value.ToString))
                sqlCom.Parameters.AddWithValue("@Qnty", Val(DataGridView2.Rows(i).Cells("QntyColumn").Value.ToString))
                sqlCom.Parameters.AddWithValue("@Price", Val(Convert.ToString(DataGridView2.Rows(i).Cells("PriceColumn").Value, System.Globalization.CultureInfo.InvariantCulture)))
                sqlCom.Parameters.AddWithValue("@Total", Val(Convert.ToString(DataGridView2.Rows(i).Cells("TotalColumn").Value, System.Globalization.CultureInfo.InvariantCulture)))

                sqlCom.ExecuteNonQuery()

            Next

            sqlCom.Parameters.Clear()
            sqlCom.CommandText = ""

            MessageBox.Show(IIf(gLang = "ar", "تم الحفظ", "Record added"))

            Return True
        Catch ex As Exception
            WriteLog("ServiceFRM:SaveRecord:1:" & ex.Message)
            MessageBox.Show(IIf(gLang = "ar", " خطأ في الحفظ", "Record not added"))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the header row found by SpId and leaves st_no and st_non untouched. When not
    ''' posting, the three ids are stored as NULL. The detail rows are then replaced with the grid's
    ''' current rows.
    ''' </summary>
    Private Function UpdateRecord() As Boolean

        Dim sqlCom As New SqlCommand

        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If

        Try
            sqlCom.Connection = Conn

            Dim _SQL As String

            _SQL = "Update h_ServiceTrans set " &
                    "st_date = @st_date,postToBooking = @postToBooking,B_id = @B_id,a_id = @a_id,ch_id = @ch_id," &
                    "Total_amt = @Total_amt,DiscRate = @DiscRate,DiscAmt = @DiscAmt,BalanceAmt = @BalanceAmt," &
                    "VatEnable = @VatEnable,VatRate = @VatRate,VatAmt = @VatAmt,NetPrice = @NetPrice,Receipt_mode = @Receipt_mode,Service_details = @Service_details " &
                    "where st_id = @st_id"

            sqlCom.CommandText = _SQL

            sqlCom.Parameters.AddWithValue("@st_date", DateTimePicker1.Value)

            sqlCom.Parameters.AddWithValue("@postToBooking", PostToBooking_CHK.Checked)

            If PostToBooking_CHK.Checked Then
                sqlCom.Parameters.AddWithValue("@B_id", BookingId)
                sqlCom.Parameters.AddWithValue("@a_id", ApartmentId)
                sqlCom.Parameters.AddWithValue("@ch_id", CustomerId)
            Else
                sqlCom.Parameters.AddWithValue("@B_id", DBNull.Value)
                sqlCom.Parameters.AddWithValue("@a_id", DBNull.Value)
                sqlCom.Parameters.AddWithValue("@ch_id", DBNull.Value)
            End If

            sqlCom.Parameters.AddWithValue("@Total_amt", Val(TotalAmount_TXT.Text.ToString))
            sqlCom.Parameters.AddWithValue("@DiscRate", Val(DiscountRateTextBox.Text.ToString))
            sqlCom.Parameters.AddWithValue("@DiscAmt", Val(DiscountAmtTextBox.Text.ToString))

            ' Unlike SaveRecord, the balance is taken from BalanceAmt_TXT as CalcNetPrice last
            ' left it.
            sqlCom.Parameters.AddWithValue("@BalanceAmt", Val(BalanceAmt_TXT.Text.ToString))
            sqlCom.Parameters.AddWithValue("@VatEnable", VatEnableCheckBox.Checked)
            ' The property holds the rate loaded by EditRecord, so an edited record keeps its own
            ' rate.
            sqlCom.Parameters.AddWithValue("@VatRate", VatRate)
            sqlCom.Parameters.AddWithValue("@VatAmt", Val(VatAmt_TXT.Text.ToString))

            sqlCom.Parameters.AddWithValue("@NetPrice", Val(NetPrice_TXT.Text.ToString))
            sqlCom.Parameters.AddWithValue("@Receipt_mode", "C")


            'Get all the services as single string
            Dim _serviceDetails As String
            _serviceDetails = ""

            ' Same joining as SaveRecord, but with a colon after the bracket, for example "Wash
            ' [2]: 20".
            For i As Integer = 0 To DataGridView2.Rows.Count - 1

                If Not String.IsNullOrEmpty(_serviceDetails) Then
                    _serviceDetails &= ","
                End If

                _serviceDetails &= DataGridView2.Rows(i).Cells("ServiceNameColumn").Value.ToString
                _serviceDetails &= " [" & DataGridView2.Rows(i).Cells("QntyColumn").Value.ToString & "]:"
                _serviceDetails &= " " & DataGridView2.Rows(i).Cells("TotalColumn").Value.ToString
            Next

            sqlCom.Parameters.AddWithValue("@Service_details", _serviceDetails)
            sqlCom.Parameters.AddWithValue("@st_id", SpId)
            sqlCom.ExecuteNonQuery()

            'Save the details
            sqlCom.Parameters.Clear()

            'First delete earlier records
            _SQL = "delete from h_ServiceTrans_d where st_id = @st_id"
            ' All earlier detail rows are deleted before reinserting, so lines removed from the
            ' grid disappear from h_ServiceTrans_d.
            sqlCom.CommandText = _SQL
            sqlCom.Parameters.AddWithValue("@st_id", SpId)
            sqlCom.ExecuteNonQuery()

            sqlCom.Parameters.Clear()

            'Add the details
            _SQL = "insert into h_ServiceTrans_d (St_id,s_id,Qnty,Price,Total) " &
                  "values (@St_id,@s_id, @Qnty,@Price,@Total)"
            sqlCom.CommandText = _SQL

            For i As Integer = 0 To DataGridView2.Rows.Count - 1
                sqlCom.Parameters.Clear()

                sqlCom.Parameters.AddWithValue("@St_id", SpId)
                sqlCom.Parameters.AddWithValue("@s_id", Val(DataGridView2.Rows(i).Cells("ServiceIdColumn").Value.ToString))
                sqlCom.Parameters.AddWithValue("@Qnty", Val(DataGridView2.Rows(i).Cells("QntyColumn").Value.ToString))
                sqlCom.Parameters.AddWithValue("@Price", Val(Convert.ToString(DataGridView2.Rows(i).Cells("PriceColumn").Value, System.Globalization.CultureInfo.InvariantCulture)))
                sqlCom.Parameters.AddWithValue("@Total", Val(Convert.ToString(DataGridView2.Rows(i).Cells("TotalColumn").Value, System.Globalization.CultureInfo.InvariantCulture)))

                sqlCom.ExecuteNonQuery()
            Next

            sqlCom.Parameters.Clear()
            sqlCom.CommandText = ""

            Return True
        Catch ex As Exception
            MessageBox.Show("Record cold not be Updated:" & ex.Message)
            WriteLog("service:update:1:" & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Does nothing when SpId is 0, leaving a blank form. The header columns fill the controls, and
    ''' the id setters run their own name lookups. The result of Read is not checked, so a missing
    ''' record makes the first column read throw.
    ''' </summary>
    Private Sub EditRecord()
        If SpId = 0 Then
            Exit Sub
        End If

        If Conn.State <> ConnectionState.Open Then
            OpenConn()
        End If

        Dim SqlComm As New SqlCommand
        SqlComm.Connection = Conn

        Dim _Rd As SqlDataReader
        Dim _SQL As String

        _SQL = "Select st_date,st_no,postToBooking,B_id,a_id,ch_id,Total_amt,DiscRate,DiscAmt,BalanceAmt,VatEnable," &
                "VatRate,VatAmt,NetPrice From h_ServiceTrans where st_Id = @st_Id"

        SqlComm.Parameters.AddWithValue("@st_Id", SpId)
        SqlComm.CommandText = _SQL

        _Rd = SqlComm.ExecuteReader

        _Rd.Read()

        DateTimePicker1.Text = _Rd("st_date").ToString
        ServiceTransNoTextBox.Text = _Rd("st_no").ToString

        ' The stored bit reads as "True" or "False", which the assignment converts to a Boolean.
        PostToBooking_CHK.Checked = _Rd("postToBooking").ToString
        BookingId = Val(_Rd("B_Id").ToString)
        ApartmentId = Val(_Rd("a_id").ToString)
        CustomerId = Val(_Rd("ch_id").ToString)

        TotalAmount_TXT.Text = _Rd("Total_amt").ToString
        DiscountRateTextBox.Text = _Rd("DiscRate").ToString
        DiscountAmtTextBox.Text = _Rd("DiscAmt").ToString
        BalanceAmt_TXT.Text = _Rd("BalanceAmt").ToString

        VatEnableCheckBox.Checked = _Rd("VatEnable").ToString
        ' The stored rate replaces gVatRate, so the recalculations triggered by the loaded rows
        ' use the record's own rate.
        VatRate = Val(Convert.ToString(_Rd("VatRate"), System.Globalization.CultureInfo.InvariantCulture))
        VatAmt_TXT.Text = Val(_Rd("VatAmt").ToString)
        NetPrice_TXT.Text = Val(_Rd("NetPrice").ToString)

        _Rd.Close()

        SqlComm.Parameters.Clear()

        'Now get the details
        _SQL = "Select St_id,s_id,Qnty,Price,Total From h_ServiceTrans_d where st_Id = @st_Id"
        SqlComm.Parameters.AddWithValue("@st_Id", SpId)
        SqlComm.CommandText = _SQL

        _Rd = SqlComm.ExecuteReader

        ' Cells are added in column order: id, check box, name, qty, price and total. Each add
        ' triggers CalcNetPrice, which overwrites the loaded total, balance, VAT and net figures
        ' using the discount amount already in its box.
        DataGridView2.Rows.Clear()

        Do While _Rd.Read

            DataGridView2.Rows.Add(Val(_Rd("s_id").ToString), True,
                                   GetServiceName(Val(_Rd("s_id").ToString)),
                                   Val(_Rd("Qnty").ToString),
                                   Val(Convert.ToString(_Rd("Price"), System.Globalization.CultureInfo.InvariantCulture)),
                                   Val(Convert.ToString(_Rd("Total"), System.Globalization.CultureInfo.InvariantCulture)))
        Loop

        _Rd.Close()

        SqlComm.Parameters.Clear()
        SqlComm.CommandText = ""
    End Sub

    ''' <summary>
    ''' Returns Nothing for an id of 0 or less, and also when no row matches, because of the HasRows
    ''' check.
    ''' </summary>
    Public Function GetServiceName(serviceId As Integer) As String
        If serviceId <= 0 Then
            Return Nothing
        Else
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If

            Dim _SqlComm As New SqlCommand
            _SqlComm.Connection = Conn

            Dim _SQL As String
            Dim _Rd As SqlDataReader

            _SQL = "Select s_name From h_service where s_id = @s_id"

            _SqlComm.Parameters.AddWithValue("@s_id", serviceId)
            _SqlComm.CommandText = _SQL

            _Rd = _SqlComm.ExecuteReader

            Dim sName As String = Nothing

            _Rd.Read()

            If _Rd.HasRows Then
                sName = _Rd("s_name").ToString
            End If

            _Rd.Close()
            _SqlComm.Parameters.Clear()
            _SqlComm.CommandText = ""

            Return sName
        End If
    End Function

    ''' <summary>
    ''' Filters on the BookingId property and also assigns CustomerId from the same row, which fills
    ''' the customer name through that setter. The result of Read is not checked.
    ''' </summary>
    Private Function GetBookingNo(bId As Integer) As String

        If BookingId <= 0 Then
            Return Nothing
        Else
            Dim SqlComm As New SqlCommand
            Dim _Rd As SqlDataReader

            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If

            SqlComm.Connection = Conn

            Dim _SQL As String

            _SQL = "Select B_No,Customer_Id From h_bookings where B_Id = @B_Id"

            SqlComm.Parameters.AddWithValue("@B_Id", BookingId)
            SqlComm.CommandText = _SQL

            _Rd = SqlComm.ExecuteReader

            _Rd.Read()
            Dim _BookingNo As String = _Rd("B_No").ToString
            CustomerId = Val(_Rd("Customer_Id").ToString)

            _Rd.Close()

            SqlComm.Parameters.Clear()
            SqlComm.CommandText = ""

            Return _BookingNo
        End If

    End Function

    ''' <summary>
    ''' custId is only range-checked, and the query uses the CustomerId property. The two are equal
    ''' when the setter calls this method.
    ''' </summary>
    Private Function GetCustomerName(custId As Integer) As String
        If custId <= 0 Then
            Return Nothing
        Else

            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If

            Dim SqlComm As New SqlCommand

            SqlComm.Connection = Conn

            Dim _Rd As SqlDataReader
            Dim _SQL As String

            _SQL = "Select ch_name From h_customer where ch_Id = @ch_Id"

            SqlComm.Parameters.AddWithValue("@ch_Id", CustomerId)
            SqlComm.CommandText = _SQL

            _Rd = SqlComm.ExecuteReader

            _Rd.Read()

            Dim _customerName As String = _Rd("ch_name").ToString

            _Rd.Close()

            SqlComm.Parameters.Clear()
            SqlComm.CommandText = ""

            Return _customerName
        End If
    End Function

    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        ' Column 6 removes the clicked row. A click with row index -1 makes RemoveAt throw, which
        ' is ignored. A recalculation follows every content click, check box cells included.
        If e.ColumnIndex = 6 Then
            Try
                DataGridView2.Rows.RemoveAt(e.RowIndex)
            Catch ex As Exception

            End Try
        End If
        CalcNetPrice()
    End Sub

    Private Sub TotalAmount_TXT_TextChanged(sender As Object, e As EventArgs) Handles TotalAmount_TXT.TextChanged
        ' Save stays enabled only while the total is positive, so an empty grid or all-zero lines
        ' disable it.
        Save_BTN.Enabled = Val(TotalAmount_TXT.Text.ToString) > 0
    End Sub

    ''' <summary>
    ''' Loads the lines of the record whose st_no matches the number box, joining h_service for the
    ''' names. Single quotes in the number are doubled so it stays one SQL literal. The grid is
    ''' cleared first so index i addresses the row just added. Errors are swallowed.
    ''' </summary>
    Private Sub PopulateEdit_Rec()
        Try
            DataGridView2.Rows.Clear()
            dt = New DataTable
            dt = MDC.FillDatatable("SELECT h_ServiceTrans_d.St_id, h_ServiceTrans_d.s_id, h_ServiceTrans_d.Qnty, h_ServiceTrans_d.Price, h_ServiceTrans_d.Total, h_service.s_name, h_ServiceTrans.B_id FROM (h_ServiceTrans_d INNER JOIN h_service ON h_ServiceTrans_d.s_id = h_service.s_id) INNER JOIN h_ServiceTrans ON h_ServiceTrans_d.St_id = h_ServiceTrans.st_id WHERE st_no='" & ServiceTransNoTextBox.Text.Replace("'", "''") & "'")
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    DataGridView2.Rows.Add()
                    DataGridView2.Rows(i).Cells("ServiceIdColumn").Value = dt(i)("s_id")
                    DataGridView2.Rows(i).Cells("DataGridViewCheckBoxColumn1").Value = True
                    DataGridView2.Rows(i).Cells("ServiceNameColumn").Value = dt(i)("s_name")
                    DataGridView2.Rows(i).Cells("QntyColumn").Value = dt(i)("Qnty")
                    DataGridView2.Rows(i).Cells("PriceColumn").Value = dt(i)("Price")
                    DataGridView2.Rows(i).Cells("TotalColumn").Value = dt(i)("Total")
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
