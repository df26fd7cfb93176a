''' <summary>
''' Placeholder for Main_Reports_shops while its own files stay out of the build (see SelvaVan.vbproj:
''' they wait for pieces missing from the first commit). It exists so that MainForm compiles and
''' opens an empty window; it is deleted when Main_Reports_shops's own files come back into the build.
''' </summary>
Public Class Main_Reports_shops
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        Text = "Main_Reports_shops"
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
