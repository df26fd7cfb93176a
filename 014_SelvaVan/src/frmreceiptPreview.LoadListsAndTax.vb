' Fills the receipt form's lookup lists from the database and keeps its amount, tax and purpose
' fields in step with what the user picks. The bank, charge-receipt category and booking-source
' lists are bound to DevExpress lookup editors over the shared Conn connection. Changing either
' date recomputes the received amount from the booking's rental terms. Writing that amount into
' AmtRcvd_TXT fires CalcTax, which splits it into VAT, lodging tax and the pre-tax base. Changing
' the receipt type resets the tax checkboxes, whose own change handlers also call CalcTax, and
' then rebuilds the purpose text through SetPurpose.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports SDKNETFrameWorkLib
Imports System.Math
Partial Public Class frmreceiptPreview
    Inherits DevExpress.XtraEditors.XtraForm

    Public suppressComboInvTypeEvent As Boolean = False

    Public Sub New()
        InitializeComponent()
        CustomerInfo = VAT.AccountingCustomerClass.GetInstance()
    End Sub

    Private Sub frmreceiptPreview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the bank list is filled on load. The charge-receipt list is filled when the receipt
        ' type calls for it, and the booking-source list only through the public
        ' PopulateComboboxBS_Receipts.
        Populate_Bank()
    End Sub

    ''' <summary>
    ''' Binds ChRcpt_CMB to expense categories flagged ch_rcpt, sorted by name, and preselects the
    ''' ninth row. With fewer than nine rows the Rows(8) lookup throws, and the empty Catch then
    ''' leaves the list bound but with no selection.
    ''' </summary>
    Private Sub PopulateChRcpt()

        Try
            Dim strSrh As String

            strSrh = "select expcat_id, expcat_name from h_expcat where ch_rcpt = 1 order by 2"
            Dim da As New SqlDataAdapter
            Dim ds As New DataSet

            Using cmd2 As New SqlCommand(strSrh, Conn)
                da.SelectCommand = cmd2
                da.Fill(ds)

                With Me.ChRcpt_CMB.Properties
                    .DataSource = ds.Tables(0)
                    .ValueMember = "expcat_id"
                    .DisplayMember = "expcat_name"

                    Me.ChRcpt_CMB.EditValue = ds.Tables(0).Rows(8).Item(Me.ChRcpt_CMB.Properties.ValueMember)

                End With
                da.Dispose()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the booking-source lookup from h_bookingsource in show_order. Each row is copied into
    ''' a two-column Text/Value table, so the display and value member names stay fixed. It opens
    ''' Conn if needed and expects at least one row, because the first row becomes the selection;
    ''' there is no Try here, so errors reach the caller.
    ''' </summary>
    Public Sub PopulateComboboxBS_Receipts()
        Dim cmd As New SqlCommand ' command object to connect with database query

        If Conn.State <> ConnectionState.Open Then OpenConn()
        cmd.Connection = Conn ' tell to command variable which connection to use

        Dim str As String ' variable to write query

        str = "SELECT Bs_id, bs_name_ar as bs_name FROM h_bookingsource  order by show_order"

        cmd.CommandText = str ' tell to the query the role of the variable str

        Dim dr As SqlDataReader 'data reader variable to define reading method from database
        dr = cmd.ExecuteReader ' make database engine execute the query or command (Select)


        Me.BookingSourceComboBox.Properties.DisplayMember = "Text"
        Me.BookingSourceComboBox.Properties.ValueMember = "Value"
        Dim dt As New DataTable()
        dt.Columns.Add("Text", GetType(String))
        dt.Columns.Add("Value", GetType(Integer))

        While dr.Read()
            ' The name comes from bs_name_ar aliased as bs_name; reader column lookups fall back
            ' to a case-insensitive match, so Bs_name and Bs_Id resolve.
            dt.Rows.Add(dr("Bs_name").ToString(), dr("Bs_Id"))
        End While

        Me.BookingSourceComboBox.Properties.DataSource = dt


        ' Setting EditValue here fires BookingSourceComboBox_EditValueChanged, which shows or
        ' hides the booking number for this first value.
        Me.BookingSourceComboBox.EditValue = dt.Rows(0).Item(Me.BookingSourceComboBox.Properties.ValueMember)

        With Me.BookingSourceComboBox.Properties.View
            ' Columns are generated from the table, then the value column is hidden so the
            ' dropdown lists only names.
            .PopulateColumns(dt)
            .Columns("Value").Visible = False
            .Columns("Text").Visible = True
            .OptionsView.ShowColumnHeaders = False
        End With
        ' Closing the reader frees Conn, which allows only one open reader at a time unless
        ' multiple active result sets are enabled.
        dr.Close()
    End Sub

    ''' <summary>
    ''' Binds Bank_CMB to categories flagged ch_id_bank and selects the second row, building the
    ''' grid columns from the same table with the id hidden. Any failure, including a list with
    ''' fewer than two rows, is swallowed, so the form still opens.
    ''' </summary>
    Private Sub Populate_Bank()
        Try
            Dim strSrh As String

            strSrh = "select expcat_id, expcat_name from h_expcat where ch_id_bank = 1 order by 2"
            Dim da As New SqlDataAdapter
            Dim ds As New DataSet


            Using cmd2 As New SqlCommand(strSrh, Conn)
                da.SelectCommand = cmd2
                da.Fill(ds)

                With Me.Bank_CMB.Properties
                    .DataSource = ds.Tables(0)
                    .ValueMember = "expcat_id"
                    .DisplayMember = "expcat_name"

                End With
                da.Dispose()
            End Using

            With Bank_CMB
                .EditValue = ds.Tables(0).Rows(1).Item(Bank_CMB.Properties.ValueMember)
                With CType(.Properties, RepositoryItemSearchLookUpEdit)
                    With CType(.View, GridView)
                        .PopulateColumns(ds.Tables(0))
                        .Columns("expcat_id").Visible = False
                        .Columns("expcat_name").Visible = True
                        .OptionsView.ShowColumnHeaders = False
                    End With

                End With
            End With
        Catch ex As Exception

        End Try
    End Sub

