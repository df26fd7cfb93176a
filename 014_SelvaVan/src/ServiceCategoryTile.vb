' A clickable tile for one service category: clicking its picture opens ServicesListForm filtered
' by ServiceCategoryId, and each service checked there is appended as a row to SeviceGrid. The
' caller must set both properties before the picture is clicked.
Imports System.Resources
Public Class ServiceCategoryTile

    Public Property ServiceCategoryId As Integer

    Public Property ServiceList As New List(Of Integer)

    Public Property SeviceGrid As DataGridView
    Dim _serviceCategoryName As String


    Public Property ServiceCategoryName() As String
        Get
            Return _serviceCategoryName
        End Get
        Set(ByVal value As String)
            _serviceCategoryName = value

            ' Keeps the visible caption in step with the stored name.
            Label1.Text = value
        End Set
    End Property

    Private Sub ServiceCategoryTile_Load(sender As Object, e As EventArgs) Handles Me.Load
        Label1.BackColor = Color.Transparent

    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

        ShowServices()
    End Sub

    Private Sub ShowServices()
        Using frm As New ServicesListForm()
            ' Only the "ar" setting switches the dialog to right-to-left layout.
            If gLang = "ar" Then
                frm.RightToLeft = RightToLeft.Yes
            Else
                frm.RightToLeft = RightToLeft.No
            End If
            frm.ScId = ServiceCategoryId
            frm.ShowDialog()
            ' Rows are added only when the dialog reports a selection; otherwise the grid is
            ' untouched.
            If frm.IsSelected Then
                Dim DGV As DataGridView = frm.DGV1

                ServiceList.Clear()

                For Each row As DataGridViewRow In DGV.Rows
                    If CBool(row.Cells("SelectColumn").Value) Then
                        ' Values follow the target grid's column order: id, True, name, 1, price.
                        SeviceGrid.Rows.Add(row.Cells("ServiceIdColumn").Value, True, row.Cells("ServiceColumn").Value, 1, row.Cells("PriceColumn").Value)
                    End If
                Next
            End If
        End Using
    End Sub


End Class
