' Shows, for the month picked in FromDate_DTP, each branch that has a target row, with its net
' receipts, refunds, target and percent settings, plus a computed commission column. Load and
' SimpleButton1 first derive the month's first and last day into DateTimePicker1 and
' DateTimePicker2, then call PopulateGrid_Target, which builds one SQL statement and binds its
' result to GridControl1. The grid fills the unbound "Comm" column row by row through
' getTotalValue and caps its shown text in CustomColumnDisplayText. SimpleButton2 runs the same
' query into a DataSet for rptTarget, SimpleButton5 exports the grid to xlsx and autosizes it
' through Excel, and the footer menu copies a summary value to the clipboard.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraReports.UI

Public Class frm_targetHR
    ''' <summary>
    ''' Grid data source, replaced by a new table on every search rather than refilled.
    ''' </summary>
    Dim dt As New DataTable
    ''' <summary>
    ''' Reassigned by FillDatatable on each call, so it only ever holds the adapter of the latest
    ''' query.
    ''' </summary>
    Dim da As New SqlDataAdapter
    ''' <summary>
    ''' FillDatatable_Branches fills this same instance on every call, and Fill appends to a table
    ''' without a key, so rows from earlier calls remain unless it is cleared first.
    ''' </summary>
    Dim dt_Branches As New DataTable
    Dim da_Branches As New SqlDataAdapter


    Dim mLoading As Boolean = True

    Private Sub frm_targetHR_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' EditValue is an Object, so .Year and .Month below are resolved late-bound at run time.
        FromDate_DTP.EditValue = Date.Now

        ' Moves the picked date to day 1 of its month, the exact value the target subqueries
        ' compare target_date with.
        FromDate_DTP.EditValue = New Date(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)


        ' Receipt and refund subqueries use this pair as an inclusive BETWEEN range, while target
        ' subqueries read FromDate_DTP directly.
        DateTimePicker1.Value = New Date(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)
        ' First of the month plus one month minus one day gives the month's last day, whether that
        ' is the 28th, 29th, 30th or 31st.
        DateTimePicker2.Value = New Date(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1).AddMonths(1).AddDays(-1)
        PopulateGrid_Target("Search")

        ' Summaries are added once here, and adding them again elsewhere would stack duplicate
        ' footer items. Both field names must exist as columns in GridView1. The "{0}" format is
        ' overridden when each footer cell is drawn.
        Me.GridView1.Columns("safy").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "safy", "{0}")
        Me.GridView1.Columns("TargetNum").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "TargetNum", "{0}")
        GridControl1.Visible = True
    End Sub

    ''' <summary>
    ''' Runs for every footer cell and reformats the summary with grouping and no decimals, so a sum
    ''' of 1234567.6 shows as "1,234,568".
    ''' </summary>
    Private Sub GridView1_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    ''' <summary>
    ''' Returns a fresh table per call. If Conn is closed, the adapter opens it for the Fill and
    ''' closes it again, and an open connection is left open.
    ''' </summary>
    Public Function FillDatatable(sqlstr As String) As DataTable
        Dim dt As New DataTable

        da = New SqlDataAdapter(sqlstr, Conn)
        da.Fill(dt)
        Return dt
    End Function

    Private Sub PopulateGrid_Target(param1 As String)
        Try

            ' Failures here are swallowed, so a connection problem surfaces later, when the Fill
            ' in the next Try throws and its message box shows it.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try

        ' The wait form is closed at the end of the Try, or in its Catch when the query throws.
        MainForm.SplashScreenManager2.ShowWaitForm()
        Try

            Dim str As String = "SELECT wh_name, rcpt.cash_amt,rfund.rf_amt,
            TargetNum, Maxper, MinPer, target_id, target_date, wh.wh_id, wh.city_id
            FROM [Oblalin1].dbo.[vCombinedConfig] as wh
             left outer join  (
              select wh_id, SUM([Oblalin1].[dbo].[vCombinedReceipts].total_received-vat_amount-lodgingtaxamount) AS cash_amt
              from [Oblalin1].[dbo].[vCombinedReceipts]
              WHERE [Oblalin1].[dbo].[vCombinedReceipts].checked1=0 AND  receipt_type in ('R', 'O', 'I') AND receipt_date BETWEEN '" & DateTimePicker1.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "' and '" & DateTimePicker2.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "'
              GROUP BY wh_id
              ) as rcpt on wh.wh_id = rcpt.wh_id
              left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received-vat_amount-lodgingtaxamount) AS rf_amt
              from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F', 'I') AND receipt_date BETWEEN '" & DateTimePicker1.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "' and '" & DateTimePicker2.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "'
              GROUP BY wh_id
              ) as rfund ON rfund.wh_id = wh.wh_id
              left outer join  (
              select wh_id, sum(target_num)  AS TargetNum
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "'  
              GROUP BY wh_id
              ) as TargetNum on TargetNum.wh_id = wh.wh_id

            left outer join  (
              select wh_id, sum(max_percent)  AS MaxPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
              GROUP BY wh_id
              ) as MaxPer on MaxPer.wh_id = wh.wh_id
            left outer join  (
              select wh_id, sum(min_percent)  AS MinPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
             GROUP BY wh_id
              ) as MinPer on MinPer.wh_id = wh.wh_id


             left outer join  (
              select wh_id, sum(target_id)  AS target_id
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
             GROUP BY wh_id
              ) as target_id on target_id.wh_id = wh.wh_id

                left outer join  (
              select wh_id, target_date  AS target_date
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
             GROUP BY wh_id, target_date
              ) as target_date on target_date.wh_id = wh.wh_id
             WHERE TargetNum is not null
              ORDER BY wh.wh_delivery ASC"

            dt = New DataTable
            ' A query error throws here, before the data source changes, so the grid keeps its
            ' previous rows.
            dt = FillDatatable(str)


            ' An empty result replaces the previous data source, so the grid shows no old rows.
            GridControl1.DataSource = dt
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            ' Guards the close so a failure before the wait form appeared does not call
            ' CloseWaitForm on nothing.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the rate by comparing the row's "safy" value with TargetNum, then divides by 1000.
    ''' Example: target 100000, safy 80000 and MinPer 5 give 80000*5/1000 = 400; safy 120000 and
    ''' MaxPer 10 give 1200. An amount exactly equal to the target takes the MaxPer branch.
    ''' </summary>
    Private Function getTotalValue(view As GridView, listSourceRowIndex As Integer) As Decimal
        Dim Actual_Amount As Decimal = Convert.ToDecimal(view.GetListSourceRowCellValue(listSourceRowIndex, "TargetNum"))
        Dim Collected_Amount As Decimal = Convert.ToDecimal(view.GetListSourceRowCellValue(listSourceRowIndex, "safy"))
        Dim MaxPer As Decimal = Convert.ToDecimal(view.GetListSourceRowCellValue(listSourceRowIndex, "Maxper"))
        Dim MinPer As Decimal = Convert.ToDecimal(view.GetListSourceRowCellValue(listSourceRowIndex, "MinPer"))

        If Collected_Amount < Actual_Amount Then
            Return ((Collected_Amount * MinPer) / 1000)
        Else


            Return ((Collected_Amount * MaxPer) / 1000)
        End If

    End Function

    ''' <summary>
    ''' The grid raises this for each row whenever it needs "Comm", for display, sorting or
    ''' summaries. Only reads are handled, so a value typed into the column is not stored.
    ''' </summary>
    Private Sub GridView1_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles GridView1.CustomUnboundColumnData
        Dim view As GridView = TryCast(sender, GridView)
        If (e.Column.FieldName = "Comm") AndAlso e.IsGetData Then
            e.Value = getTotalValue(view, e.ListSourceRowIndex)
        End If


    End Sub

    ''' <summary>
    ''' Only the displayed text changes, so sorting and summaries still use the real value. Example:
    ''' 3150 displays as 2800 with the suffix, and 2500 keeps its default text.
    ''' </summary>
    Private Sub GridView1_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles GridView1.CustomColumnDisplayText
        If e.Column.FieldName = "Comm" Then
            ' e.Value is an Object, so this comparison is done late-bound.
            If e.Value >= 2800 Then
                e.DisplayText = 2800 & Space(1) & "ر.س."
            End If

        End If
    End Sub

    ''' <summary>
    ''' Disabling the form blocks a second click while the query runs. PopulateGrid_Target catches
    ''' its own errors, so the form is re-enabled even after a failed query.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Me.Enabled = False
        ' Recomputes the range from the currently picked month, as Load does, so receipts and
        ' targets cover the same month.
        DateTimePicker1.Value = New Date(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1)
        DateTimePicker2.Value = New Date(FromDate_DTP.EditValue.Year, FromDate_DTP.EditValue.Month, 1).AddMonths(1).AddDays(-1)
        PopulateGrid_Target("Search")
        Me.Enabled = True
    End Sub

    Function FillDatatable_Branches(sqlstr As String) As DataTable
        da_Branches = New SqlDataAdapter(sqlstr, Conn)
        da_Branches.Fill(dt_Branches)
        Return dt_Branches
    End Function

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        ' Same query as the grid without wh_id and city_id. It reads the range pickers as they
        ' were last set by Load or Search, while the target dates come straight from FromDate_DTP.
        Try
            ' **1. استعلام الـ SQL**
            Dim sql As String = "SELECT wh_name, rcpt.cash_amt,rfund.rf_amt,
            TargetNum, Maxper, MinPer, target_id, target_date
            FROM [Oblalin1].dbo.[vCombinedConfig] as wh
             left outer join  (
              select wh_id, SUM([Oblalin1].[dbo].[vCombinedReceipts].total_received-vat_amount-lodgingtaxamount) AS cash_amt
              from [Oblalin1].[dbo].[vCombinedReceipts]
              WHERE [Oblalin1].[dbo].[vCombinedReceipts].checked1=0 AND  receipt_type in ('R', 'O', 'I') AND receipt_date BETWEEN '" & DateTimePicker1.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "' and '" & DateTimePicker2.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "'
              GROUP BY wh_id
              ) as rcpt on wh.wh_id = rcpt.wh_id
              left outer join  (select wh_id, SUM([Oblalin1].[dbo].[vCombinedRefunds].total_received-vat_amount-lodgingtaxamount) AS rf_amt
              from [Oblalin1].[dbo].[vCombinedRefunds] WHERE receipt_type in ('F', 'I') AND receipt_date BETWEEN '" & DateTimePicker1.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "' and '" & DateTimePicker2.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "'
              GROUP BY wh_id
              ) as rfund ON rfund.wh_id = wh.wh_id
              left outer join  (
              select wh_id, sum(target_num)  AS TargetNum
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "'  
              GROUP BY wh_id
              ) as TargetNum on TargetNum.wh_id = wh.wh_id

            left outer join  (
              select wh_id, sum(max_percent)  AS MaxPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
              GROUP BY wh_id
              ) as MaxPer on MaxPer.wh_id = wh.wh_id
            left outer join  (
              select wh_id, sum(min_percent)  AS MinPer
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
             GROUP BY wh_id
              ) as MinPer on MinPer.wh_id = wh.wh_id


             left outer join  (
              select wh_id, sum(target_id)  AS target_id
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
             GROUP BY wh_id
              ) as target_id on target_id.wh_id = wh.wh_id

                left outer join  (
              select wh_id, target_date  AS target_date
              from [Oblalin1].[dbo].[vCombinedTarget]
              WHERE target_date = '" & Format(CDate(Me.FromDate_DTP.EditValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), "") & "' 
             GROUP BY wh_id, target_date
              ) as target_date on target_date.wh_id = wh.wh_id
             WHERE TargetNum is not null
              ORDER BY wh.wh_delivery ASC"
            ' **2. إنشاء adapter ودataset**
            Dim adapter As New SqlDataAdapter(sql, Conn)
            Dim ds As New DataSet()
            Dim report As XtraReport = New rptTarget()
            ' Turns off the parameter prompt, so the values set below are used as they are. Each
            ' named parameter must exist in rptTarget, or the lookup fails and the Catch shows the
            ' error.
            report.RequestParameters = False
            report.Parameters("ParamFrom_Date").Value = DateTimePicker1.Value
            report.Parameters("ParamTo_Date").Value = DateTimePicker2.Value
            report.Parameters("ParamWhName").Value = gWH_Name.ToString
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWhName").Visible = False

            ' **3. تعبئة الداتا**
            adapter.Fill(ds, "DataTable2")
            Dim dt As DataTable = ds.Tables(0)
            ' With no rows, a warning is shown and no report is built or displayed.
            If dt.Rows.Count = 0 Then
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' **4. وصل الداتا بالتقرير**
            report.DataSource = ds
            report.DataAdapter = adapter
            ' Must match the table name given to Fill, or the report binds to no rows.
            report.DataMember = "DataTable2"

            ' **5. معاينة أو طباعة**
            Dim printTool As New ReportPrintTool(report, False)
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)
            printTool.Dispose()
            ' Builds the pages before the viewer receives the report.
            report.CreateDocument()
            ' ShowDialog blocks until the viewer closes, and then Using disposes the form.
            Using customReports_frm As New Sub_Reports()
                customReports_frm.DocumentViewer1.DocumentSource = report
                customReports_frm.Text = "تقرير"
                customReports_frm.ShowDialog()
            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            Me.SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"

            ' The second test still runs when the dialog is cancelled, because And does not
            ' short-circuit.
            If Me.SaveFileDialog1.ShowDialog = DialogResult.OK And Me.SaveFileDialog1.FileName <> Nothing Then
                ' Any other extension skips the export with no message, but the file name is still
                ' cleared below.
                If Me.SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim filename As String = SaveFileDialog1.FileName.ToString
                    Me.GridControl1.ExportToXlsx(filename)

                    ' Starts a separate Excel instance, so Excel must be installed on the machine
                    ' running the export.
                    Dim xlApp As New Microsoft.Office.Interop.Excel.Application
                    Try
                        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Open(filename)
                        ' This needs the exported workbook to contain a sheet named "Sheet". Otherwise
                        ' the lookup throws and the Catch shows the error instead of the message.
                        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = xlBook.Sheets("Sheet")

                        ' Row 1 spans all sheet columns, so EntireColumn autofits every column of
                        ' the worksheet.
                        xlSheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        xlBook.Save()
                        xlBook.Close()
                    Finally
                        ' Quit runs even when a step above fails, so the Excel instance started here
                        ' does not stay open.
                        xlApp.DisplayAlerts = False
                        xlApp.Quit()
                    End Try

                    ' Reached only after the Excel steps and the Finally finish without throwing.
                    XtraMessageBox.Show("Data Exported to :" & vbCrLf & Me.SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If


                ' Clears the file name so the next export dialog does not offer the previous file.
                Me.SaveFileDialog1.FileName = Nothing
            End If

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Summary item of the footer cell last right-clicked, shared by PopupMenuShowing and
    ''' item_Click.
    ''' </summary>
    Private sumItem As GridColumnSummaryItem
    Private Sub GridView1_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        If e.MenuType = GridMenuType.Summary Then
            ' TryCast gives Nothing for a summary that is not a column summary, and item_Click
            ' then does nothing.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            Dim copyItem As DevExpress.Utils.Menu.DXMenuItem = New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(copyItem)
            ' A new menu item is built on each popup, so each handler belongs to that popup's item
            ' only.
            AddHandler copyItem.Click, AddressOf item_Click
        End If
    End Sub

    ' Handle clicks on the custom menu item.
    Private Sub item_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sumItem IsNot Nothing Then
            ' Copies the raw value rather than the footer's "#,##0" text, so 1234567.6 is copied
            ' as 1234567.6, not "1,234,568".
            Dim sValue As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(sValue)
        End If
    End Sub
End Class
