''' <summary>
''' The report preview window: its caller puts a built report in DocumentViewer1, sets the title
''' and shows it (HQ daily report, targets, a guest's payments, invoice and contract, Shomoos list).
''' Written from those callers; it was missing at the first commit.
''' </summary>
Public Class Sub_Reports
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer

    Public Sub New()
        DocumentViewer1 = New DevExpress.XtraPrinting.Preview.DocumentViewer With {.Dock = DockStyle.Fill, .Name = "DocumentViewer1"}
        Controls.Add(DocumentViewer1)
        ClientSize = New Size(1000, 700)
        RightToLeft = RightToLeft.Yes
        RightToLeftLayout = True
        StartPosition = FormStartPosition.CenterScreen
        WindowState = FormWindowState.Maximized
    End Sub
End Class
