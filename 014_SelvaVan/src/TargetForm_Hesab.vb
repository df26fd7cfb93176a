' Shows, for each branch, the net receipts of a chosen month against that month's targets, with a
' computed commission column. It can also print the same data as a report or export the grid to
' Excel. Load and the search button both turn FromDate_DTP into a first-to-last-day range held in
' DateTimePicker1 and DateTimePicker2. They then call PopulateGrid_Target, which runs a
' parameterized query through FillDatatable and binds the result to GridControl1. The grid asks
' getTotalValue for each row's unbound Comm value, and a display handler caps how large amounts
' are shown.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI

Public Class TargetForm_Hesab

    ''' <summary>
    ''' Holds the table last bound to the grid; PopulateGrid_Target replaces it on every search.
    ''' </summary>
    Dim dt As New DataTable
    ''' <summary>
    ''' Replaced by a new adapter on every FillDatatable call, so it only ever refers to the most
    ''' recent query.
    ''' </summary>
    Dim da As New SqlDataAdapter
    ''' <summary>
    ''' Shared by every FillDatatable_Branches call, which fills into it rather than replacing it.
    ''' </summary>
    Dim dt_Branches As New DataTable
    Dim da_Branches As New SqlDataAdapter

    Private mLoading As Boolean = True

    Private Sub TargetForm_Hesab_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The month is taken from the current date, then the value is snapped to the 1st so
        ' @TargetDate at load time is the first of the month.
        FromDate_DTP.EditValue = DateTime.Now

        FromDate_DTP.EditValue = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)
        DateTimePicker1.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)
        ' Adding one month to the 1st and stepping back one day gives the month's last day
        ' whatever its length, such as the 29th for a leap-year February or the 30th for a 30-day
        ' month.
        DateTimePicker2.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1).AddMonths(1).AddDays(-1)

        PopulateGrid_Target("Search")

        ' Sum summaries are attached once, after the first binding, so later searches reuse them
        ' instead of adding more footer items.
        GridView1.Columns("Final_value").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "Final_value", "{0}")
        GridView1.Columns("TargetNum").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "TargetNum", "{0}")

        GridControl1.Visible = True

    End Sub
    Private Sub GridView1_CustomDrawFooterCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell

        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Sums are shown as whole numbers with thousands separators, so a total of 12345.6 is
        ' displayed as 12,346.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)

    End Sub
    ''' <summary>
    ''' Builds a fresh DataTable on each call, so results never carry rows over from a previous
    ''' query.
    ''' </summary>
    Public Function FillDatatable(ByVal sqlstr As String) As DataTable
        Dim dtResult As New DataTable
        da = New SqlClient.SqlDataAdapter(sqlstr, Conn)
        da.Fill(dtResult)
        Return dtResult
    End Function
    ''' <summary>
    ''' Same as the overload above, but binds the given parameters to the select command before
    ''' filling.
    ''' </summary>
    Private Function FillDatatable(ByVal sqlstr As String, ByVal ParamArray parameters() As SqlParameter) As DataTable
        Dim dtResult As New DataTable
        da = New SqlClient.SqlDataAdapter(sqlstr, Conn)
        da.SelectCommand.Parameters.AddRange(parameters)
        da.Fill(dtResult)
        Return dtResult
    End Function
    Private Sub PopulateGrid_Target(ByVal param1 As String)
        Try
            ' Any failure to open the connection is swallowed here; the query below then reports
            ' its own error.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try
        MainForm.SplashScreenManager2.ShowWaitForm()
        ' The error is only kept here and shown after the wait form closes, so the modal message
        ' is never hidden behind the wait form.
        Dim loadError As String = Nothing
        Try

            ' Each branch gets its net cash as receipts minus refunds, with VAT and lodging tax
            ' removed from both. Target number, max and min percents and target id are summed over
            ' that branch's target rows for @TargetDate. The WHERE clause keeps only branches that
            ' have a target. A missing refund sum counts as 0, but a missing receipt sum leaves
            ' Final_value null.
            Dim TargetSql As String = "SELECT wh_name, rcpt.cash_amt,rfund.rf_amt,
            TargetNum, Maxper, MinPer, target_id, target_date, wh.wh_id, wh.city_id, cash_amt-IIF(rf_amt IS NULL, 0, rf_amt)as Final_value
            FROM [Oblalin1].dbo.[vCombinedConfig] as wh
             left outer join  (
              select wh_id, SUM([Oblalin1].[dbo].[vCombinedReceipts].total_received-vat_amount-lodgingtaxamount) AS cash_amt
              from [Oblalin1].[dbo].[vCombinedReceipts]
              WHERE [Oblalin1].[dbo].[vCombinedReceipts].checked1=0 AND  receipt_type in ('R', 'O') AND receipt_date BETWEEN @FromDate and @ToDate
              GROUP BY wh_id
              ) as rcpt on wh.wh_id = rcpt.wh_id
              left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received-vat_amount-lodgingtaxamount) AS rf_amt
              from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F') AND receipt_date BETWEEN @FromDate and @ToDate
              GROUP BY wh_id
              ) as rfund ON rfund.wh_id = wh.wh_id
              left outer join  (
              select wh_id, sum(target_num)  AS TargetNum
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate  
              GROUP BY wh_id
              ) as TargetNum on TargetNum.wh_id = wh.wh_id

            left outer join  (
              select wh_id, sum(max_percent)  AS MaxPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
              GROUP BY wh_id
              ) as MaxPer on MaxPer.wh_id = wh.wh_id
            left outer join  (
              select wh_id, sum(min_percent)  AS MinPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
             GROUP BY wh_id
              ) as MinPer on MinPer.wh_id = wh.wh_id


             left outer join  (
              select wh_id, sum(target_id)  AS target_id
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
             GROUP BY wh_id
              ) as target_id on target_id.wh_id = wh.wh_id

                left outer join  (
              select wh_id, target_date  AS target_date
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
             GROUP BY wh_id, target_date
              ) as target_date on target_date.wh_id = wh.wh_id
             WHERE TargetNum is not null
              ORDER BY wh.wh_delivery ASC"

            Dim FromDateParam As New SqlParameter("@FromDate", SqlDbType.Date) With {.Value = DateTimePicker1.Value.Date}
            Dim ToDateParam As New SqlParameter("@ToDate", SqlDbType.Date) With {.Value = DateTimePicker2.Value.Date}
            ' @TargetDate takes the picker's own day and not the month start, so target rows match
            ' only when stored under exactly that date; at load the day is the 1st.
            Dim TargetDateParam As New SqlParameter("@TargetDate", SqlDbType.Date) With {.Value = CDate(FromDate_DTP.EditValue).Date}

            dt = New DataTable()
            ' Passing the three parameters to the private overload keeps the dates out of the SQL
            ' text.
            dt = FillDatatable(TargetSql, FromDateParam, ToDateParam, TargetDateParam)

            ' An empty result replaces the table from the previous search.
            GridControl1.DataSource = dt

        Catch ex As Exception
            loadError = ex.Message
        End Try

        MainForm.SplashScreenManager2.CloseWaitForm()
        If loadError IsNot Nothing Then
            XtraMessageBox.Show(loadError)
        End If
    End Sub

    ''' <summary>
    ''' Commission per thousand: below target the min percent applies, otherwise the max percent.
    ''' For example, with a target of 60,000, cash of 50,000 and a min percent of 2, the result is
    ''' 50,000 × 2 / 1000 = 100. Cash of 70,000 with a max percent of 3 gives 210.
    ''' </summary>
    Private Function getTotalValue(ByVal view As GridView, ByVal listSourceRowIndex As Integer) As Decimal
        Dim TargetNum As Decimal = 0
        TargetNum = Convert.ToDecimal(view.GetListSourceRowCellValue(listSourceRowIndex, "TargetNum"))
        Dim cash_amt As Decimal = 0
        Dim finalValue As Object = view.GetListSourceRowCellValue(listSourceRowIndex, "Final_value")
        ' A null Final_value, from a branch with no receipts in the range, is treated as 0 cash
        ' and so always falls below a positive target.
        If Not IsDBNull(finalValue) Then cash_amt = Convert.ToDecimal(finalValue)
        Dim maxper As Decimal = 0
        maxper = Convert.ToDecimal(view.GetListSourceRowCellValue(listSourceRowIndex, "Maxper"))

        Dim minper As Decimal = 0
        minper = Convert.ToDecimal(view.GetListSourceRowCellValue(listSourceRowIndex, "MinPer"))

        ' Cash exactly equal to the target counts as reaching it and uses the max percent.
        If cash_amt < TargetNum Then
            Return (cash_amt * minper) / 1000
        Else
            Return (cash_amt * (maxper)) / 1000
        End If

    End Function
    ''' <summary>
    ''' Comm is an unbound column, so the grid calls this for each row and takes the value from
    ''' getTotalValue using the row's list-source index.
    ''' </summary>
    Private Sub GridView1_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles GridView1.CustomUnboundColumnData
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If e.Column.FieldName = "Comm" AndAlso e.IsGetData Then
            e.Value = getTotalValue(view, e.ListSourceRowIndex)
        End If


    End Sub
    Private Sub GridView1_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles GridView1.CustomColumnDisplayText

        If e.Column.FieldName = "Comm" Then
            ' Only the displayed text is capped; a computed 3,150 shows as 2800 with the suffix
            ' while the cell value stays 3,150. Values below 2800 keep the grid's default text.
            If e.Value >= 2800 Then
                e.DisplayText = 2800 & Space(1) & "ر.س."
            End If
        End If

    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click

        ' Disabling the whole form blocks a second click or date change while the query runs.
        Me.Enabled = False

        ' The range is rebuilt from FromDate_DTP each time, so edits made directly to
        ' DateTimePicker1 or DateTimePicker2 are overwritten before searching.
        DateTimePicker1.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)
        DateTimePicker2.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1).AddMonths(1).AddDays(-1)

        PopulateGrid_Target("Search")

        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' Fills the shared dt_Branches, so rows from earlier calls stay in the returned table.
    ''' </summary>
    Public Function FillDatatable_Branches(ByVal sqlstr As String) As DataTable
        da_Branches = New SqlClient.SqlDataAdapter(sqlstr, Conn)
        da_Branches.Fill(dt_Branches)

        Return dt_Branches
    End Function
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Try
            DateTimePicker1.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)
            DateTimePicker2.Value = New DateTime(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1).AddMonths(1).AddDays(-1)


            ' Same shape as the grid query, but receipt type 'I' is counted both in receipts and
            ' in refunds. It returns only the columns the report uses, without wh_id, city_id or
            ' Final_value.
            Dim da = New SqlClient.SqlDataAdapter("SELECT wh_name, rcpt.cash_amt,rfund.rf_amt,
            TargetNum, Maxper, MinPer, target_id, target_date
            FROM [Oblalin1].dbo.[vCombinedConfig] as wh
             left outer join  (
              select wh_id, SUM([Oblalin1].[dbo].[vCombinedReceipts].total_received-vat_amount-lodgingtaxamount) AS cash_amt
              from [Oblalin1].[dbo].[vCombinedReceipts]
              WHERE [Oblalin1].[dbo].[vCombinedReceipts].checked1=0 AND  receipt_type in ('R', 'O', 'I') AND receipt_date BETWEEN @FromDate and @ToDate
              GROUP BY wh_id
              ) as rcpt on wh.wh_id = rcpt.wh_id
              left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received-vat_amount-lodgingtaxamount) AS rf_amt
              from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F', 'I') AND receipt_date BETWEEN @FromDate and @ToDate
              GROUP BY wh_id
              ) as rfund ON rfund.wh_id = wh.wh_id
              left outer join  (
              select wh_id, sum(target_num)  AS TargetNum
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate  
              GROUP BY wh_id
              ) as TargetNum on TargetNum.wh_id = wh.wh_id

            left outer join  (
              select wh_id, sum(max_percent)  AS MaxPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
              GROUP BY wh_id
              ) as MaxPer on MaxPer.wh_id = wh.wh_id
            left outer join  (
              select wh_id, sum(min_percent)  AS MinPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
             GROUP BY wh_id
              ) as MinPer on MinPer.wh_id = wh.wh_id


             left outer join  (
              select wh_id, sum(target_id)  AS target_id
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
             GROUP BY wh_id
              ) as target_id on target_id.wh_id = wh.wh_id

                left outer join  (
              select wh_id, target_date  AS target_date
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = @TargetDate 
             GROUP BY wh_id, target_date
              ) as target_date on target_date.wh_id = wh.wh_id
             WHERE TargetNum is not null
              ORDER BY wh.wh_delivery ASC", Conn)
            da.SelectCommand.Parameters.Add("@FromDate", SqlDbType.Date).Value = DateTimePicker1.Value.Date
            da.SelectCommand.Parameters.Add("@ToDate", SqlDbType.Date).Value = DateTimePicker2.Value.Date
            da.SelectCommand.Parameters.Add("@TargetDate", SqlDbType.Date).Value = CDate(FromDate_DTP.EditValue).Date


            Dim ds As New DataSet

            ' The report's date and branch-name parameters are filled in code and hidden, so no
            ' parameter prompt appears before preview.
            Dim Xrpt As XtraReport = New rptTarget
            Xrpt.RequestParameters = False
            Xrpt.Parameters("ParamFrom_Date").Value = DateTimePicker1.Value
            Xrpt.Parameters("ParamTo_Date").Value = DateTimePicker2.Value
            Xrpt.Parameters("ParamWhName").Value = gWH_Name.ToString()

            Xrpt.Parameters("ParamFrom_Date").Visible = False
            Xrpt.Parameters("ParamTo_Date").Visible = False
            Xrpt.Parameters("ParamWhName").Visible = False

            ' The table name must match the DataMember set below, or the report binds to nothing.
            da.Fill(ds, "DataTable2")


            ' An empty result stops here with a warning instead of opening a blank preview.
            If ds.Tables(0).Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.[Warning])
                Return
            End If
            Xrpt.DataSource = ds
            Xrpt.DataAdapter = da
            Xrpt.DataMember = "DataTable2"

            Dim printTool As ReportPrintTool = New ReportPrintTool(Xrpt)
            printTool.PrintingSystem.ShowPrintStatusDialog = False
            printTool.PrintingSystem.ShowMarginsWarning = False
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)

            ' The document is built before the viewer opens, so the pages are ready when the
            ' dialog shows.
            Xrpt.CreateDocument()

            ' The viewer form is modal; its Using block disposes it once closed, and only then are
            ' the print tool and report disposed.
            Using Rep_Form = New Sub_Reports()
                Rep_Form.DocumentViewer1.DocumentSource = Xrpt
                Rep_Form.Text = "تقرير"
                Rep_Form.ShowDialog()
            End Using
            printTool.Dispose()
            Xrpt.Dispose()
        Catch exp As Exception
            XtraMessageBox.Show(exp.Message)
        End Try


    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"

            ' Both conditions are always evaluated; a cancelled dialog skips the export.
            If SaveFileDialog1.ShowDialog = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then

                ' Names not ending in .xlsx are silently ignored, though the file name is still
                ' cleared below.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim FileToSave As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(FileToSave)


                    Dim excelApp As New Microsoft.Office.Interop.Excel.Application
                    Try
                        Dim excelBooks As Microsoft.Office.Interop.Excel.Workbook = excelApp.Workbooks.Open(FileToSave)
                        ' The export is reopened in Excel and the sheet is looked up by the name
                        ' "Sheet".
                        Dim excelSheet As Microsoft.Office.Interop.Excel.Worksheet = excelBooks.Sheets("Sheet")

                        ' The range spans every column of row 1, so each column of the sheet is
                        ' auto-fitted.
                        excelSheet.Range("A1:XFD1").EntireColumn.AutoFit()

                        excelBooks.Save()
                        excelBooks.Close()
                    Finally
                        ' Runs even if opening or saving fails, so the Excel process is told to
                        ' quit without prompting.
                        excelApp.DisplayAlerts = False
                        excelApp.Quit()
                    End Try

                    XtraMessageBox.Show("Data Exported to :" & vbNewLine & SaveFileDialog1.FileName, "RENREVAN",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If

                ' Clearing the name makes the next dialog open without the previous file
                ' preselected.
                SaveFileDialog1.FileName = Nothing
            End If
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
