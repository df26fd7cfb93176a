' Sets up the wait form's progress panel with fixed caption and description text, its own back
' color, and text kept on one line.
Imports DevExpress.Skins
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Partial Public Class MyWaitForm

    Public Sub New()
        InitializeComponent()
        Me.progressPanel1.Caption = "Please wait..."
        Me.progressPanel1.Description = "Sending request operation to Shomoos..."

        ' Set default colors without skin
        Me.progressPanel1.Appearance.Options.UseBackColor = True
        ' UseTextOptions must be on, or the NoWrap setting below is ignored.
        Me.progressPanel1.Appearance.Options.UseTextOptions = True
        Me.progressPanel1.Appearance.TextOptions.WordWrap = WordWrap.NoWrap

    End Sub

End Class
