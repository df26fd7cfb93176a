''' <summary>
''' The month's target per branch: net receipts, refunds, target and its bounds. Called by
''' TargetForm_Hesab and frm_targetHR.
''' </summary>
Public Class rptTarget
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير المستهدف")
        AddParameter("ParamWhName", "الفرع", GetType(String))
        AddParameter("ParamFrom_Date", "من", GetType(Date), DateFormat)
        AddParameter("ParamTo_Date", "إلى", GetType(Date), DateFormat)
        AddColumn("wh_name", "الفرع")
        AddColumn("TargetNum", "المستهدف", AmountFormat, True)
        AddColumn("MinPer", "الحد الأدنى")
        AddColumn("Maxper", "الحد الأعلى")
        AddColumn("cash_amt", "المحقق", AmountFormat, True)
        AddColumn("rf_amt", "المسترد", AmountFormat, True)
    End Sub
End Class
