Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters

''' <summary>
''' The shape the program's reports share (written with the report classes missing from the first
''' commit): the title, the parameters the caller fills and the column captions at the top, one
''' detail row per data row with a cell bound to each column, and the totals of the amount columns
''' at the end. A report of one document (a receipt, a contract) puts its fields one under the other
''' instead. Each report class names its title, parameters, columns and fields in its constructor;
''' its caller sets the parameter values and the data (DataSource).
''' </summary>
Public Class ListReport
    Inherits XtraReport

    Protected Const DateFormat As String = "{0:yyyy/MM/dd}"
    Protected Const DateTimeFormat As String = "{0:yyyy/MM/dd HH:mm}"
    Protected Const AmountFormat As String = "{0:#,0.##}"
    Private Const LineHeight As Single = 25.0F

    Private ReadOnly headerBand As New PageHeaderBand With {.Name = "PageHeader"}
    Private ReadOnly detailBand As New DetailBand With {.Name = "Detail"}
    Private ReadOnly footerBand As New ReportFooterBand With {.Name = "ReportFooter"}
    Private ReadOnly captionRow As New XRTableRow
    Private ReadOnly valueRow As New XRTableRow
    Private ReadOnly totalRow As New XRTableRow
    Private ReadOnly columnsTable As New XRTable
    Private headerLines As Integer
    Private footerLines As Integer
    Private detailLines As Integer

    Protected Sub New(title As String)
        RightToLeft = DevExpress.XtraReports.UI.RightToLeft.Yes
        RightToLeftLayout = DevExpress.XtraReports.UI.RightToLeftLayout.Yes
        Bands.AddRange(New Band() {headerBand, detailBand, footerBand})
        AddLine(headerBand, headerLines, title, Nothing)
    End Sub

    ''' <summary>A parameter the caller sets, shown in the header as "caption: value".</summary>
    Protected Sub AddParameter(name As String, caption As String, type As Type, Optional format As String = Nothing)
        Parameters.Add(New Parameter With {.Name = name, .Description = caption, .Type = type, .Visible = False})
        AddLine(headerBand, headerLines, caption, New ExpressionBinding("BeforePrint", "Text", "?" & name), format)
    End Sub

    ''' <summary>The branch name and the date range most reports are given.</summary>
    Protected Sub AddBranchAndPeriod()
        AddParameter("ParamWh_name", "الفرع", GetType(String))
        AddParameter("ParamFrom_Date", "من", GetType(Date), DateFormat)
        AddParameter("ParamTo_Date", "إلى", GetType(Date), DateFormat)
    End Sub

    ''' <summary>
    ''' A column of the list: its caption, a detail cell bound to the data column (or to an
    ''' expression, when the name holds brackets) and, for amounts, its total under the list.
    ''' </summary>
    Protected Sub AddColumn(field As String, caption As String, Optional format As String = Nothing, Optional total As Boolean = False)
        If columnsTable.Rows.Count = 0 Then
            Dim captions As New XRTable With {.Name = "CaptionTable", .LocationFloat = New DevExpress.Utils.PointFloat(0.0F, LineHeight * headerLines)}
            captions.Rows.Add(captionRow)
            headerBand.Controls.Add(captions)
            headerBand.HeightF = LineHeight * (headerLines + 1)
            columnsTable.Name = "DetailTable"
            columnsTable.Rows.Add(valueRow)
            detailBand.Controls.Add(columnsTable)
        End If
        Dim expression = If(field.Contains("["), field, "[" & field & "]")
        captionRow.Cells.Add(New XRTableCell With {.Text = caption})
        valueRow.Cells.Add(Bound(New XRTableCell, expression, format))
        If total Then
            If totalRow.Table Is Nothing Then
                Dim totals As New XRTable With {.Name = "TotalTable", .LocationFloat = New DevExpress.Utils.PointFloat(0.0F, LineHeight * footerLines)}
                totals.Rows.Add(totalRow)
                footerBand.Controls.Add(totals)
                footerLines += 1
                footerBand.HeightF = LineHeight * footerLines
                For i = 1 To valueRow.Cells.Count - 1
                    totalRow.Cells.Add(New XRTableCell With {.Text = If(i = 1, "الإجمالي", "")})
                Next
            End If
            totalRow.Cells.Add(Bound(New XRTableCell, "sumSum(" & expression & ")", format))
        ElseIf totalRow.Table IsNot Nothing Then
            totalRow.Cells.Add(New XRTableCell)
        End If
        For Each table In New XRTable() {columnsTable, captionRow.Table, totalRow.Table}
            If table IsNot Nothing Then table.SizeF = New SizeF(100.0F * valueRow.Cells.Count, LineHeight)
        Next
    End Sub

    ''' <summary>A field of a one-document report: "caption: value" on its own line of the detail band.</summary>
    Protected Sub AddField(field As String, caption As String, Optional format As String = Nothing)
        Dim expression = If(field.Contains("["), field, "[" & field & "]")
        AddLine(detailBand, detailLines, caption, New ExpressionBinding("BeforePrint", "Text", expression), format)
    End Sub

    ''' <summary>A parameter shown under the list or the document (amount in words, totals, QR text).</summary>
    Protected Sub AddFooterParameter(name As String, caption As String, type As Type, Optional format As String = Nothing)
        Parameters.Add(New Parameter With {.Name = name, .Description = caption, .Type = type, .Visible = False})
        AddLine(footerBand, footerLines, caption, New ExpressionBinding("BeforePrint", "Text", "?" & name), format)
    End Sub

#Region "Columns and fields several reports share"
    Protected Sub AddExpenseColumns()
        AddColumn("exp_date", "التاريخ", DateFormat)
        AddColumn("exp_no", "رقم السند")
        AddColumn("expcat_name", "البند")
        AddColumn("exp_desc", "البيان")
        AddColumn("exp_amt", "المبلغ", AmountFormat, True)
    End Sub

    Protected Sub AddDepartureColumns()
        AddColumn("b_no", "رقم الحجز")
        AddColumn("a_name", "الشقة")
        AddColumn("ch_name", "العميل")
        AddColumn("ch_mobileno", "الجوال")
        AddColumn("gFromDate", "من", DateFormat)
        AddColumn("gToDate", "إلى", DateFormat)
        AddColumn("Days", "الأيام", AmountFormat)
        AddColumn("RentalAmount", "الإيجار", AmountFormat, True)
    End Sub

    Protected Sub AddNetworkColumns()
        AddColumn("Receipt_Date", "التاريخ", DateFormat)
        AddColumn("Receipt_No", "رقم السند")
        AddColumn("b_no", "رقم الحجز")
        AddColumn("a_name", "الشقة")
        AddColumn("Received_From", "العميل")
        AddColumn("expcat_name", "البنك")
        AddColumn("Transaction_Type", "طريقة الدفع")
        AddColumn("Transaction_no", "رقم العملية")
        AddColumn("Total_Received", "المبلغ", AmountFormat, True)
    End Sub

    Protected Sub AddIncomeColumns()
        AddColumn("Receipt_Date", "التاريخ", DateFormat)
        AddColumn("Revenue", "إيراد الحجوزات", AmountFormat, True)
        AddColumn("RRevenue", "إيرادات أخرى", AmountFormat, True)
        AddColumn("RefundRent", "مرتجع الحجوزات", AmountFormat, True)
        AddColumn("RRefundRent", "مرتجعات أخرى", AmountFormat, True)
    End Sub

    Protected Sub AddClosingColumns()
        AddColumn("TotalRec", "المقبوضات", AmountFormat, True)
        AddColumn("Totalref", "المصروفات للنزلاء", AmountFormat, True)
        AddColumn("Cash", "نقدي", AmountFormat, True)
        AddColumn("NETWORK", "الشبكة", AmountFormat, True)
        AddColumn("Shabka_men_Emara", "شبكة من العمارة", AmountFormat, True)
        AddColumn("OGOZAT_MADFO3A", "حجوزات مدفوعة", AmountFormat, True)
        AddColumn("TA7WEEL_BANK", "تحويل بنكي", AmountFormat, True)
        AddColumn("BANK", "الإيداع", AmountFormat, True)
        AddColumn("FAWATEER", "الفواتير", AmountFormat, True)
        AddColumn("WITHOUT_INS", "الإيراد بدون ضريبة", AmountFormat, True)
        AddColumn("WITHOUT_REF", "المرتجع بدون ضريبة", AmountFormat, True)
    End Sub

    Protected Sub AddGuestColumns()
        AddColumn("B_No", "رقم الحجز")
        AddColumn("a_name", "الشقة")
        AddColumn("atype_name", "النوع")
        AddColumn("ch_name", "العميل")
        AddColumn("n_name_ar", "الجنسية")
        AddColumn("ch_mobileno", "الجوال")
        AddColumn("Iif(IsNullOrEmpty([ch_docnum_id]), [ch_docnum_p], [ch_docnum_id])", "رقم الهوية")
        AddColumn("B_DateTime", "تاريخ الدخول", DateTimeFormat)
    End Sub

    ''' <summary>The branch's name, address and phone at the top of a document.</summary>
    Protected Sub AddVoucherHeader()
        AddParameter("ParamWh_name", "الفرع", GetType(String))
        AddParameter("ParamAddress", "العنوان", GetType(String))
        AddParameter("ParamPhone", "الهاتف", GetType(String))
    End Sub

    Protected Sub AddReceiptFields()
        AddField("receipt_no", "رقم السند")
        AddField("receipt_date", "التاريخ", DateFormat)
        AddField("b_no", "رقم الحجز")
        AddField("a_name", "الشقة")
        AddField("received_from", "استلمنا من")
        AddField("purpose", "البيان")
        AddField("receipt_fromdate", "من", DateFormat)
        AddField("receipt_todate", "إلى", DateFormat)
        AddField("receipt_mode", "طريقة الدفع")
        AddField("amount_received", "المبلغ", AmountFormat)
        AddField("vat_amount", "الضريبة", AmountFormat)
        AddField("lodgingtaxamount", "رسوم الإيواء", AmountFormat)
        AddField("total_received", "الإجمالي", AmountFormat)
    End Sub

    ''' <summary>The amount in words, Arabic and English, under a document.</summary>
    Protected Sub AddWords()
        AddFooterParameter("ParamWordsArab", "المبلغ كتابة", GetType(String))
        AddFooterParameter("ParamWordsEng", "Amount in words", GetType(String))
    End Sub
#End Region

    Private Sub AddLine(band As Band, ByRef lines As Integer, caption As String, binding As ExpressionBinding, Optional format As String = Nothing)
        Dim top = LineHeight * lines
        band.Controls.Add(New XRLabel With {.Text = caption & If(binding Is Nothing, "", ":"), .LocationFloat = New DevExpress.Utils.PointFloat(0.0F, top), .SizeF = New SizeF(200.0F, LineHeight)})
        If binding IsNot Nothing Then
            Dim value As New XRLabel With {.LocationFloat = New DevExpress.Utils.PointFloat(200.0F, top), .SizeF = New SizeF(400.0F, LineHeight), .TextFormatString = format}
            value.ExpressionBindings.Add(binding)
            band.Controls.Add(value)
        End If
        lines += 1
        band.HeightF = LineHeight * lines
    End Sub

    Private Shared Function Bound(cell As XRTableCell, expression As String, format As String) As XRTableCell
        cell.ExpressionBindings.Add(New ExpressionBinding("BeforePrint", "Text", expression))
        cell.TextFormatString = format
        Return cell
    End Function
End Class
