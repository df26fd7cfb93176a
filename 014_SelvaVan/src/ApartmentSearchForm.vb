' Lets the user pick a booked apartment from a grid and returns the choice through public
' properties. On load and on each search, PopulateGrid queries ApartmentSearchView through the
' shared Conn connection and binds the result to DGV1 with English headers and widths. SetLang
' then relabels the form for gLang. Search criteria come from four text boxes and become optional
' filters added to the query. SelectButton copies the current row's ids and names into the
' properties and closes the form, so a caller reads Selected and the other properties after the
' form has closed.
Imports System.Data.SqlClient
''' <summary>
''' A search screen for apartments that have a booking.
''' </summary>
Public Class ApartmentSearchForm
    ''' <summary>
    ''' Set True only when SelectButton finds a selected row; it stays False when the form is closed
    ''' any other way.
    ''' </summary>
    Public Property Selected As Boolean
    Public Property BookingId As Integer
    Public Property Apartmentid As Integer
    Public Property ApartmentName As String
    Public Property ApartmentNameAr As String

    ''' <summary>
    ''' Close the screen and exit the form.
    ''' </summary>
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub ApartmentSearchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A failure loading the icon from gIconFile is swallowed, so the form still opens
            ' without it.
            Me.Icon = New Icon(gIconFile)

        Catch ex As Exception
        End Try

        ' Any argument other than "Search" skips all text box filters, so the first load lists
        ' every apartment that has a non-empty booking number.
        PopulateGrid("")
        ' Index 2 is a_name_ar, the third column in the SELECT list; PopulateGrid leaves it
        ' visible, so it is hidden after every fill.
        DGV1.Columns(2).Visible = False
        ' Runs after the fill because PopulateGrid rewrites the headers in English each time.
        SetLang(gLang)
    End Sub

    ''' <summary>
    ''' Headers are set by position, so they depend on the column order of the SELECT in
    ''' PopulateGrid. An unknown pLang leaves PopulateGrid's English headers in place, and any
    ''' exception is ignored.
    ''' </summary>
    Private Sub SetLang(pLang As String)
        Try
            If pLang = "en" Then
                Me.Text = "Apartment Search"
                Label1.Text = "Apartment Search Form"
                SearchButton.Text = "Search"
                DGV1.Columns(0).HeaderText = ""
                DGV1.Columns(1).HeaderText = "Apartment Number"
                DGV1.Columns(2).HeaderText = "Apartment Number (Ar)"
                DGV1.Columns(3).HeaderText = ""
                DGV1.Columns(4).HeaderText = "Booking #"
                DGV1.Columns(5).HeaderText = "Guest Name"
                CloseButton.Text = "Close"
                SelectButton.Text = "Select"
            ElseIf pLang = "ar" Then
                Me.Text = "البحث عن شقة"
                Label1.Text = "البحث عن شقة"
                SearchButton.Text = "البحث"
                DGV1.Columns(0).HeaderText = ""
                DGV1.Columns(1).HeaderText = "رقم الشقة / الغرفة"
                DGV1.Columns(2).HeaderText = "رقم الشقة / الغرفة (Ar)"
                DGV1.Columns(3).HeaderText = ""
                DGV1.Columns(4).HeaderText = "رقم الحجز"
                DGV1.Columns(5).HeaderText = "اسم الزبون"
                CloseButton.Text = "أغلق"
                SelectButton.Text = "أختر"
            ElseIf pLang = "ur" Then
                Me.Text = "Apartment Search"
                Label1.Text = "Apartment Search Form"
                SearchButton.Text = "Search"
                DGV1.Columns(0).HeaderText = ""
                DGV1.Columns(1).HeaderText = "Apartment Number"
                DGV1.Columns(2).HeaderText = "Apartment Number (Ar)"
                DGV1.Columns(3).HeaderText = ""
                DGV1.Columns(4).HeaderText = "Booking #"
                DGV1.Columns(5).HeaderText = "Guest Name"
                CloseButton.Text = "Close"
                SelectButton.Text = "Select"
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PopulateGrid(ByVal param1 As String)
        Using cmd As New SqlClient.SqlCommand
            Dim da As SqlDataAdapter
            Dim ds As DataSet
            Dim dt As DataTableCollection
            Dim BS As New BindingSource
            Dim Str As String
            Dim dv As DataView
            Dim extraparam As String
            ' This column order fixes the indexes used by SetLang and Load: 0 a_id, 1 a_name, 2
            ' a_name_ar, 3 Booking_id, 4 b_no, 5 ch_name.
            Str = "Select a_id,a_name,a_name_ar,Booking_id,b_no,ch_name"

            ' Each non-empty box appends one "and" clause and its matching parameter, so typed
            ' values never enter the SQL text. For example, with the apartment box set to 12 and
            ' the customer box set to Sam, the filter becomes len(b_no) > 0 and a_name like
            ' @a_name and ch_name like @ch_name, with the values %12% and %Sam%.
            If param1 = "Search" Then

                If Not String.IsNullOrEmpty(ApartmentNameTextBox.Text) Then
                    extraparam += " and a_name like @a_name"
                    cmd.Parameters.AddWithValue("@a_name", "%" & ApartmentNameTextBox.Text & "%")
                End If
                If Not String.IsNullOrEmpty(ApartmentNameArTextBox.Text) Then
                    extraparam += " and a_name_ar like @a_name_ar"
                    cmd.Parameters.AddWithValue("@a_name_ar", "%" & ApartmentNameArTextBox.Text & "%")
                End If
                If Not String.IsNullOrEmpty(BookingNoTextBox.Text) Then
                    ' The booking number is compared exactly, without wildcards, and is passed as
                    ' the raw text of the box.
                    extraparam += " and b_no = @b_no"
                    cmd.Parameters.AddWithValue("@b_no", BookingNoTextBox.Text)
                End If
                If Not String.IsNullOrEmpty(CustomerTextBox.Text) Then
                    extraparam += " and ch_name like @ch_name"
                    cmd.Parameters.AddWithValue("@ch_name", "%" & CustomerTextBox.Text & "%")
                End If
                If String.IsNullOrEmpty(extraparam) Then
                    ' len(b_no) > 0 keeps only rows that carry a booking number, so apartments
                    ' without a booking never appear.
                    Str += " from ApartmentSearchView where len(b_no) > 0"
                Else
                    Str += " from ApartmentSearchView where len(b_no) > 0" & extraparam
                End If
            Else
                Str += " from ApartmentSearchView where len(b_no) > 0"
            End If

            ds = New DataSet
            dt = ds.Tables
            ' Conn is opened here only when it is not already open. The Using block disposes only
            ' the command, so the connection is left open after the fill.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
            cmd.Connection = Conn
            cmd.CommandText = Str
            da = New SqlDataAdapter(cmd)
            ' Fill loads the rows into one table named h_apartment, which is the first entry of dt
            ' and is read next.
            da.Fill(ds, "h_apartment")
            dv = New DataView(dt(0))
            BS.DataSource = dv
            ' The grid binds to the DataView directly and generates its columns from the query's
            ' field names, which the lines below look up by name.
            DGV1.DataSource = dv

            ' SetLang replaces these English headers after each fill.
            DGV1.Columns("a_id").HeaderText = "Apartment Id"
            DGV1.Columns("a_id").Width = 65
            ' a_id and Booking_id are hidden but stay in each row, so SelectButton_Click can still
            ' read them by name.
            DGV1.Columns("a_id").Visible = False

            DGV1.Columns("a_name").HeaderText = "Apartment Name"
            DGV1.Columns("a_name").Width = 80
            DGV1.Columns("a_name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            DGV1.Columns("a_name_ar").HeaderText = "Apartment Name Ar"
            DGV1.Columns("a_name_ar").Width = 80
            DGV1.Columns("a_name_ar").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            DGV1.Columns("Booking_id").HeaderText = "Booking Id"
            DGV1.Columns("Booking_id").Width = 150
            DGV1.Columns("Booking_id").Visible = False

            DGV1.Columns("b_no").HeaderText = "Booking No"
            DGV1.Columns("b_no").Width = 100

            DGV1.Columns("ch_name").HeaderText = "Customer Name"
            DGV1.Columns("ch_name").Width = 200
            DGV1.Columns("ch_name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        End Using
    End Sub

    Private Sub SelectButton_Click(sender As Object, e As EventArgs) Handles SelectButton.Click
        ' With no selected row, the form closes with Selected False and the other properties
        ' unchanged.
        If DGV1.SelectedRows.Count = 0 Then
            Me.Selected = False
        Else
            Me.Selected = True
            ' Val reads the leading number of the cell text, so "57" becomes 57 and non-numeric
            ' text becomes 0 before CInt converts it.
            Me.BookingId = CInt(Val(DGV1.CurrentRow.Cells("Booking_id").Value.ToString()))
            Me.Apartmentid = CInt(Val(DGV1.CurrentRow.Cells("a_id").Value.ToString()))
            Me.ApartmentName = DGV1.CurrentRow.Cells("a_name").Value.ToString()
            Me.ApartmentNameAr = DGV1.CurrentRow.Cells("a_name_ar").Value.ToString()
        End If

        Me.Close()
    End Sub

    Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
        ' Runs the filtered query, then repeats Load's hiding of column 2 and relabeling, because
        ' each fill resets them.
        PopulateGrid("Search")
        DGV1.Columns(2).Visible = False
        SetLang(gLang)
    End Sub
End Class
