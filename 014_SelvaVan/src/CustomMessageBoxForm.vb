''' <summary>
''' Shows a caller-supplied message and caption in a small dialog, with the label text coloured as
''' given. The label grows vertically to fit long text, and the single button closes the dialog.
''' </summary>
Public Class CustomMessageBoxForm
    Sub New(ByVal message As String, ByVal caption As String, ByVal resultColor As Color)
        InitializeComponent()
        lblMessage.Text = message
        lblMessage.ForeColor = resultColor
        Me.Text = caption
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Me.Close()
    End Sub

    Private Sub CustomMessageBoxForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblMessage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
    End Sub
End Class
