' Shows per-branch money totals for a chosen city and date range in a DevExpress grid, and exports
' that grid to an Excel file. On load both date editors are set to the current time and
' PopulateBranch fills the city lookup, whose selected city_id later becomes the @CityId filter.
' The search button runs LoadAndDisplayData, which sends one SQL batch with common table
' expressions and binds the result. The form-level Adapter and ds are shared by
' LoadAndDisplayData, Get_Bookings and Get_Bookings_AllBranches, and each of them clears ds before
' refilling the "Bookings" table. The grid event handlers style cells and footers, and they pass
' the right-clicked footer summary to the copy handler through the sumItem field.
Imports System.Data.SqlClient
Imports System.Globalization
Imports Excel = Microsoft.Office.Interop.Excel
Public Class frmBranchesDaily
    ''' <summary>
    ''' Shared by the three "Bookings" loaders, which each replace SelectCommand before calling
    ''' Fill. PopulateBranch and PopulateGrid_supervisor use their own local adapters instead.
    ''' </summary>
    Dim Adapter As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Shared result set for the "Bookings" loaders. Because it lives for the whole form, a table
    ''' created by one loader keeps its columns when another loader fills it again.
    ''' </summary>
    Dim ds As New DataSet
    Dim GSQLCmd As New SqlCommand
    ''' <summary>
    ''' PopulateGrid_supervisor declares a local SqlDataAdapter with this same name, and that local
    ''' is the one it uses.
    ''' </summary>
    Dim selectCMD2 As New SqlCommand
    ''' <summary>
    ''' No grid data is loaded here. The grid stays empty until the search button is clicked.
    ''' </summary>
    Private Sub frmBranchesDaily_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FromDate_DTP.EditValue = Date.Now
        ToDate_DTP.EditValue = Date.Now

        Call PopulateBranch()
    End Sub

    ''' <summary>
    ''' Runs for each footer cell as it is painted. The summary value is formatted with group
    ''' separators and no decimals, so 1234567.8 shows as "1,234,568" when the current culture uses
    ''' commas.
    ''' </summary>
    Private Sub GridView1_CustomDrawFooterCell(sender As Object, e As DevExpress.XtraGrid.Views.Grid.FooterCellCustomDrawEventArgs) Handles GridView1.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub

    ''' <summary>
    ''' Only right-clicks on a summary footer get the extra entry. A new menu item and a new handler
    ''' are created each time that menu opens.
    ''' </summary>
    Private Sub GridView1_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Summary Then
            ' TryCast gives Nothing when the footer's summary is not a column summary item, and
            ' item_Click then copies nothing.
            sumItem = TryCast(e.HitInfo.FooterCell.SummaryItem, DevExpress.XtraGrid.GridColumnSummaryItem)

            Dim copyMenu As New DevExpress.Utils.Menu.DXMenuItem("Copy to clipboard")
            e.Menu.Items.Add(copyMenu)
            AddHandler copyMenu.Click, AddressOf item_Click
        End If
    End Sub
    ''' <summary>
    ''' Written by the popup-menu handler and read by item_Click. It holds the footer summary from
    ''' the most recent summary right-click.
    ''' </summary>
    Private sumItem As DevExpress.XtraGrid.GridColumnSummaryItem

    ''' <summary>
    ''' Copies the raw SummaryValue through ToString rather than the formatted footer text, so
    ''' 1234567.8 is copied with its decimals and without group separators.
    ''' </summary>
    Private Sub item_Click(sender As Object, e As EventArgs)
        If sumItem IsNot Nothing Then
            Dim text As String = sumItem.SummaryValue.ToString()
            Clipboard.SetText(text)
        End If
    End Sub
    ''' <summary>
    ''' Called for every cell as it is painted. Only the single cell at the focused row and focused
    ''' column is recolored, and all other cells keep their default look.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        'Format the Focused Cell
        If e.RowHandle = GridView1.FocusedRowHandle AndAlso e.Column Is GridView1.FocusedColumn Then
            e.Appearance.BackColor = Color.Salmon
            e.Appearance.BorderColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Builds the city list for the lookup. When gFlag2 = 1 or gU_ID = 163, every active city is
    ''' loaded. Otherwise only the ids in gcity_id are loaded.
    ''' </summary>
    Private Sub PopulateBranch()
        Dim vSQl As String = ""
        Try
            If gFlag2 = 1 Or gU_ID = 163 Then
                vSQl = "select city_id, city_name from [Oblalin1].[dbo].[vCombinedCity] WHERE city_active=1"
            Else
                ' gcity_id is pasted into the IN list as text, so it must already be a
                ' comma-separated list of ids: "3,7" becomes IN(3,7).
                vSQl = "select city_id, city_name from [Oblalin1].[dbo].[vCombinedCity] WHERE city_active=1 and city_id IN(" & gcity_id & ")"
            End If
            Dim dt As DataTable
            Dim Adapter As SqlDataAdapter
            Adapter = New SqlDataAdapter
            dt = New DataTable

            ' Conn's state is not checked here. SqlDataAdapter.Fill opens a closed connection
            ' itself and closes it again afterwards.
            Using GSQLCmd = New SqlCommand(vSQl, Conn)

                Adapter.SelectCommand = GSQLCmd
                Adapter.Fill(dt)
                ' With city_id as the ValueMember, EditValue holds the id, and the loaders convert
                ' that id for @CityId.
                SearchLookUpEdit1.Properties.DataSource = dt
                SearchLookUpEdit1.Properties.ValueMember = "city_id"
                SearchLookUpEdit1.Properties.DisplayMember = "city_name"
                ' When gFlag2 = 1 no default city is chosen. If EditValue is then Nothing,
                ' Convert.ToInt32 gives 0, and LoadAndDisplayData drops its city filter and lists
                ' every branch.
                If gFlag2 = 1 Then
                Else
                    ' An empty result makes Rows(0) throw, and the Catch then reports it and skips
                    ' the column setup below.
                    SearchLookUpEdit1.EditValue = dt.Rows(0).Item(SearchLookUpEdit1.Properties.ValueMember)
                End If
                ' PopulateColumns creates view columns from the table's schema. The id column and
                ' the headers are then hidden, so the popup shows only city names.
                SearchLookUpEdit1.Properties.View.PopulateColumns(dt)
                SearchLookUpEdit1.Properties.View.Columns("city_id").Visible = False
                SearchLookUpEdit1.Properties.View.Columns("city_name").Visible = True
                SearchLookUpEdit1.Properties.View.OptionsView.ShowColumnHeaders = False
            End Using
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub PopulateGrid_supervisor(ByVal param1 As String)
        Try
            Dim selectCMD As New SqlCommand
            Dim selectCMD2 As SqlDataAdapter
            Dim ds As DataSet
            Dim dt As DataTableCollection
            Dim bindingSource1 As New BindingSource()
            Dim Query As String = ""

            ' Each branch of the UNION ALL places one amount in its own column and zeros in all
            ' the others. Grouping by wh_id, city_id then sums these into one row per branch. For
            ' sando2, totalrec 1000, totalref 100, network 300, fawateer 50, bank 200 and
            ' firstIda3 200 give 1000-100-300-50-200+200 = 550. The fi3 join finds each branch's
            ' earliest exp_date in categories 712–715 within the range, takes the smallest exp_id
            ' on that date, and uses that expense's amount. ISNULL turns a missing fi3 match into
            ' 0. The SQL block comment is ignored by the server.
            Dim xQuery = "SELECT b.wh_id, b.city_id, w.wh_name, 
b.totalrec, b.totalref, totalrec-totalref AS safy, without_ins-without_ref as withoutDareeba, b.fawateer, totalrec-totalref-network-fawateer-bank+ISNULL(fi3.firstIda3, 0) AS sando2, b.network, b.bank, 
 b.without_ins, b.shabka_men_emara, b.ogozat_madfo3a, 
b.ta7weel_bank, b.without_ref, fi3.firstIda3, 
 sarf_ejar, sarf_ta2meen, booking
FROM 
(

select a.wh_id, a.city_id
, sum(TotalRec) AS TotalRec
, sum(Totalref) AS Totalref
, sum(NETWORK) AS NETWORK
, sum(BANK) AS BANK
, sum(FAWATEER) AS FAWATEER
, sum(WITHOUT_INS) AS WITHOUT_INS
, sum(Shabka_men_Emara) AS Shabka_men_Emara
, sum(OGOZAT_MADFO3A) AS OGOZAT_MADFO3A
, sum(TA7WEEL_BANK) AS TA7WEEL_BANK
, sum(WITHOUT_REF) AS WITHOUT_REF
, sum(SARF_EJAR) AS SARF_EJAR
, sum(SARF_TA2MEEN) AS SARF_TA2MEEN
, sum(booking) AS BOOKING
from 
(
SELECT wh_id, city_id, total_received As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK,0 AS FAWATEER , 0 AS WITHOUT_INS, 0 AS Shabka_men_Emara, 0 AS OGOZAT_MADFO3A, 0 AS TA7WEEL_BANK , 0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedReceipts]
where b_id > 0 and receipt_type in ('R', 'O', 'I')         AND checked1=0
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id, city_id, 0 As TotalRec, total_received AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedRefunds] 
where b_id > 0 and receipt_type in ('F', 'I')
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'

UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, total_received AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedRefunds] 
where b_id > 0 and receipt_type in ('F')
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'

UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, total_received AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedRefunds] 
where b_id > 0 and receipt_type in ( 'I')
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'


UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref,  total_received AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
where b_id > 0 and Receipt_Mode in ('N', 'O', 'T') AND checked1=0
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , total_received AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
where b_id > 0 and Receipt_Mode in ('N') AND checked1=0
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A, total_received AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
where b_id > 0 and Receipt_Mode in ('T')  AND checked1=0
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara,total_received AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
where b_id > 0 and Receipt_Mode in ('O') AND checked1=0
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,exp_amt AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].dbo.[vCombinedexpense] 
where  expcat_id in (712, 713, 714, 715)
and exp_date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,exp_amt AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].dbo.[vCombinedexpense] 
where  expcat_id NOT in (712, 713, 714, 715)
and exp_date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, total_received-Vat_Amount-LodgingTaxAmount AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedReceipts]  
where  receipt_type in ('R', 'O')  AND checked1=0
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, total_received-Vat_Amount-LodgingTaxAmount AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, 0 AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedRefunds] 
where  receipt_type in ('F')
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'

UNION ALL
SELECT wh_id,city_id, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, 0 AS  WITHOUT_REF, 0 AS SARF_EJAR, 0 AS SARF_TA2MEEN, total_received AS BOOKING
FROM [Oblalin1].[dbo].[vCombinedReceipts] 
where  BS_Id not in (1) AND checked1=0
and Receipt_Date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
) AS a

group by a.wh_id, a.city_id
) as b

left outer join [Oblalin1].[dbo].[vCombinedConfig] as w ON w.wh_id=b.wh_id
left outer join (

/*select exp.wh_id, exp.exp_amt as firstIda3 
FROM [Oblalin1].dbo.[vCombinedexpense] as exp inner join 
(   select e.wh_id, min(e.exp_id) as exp_id
FROM [Oblalin1].dbo.[vCombinedexpense] as e
INNER JOIN (
SELECT wh_id, min(exp_date) as exp_date
FROM [Oblalin1].dbo.[vCombinedexpense] 
WHERE  expcat_id  in (712, 713, 714, 715)   and e.exp_date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
GROUP BY wh_id
) as e2 on e.wh_id = e2.wh_id  
WHERE  expcat_id  in (712, 713, 714, 715 ) and e.exp_date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
group by e.wh_id	
) as exp2 on exp.exp_id = exp2.exp_id */
							
							
select wm.wh_id, wm.exp_amt as firstIda3 , wm.exp_id
from [Oblalin1].dbo.[vCombinedexpense] as wm
inner join (	SELECT wh_id, Exp_id 
from (
select w.wh_id, min(exp_id) as exp_id
FROM [Oblalin1].dbo.[vCombinedexpense] as w 
	inner join (select wh_id, min(exp_date) as exp_date
				from [Oblalin1].dbo.[vCombinedexpense] as w 
				where  expcat_id in (712, 713, 714, 715)
						and exp_date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "'
				group by wh_id 
				) as w2 on w.wh_id = w2.wh_id and w.exp_date = w2.exp_date
where  w.expcat_id in (712, 713, 714, 715) and w.exp_date between '" & Format(CDate(FromDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' and '" & Format(CDate(ToDate_DTP.EditValue).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture), "") & "' 
GROUP BY w.wh_id			
) as x 
)  as wm2 on wm.wh_id = wm2.wh_id and wm.exp_id = wm2.exp_id 
) as fi3 on b.wh_id = fi3.wh_id
where b.city_id=@CityId
ORDER BY w.wh_delivery"


            ' dt is the table collection of this new local DataSet. Fill creates a single table
            ' named by the bracketed string, and dt(0) later picks that table.
            ds = New DataSet
            dt = ds.Tables
            ' OpenConn is called only when Conn is not already open.
            If Conn.State <> ConnectionState.Open Then
                OpenConn()
            End If

            selectCMD.Connection = Conn
            selectCMD.CommandTimeout = 0
            selectCMD2 = New SqlDataAdapter(xQuery, Conn)
            ' A CommandTimeout of 0 lets the long union query run with no time limit.
            selectCMD2.SelectCommand.CommandTimeout = 0
            ' AddWithValue takes its SQL type from the runtime type of EditValue. That is whatever
            ' the lookup's city_id column holds.
            selectCMD2.SelectCommand.Parameters.AddWithValue("@CityId", SearchLookUpEdit1.EditValue)
            selectCMD2.Fill(ds, "[Oblalin1].[dbo].[vCombinedConfig]")

            ' The grid is bound directly to a DataView over the filled table. bindingSource1
            ' receives the same view.
            Dim dataView As New DataView(dt(0))
            bindingSource1.DataSource = dataView
            Me.GridControl1.DataSource = dataView
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected city's branches. Every CTE sums one source per wh_id inside the date
    ''' range. The main SELECT starts from vCombinedConfig, so a branch with no activity still
    ''' appears, and ISNULL turns its missing sums into 0. safy is cash_amt minus rf_amt, so 1000
    ''' and 150 give 850.
    ''' </summary>
    Public Sub Get_Bookings()
        ' Opens Conn directly when it is not open, instead of calling OpenConn as
        ' PopulateGrid_supervisor does.
        If Conn.State <> ConnectionState.Open Then
            Conn.Open()
        End If

        ' SUM over a CASE without ELSE gives NULL when no row matches, and the ISNULL calls below
        ' turn that into 0. NETWORK matches only mode 'N', because both of its conditions hold
        ' only for 'N'. BOOKING also needs receipt_Hdate inside the range and bs_id > 1. Sando2
        ' has no date filter, so it is the net of all ledger rows with mode 'C'.
        Dim query As String = "
        WITH Receipts AS (
            SELECT wh_id, SUM(total_received) AS cash_amt
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND receipt_type IN ('R', 'O', 'I') AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Refunds AS (
            SELECT wh_id, SUM(total_received) AS rf_amt
            FROM [Oblalin1].[dbo].[vCombinedRefunds]
            WHERE receipt_type IN ('F', 'I') AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Expenses AS (
            SELECT wh_id, SUM(exp_amt) AS totalExp
            FROM [Oblalin1].[dbo].[vCombinedexpense]
            WHERE expcat_id NOT IN (712, 713, 714, 715) AND exp_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Bank AS (
            SELECT wh_id, SUM(exp_amt) AS bank
            FROM [Oblalin1].[dbo].[vCombinedexpense]
            WHERE expcat_id IN (712, 713, 714, 715) AND exp_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        ReceiptModes AS (
            SELECT wh_id,
                SUM(CASE WHEN receipt_mode = 'C' THEN total_received END) AS CASH,
                SUM(CASE WHEN receipt_mode IN ('N', 'O', 'T') AND Receipt_Mode = 'N' THEN total_received END) AS NETWORK,
                SUM(CASE WHEN receipt_mode = 'O' THEN total_received END) AS NETWORK_O,
                SUM(CASE WHEN receipt_mode = 'T' THEN total_received END) AS T,
                SUM(CASE WHEN receipt_Hdate BETWEEN @FromDate AND @ToDate AND bs_id > 1 THEN total_received END) AS BOOKING
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Sando2 AS (
            SELECT wh_id, SUM(Dr) - SUM(Cr) AS sando2
            FROM [Oblalin1].[dbo].[vCombinedLedgers]
            WHERE receipt_mode = 'C'
            GROUP BY wh_id
        ),
        Guard AS (
            SELECT wh_id, SUM(total_received) AS guard
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND postal_code = 1 AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        )
        SELECT wh.wh_name, 
            ISNULL(rcpt.cash_amt, 0) AS cash_amt, 
            ISNULL(rfund.rf_amt, 0) AS rf_amt, 
            ISNULL(rcpt.cash_amt, 0) - ISNULL(rfund.rf_amt, 0) AS safy,
            ISNULL(exp.totalExp, 0) AS totalExp,
            ISNULL(bank.bank, 0) AS bank,
            ISNULL(ReceiptModes.CASH, 0) AS CASH,
            ISNULL(ReceiptModes.NETWORK, 0) AS NETWORK,
            ISNULL(ReceiptModes.NETWORK_O, 0) AS NETWORK_O,
            ISNULL(ReceiptModes.T, 0) AS T,
            ISNULL(ReceiptModes.BOOKING, 0) AS BOOKING,
            ISNULL(sando2.sando2, 0) AS sando2,
            ISNULL(Guard.guard, 0) AS guard
        FROM [Oblalin1].dbo.[vCombinedConfig] AS wh
        LEFT OUTER JOIN Receipts AS rcpt ON wh.wh_id = rcpt.wh_id
        LEFT OUTER JOIN Refunds AS rfund ON rfund.wh_id = wh.wh_id
        LEFT OUTER JOIN Expenses AS exp ON exp.wh_id = wh.wh_id
        LEFT OUTER JOIN Bank ON bank.wh_id = wh.wh_id
        LEFT OUTER JOIN ReceiptModes ON ReceiptModes.wh_id = wh.wh_id
        LEFT OUTER JOIN Sando2 ON wh.wh_id = sando2.wh_id
        LEFT OUTER JOIN Guard ON guard.wh_id = wh.wh_id
        WHERE city_id = @CityId
        ORDER BY wh.wh_delivery ASC"

        Dim selectCMD As New SqlCommand(query, Conn)
        ' .Date strips the time that Date.Now put into the editors, so each bound is midnight of
        ' the chosen day.
        selectCMD.Parameters.AddWithValue("@FromDate", Convert.ToDateTime(FromDate_DTP.EditValue).Date)
        selectCMD.Parameters.AddWithValue("@ToDate", Convert.ToDateTime(ToDate_DTP.EditValue).Date)
        ' Convert.ToInt32 throws when EditValue cannot be converted. The exception leaves this
        ' method, which has no Try of its own.
        selectCMD.Parameters.AddWithValue("@CityId", Convert.ToInt32(SearchLookUpEdit1.EditValue))

        Adapter.SelectCommand = selectCMD
        ' Clear removes only rows. Tables.Clear also drops the table definitions, so Fill rebuilds
        ' "Bookings" with exactly this query's columns. Without it, a city_id column left by
        ' Get_Bookings_AllBranches would stay in the table, empty.
        ds.Clear()
        ds.Tables.Clear() ' Ensure previous tables are cleared
        Adapter.Fill(ds, "Bookings")

        GridControl1.DataSource = ds.Tables("Bookings")

    End Sub
    ''' <summary>
    ''' Runs the same CTE batch with no server-side city filter and adds wh.city_id to the output.
    ''' The selected city is then applied on the client.
    ''' </summary>
    Public Sub Get_Bookings_AllBranches()
        If Conn.State <> ConnectionState.Open Then
            Conn.Open()
        End If
        Dim query As String = "
        WITH Receipts AS (
            SELECT wh_id, SUM(total_received) AS cash_amt
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND receipt_type IN ('R', 'O', 'I') AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Refunds AS (
            SELECT wh_id, SUM(total_received) AS rf_amt
            FROM [Oblalin1].[dbo].[vCombinedRefunds]
            WHERE receipt_type IN ('F', 'I') AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Expenses AS (
            SELECT wh_id, SUM(exp_amt) AS totalExp
            FROM [Oblalin1].[dbo].[vCombinedexpense]
            WHERE expcat_id NOT IN (712, 713, 714, 715) AND exp_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Bank AS (
            SELECT wh_id, SUM(exp_amt) AS bank
            FROM [Oblalin1].[dbo].[vCombinedexpense]
            WHERE expcat_id IN (712, 713, 714, 715) AND exp_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        ReceiptModes AS (
            SELECT wh_id,
                SUM(CASE WHEN receipt_mode = 'C' THEN total_received END) AS CASH,
                SUM(CASE WHEN receipt_mode IN ('N', 'O', 'T') AND Receipt_Mode = 'N' THEN total_received END) AS NETWORK,
                SUM(CASE WHEN receipt_mode = 'O' THEN total_received END) AS NETWORK_O,
                SUM(CASE WHEN receipt_mode = 'T' THEN total_received END) AS T,
                SUM(CASE WHEN receipt_Hdate BETWEEN @FromDate AND @ToDate AND bs_id > 1 THEN total_received END) AS BOOKING
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Sando2 AS (
            SELECT wh_id, SUM(Dr) - SUM(Cr) AS sando2
            FROM [Oblalin1].[dbo].[vCombinedLedgers]
            WHERE receipt_mode = 'C'
            GROUP BY wh_id
        ),
        Guard AS (
            SELECT wh_id, SUM(total_received) AS guard
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND postal_code = 1 AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        )
        SELECT wh.wh_name, wh.city_id, 
            ISNULL(rcpt.cash_amt, 0) AS cash_amt, 
            ISNULL(rfund.rf_amt, 0) AS rf_amt, 
            ISNULL(rcpt.cash_amt, 0) - ISNULL(rfund.rf_amt, 0) AS safy,
            ISNULL(exp.totalExp, 0) AS totalExp,
            ISNULL(bank.bank, 0) AS bank,
            ISNULL(ReceiptModes.CASH, 0) AS CASH,
            ISNULL(ReceiptModes.NETWORK, 0) AS NETWORK,
            ISNULL(ReceiptModes.NETWORK_O, 0) AS NETWORK_O,
            ISNULL(ReceiptModes.T, 0) AS T,
            ISNULL(ReceiptModes.BOOKING, 0) AS BOOKING,
            ISNULL(sando2.sando2, 0) AS sando2,
            ISNULL(Guard.guard, 0) AS guard
        FROM [Oblalin1].dbo.[vCombinedConfig] AS wh
        LEFT OUTER JOIN Receipts AS rcpt ON wh.wh_id = rcpt.wh_id
        LEFT OUTER JOIN Refunds AS rfund ON rfund.wh_id = wh.wh_id
        LEFT OUTER JOIN Expenses AS exp ON exp.wh_id = wh.wh_id
        LEFT OUTER JOIN Bank ON bank.wh_id = wh.wh_id
        LEFT OUTER JOIN ReceiptModes ON ReceiptModes.wh_id = wh.wh_id
        LEFT OUTER JOIN Sando2 ON wh.wh_id = sando2.wh_id
        LEFT OUTER JOIN Guard ON guard.wh_id = wh.wh_id
        ORDER BY wh.wh_delivery ASC"

        Dim selectCMD As New SqlCommand(query, Conn)
        selectCMD.Parameters.AddWithValue("@FromDate", Convert.ToDateTime(FromDate_DTP.EditValue).Date)
        selectCMD.Parameters.AddWithValue("@ToDate", Convert.ToDateTime(ToDate_DTP.EditValue).Date)

        Adapter.SelectCommand = selectCMD
        ' Only rows are cleared here. An existing "Bookings" schema is kept, and Fill adds any of
        ' this query's columns that are missing from it.
        ds.Clear()
        Adapter.Fill(ds, "Bookings")

        Dim cityId As Integer = Convert.ToInt32(SearchLookUpEdit1.EditValue)
        Dim dataView As New DataView(ds.Tables("Bookings"))
        ' The filter is built as text, so city 5 gives "city_id = 5". A city of 0 matches no rows.
        dataView.RowFilter = String.Format("city_id = {0}", cityId)
        ' ToTable copies the matching rows into a new table. The grid therefore shows a snapshot
        ' that does not change when ds is refilled.
        GridControl1.DataSource = dataView.ToTable()
    End Sub
    ''' <summary>
    ''' Same CTE batch as Get_Bookings, but with an optional city filter: a selected city of 0
    ''' returns every branch. The unqualified city_id resolves to vCombinedConfig, because none of
    ''' the CTEs outputs a column with that name.
    ''' </summary>
    Sub LoadAndDisplayData()
        If Conn.State <> ConnectionState.Open Then
            Conn.Open()
        End If

        Dim query As String = "
        WITH Receipts AS (
            SELECT wh_id, SUM(total_received) AS cash_amt
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND receipt_type IN ('R', 'O', 'I') AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Refunds AS (
            SELECT wh_id, SUM(total_received) AS rf_amt
            FROM [Oblalin1].[dbo].[vCombinedRefunds]
            WHERE receipt_type IN ('F', 'I') AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Expenses AS (
            SELECT wh_id, SUM(exp_amt) AS totalExp
            FROM [Oblalin1].[dbo].[vCombinedexpense]
            WHERE expcat_id NOT IN (712, 713, 714, 715) AND exp_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Bank AS (
            SELECT wh_id, SUM(exp_amt) AS bank
            FROM [Oblalin1].[dbo].[vCombinedexpense]
            WHERE expcat_id IN (712, 713, 714, 715) AND exp_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        ReceiptModes AS (
            SELECT wh_id,
                SUM(CASE WHEN receipt_mode = 'C' THEN total_received END) AS CASH,
                SUM(CASE WHEN receipt_mode IN ('N', 'O', 'T') AND Receipt_Mode = 'N' THEN total_received END) AS NETWORK,
                SUM(CASE WHEN receipt_mode = 'O' THEN total_received END) AS NETWORK_O,
                SUM(CASE WHEN receipt_mode = 'T' THEN total_received END) AS T,
                SUM(CASE WHEN receipt_Hdate BETWEEN @FromDate AND @ToDate AND bs_id > 1 THEN total_received END) AS BOOKING
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        ),
        Sando2 AS (
            SELECT wh_id, SUM(Dr) - SUM(Cr) AS sando2
            FROM [Oblalin1].[dbo].[vCombinedLedgers]
            WHERE receipt_mode = 'C'
            GROUP BY wh_id
        ),
        Guard AS (
            SELECT wh_id, SUM(total_received) AS guard
            FROM [Oblalin1].[dbo].[vCombinedReceipts]
            WHERE checked1 = 0 AND postal_code = 1 AND receipt_date BETWEEN @FromDate AND @ToDate
            GROUP BY wh_id
        )
        SELECT wh.wh_name, 
            ISNULL(rcpt.cash_amt, 0) AS cash_amt, 
            ISNULL(rfund.rf_amt, 0) AS rf_amt, 
            ISNULL(rcpt.cash_amt, 0) - ISNULL(rfund.rf_amt, 0) AS safy,
            ISNULL(exp.totalExp, 0) AS totalExp,
            ISNULL(bank.bank, 0) AS bank,
            ISNULL(ReceiptModes.CASH, 0) AS CASH,
            ISNULL(ReceiptModes.NETWORK, 0) AS NETWORK,
            ISNULL(ReceiptModes.NETWORK_O, 0) AS NETWORK_O,
            ISNULL(ReceiptModes.T, 0) AS T,
            ISNULL(ReceiptModes.BOOKING, 0) AS BOOKING,
            ISNULL(sando2.sando2, 0) AS sando2,
            ISNULL(Guard.guard, 0) AS guard
        FROM [Oblalin1].dbo.[vCombinedConfig] AS wh
        LEFT OUTER JOIN Receipts AS rcpt ON wh.wh_id = rcpt.wh_id
        LEFT OUTER JOIN Refunds AS rfund ON rfund.wh_id = wh.wh_id
        LEFT OUTER JOIN Expenses AS exp ON exp.wh_id = wh.wh_id
        LEFT OUTER JOIN Bank ON bank.wh_id = wh.wh_id
        LEFT OUTER JOIN ReceiptModes ON ReceiptModes.wh_id = wh.wh_id
        LEFT OUTER JOIN Sando2 ON wh.wh_id = sando2.wh_id
        LEFT OUTER JOIN Guard ON guard.wh_id = wh.wh_id"

        ' The WHERE clause must come before the ORDER BY that is appended next, so these two
        ' appends must stay in this order.
        If Convert.ToInt32(SearchLookUpEdit1.EditValue) <> 0 Then
            query += " WHERE city_id = @CityId"
        End If

        ' The leading space is required, because the query text ends directly after "wh.wh_id"
        ' with no trailing whitespace.
        query += " ORDER BY wh.wh_delivery ASC"
        Dim selectCMD As New SqlCommand(query, Conn)
        ' Dates are sent as date values, which drops the time of day that Date.Now put in the
        ' editors. BETWEEN includes both bounds.
        selectCMD.Parameters.AddWithValue("@FromDate", Convert.ToDateTime(FromDate_DTP.EditValue).Date)
        selectCMD.Parameters.AddWithValue("@ToDate", Convert.ToDateTime(ToDate_DTP.EditValue).Date)
        ' This repeats the check at the WHERE append. @CityId must be added whenever the
        ' placeholder is in the SQL, or the server rejects the undeclared variable.
        If Convert.ToInt32(SearchLookUpEdit1.EditValue) <> 0 Then

            selectCMD.Parameters.AddWithValue("@CityId", Convert.ToInt32(SearchLookUpEdit1.EditValue))
        End If
        Adapter.SelectCommand = selectCMD
        ' Only the rows are cleared. If Get_Bookings_AllBranches ran earlier, its city_id column
        ' stays in the table and is left empty after this fill.
        ds.Clear()
        Adapter.Fill(ds, "Bookings")

        GridControl1.DataSource = ds.Tables("Bookings")
    End Sub

    ''' <summary>
    ''' The shared wait form on MainForm stays visible while LoadAndDisplayData runs its query on
    ''' this thread.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try

            MainForm.SplashScreenManager2.ShowWaitForm()

            LoadAndDisplayData()



            ' Reached only when the load succeeds. On failure, the Catch below closes the wait
            ' form.
            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            ' Any error from the load is shown to the user here. The wait form is closed only if it is
            ' still showing, so this does not fail when it is already closed.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Exports in two stages. The grid writes the .xlsx file, and then an Excel instance opens that
    ''' file to auto-fit its columns and save it again.
    ''' </summary>
    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click

        Try
            ' The filter only offers .xlsx. A name the user types can still end differently, which
            ' is why the name is checked again below.
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"

            ' ShowDialog returns a DialogResult, and vbOK has the same value as DialogResult.OK.
            ' An empty file name is rejected as well.
            If (SaveFileDialog1.ShowDialog()) = vbOK And SaveFileDialog1.FileName <> vbNullString Then


                ' Only names ending in ".xlsx", in any letter case, are exported.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim newFile As String = SaveFileDialog1.FileName.ToString()

                    ' The grid writes what it currently shows, including its footer summaries.
                    GridControl1.ExportToXlsx(newFile)

                    ' Starts a new Excel process through COM interop, so Excel must be installed
                    ' on the machine.
                    Dim appxl As New Excel.Application
                    Try
                        Dim bookxl As Excel.Workbook = appxl.Workbooks.Open(newFile)

                        ' This relies on the export naming its sheet "Sheet". Any other name throws
                        ' here, and the Catch then skips the save and the message and shows the error.
                        Dim Sheetxl As Excel.Worksheet = bookxl.Sheets.Item("Sheet")

                        ' XFD is the last column of an xlsx sheet, so this range covers every
                        ' column, and AutoFit resizes them all.
                        Sheetxl.Range("A1:XFD1").EntireColumn.AutoFit()

                        bookxl.Save()
                        bookxl.Close()
                    Finally
                        ' DisplayAlerts is turned off before Quit so that Excel shows no prompt.
                        ' The Finally block makes Excel quit even when opening, fitting or saving
                        ' fails.
                        appxl.DisplayAlerts = False
                        appxl.Quit()
                    End Try

                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & vbNewLine + SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If

                ' Resets the name so the next dialog opens empty. This also runs when the
                ' extension check failed and nothing was written.
                SaveFileDialog1.FileName = Nothing


            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
