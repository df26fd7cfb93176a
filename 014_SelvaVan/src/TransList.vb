' Shows the money history of one booking. Assigning BookingId runs a three-part UNION query over
' receipts, refunds and service transactions, binds the result to DGV1, and totals the received
' and refunded columns into Label3, Label4 and their difference Label5. Captions and column
' headers switch to Arabic when the global gLang is "ar". Clicking a row's "OK" cell opens a print
' dialog or report picked by that row's doc letter, and Button2 opens a report for the whole
' booking. Every query runs on the shared connection Conn.
Imports System.Data.SqlClient
Public Class TransList

    ''' <summary>
    ''' Stored as Integer although the property is String, so assigning a non-numeric string throws
    ''' an invalid cast, and an unset form reads back as "0".
    ''' </summary>
    Dim _bookingId As Integer
    Public Property BookingId() As String
        Get
            Return _bookingId
        End Get
        Set(ByVal value As String)
            _bookingId = value
            ' Each assignment re-runs the query and rebuilds the grid and totals, even when the
            ' value has not changed.
            PopulateGrid()
        End Set
    End Property

    Private Sub TransList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetLang(gLang)
        ' A missing or unreadable icon file is ignored and the form keeps its default icon.
        Try
            Me.Icon = New System.Drawing.Icon(gIconFile)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The Arabic branch also sets Label1, Label11, Label2 and Label10, while the English branch
    ''' leaves those with their designer text.
    ''' </summary>
    Private Sub SetLang(ByVal pLang As String)
        If pLang = "ar" Then
            Text = "مدفوعات النزيل"
            Close_BTN.Text = "خروج"
            Label1.Text = "إيجار"
            Label11.Text = "صرف إيجار"
            Label2.Text = "تأمين"
            Label10.Text = "صرف تأمين"
            Other_LBL.Text = "آخر"
        Else
            Text = "Transactions List"
            Close_BTN.Text = "Close"
            Other_LBL.Text = "Other"
        End If
    End Sub
    Private Sub PopulateGrid()
        Dim sSql As String

        Try
            ' The three selects line up column by column: doc is R, F or S for the source table,
            ' and REC holds money received while RF holds money refunded, with the other set to 0.
            ' Only receipts filter on checked1=0, and services supply an empty time. The type text
            ' is built in SQL, and the ORDER BY sorts the whole union by date.
            sSql = "select 'R' as doc, receipt_no, receipt_date, receipt_time, iif(receipt_type='O', 'آخر', iif(receipt_type='R', 'ايجار', 'تأمين')) as r_Type,  vat_amount, lodgingtaxamount, total_received AS REC, 0 AS RF, purpose, comments, u_name, r_id, receivedfrom_id,Receipt_Mode from h_receipts  where checked1=0 AND  b_id = " & BookingId & _
                "  UNION ALL SELECT 'F' as doc, receipt_no, receipt_date, receipt_time, iif(receipt_type='I', 'صرف تأمين',  'صرف ايجار') as r_Type,   vat_amount, lodgingtaxamount, 0 AS REC, total_received AS RF, purpose, comments, u_name, r_id, receivedfrom_id, Receipt_Mode from h_refunds where b_id = " & BookingId & _
                "  UNION ALL SELECT 'S' as doc, st_no as receipt_no, st_date, '' as receipt_time,'خدمات' as r_Type, vatamt as vat_amount, 0 as lodgingtaxamount, NetPrice AS REC, 0 AS RF,'' as purpose, service_details as comments, '' as u_name, st_id as r_id, ch_id as receivedfrom_id,Receipt_Mode  FROM h_servicetrans where b_id = " & BookingId & " order by receipt_date"

            Dim REC, RF As Decimal

            Using cmd As New SqlCommand(sSql, Conn)
                Using da As New SqlDataAdapter(cmd)
                    Using ds As New DataSet
                        da.Fill(ds)
                        Me.DGV1.DataSource = ds.Tables(0)
                    End Using
                End Using
            End Using


            ' Grid indexes run one ahead of the query's columns because the grid already holds a
            ' column at index 0, so index 1 is doc and 8 and 9 are REC and RF. These four hide
            ' VAT, lodging tax, r_id and receivedfrom_id.
            Me.DGV1.Columns(6).Visible = False
            Me.DGV1.Columns(7).Visible = False
            Me.DGV1.Columns(13).Visible = False
            Me.DGV1.Columns(14).Visible = False

            Me.DGV1.Columns(0).Width = 62
            Me.DGV1.Columns(1).Width = 62
            Me.DGV1.Columns(2).Width = 88
            Me.DGV1.Columns(3).Width = 70
            Me.DGV1.Columns(4).Width = 60
            Me.DGV1.Columns(5).Width = 60
            Me.DGV1.Columns(8).Width = 60
            Me.DGV1.Columns(9).Width = 60
            Me.DGV1.Columns(15).Width = 78
            Me.DGV1.Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            If gLang = "ar" Then
                Me.DGV1.Columns(1).HeaderText = "الرمز"
                Me.DGV1.Columns(2).HeaderText = " رقم السند"
                Me.DGV1.Columns(3).HeaderText = "التاريخ "
                Me.DGV1.Columns(4).HeaderText = "وقت"
                Me.DGV1.Columns(5).HeaderText = "النوع"
                Me.DGV1.Columns(8).HeaderText = "قبض"
                Me.DGV1.Columns(9).HeaderText = "صرف"
                Me.DGV1.Columns(10).HeaderText = "البيان"

                Me.DGV1.Columns(11).HeaderText = "ملاحظات"
                Me.DGV1.Columns(12).HeaderText = " المستخدم"
                Me.DGV1.Columns(15).HeaderText = " نوع الدفع"
            End If
            ' Index 3 is receipt_date, so only the date column gets this format.
            Me.DGV1.Columns(3).DefaultCellStyle.Format = "yyyy/MM/dd" 'date

            REC = 0
            RF = 0

            For i As Integer = 0 To Me.DGV1.Rows.Count - 1

                ' REC also carries service NetPrice, so Label3 is receipts plus services. A NULL
                ' amount throws here, and the Catch then skips the remaining label updates.
                REC = REC + Me.DGV1.Rows(i).Cells(8).Value
            Next

            ' The Decimal sum is converted to text here and reformatted to two decimals after the
            ' Try.
            Label3.Text = REC
            For i As Integer = 0 To Me.DGV1.Rows.Count - 1

                ' RF counts only refund rows, because receipts and services carry 0 in this
                ' column.
                RF = RF + Me.DGV1.Rows(i).Cells(9).Value
            Next

            Label4.Text = RF


        Catch ex As Exception
            ' On failure the error is logged and shown, and the code after the Try still runs on
            ' whatever the labels held before.
            WriteLog("translist:" & ex.Message)
            MsgBox(ex.Message)
        End Try


        ' Val reads the leading number and gives 0 for empty or non-numeric text. For example,
        ' "1250.5" becomes "1250.50".
        Label3.Text = Format(Val(Label3.Text), "0.00")
        Label4.Text = Format(Val(Label4.Text), "0.00")
        ' The right-hand Val is turned back into text and then implicitly converted to a number
        ' for the subtraction. With 1250.50 and 300.00, Label5 shows "950.5", not the two-decimal
        ' format of the other labels.
        Label5.Text = Val(Label3.Text) - Val(Label4.Text).ToString

    End Sub

    ''' <summary>
    ''' Runs six scalar SUM queries on one command by swapping CommandText. Each reader sits in its
    ''' own Using so it is closed before the next ExecuteReader on the same connection.
    ''' </summary>
    Private Sub ShowFigures()
        Dim RoomNum As String = ""

        Dim RentRcpt As Decimal = 0
        Dim DepositRcpt As Decimal = 0
        Dim OtherRcpt As Decimal = 0
        Dim RcptTotal As Decimal = 0

        Dim RentRefund As Decimal = 0
        Dim DepositRefund As Decimal = 0
        Dim RefundTotal As Decimal = 0

        Dim ServiceTotal As Decimal = 0
        Dim Net As Decimal = 0
        Using Cmmd As New SqlClient.SqlCommand("select sum(total_received) as x from h_receipts where receipt_type = 'R' and b_id =" & _
                                     BookingId.ToString, Conn)

            Using oReader As SqlDataReader = Cmmd.ExecuteReader()
                If oReader.HasRows = True Then
                    oReader.Read()
                    ' SUM returns one row even when no receipts match, with NULL in that case. The
                    ' IIf maps NULL to 0, and FormatNumber rounds to gRounding digits before the
                    ' text converts back to Decimal.
                    RentRcpt = FormatNumber(IIf(IsDBNull(oReader("x")), 0, oReader("x")), gRounding)
                End If
            End Using

            Cmmd.CommandText = "select sum(total_received) as x from h_receipts where receipt_type = 'I' and b_id =" & _
                                     BookingId.ToString
            Using oReader As SqlDataReader = Cmmd.ExecuteReader()
                If oReader.HasRows = True Then
                    oReader.Read()
                    DepositRcpt = FormatNumber(IIf(IsDBNull(oReader("x")), 0, oReader("x")), gRounding)
                End If
            End Using

            Cmmd.CommandText = "select sum(total_received) as x from h_receipts where receipt_type = 'O' and b_id =" & _
                                     BookingId.ToString
            Using oReader As SqlDataReader = Cmmd.ExecuteReader()
                If oReader.HasRows = True Then
                    oReader.Read()
                    OtherRcpt = FormatNumber(IIf(IsDBNull(oReader("x")), 0, oReader("x")), gRounding)
                End If
            End Using
            ' Deposits count as receipts here. For example, rent 1000, deposit 500 and other 50
            ' give 1550.
            RcptTotal = RentRcpt + DepositRcpt + OtherRcpt

            ' Rent refunds are selected by type 'F' and deposit refunds by 'I', so refund rows
            ' with any other type are left out of RefundTotal.
            Cmmd.CommandText = "select sum(total_received) as x from h_refunds where receipt_type = 'F' and b_id =" & _
                                     BookingId.ToString
            Using oReader As SqlDataReader = Cmmd.ExecuteReader()
                If oReader.HasRows = True Then
                    oReader.Read()
                    RentRefund = FormatNumber(IIf(IsDBNull(oReader("x")), 0, oReader("x")), gRounding)
                End If
            End Using

            Cmmd.CommandText = "select sum(total_received) as x from h_refunds where receipt_type = 'I' and b_id =" & _
                                     BookingId.ToString
            Using oReader As SqlDataReader = Cmmd.ExecuteReader()
                If oReader.HasRows = True Then
                    oReader.Read()
                    DepositRefund = FormatNumber(IIf(IsDBNull(oReader("x")), 0, oReader("x")), gRounding)
                End If
            End Using

            RefundTotal = RentRefund + DepositRefund
            ' Services are summed from total_amt, whereas the grid's REC column shows NetPrice for
            ' service rows.
            Cmmd.CommandText = "select sum(total_amt) as x from h_servicetrans where  b_id =" & _
                                     BookingId.ToString
            Using oReader As SqlDataReader = Cmmd.ExecuteReader()
                If oReader.HasRows = True Then
                    oReader.Read()
                    ServiceTotal = FormatNumber(IIf(IsDBNull(oReader("x")), 0, oReader("x")), gRounding)
                End If
            End Using

            If gLang = "ar" Then
                Received_LBL.Text = " إيرادات " & FormatNumber(RcptTotal, gRoundingShow) & " "
                Refund_LBL.Text = "صرف " & FormatNumber(RefundTotal, gRoundingShow) & " "
                Service_LBL.Text = " خدمات " & FormatNumber(ServiceTotal, gRoundingShow) & " "

                ' Net is receipts less refunds and services. For example, 1550 - (200 + 300) gives
                ' 1000.
                Net = RcptTotal - (RefundTotal + ServiceTotal)
                If Net < 0 Then

                Else

                End If
            Else
                Received_LBL.Text = "Total Receipts: " & FormatNumber(RcptTotal, gRoundingShow) & " "
                ' The English refund total uses Decimal.ToString instead of FormatNumber, so its
                ' decimals follow the value's stored scale.
                Refund_LBL.Text = "Total Refund: " & RefundTotal.ToString & " "
                Service_LBL.Text = "Total Services: " & FormatNumber(ServiceTotal, gRoundingShow) & " "

                Net = RcptTotal - (RefundTotal + ServiceTotal)
                If Net < 0 Then

                Else

                End If
            End If


            ' The per-type breakdown labels show plain numbers, so they are the same in both
            ' languages.
            RReceived_LBL.Text = FormatNumber(RentRcpt, gRoundingShow) & " "
            OReceived_LBL.Text = FormatNumber(OtherRcpt, gRoundingShow) & " "
            IReceived_LBL.Text = FormatNumber(DepositRcpt, gRoundingShow) & " "

            RRefund_LBL.Text = FormatNumber(RentRefund, gRoundingShow) & " "
            IRefund_LBL.Text = FormatNumber(DepositRefund, gRoundingShow) & " "


        End Using
    End Sub


    Private Sub Close_BTN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Close_BTN.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Writes the widths of columns 0 to 7 to the debug output.
        For i As Integer = 0 To 7
            Debug.Print("me.dgv1.columns(" & i.ToString & ").width = " & Me.DGV1.Columns(i).Width)
        Next
    End Sub

    Private Sub DGV1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellContentClick
        If Me.DGV1.CurrentCell Is Nothing Then Exit Sub

    End Sub

    Private Sub DGV1_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DGV1.CellFormatting

    End Sub

    Private Sub DGV1_DoubleClick(sender As Object, e As System.EventArgs) Handles DGV1.DoubleClick

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' The global gPDFprint flag is set to 1 or 0 before the report opens.
        gPDFprint = IIf(CheckBox1.Checked = True, 1, 0)
        ' The String property compares numerically with 0, so a form with no booking assigned
        ' shows the message and stops.
        If BookingId = 0 Then
            MsgBox("يجب حفظ الحجز أولاً")
            Exit Sub
        End If

        Using frm As New SReport
            frm.SetDbA_TList(BookingId)
            ' Collapsing Panel1 leaves only the report area of SReport visible.
            frm.SplitContainer1.Panel1Collapsed = True
            frm.ShowDialog()
        End Using
    End Sub


    Private Sub DGV1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellClick
        If Me.DGV1.CurrentCell Is Nothing Then Exit Sub
        ' Only clicks in the "OK" column act. Every other cell click is ignored.
        If DGV1.CurrentCell.ColumnIndex = DGV1.Columns("OK").Index Then
            Try
                ' Get the document ID from the "r_id" column
                Dim rId As Long = CLng(Me.DGV1.Item("r_id", Me.DGV1.CurrentRow.Index).Value.ToString())
                ' doc is the R, F or S letter set by the matching part of the UNION query.
                Dim doc As String = Me.DGV1.Item("doc", Me.DGV1.CurrentRow.Index).Value.ToString()

                Dim cReport As String
                Dim rTitle As String

                If doc = "R" Then

                    cReport = "arReceipt.rpt"
                    rTitle = "Receipt Report"
                    ' Receipts go to frmPrintOptions with the id as an unsigned value, then
                    ' return, so cReport and rTitle set just above are not passed on.
                    Using frm As New frmPrintOptions(CUInt(rId))
                        frm.ShowDialog()
                    End Using
                    Exit Sub
                ElseIf doc = "F" Then
                    cReport = "arRefund.rpt"
                    rTitle = "Refund Report"
                ElseIf doc = "S" Then
                    cReport = "arService.rpt"
                    rTitle = "Service Report"
                Else
                    ' A row with any other doc letter opens nothing.
                    Exit Sub
                End If
                ' Refunds and services open ReportForm with the report file name and the row id as
                ' an Integer.
                Using frm As New ReportForm(cReport, CInt(rId))
                    frm.Text = rTitle
                    frm.ShowDialog()
                End Using

            Catch ex As Exception
                ' Failures here are only logged with this prefix, with no message box, unlike in
                ' PopulateGrid.
                WriteLog("custhist:" & ex.Message)
            End Try
        End If
    End Sub


End Class
