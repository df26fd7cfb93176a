''' <summary>
''' Expenses of the period for the categories picked on ExpenseForm_RPT: the columns of rptExpense.
''' </summary>
Public Class XtraReport1
    Inherits rptExpense
End Class
