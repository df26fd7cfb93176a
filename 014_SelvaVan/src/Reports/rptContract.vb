''' <summary>
''' A booking's rental contract (one row of h_bookingContractView) with what the caller adds: first
''' paid date, end date, amount paid.
''' </summary>
Public Class rptContract
    Inherits ListReport

    Public Sub New()
        MyBase.New("عقد إيجار")
        AddVoucherHeader()
        AddParameter("ParameterCh_name", "المستأجر", GetType(String))
        AddParameter("ParameterA_name", "الشقة", GetType(String))
        AddParameter("ParamFirstDate", "تاريخ أول سند", GetType(String))
        AddParameter("ParameterGFromDate", "من", GetType(String))
        AddParameter("ParameterToDate", "إلى", GetType(String))
        AddParameter("ParameterTotal_received", "المدفوع", GetType(Decimal), AmountFormat)
        AddField("b_no", "رقم العقد")
        AddField("b_date", "تاريخ العقد", DateFormat)
        AddField("ch_name", "المستأجر")
        AddField("n_name_ar", "الجنسية")
        AddField("ch_idserial_id", "رقم الهوية")
        AddField("ch_mobileno", "الجوال")
        AddField("a_name", "الشقة")
        AddField("atype_name", "النوع")
        AddField("fromdate", "من", DateFormat)
        AddField("todate", "إلى", DateFormat)
        AddField("days", "المدة", AmountFormat)
        AddField("rentalamount", "الإيجار", AmountFormat)
        AddField("totalwithtax", "الإجمالي مع الضريبة", AmountFormat)
    End Sub
End Class
