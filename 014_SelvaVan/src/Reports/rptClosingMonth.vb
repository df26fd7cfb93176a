''' <summary>
''' The month's closing: per day the receipts, refunds, cash, network and bank figures, with the
''' balance carried in (pOpeningBal), the first deposit (ParamFirstIda3) and the closing cash
''' (ParamFinalResult). Called by MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptClosingMonth
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقفيل الشهر")
        AddBranchAndPeriod()
        AddParameter("pOpeningBal", "الرصيد الافتتاحي", GetType(Decimal), AmountFormat)
        AddParameter("ParamFirstIda3", "الإيداع", GetType(Decimal), AmountFormat)
        AddColumn("Receipt_Date", "التاريخ", DateFormat)
        AddClosingColumns()
        AddFooterParameter("ParamFinalResult", "النقدية في نهاية الفترة", GetType(Decimal), AmountFormat)
    End Sub
End Class
