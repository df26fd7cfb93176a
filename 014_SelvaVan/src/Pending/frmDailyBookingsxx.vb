''' <summary>
''' Placeholder for frmDailyBookingsxx, a form that MainForm opens but that is missing from the first commit.
''' It exists so that MainForm compiles and opens an empty window; the form itself is written
''' in issue 6, which replaces this file.
''' </summary>
Public Class frmDailyBookingsxx
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New()
        Text = "frmDailyBookingsxx"
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
