''' <summary>
''' Placeholder for Target_Form2, a form that MainForm opens but that is missing from the first commit.
''' It exists so that MainForm compiles and opens an empty window; the form itself is written
''' in issue 6, which replaces this file.
''' </summary>
Public Class Target_Form2
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        Text = "Target_Form2"
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
