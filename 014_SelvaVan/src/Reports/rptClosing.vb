''' <summary>
''' A shop's closing for the period (Main_Reports_shops): the columns of rptClosingMonth for one
''' shop.
''' </summary>
Public Class rptClosing
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقفيل الفترة")
        AddBranchAndPeriod()
        AddParameter("ParamFloorName", "المحل", GetType(String))
        AddParameter("ParamFirstIda3", "الإيداع", GetType(Decimal), AmountFormat)
        AddColumn("Receipt_Date", "التاريخ", DateFormat)
        AddClosingColumns()
    End Sub
End Class
