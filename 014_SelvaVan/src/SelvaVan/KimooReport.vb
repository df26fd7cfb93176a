' Declares KimooReport, whose constructor only calls InitializeComponent.
Namespace SelvaVan
Public Class KimooReport

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
