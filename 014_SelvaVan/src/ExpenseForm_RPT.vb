' Builds an expense screen with a grid and a printable report. On load, both date pickers are set
' to today, the checked category list is filled from a fixed set of category ids, and a sum footer
' is added to the amount column. The grid button loads expenses that fall inside both the picked
' dates and the global gFromDate/gTodate range into the shared Dt table. The category OK button
' then narrows those loaded rows through dv's row filter. The print button runs the same query,
' adds the checked categories as an IN list, and renders XtraReport1 into the MAIN_Reports viewer.
Imports DevExpress.DataAccess.Native
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.Utils.Menu
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid


Public Class ExpenseForm_RPT
    ''' <summary>
    ''' Dt is cleared and refilled rather than replaced, so dv, which wraps it, always sees the
    ''' latest loaded rows without being rebuilt.
    ''' </summary>
    Private Dt As New DataTable
    ''' <summary>
    ''' dv is tied to Dt once, at construction, so its RowFilter can only narrow rows that the grid
    ''' button has already loaded.
    ''' </summary>
    Private dv As New DataView(Dt)
    ''' <summary>
    ''' It is set when the footer menu opens and read later by item_Click, so it keeps the last
    ''' summary cell right-clicked.
    ''' </summary>
    Private sumItem As GridColumnSummaryItem  ' أضف هذا المتغير للاحتفاظ بمعلومات العنصر المحدد

    Private Sub ExpenseForm_RPT_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both pickers start on today, so a first run with no changes covers a single day.
        From_dtp.EditValue = Date.Now
        ToDate_dtp.EditValue = Date.Now

        fillcomboxEdit()

        ' إضافة ملخص
        GridView2.Columns("exp_amt").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "exp_amt", "{0}")

    End Sub

    ''' <summary>
    ''' Only the listed category ids are offered; if the query fails, a message is shown and the
    ''' list stays empty.
    ''' </summary>
    Sub fillcomboxEdit()
        Try
            Dim adp As New SqlDataAdapter("SELECT dbo.h_expcat.expcat_id, dbo.h_expcat.expcat_name
FROM  dbo.h_expcat WHERE expcat_id in(17,91,92,93,94,95,110,180,1077,1078,1079,1080)", Conn)

            Dim catTable As New DataTable
            adp.Fill(catTable)
            CheckedComboBoxEdit1.Properties.DataSource = catTable
            ' With expcat_id as the value member, EditValue becomes the checked ids joined by
            ' commas, which both the grid filter and the report query depend on.
            CheckedComboBoxEdit1.Properties.ValueMember = "expcat_id"

            CheckedComboBoxEdit1.Properties.DisplayMember = "expcat_name"

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnExpense_rpt_Click(sender As Object, e As EventArgs) Handles btnExpense_rpt.Click
        Dim ad As SqlDataAdapter
        Try
            ' Opens the shared Conn only when it is not already open; any error here is swallowed,
            ' so a failure surfaces later from Fill.
            If Conn.State = ConnectionState.Open Then Else OpenConn()
        Catch ex As Exception

        End Try

        Try

            ' Dates are written as yyyy/MM/dd with the invariant culture, so the SQL text does not
            ' depend on the machine's culture. Rows must pass both ranges, so the effective window
            ' is their overlap: if the pickers span days 1 to 31 and the global range starts on
            ' day 10, only days 10 to 31 return. Categories in the NOT IN list are dropped inside
            ' the join.
            ad = New SqlDataAdapter("SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.StartDate_renew, h_expense.EndDate_renew, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense AS h_expense INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id NOT IN (712,713,714,715) where exp_date between '" &
                                        Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and exp_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and exp_date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "'
ORDER BY exp_date", Conn)

            ' Clearing keeps the same table object, so dv stays attached to it.
            Dt.Clear()
            ad.Fill(Dt)
            ' With no rows the grid's DataSource is left as it was, but Dt itself is now empty.
            If Dt.Rows.Count = 0 Then
                Exit Sub
            End If

            ' Binding Dt directly replaces any dv filter shown earlier, so the grid shows every
            ' loaded row again.
            GridControl2.DataSource = (Dt)

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup

        ' إعداد معالج النقر على الزر OK
        Dim cc As CheckedComboBoxEdit = TryCast(sender, CheckedComboBoxEdit)
        ' The handler is removed before it is added, so reopening the popup does not stack
        ' handlers that would run once per earlier opening.
        Dim form As CheckedPopupContainerForm = cc.GetPopupEditForm()
        RemoveHandler form.OkButton.Click, AddressOf OkButton_Click
        AddHandler form.OkButton.Click, AddressOf OkButton_Click

    End Sub
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' الحصول على الخيارات المحددة من خلال استخدام LINQ
        Dim selectedItems = CheckedComboBoxEdit1.Properties.Items.Where(Function(item) item.CheckState = CheckState.Checked)
        ' These values are used only to check that at least one item is checked.
        Dim selectedValues() As Integer = selectedItems.Select(Function(item) CInt(item.Value)).ToArray()

        ' عرض القيم المحددة في GridControl2
        If selectedValues.Length > 0 Then
            ' The comma-joined ids in EditValue go straight into the filter; for example, checking
            ' 17 and 91 gives a filter like expcat_id IN (17, 91). When nothing is checked, the
            ' filter and data source stay unchanged.
            dv.RowFilter = "expcat_id IN (" & CheckedComboBoxEdit1.EditValue & ")"

            GridControl2.DataSource = dv
        End If
    End Sub
    Private Sub GridView2_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles GridView2.CustomDrawFooterCell

        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' The #,##0 format overrides the plain {0} set on load, so a sum of 12345.6 shows as
        ' 12,346.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    ' معالج الحدث لإظهار القائمة المنبثقة
    Private Sub GridView2_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView2.PopupMenuShowing
        ' Only the footer summary menu gets the copy item.
        If e.MenuType = GridMenuType.Summary Then
            ' TryCast yields Nothing for a footer cell without a column summary, and item_Click
            ' then does nothing.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
            ' إنشاء عنصر قائمة منسدلة
            Dim item As DXMenuItem = New DXMenuItem("Copy to clipboard")

            ' إضافة العنصر إلى القائمة المنسدلة
            DirectCast(e.Menu, DXSubMenuItem).Items.Add(item)

            ' إضافة معالج النقر للعنصر
            AddHandler item.Click, AddressOf item_Click
        End If
    End Sub

    ' معالج الحدث للنقر على العنصر
    Private Sub item_Click(sender As Object, e As EventArgs)
        ' The raw SummaryValue is copied, not the formatted footer text, so 12345.6 is copied
        ' through ToString rather than as 12,346.
        If sumItem IsNot Nothing Then
            ' الحصول على قيمة المجموع
            Dim sumValue As String = sumItem.SummaryValue.ToString()

            ' نسخ قيمة المجموع إلى الحافظة
            Clipboard.SetText(sumValue)
        End If
    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Dim ad As SqlDataAdapter
        Try
            If Conn.State = ConnectionState.Open Then Else OpenConn()
        Catch ex As Exception

        End Try

        ' An empty EditValue means no categories are checked, so the query has no category
        ' condition.
        If CheckedComboBoxEdit1.EditValue = "" Then
            ad = New SqlDataAdapter("SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.StartDate_renew, h_expense.EndDate_renew, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense AS h_expense INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id NOT IN (712,713,714,715) where exp_date between '" &
                                    Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and exp_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and exp_date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "'
ORDER BY exp_date", Conn)
        Else
            ' Each comma-separated part goes through Val and CLng, so only numbers reach the IN
            ' list: "17, 91" becomes "17,91", and a part with no leading digits becomes 0.
            Dim catIds As String = String.Join(",", CStr(CheckedComboBoxEdit1.EditValue).Split(","c).Select(Function(id) CLng(Val(id)).ToString()))
            ad = New SqlDataAdapter("SELECT h_expense.exp_id, h_expense.exp_no, h_expense.exp_amt, h_expense.exp_desc, h_expense.exp_date, h_expense.wh_id, h_expense.city_id, h_expense.StartDate_renew, h_expense.EndDate_renew, h_expense.expcat_id, 
                         dbo.h_expcat.expcat_name
FROM dbo.h_expense AS h_expense INNER JOIN
 dbo.h_expcat ON h_expense.expcat_id = dbo.h_expcat.expcat_id 
AND h_expense.expcat_id NOT IN (712,713,714,715) where exp_date between '" &
                                    Format(CDate(From_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and '" & Format(CDate(ToDate_dtp.EditValue).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and exp_date>='" & Format(gFromDate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and exp_date<='" & Format(gTodate.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) & "' and dbo.h_expcat.expcat_id IN (" & catIds & ")
ORDER BY exp_date", Conn)
        End If

        Try
            Dim ds As New DataSet
            Dim report As DevExpress.XtraReports.UI.XtraReport = New XtraReport1()
            report.RequestParameters = False   ' remove parameters form preview
            ' The parameters only feed values the report displays; hiding them keeps them out of
            ' the preview panel.
            report.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            report.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            report.Parameters("ParamWh_name").Value = gWH_Name.ToString
            report.Parameters("ParamFrom_Date").Visible = False
            report.Parameters("ParamTo_Date").Visible = False
            report.Parameters("ParamWh_name").Visible = False


            ' The table name must match the DataMember set below, or the report binds to nothing.
            ad.Fill(ds, "DataTable2")
            Dim reportTable As DataTable = ds.Tables(0)

            ' With no rows, the viewer is cleared and a warning is shown, and the dialog is never
            ' opened.
            If reportTable.Rows.Count = 0 Then
                ' لا توجد بيانات لعرضها
                MAIN_Reports.DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            report.DataSource = ds
            report.DataAdapter = ad
            report.DataMember = "DataTable2"

            ' The print tool only sets the preview to a one-by-one page view and is disposed at
            ' once; the shown document comes from CreateDocument below.
            Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool = New DevExpress.XtraReports.UI.ReportPrintTool(report, False)
            printTool.PreviewForm.PrintControl.SetPageView(1, 1)
            printTool.Dispose()
            report.CreateDocument()
            MAIN_Reports.DocumentViewer1.DocumentSource = report
            ' ShowDialog blocks until the report window is closed.
            MAIN_Reports.ShowDialog()
        Catch ex As Exception

            XtraMessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub CheckedComboBoxEdit1_EditValueChanged(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.EditValueChanged
        ' When every category is unchecked, the grid is reloaded, which rebinds it to the
        ' unfiltered Dt instead of the last dv filter.
        If CheckedComboBoxEdit1.EditValue = "" Then
            btnExpense_rpt_Click(Nothing, Nothing)


        End If
    End Sub
End Class
