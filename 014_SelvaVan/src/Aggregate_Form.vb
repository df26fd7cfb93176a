' Fills a dashboard form with money totals when it loads, using the shared connection Conn. The
' load handler checks the network and opens Conn if needed. It then shows MainForm's wait form and
' runs three queries in turn: a month-to-date aggregate, a cash ledger balance and a same-day
' aggregate. Each query is read through its own SqlDataReader, which is closed before the next
' query runs. Each result row is written into tile captions, with NULL sums shown as 0. A tile
' click closes this form and shows MainForm as a dialog.
Imports System.Data.SqlClient
Imports System.Globalization
Imports DevExpress.XtraEditors

Public Class Aggregate_Form
    ''' <summary>
    ''' Figures are computed only here, so they reflect the moment the form loaded; nothing in this
    ''' class refreshes them while it stays open.
    ''' </summary>
    Private Sub Aggregate_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '------------------------------
        CheckNetConnection_Public()

        '-------------------------------

        If Conn.State = ConnectionState.Open Then
        Else
            ' Opens only when the connection is not already open, because calling Open on an open
            ' SqlConnection throws; the connection is left open afterwards for the rest of the
            ' code that shares Conn.
            Conn.Open()
        End If
        '-----------------------------

        MainForm.SplashScreenManager2.ShowWaitForm()
        ' The Try has no Catch: a failing query or parse still closes the wait form in Finally,
        ' but the exception then propagates out of the handler.
        Try
        Me.Text = gWH_Name.ToString
        Dim Arabic As New CultureInfo("ar-EG")
        ' Appends to the designer text rather than replacing it, e.g. 05/14 on 14 May; the slash
        ' in a custom format becomes the current culture's date separator because no culture is
        ' passed.
        LabelControl1.Text += Date.Today.ToString("MM/dd")
        ' ar-EG formats with the Gregorian calendar, so this names the Gregorian month, as the
        ' queries bound the Gregorian month of the server clock.
        Dim monthName As String = Date.Today.ToString("MMMM", Arabic)
        ' Prepends the month in parentheses and a space to the label's existing text, so repeated
        ' loads of the same instance would prepend it again.
        LabelControl2.Text = "(" & monthName & ")" + Space(1) + LabelControl2.Text



        '------------------ اجمالى الايراد  
        Dim cmdE As SqlCommand = New SqlCommand("
 select 
 sum(TotalRec) AS TotalRec
, sum(Totalref) AS Totalref
, sum(NETWORK) AS NETWORK
, sum(BANK) AS BANK
, sum(FAWATEER) AS FAWATEER
, sum(WITHOUT_INS) AS WITHOUT_INS
, sum(Shabka_men_Emara) AS Shabka_men_Emara
, sum(Cash) AS Cash
, sum(OGOZAT_MADFO3A) AS OGOZAT_MADFO3A
, sum(TA7WEEL_BANK) AS TA7WEEL_BANK
, sum(WITHOUT_REF) AS WITHOUT_REF, sum(TotalRec-Totalref) as safi
from 
(
SELECT Receipt_Date, total_received As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK,0 AS FAWATEER , 0 AS WITHOUT_INS, 0 AS Shabka_men_Emara, 0 AS OGOZAT_MADFO3A, 0 AS TA7WEEL_BANK , 0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and receipt_type in ('R', 'O', 'I') AND checked1=0 AND Receipt_Date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, total_received AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds WHERE Receipt_Date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate())) AND b_id > 0 
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  total_received AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N', 'O', 'T') AND checked1=0 AND Receipt_Date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , total_received AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N') AND checked1=0 AND Receipt_Date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, total_received AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('C') AND checked1=0 AND Receipt_Date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A, total_received AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('T')  AND checked1=0 AND Receipt_Date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara,total_received AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('O') AND checked1=0 AND Receipt_Date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,exp_amt AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id in ('712', '713', '714', '715') AND exp_date>= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND exp_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,exp_amt AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id NOT in ('712', '713', '714', '715') AND exp_date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND exp_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, total_received-Vat_Amount-LodgingTaxAmount AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where  receipt_type in ('R', 'O')  AND checked1=0 AND receipt_date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, total_received-Vat_Amount-LodgingTaxAmount AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds 
where  receipt_type in ('F') AND receipt_date >= DATEFROMPARTS(YEAR(getdate()), MONTH(getdate()), 1) AND receipt_date < DATEADD(DAY, 1, EOMONTH(getdate()))
) AS a", Conn)
        ' Each branch of the query above yields a row of zeros except one column, so the outer
        ' SUMs give per-category totals in the order TotalRec(0), Totalref(1), NETWORK(2),
        ' BANK(3), FAWATEER(4), WITHOUT_INS(5) through safi(11), the indexes read below. Dates are
        ' bounded half-open from the first of the server's current month up to the first of the
        ' next, e.g. on 15 March from 1 March inclusive to 1 April exclusive, so times on the last
        ' day still count.
        Dim dtrE As SqlDataReader = cmdE.ExecuteReader
        ' An aggregate without GROUP BY returns one row even when nothing matches, with every SUM
        ' NULL, so Read normally succeeds and the IsDBNull checks are what produce the zero tiles.
        If dtrE.Read() Then
            '-------------------
            If Convert.IsDBNull(dtrE.GetValue(11)) Then
                ' The zero case omits the line break and SAR suffix, so an empty tile shows a bare
                ' 0.
                TileItem10.Text = "0"
            Else
                TileItem10.Text = Decimal.Parse(dtrE.GetValue(11)).ToString("N0") + vbCrLf + "SAR" ' net
            End If
            '-------------------
            If Convert.IsDBNull(dtrE.GetValue(3)) Then
                TileItem11.Text = "0"
            Else
                ' Index 3 is BANK, which here sums exp_amt from h_expense rows in the four listed
                ' expcat_id values, not receipts.
                TileItem11.Text = Decimal.Parse(dtrE.GetValue(3)).ToString("N0") + vbCrLf + "SAR" ' BANK
            End If
            '-------------------
            If Convert.IsDBNull(dtrE.GetValue(4)) Then
                TileItem12.Text = "0"
            Else
                ' Index 4 is FAWATEER, the expense sum over expcat_id values outside that list;
                ' rows with a NULL expcat_id fall into neither BANK nor FAWATEER.
                TileItem12.Text = Decimal.Parse(dtrE.GetValue(4)).ToString("N0") + vbCrLf + "SAR" ' FAWATEER
            End If
            '-------------------
            If Convert.IsDBNull(dtrE.GetValue(2)) Then
                TileItem13.Text = "0"
            Else
                ' Index 2 is NETWORK, receipts with Receipt_Mode N, O or T, so it overlaps the
                ' Shabka_men_Emara, TA7WEEL_BANK and OGOZAT_MADFO3A columns, none of which this
                ' form reads.
                TileItem13.Text = Decimal.Parse(dtrE.GetValue(2)).ToString("N0") + vbCrLf + "SAR" '  'Network
            End If

            '-------------------
            If Convert.IsDBNull(dtrE.GetValue(5)) Then
                TileItem16.Text = "0"
            Else
                ' Index 5 is WITHOUT_INS: R or O receipts less Vat_Amount and LodgingTaxAmount,
                ' e.g. 1150 received with 150 VAT and 0 lodging tax adds 1000; a NULL tax makes
                ' that row NULL, which SUM skips, and this branch has no b_id filter.
                TileItem16.Text = Decimal.Parse(dtrE.GetValue(5)).ToString("N0") + vbCrLf + "SAR" '  '  WITHOUT_INS
            End If
        End If
        ' Must be closed before the next ExecuteReader, since a SqlConnection allows only one open
        ' reader at a time unless multiple active result sets are enabled.
        dtrE.Close()
        '------------------------------------
        Dim cmdc As SqlCommand = New SqlCommand("Select sum(Dr) - sum(Cr) as 'المبلغ' from ledgerview where receipt_mode = 'C' ", Conn)
        ' No date filter here, so this is a running balance of Dr minus Cr over every ledgerview
        ' row with receipt_mode C, not a monthly figure.
        Dim dtrc As SqlDataReader = cmdc.ExecuteReader
        If dtrc.Read() Then
            '-------------------
            If Convert.IsDBNull(dtrc.GetValue(0)) Then
                TileItem14.Text = "0"
            Else
                TileItem14.Text = Decimal.Parse(dtrc.GetValue(0)).ToString("N0") + vbCrLf + "SAR" ' cash balance
            End If
        End If

        ' Closed for the same one-reader reason before cmdT runs on Conn.
        dtrc.Close()
        '--------------------------------------------------------------------------------------------------
        Dim cmdT As SqlCommand = New SqlCommand("
 select 
 sum(TotalRec) AS TotalRec
, sum(Totalref) AS Totalref
, sum(NETWORK) AS NETWORK
, sum(BANK) AS BANK
, sum(FAWATEER) AS FAWATEER
, sum(WITHOUT_INS) AS WITHOUT_INS
, sum(Shabka_men_Emara) AS Shabka_men_Emara
, sum(Cash) AS Cash
, sum(OGOZAT_MADFO3A) AS OGOZAT_MADFO3A
, sum(TA7WEEL_BANK) AS TA7WEEL_BANK
, sum(WITHOUT_REF) AS WITHOUT_REF, sum(TotalRec-Totalref) as safi
from 
(
SELECT Receipt_Date, total_received As TotalRec, 0 AS Totalref, 0 AS NETWORK,0 AS BANK,0 AS FAWATEER , 0 AS WITHOUT_INS, 0 AS Shabka_men_Emara, 0 AS OGOZAT_MADFO3A, 0 AS TA7WEEL_BANK , 0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and receipt_type in ('R', 'O', 'I') AND checked1=0 AND receipt_date= cast(getdate() as date)
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, total_received AS Totalref, 0 AS NETWORK,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds WHERE receipt_date= cast(getdate() as date) AND b_id > 0 
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  total_received AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N', 'O', 'T') AND checked1=0 AND receipt_date= cast(getdate() as date)
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , total_received AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('N') AND checked1=0 AND receipt_date= cast(getdate() as date)
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, total_received AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('C') AND checked1=0 AND receipt_date= cast(getdate() as date)
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A, total_received AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('T')  AND checked1=0 AND receipt_date= cast(getdate() as date)
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref,  0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara,total_received AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where b_id > 0 and Receipt_Mode in ('O') AND checked1=0 AND receipt_date= cast(getdate() as date)
UNION ALL
SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,exp_amt AS BANK ,0 AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id in ('712', '713', '714', '715') AND exp_date= cast(getdate() as date)
UNION ALL
SELECT exp_date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,exp_amt AS FAWATEER , 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_expense 
where  expcat_id NOT in ('712', '713', '714', '715') AND exp_date= cast(getdate() as date)
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, total_received-Vat_Amount-LodgingTaxAmount AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK ,0 AS  WITHOUT_REF, 0 AS Cash
FROM h_receipts 
where  receipt_type in ('R', 'O')  AND checked1=0 AND receipt_date= cast(getdate() as date)
UNION ALL
SELECT Receipt_Date, 0 As TotalRec, 0 AS Totalref ,0 AS NETWORK ,0 AS BANK ,0 AS FAWATEER, 0 AS WITHOUT_INS , 0 AS Shabka_men_Emara , 0 AS OGOZAT_MADFO3A , 0 AS TA7WEEL_BANK, total_received-Vat_Amount-LodgingTaxAmount AS  WITHOUT_REF, 0 AS Cash
FROM h_refunds 
where  receipt_type in ('F') AND receipt_date= cast(getdate() as date)
) AS a", Conn)
        ' cmdT repeats the monthly query's branches and column order, so the same indexes apply,
        ' but each branch keeps only rows whose date equals the server's current date; a change to
        ' one query's column list needs the same change in the other and in the index reads.
        Dim dtrT As SqlDataReader = cmdT.ExecuteReader
        If dtrT.Read() Then
            '-------------------
            If Convert.IsDBNull(dtrT.GetValue(11)) Then
                TileItem5.Text = "0"
            Else
                ' Index 11 again: today's qualifying receipts minus today's refunds.
                TileItem5.Text = Decimal.Parse(dtrT.GetValue(11)).ToString("N0") + vbCrLf + "SAR" ' net
            End If

            '------------------------
            If Convert.IsDBNull(dtrT.GetValue(4)) Then
                TileItem4.Text = "0"
            Else
                ' Index 4, today's expenses outside the four listed categories.
                TileItem4.Text = Decimal.Parse(dtrT.GetValue(4)).ToString("N0") + vbCrLf + "SAR" ' FAWATEER
            End If
            '----------------------
            If Convert.IsDBNull(dtrT.GetValue(3)) Then
                TileItem1.Text = "0"
            Else
                ' Index 3, today's expenses within the four listed categories.
                TileItem1.Text = Decimal.Parse(dtrT.GetValue(3)).ToString("N0") + vbCrLf + "SAR" 'إيداع
            End If
            '-------------------------
            If Convert.IsDBNull(dtrT.GetValue(2)) Then
                TileItem2.Text = "0"
            Else
                ' Index 2, today's receipts in modes N, O or T.
                TileItem2.Text = Decimal.Parse(dtrT.GetValue(2)).ToString("N0") + vbCrLf + "SAR" '  'Network
            End If

        End If
        dtrT.Close()
        Finally
        ' Runs whether or not a query failed, so the wait form shown before Try does not stay open
        ' after an error.
        MainForm.SplashScreenManager2.CloseWaitForm()
        End Try
    End Sub

    Private Sub TileItem15_ItemClick(sender As Object, e As TileItemEventArgs) Handles TileItem15.ItemClick
        CheckNetConnection_Public()

        ' Close is requested before ShowDialog, and ShowDialog then blocks this handler until
        ' MainForm is closed.
        Me.Close()
        MainForm.ShowDialog()
    End Sub
End Class