#Region "Vat"
    Dim cls As New TassheelQRLib.TassheelSoftClass
    Dim qr2 As String = ""
#End Region
    Private MyLog As New clsLogWatch
    Private LogPreVal As String = ""
    Private LogNewVal As String = ""
    Private PersonId As Integer = 0
    Private PersonIdOut As Boolean = False
    Private _TaxIncluded As Boolean = False
    Public Event RecordUpdated As Action(Of Integer, Dictionary(Of String, Object))

    ''' <summary>
    ''' Setting this also shows or hides the before-tax label and box, so the flag and their
    ''' visibility move together.
    ''' </summary>
    Public Property TaxIncluded() As Boolean
        Get
            Return _TaxIncluded
        End Get
        Set(value As Boolean)
            _TaxIncluded = value
            BeforeTax_LBL.Visible = value
            BeforeTax_TXT.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Index 0 hides the bank list and the transaction number. Indices 1, 2 and 3 show both and
    ''' lock the bank to value 714. Any other index shows an editable bank list and hides the
    ''' transaction number.
    ''' </summary>
    Private Sub Mode_CMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Mode_CMB.SelectedIndexChanged
        Bank_CMB.Visible = Mode_CMB.SelectedIndex <> 0
        TransNoTextBox.Visible = True
        Try
            If Mode_CMB.SelectedIndex = 1 Then
                Bank_CMB.Enabled = False
                Bank_CMB.EditValue = 714
            ElseIf Mode_CMB.SelectedIndex = 2 Then
                Bank_CMB.Enabled = False
                Bank_CMB.EditValue = 714

            ElseIf Mode_CMB.SelectedIndex = 3 Then
                Bank_CMB.Enabled = False
                Bank_CMB.EditValue = 714
            Else
                TransNoTextBox.Visible = False
            End If
        Catch ex As Exception
        End Try
        Dim paymentMeansCode As String
        ' The index becomes a string here and is converted back to Integer implicitly when passed
        ' to GetPaymentMeansCode.
        Dim paymentModeIndex As String = Mode_CMB.SelectedIndex.ToString()
        paymentMeansCode = GetPaymentMeansCode(paymentModeIndex)

    End Sub


    ''' <summary>
    ''' Maps the payment-mode index to a two-digit payment means code. Any index outside 0 to 3,
    ''' such as -1 when nothing is selected, gets the same code as index 0.
    ''' </summary>
    Private Function GetPaymentMeansCode(selectedIndex As Integer) As String
        Select Case selectedIndex
            Case 0 ' Cash
                Return "10"
            Case 1 ' Check
                Return "30"
            Case 2 ' Bank Transfer
                Return "42"
            Case 3 ' Credit Card
                Return "48"
            Case Else
                Return "10" ' Default to cash if something unexpected happens
        End Select
    End Function
    ''' <summary>
    ''' Maps the receipt-type index to a one-letter invoice type code: only index 1 gives E, and
    ''' every other index, including unknown ones, gives S.
    ''' </summary>
    Private Function GetInvoiceTypeCode(selectedIndex As Integer) As String
        Select Case selectedIndex
            Case 0
                Return "S"
            Case 1
                Return "E"
            Case 2
                Return "S"
            Case Else
                Return "S"
        End Select
    End Function

    ''' <summary>
    ''' The ValueMember check keeps this from acting before the lookup is configured. EditValue is
    ''' compared late-bound: a value above 1 shows the booking number box, and 1 or less clears and
    ''' hides it.
    ''' </summary>
    Private Sub BookingSourceComboBox_EditValueChanged(sender As Object, e As EventArgs) Handles BookingSourceComboBox.EditValueChanged
        If Me.BookingSourceComboBox.Properties.ValueMember <> "" Then
            If Me.BookingSourceComboBox.EditValue > 1 Then

                Me.txtBookingNo.Visible = True
            Else
                Me.txtBookingNo.Text = ""
                Me.txtBookingNo.Visible = False
            End If
        End If


    End Sub

    ''' <summary>
    ''' Resets the tax checkboxes for the chosen receipt type, then refreshes the category list's
    ''' visibility, the tax split and the purpose text. Each checkbox change also fires CalcTax
    ''' through its handler, so CalcTax can run several times here; the final call below sees the
    ''' settled state.
    ''' </summary>
    Private Sub ReceiptType_CMB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ReceiptType_CMB.SelectedIndexChanged
        ' For gWh_ID 860 the checkboxes are not forced on. Lodging tax is cleared and the category
        ' list is loaded for every type.
        If gWh_ID = 860 Then
            LodgingTax_CHK.Checked = False
            LodgingAmount_TXT.Text = 0
            PopulateChRcpt()
        Else
            Try

                ' The checkboxes are editable only when gFlag2 is 1; otherwise they stay at the
                ' values set here.
                VAT_CHK.Enabled = (gFlag2 = 1)
                LodgingTax_CHK.Enabled = (gFlag2 = 1)

                VAT_CHK.Checked = True
                LodgingTax_CHK.Checked = True
                EnableVat_CHK.Checked = True

                EnableVat_CHK.Enabled = (gFlag2 = 1)

                If ReceiptType_CMB.SelectedIndex = 0 Then
                    VAT_CHK.Checked = True
                    LodgingTax_CHK.Checked = True
                ElseIf ReceiptType_CMB.SelectedIndex = 1 Then
                    ' Type 1 keeps VAT switched on only when gFlag2 is 1.
                    EnableVat_CHK.Checked = gFlag2 = 1
                ElseIf ReceiptType_CMB.SelectedIndex = 2 Then
                    ' Type 2 takes VAT without lodging tax and loads the categories its list
                    ' shows.
                    VAT_CHK.Checked = True
                    LodgingTax_CHK.Checked = False
                    VAT_CHK.Enabled = (gFlag2 = 1)
                    LodgingTax_CHK.Enabled = (gFlag2 = 1)
                    PopulateChRcpt()
                End If

            Catch ex As Exception
            End Try
        End If

        Try
            ' The category list is shown only for type 2, whichever branch ran above.
            Me.ChRcpt_CMB.Visible = (ReceiptType_CMB.SelectedIndex = 2)
            CalcTax()
            SetPurpose()
        Catch ex As Exception
        End Try

        Try

            Dim rcvTypeIndex As String = ReceiptType_CMB.SelectedIndex.ToString()
            Dim invoiceTypeCode As String = GetInvoiceTypeCode(rcvTypeIndex)

        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' The field initializers read the global rates once, when the form is created. Later changes
    ''' to the globals reach an existing form only if these properties are set.
    ''' </summary>
    Dim _VatRate As Decimal = GlobalModule.gVatRate
    Public Property VatRate() As Decimal
        Get
            Return _VatRate
        End Get
        Set(value As Decimal)
            _VatRate = value
        End Set

    End Property

    Dim _LodgingRate As Decimal = GlobalModule.gLodgingTaxRate
    Public Property LodgingRate() As Decimal
        Get
            Return _LodgingRate
        End Get
        Set(value As Decimal)
            _LodgingRate = value
        End Set

    End Property

    ''' <summary>
    ''' Splits the received amount into VAT, lodging tax and the pre-tax base, writing each into its
    ''' box with banker's rounding to gRoundingShow places. Non-numeric input counts as zero.
    ''' </summary>
    Private Sub CalcTax()
        Dim amt As Double = 0
        If Not IsNumeric(Me.AmtRcvd_TXT.Text) Then
            amt = "0"
        Else

            amt = Me.AmtRcvd_TXT.Text
        End If
        Dim VatAmt As Decimal = 0
        Dim LodgingAmtTemp As Decimal = 0
        Me.AfterLodgingTax_LBL.Text = "0"
        ' Setting this true before the test below also makes the before-tax box visible, and the
        ' received amount is then treated as gross.
        Me.TaxIncluded = True


        If ReceiptType_CMB.SelectedIndex = 1 Then
            Me.BeforeTax_TXT.Text = "0"
        End If
        If Me.TaxIncluded Then
            If VAT_CHK.Checked Then
                ' VAT is backed out of the gross. Example at a rate of 15: amt 115 gives 115 - 115
                ' × 100/115 = 15.
                VatAmt = Round(amt - (amt * (100 / (100 + me.VatRate))), gRoundingShow, MidpointRounding.ToEven)
            Else
                VatAmt = 0
            End If
            VatAmt = VatAmt

            If Me.LodgingTax_CHK.Checked Then
                ' Lodging tax is backed out of what remains after VAT, using the global lodging
                ' rate rather than LodgingRate. Continuing at a rate of 5: 115 - 15 = 100, and 100
                ' - 100 × 100/105 = 4.76 at two places.
                LodgingAmtTemp = Round(amt - VatAmt - ((amt - VatAmt) * (100 / (100 + gLodgingTaxRate))), gRoundingShow, MidpointRounding.ToEven)
                LodgingAmtTemp = LodgingAmtTemp
            Else
                LodgingAmtTemp = 0
            End If

            LodgingAmtTemp = LodgingAmtTemp

            Me.LodgingAmount_TXT.Text = LodgingAmtTemp
            Me.AfterLodgingTax_LBL.Text = amt - VatAmt
            Me.txtvat_total.Text = VatAmt
            Me.txtinvoice_total.Text = amt

            ' The base is gross minus both taxes, 115 - 4.76 - 15 = 95.24, so the taxable amount
            ' below is 95.24 + 4.76 = 100.
            Me.BeforeTax_TXT.Text = amt - LodgingAmtTemp - VatAmt
            Dim beforeTax As Decimal
            Dim lodgingAmount As Decimal
            ' Try to parse the text to decimal
            If Decimal.TryParse(Me.BeforeTax_TXT.Text, beforeTax) = False Then
                beforeTax = 0 ' Default value if parsing fails
            End If
            If Decimal.TryParse(Me.LodgingAmount_TXT.Text, lodgingAmount) = False Then
                lodgingAmount = 0 ' Default value if parsing fails
            End If

            ' Set the taxable amount to the sum
            Me.txtTaxableAmount.Text = (beforeTax + lodgingAmount).ToString()
        Else

            ' Here the amount is net and the taxes are added on top: lodging is a percentage of
            ' the amount, and VAT is charged on the amount plus lodging. Example with rates 5 and
            ' 15: amt 100 gives lodging 5, VAT 15% of 105 = 15.75, and a total of 120.75.
            Dim LodgingAmtWork As Double

            LodgingAmtWork = (amt / 100) * LodgingRate


            If Me.LodgingTax_CHK.Checked Then
                LodgingAmtTemp = Round(LodgingAmtWork, gRoundingShow, MidpointRounding.ToEven)

            Else
                LodgingAmtTemp = 0
            End If

            Me.LodgingAmount_TXT.Text = LodgingAmtTemp



            Me.AfterLodgingTax_LBL.Text = amt + LodgingAmtTemp


            If VAT_CHK.Checked Then
                VatAmt = Round((LodgingAmtTemp + amt) / 100 * _VatRate, gRoundingShow, MidpointRounding.ToEven)
            Else
                VatAmt = 0
            End If

            Me.txtvat_total.Text = VatAmt
            txtinvoice_total.Text = Round(amt + VatAmt + LodgingAmtTemp, gRoundingShow, MidpointRounding.ToEven)
            Dim beforeTax As Decimal
            Dim lodgingAmount As Decimal
            ' Try to parse the text to decimal
            If Decimal.TryParse(Me.BeforeTax_TXT.Text, beforeTax) = False Then
                beforeTax = 0 ' Default value if parsing fails
            End If
            If Decimal.TryParse(Me.LodgingAmount_TXT.Text, lodgingAmount) = False Then
                lodgingAmount = 0 ' Default value if parsing fails
            End If

            ' Set the taxable amount to the sum
            Me.txtTaxableAmount.Text = (beforeTax + lodgingAmount).ToString()
        End If

        ' With VAT switched off, every tax field is cleared, and the invoice total and the taxable
        ' amount are the received amount exactly as typed.
        If Me.EnableVat_CHK.Checked = False Then

            LodgingAmtTemp = 0
            VatAmt = 0
            Me.BeforeTax_TXT.Text = 0
            Me.txtinvoice_total.Text = 0
            Me.AfterLodgingTax_LBL.Text = 0
            Me.txtvat_total.Text = 0
            Me.LodgingAmount_TXT.Text = 0
            Me.txtinvoice_total.Text = Me.AmtRcvd_TXT.Text
            Me.txtTaxableAmount.Text = Me.AmtRcvd_TXT.Text
        End If
        ' Type 1 always ends with zero tax fields and a taxable amount equal to the received
        ' amount, whatever the checkboxes say.
        If ReceiptType_CMB.SelectedIndex = 1 Then
            Me.BeforeTax_TXT.Text = "0"
            Me.LodgingAmount_TXT.Text = "0"
            Me.txtvat_total.Text = "0"
            Me.txtTaxableAmount.Text = Me.AmtRcvd_TXT.Text
        End If
    End Sub



    ''' <summary>
    ''' Builds the purpose text from the receipt type, the dates and the apartment name. Arabic
    ''' output varies by type and by gScreen. Any other language gives a rent text for type 0 and an
    ''' insurance text for the rest, each with short dates. An exception leaves the previous purpose
    ''' text in place.
    ''' </summary>
    Public Sub SetPurpose()
        Try

            Dim str As String = ""

            If gLang = "ar" Then
                If ReceiptType_CMB.SelectedIndex = 0 Then

                    str = "قيمة ايجار من "
                    str = str + Me.FromDate_DTP_1.Text.ToString + " إلى " + Me.ToDate_DTP_1.Text.ToString
                    str = str + "#شقة#" + ApartmentName_LBL.Text.ToString


                    If GlobalModule.gScreen = 1 Then
                        ' With gScreen 1, type 0 uses only the start date and drops the end date.
                        str = "دفعة من ايجار " + Me.FromDate_DTP_1.Text.ToString + "  " + ApartmentName_LBL.Text
                    End If
                ElseIf ReceiptType_CMB.SelectedIndex = 1 Then

                    str = str & "قيمة تامين   "
                    str = str + " شقة # " + ApartmentName_LBL.Text.ToString


                ElseIf ReceiptType_CMB.SelectedIndex = 3 Then

                    str = "قيمة ايجار من "
                    str = str + Me.FromDate_DTP_1.Text.ToString + " إلى " + Me.ToDate_DTP_1.Text.ToString
                    str = str + "#شقة#" + ApartmentName_LBL.Text.ToString
                End If

                ' This runs after the type branches, so for gScreen 1 it replaces the text they
                ' built for every type but 0. Type 2 then appends to it.
                If GlobalModule.gScreen = 1 AndAlso ReceiptType_CMB.SelectedIndex <> 0 Then
                    str = "دفعة من تامين " + FromDate_DTP_1.Text.ToString + " " + ApartmentName_LBL.Text
                End If
                If ReceiptType_CMB.SelectedIndex = 2 Then
                    ' Type 2 adds the chosen category name to whatever text the earlier steps
                    ' left, which is empty unless gScreen is 1.
                    str = str + Me.ChRcpt_CMB.Text + " شقة # " + ApartmentName_LBL.Text.ToString

                End If


            Else

                If ReceiptType_CMB.SelectedIndex = 0 Then
                    str = "Rent Receipt "
                Else
                    str = str & " Insurance Receipt "
                End If

                ' EditValue is read late-bound, so both date pickers must hold a date here;
                ' otherwise the call fails and the Catch keeps the old text.
                str = str + " From " & Me.FromDate_DTP_1.EditValue.ToShortDateString & " To " & Me.ToDate_DTP_1.EditValue.ToShortDateString


                str = str & " Apartment # " & ApartmentName_LBL.Text.ToString

            End If

            Me.PurposeTextBox.Text = str
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LodgingTax_CHK_CheckedChanged(sender As Object, e As EventArgs) Handles LodgingTax_CHK.CheckedChanged
        CalcTax()
    End Sub

    ''' <summary>
    ''' One handler serves both VAT checkboxes, so a change to either one recalculates.
    ''' </summary>
    Private Sub VAT_CHK_CheckedChanged(sender As Object, e As EventArgs) Handles VAT_CHK.CheckedChanged, EnableVat_CHK.CheckedChanged
        CalcTax()
    End Sub
    Dim mChangeDateBasedAmt As Boolean = False
    ''' <summary>
    ''' Every change to the received amount, whether typed or set by the date handlers, recalculates
    ''' the taxes.
    ''' </summary>
    Private Sub AmtRcvd_TXT_TextChanged(sender As Object, e As EventArgs) Handles AmtRcvd_TXT.TextChanged

        CalcTax()
    End Sub

    Private Sub FromDate_DTP_1_EditValueChanged(sender As Object, e As EventArgs) Handles FromDate_DTP_1.EditValueChanged

        ' Assigning the amount fires AmtRcvd_TXT_TextChanged, and so CalcTax, before the purpose
        ' is rebuilt.
        AmtRcvd_TXT.Text = CalcAmtDateBased()

        SetPurpose()


    End Sub
    ''' <summary>
    ''' Prices the stay between the two dates from the booking whose id is in txtBookingId. Val
    ''' turns non-numeric id text into 0. The day count is also shown on XtraForm1, and any failure
    ''' returns 0.
    ''' </summary>
    Private Function CalcAmtDateBased() As Decimal
        Try


            Dim str As String = "select * from h_bookings where b_id = " & Val(txtBookingId.Text).ToString

            Dim rentalamount As Decimal
            Dim days As Short

            rentalamount = 0
            days = DateDiff(DateInterval.Day, Me.FromDate_DTP_1.EditValue, Me.ToDate_DTP_1.EditValue)
            XtraForm1.LBLdays.Text = days

            Using cmd As New SqlCommand(str, Conn)

                Using dr As SqlDataReader = cmd.ExecuteReader
                    While dr.Read

                        ' Rental type m holds an amount for the booking's days column and is
                        ' prorated per day: 3000 over 30 days for a 10-day span gives 1000. Any
                        ' other type is a daily rate times the days, so 150 × 10 = 1500.
                        If dr.Item("rental") = "m" Then
                            rentalamount = Math.Round(((dr.Item("rentalamount") / dr.Item("days")) * days), GlobalModule.gRounding)
                        Else
                            rentalamount = Math.Round(((dr.Item("rentalamount")) * days), GlobalModule.gRounding)
                        End If
                    End While
                End Using
            End Using


            ' The amount is rounded to gRounding inside the loop, then to gRoundingShow for
            ' display.
            Return Math.Round(rentalamount, GlobalModule.gRoundingShow)
        Catch ex As Exception
            Return 0

        End Try
    End Function
    Private Sub ToDate_DTP_1_EditValueChanged(sender As Object, e As EventArgs) Handles ToDate_DTP_1.EditValueChanged
        ToDateAction()
    End Sub
    ''' <summary>
    ''' Does the same as the start-date handler: it recomputes the amount, which recalculates the
    ''' taxes, then rebuilds the purpose.
    ''' </summary>
    Private Sub ToDateAction()
        AmtRcvd_TXT.Text = CalcAmtDateBased()
        SetPurpose()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Turns Nothing into DBNull.Value so a missing value can be passed to a SQL parameter. Any
    ''' other value, including an empty string, is returned unchanged.
    ''' </summary>
    Public Function GetDataValue(value As Object) As Object
        If value Is Nothing Then
            Return DBNull.Value
        Else
            Return value
        End If
    End Function

End Class
