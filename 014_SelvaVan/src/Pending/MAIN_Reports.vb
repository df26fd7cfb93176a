''' <summary>
''' Placeholder for MAIN_Reports while its own files stay out of the build (see SelvaVan.vbproj:
''' they wait for pieces missing from the first commit). It exists so that MainForm compiles and
''' opens an empty window; it is deleted when MAIN_Reports's own files come back into the build.
''' </summary>
Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        Text = "MAIN_Reports"
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
