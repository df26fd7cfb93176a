''' <summary>
''' Placeholder for Fensatro_Mojam3Form while its own files stay out of the build (see SelvaVan.vbproj:
''' they wait for pieces missing from the first commit). It exists so that MainForm compiles and
''' opens an empty window; it is deleted when Fensatro_Mojam3Form's own files come back into the build.
''' </summary>
Public Class Fensatro_Mojam3Form
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        Text = "Fensatro_Mojam3Form"
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
