' Sums the Total column into GridView1's footer, draws each footer cell centred in black with
' gFooterFont and thousands separators, and adds a copy-to-clipboard item to the footer summary
' menu. The menu handler stores the clicked footer's summary in sumItem for the click handler to
' read.
Imports DevExpress.Data
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid

Public Class SalesDetailsForm
    ''' <summary>
    ''' Replaced each time a summary menu opens; stays Nothing when the cell's summary is not a
    ''' GridColumnSummaryItem, so the click then copies nothing.
    ''' </summary>
    Private sumItem As GridColumnSummaryItem
    Private Sub SalesDetailsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GridView1.Columns("Total").Summary.Add(SummaryItemType.Sum, "Total", "{0}")
    End Sub

    Private Sub grd_V_CustomDrawFooterCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black

        ' Overrides the "{0}" format given on load, so a sum of 1234567 shows as "1,234,567".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    Private Sub grd_V_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        ' Only footer summary menus get the extra item.
        If e.MenuType <> DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            Return
        End If
        Me.sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, GridColumnSummaryItem)
        Dim copyToClipboardMenuItem As DXMenuItem = New DXMenuItem("Copy to clipboard")
        CType(e.Menu, DXSubMenuItem).Items.Add(copyToClipboardMenuItem)
        AddHandler copyToClipboardMenuItem.Click, New EventHandler(AddressOf item_Click)
    End Sub

    Private Sub item_Click(sender As Object, e As EventArgs)
        If Me.sumItem IsNot Nothing Then
            ' Copies the raw value without separators, so 1234567 is copied as "1234567".
            Clipboard.SetText(sumItem.SummaryValue.ToString())
        End If
    End Sub
End Class
