' Shows one receipt, refund or service record as a colored tile whose labels mirror the values set
' through its properties. Setting Type picks the tile color, and the first characters of Type
' later decide which form a double-click opens, which report prints and which delete statement
' runs. ViewToken opens the record's edit form modally and, when that form reports a save, copies
' the edited values back through the same properties so the labels refresh. Removing the tile
' first asks for a reason, then changes the database, and drops the tile from its parent only when
' that succeeds.
Imports System.Data.SqlClient
Public Class TokenTile
    Dim MyRec As String = ""
    ''' <summary>
    ''' Used only when a receipt is canceled, to write a log entry.
    ''' </summary>
    Dim MyLog As New clsLogWatch
    Dim LogPreVal As String = ""
    Dim LogNewVal As String = ""

    ''' <summary>
    ''' Database key of the record: bound as R_id for receipts and refunds and as st_id for
    ''' services, and handed to the edit and report forms.
    ''' </summary>
    Public Property TokenId As Integer
    Dim _tokenNo As String
    ''' <summary>
    ''' Each display property stores its value and writes it to its own label in the setter, so the
    ''' label always matches the property.
    ''' </summary>
    Public Property TokenNo As String
        Get
            Return _tokenNo
        End Get
        Set(value As String)
            _tokenNo = value
            Label2.Text = value
        End Set
    End Property ' Read/Write property

    Dim _tokenFromDate As String
    Public Property TokenFromDate As String
        Get
            Return _tokenFromDate
        End Get
        Set(value As String)
            _tokenFromDate = value
            Label3.Text = value
        End Set
    End Property ' Read/Write property

    Dim _tokenToDate As String
    Public Property TokenToDate As String
        Get
            Return _tokenToDate
        End Get
        Set(value As String)
            _tokenToDate = value
            Label4.Text = value
        End Set
    End Property ' Read/Write property

    Dim _tokenAmount As Decimal
    Public Property TokenAmount As Decimal
        Get
            Return _tokenAmount
        End Get
        Set(value As Decimal)
            ' The amount is stored as given, with no rounding.
            _tokenAmount = value
            ' The Decimal becomes label text through the current culture's formatting.
            Label1.Text = value
        End Set
    End Property

    Dim _type As String

    Public Property Type() As String
        Get
            Return _type
        End Get
        Set(ByVal value As String)
            _type = value
            ' Only these three exact values change the color; any other value keeps the previous
            ' background.
            If value = "Receipt" Then
                BackColor = Color.FromArgb(192, 255, 192)
            ElseIf value = "Service" Then
                BackColor = Color.FromArgb(192, 192, 255)
            ElseIf value = "Refund" Then
                BackColor = Color.FromArgb(255, 192, 255)
            End If
        End Set
    End Property

    Private Sub RemovePictureBox_Click(sender As Object, e As EventArgs) Handles Remove_PIC.Click

        ' DeleteRecord returns False on an empty reason or a database error, so the tile stays in
        ' place in both cases.
        If DeleteRecord() = True Then
            Me.Parent.Controls.Remove(Me)
            ' Raised whenever this tile changes its record, here after a successful removal.
            My.Settings.isdone = True


        End If
    End Sub

    Private Sub PrintPictureBox_Click(sender As Object, e As EventArgs) Handles Print_PIC.Click
        Dim reportName As String
        Dim reportTitle As String
        ' Matches on the first six characters, so "Receipt" is caught by "Receip"; unmatched types
        ' print nothing.
        If Type.Substring(0, 6) = "Receip" Then
            reportName = "Receipt.rpt"
            reportTitle = "Receipt Report"

            ' Receipts go to a print-options dialog built from the id alone, not to ReportForm
            ' with a report file.
            Using rptForm As New frmPrintOptions(TokenId)
                rptForm.Text = reportTitle
                rptForm.ShowDialog()
            End Using
        ElseIf Type.Substring(0, 6) = "Refund" Then
            reportName = "arRefund.rpt"
            reportTitle = "Refund Report"
            Using rptForm As New ReportForm(reportName, TokenId)

                If MyRec <> "" Then
                    My.Settings.Myrec = MyRec


                End If

                rptForm.ShowDialog()
            End Using

        ElseIf Type.Substring(0, 6) = "Servic" Then

            reportName = "arService.rpt"
            reportTitle = "Service Report"
            Using rptForm As New ReportForm(reportName, TokenId)
                rptForm.Text = reportTitle
                rptForm.ShowDialog()
            End Using


        Else

            Exit Sub
        End If


    End Sub

    Private Sub TokenTile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Remove_PIC.Visible = False

    End Sub

    Private Sub Label1_DoubleClick(sender As Object, e As EventArgs)
        ViewToken()
    End Sub

    Private Sub Label2_DoubleClick(sender As Object, e As EventArgs)
        ViewToken()
    End Sub

    Private Sub Panel2_DoubleClick(sender As Object, e As EventArgs)
        ViewToken()
    End Sub

    Private Sub ViewToken()
        ' Picks the edit form by a three-character prefix, so "Receipt" matches "Rec", "Refund"
        ' matches "Ref" and "Service" matches "Ser".
        If Type.Substring(0, 3) = "Rec" Then
            Using receiptfrm As New ReceiptFRM

                ' The form is set to edit the existing record before it is shown; ShowDialog
                ' blocks until it closes.
                receiptfrm.ViewMode = "Edit"
                receiptfrm.ReceiptId = TokenId
                receiptfrm.ShowDialog()
                If receiptfrm.IsRecordSaved = True Then
                    ' Reassigning Type from the form's combo box also recolors the tile if the
                    ' type was changed there.
                    Type = receiptfrm.ReceiptType_CMB.Text.ToString
                    TokenId = receiptfrm.ReceiptId
                    TokenNo = receiptfrm.ReceiptNoTextBox.Text.ToString
                    ' Val reads only the leading number, so "12.5 SR" gives 12.5.
                    ' Text with no leading digits gives 0.
                    TokenAmount = Val(receiptfrm.txtinvoice_total.Text.ToString)
                    TokenFromDate = receiptfrm.FromDate_DTP.Text.ToString
                    TokenToDate = receiptfrm.ToDate_DTP.Text.ToString
                    My.Settings.isdone = True
                End If
            End Using
        ElseIf Type.Substring(0, 3) = "Ref" Then
            Using RFund As New NewRefundForm
                RFund.ViewMode = "Edit"
                RFund.ReceiptId = TokenId
                RFund.ShowDialog()
                If RFund.IsRecordSaved = True Then
                    Type = RFund.ReceiptType_CMB.Text.ToString
                    TokenId = RFund.ReceiptId
                    TokenNo = RFund.ReceiptNoTextBox.Text.ToString
                    TokenAmount = Val(RFund.txtinvoice_total.Text.ToString)
                    My.Settings.isdone = True
                End If
            End Using
        ElseIf Type.Substring(0, 3) = "Ser" Then
            Using servicefrm As New ServiceFRM

                servicefrm.ViewMode = "Edit"
                servicefrm.SpId = TokenId
                ' The save button is offered only when the global flag equals 1, so other sessions
                ' open the service read-only.
                If gFlag2 = 1 Then
                    servicefrm.Save_BTN.Visible = True
                Else
                    servicefrm.Save_BTN.Visible = False
                End If
                servicefrm.ShowDialog()
                If servicefrm.IsRecordSaved = True Then
                    TokenId = servicefrm.SpId
                    ' Val returns a number that is then stored as text, so "0012" shows as "12"
                    ' and text with no leading digits shows as "0".
                    TokenNo = Val(servicefrm.ServiceTransNoTextBox.Text.ToString)
                    TokenAmount = Val(servicefrm.NetPrice_TXT.Text.ToString)
                    My.Settings.isdone = True
                End If
            End Using
        End If


    End Sub

    Private Function DeleteRecord() As Boolean
        Dim reason As String
        ' InputBox returns an empty string both on Cancel and on empty input, and both abort the
        ' delete.
        reason = InputBox("يرجى كتابة سبب الحذف")
        If reason = "" Then
            ' Leaving here returns the Boolean default, False, so no database change is made.
            Exit Function

        End If
        Try
            Using cmd As New SqlCommand

                ' Runs on the shared connection, which must already be open; otherwise
                ' ExecuteNonQuery throws and the catch returns False.
                cmd.Connection = Conn
                Dim sSql As String
                If Type = "Receipt" Then
                    ' Receipts are not removed: the row is kept and marked with a cancel
                    ' timestamp, the reason and the user name.
                    sSql = "UPDATE h_receipts SET checked1=1, b_uploaded=0, h_receiptscanceldate=CURRENT_TIMESTAMP,  reason=@reason, username=@username  where R_id = @R_id"
                    cmd.Parameters.AddWithValue("@R_id", TokenId)
                    cmd.Parameters.AddWithValue("@reason", reason.ToString)
                    cmd.Parameters.AddWithValue("@username", My.Settings.UserName)
                    cmd.CommandText = sSql
                    cmd.ExecuteNonQuery()
                    Using rForm As New ReceiptFRM
                        ' Logs the cancellation with the receipt and room texts read from a new
                        ' ReceiptFRM instance.
                        MyLog.AddLogWatch(" السندات المحذوفة", " حذف سند", "سند رقم : " & rForm.ReceiptNoTextBox.Text.ToString & "غرفة رقم" & rForm.ApartmentNameTextBox.Text, My.Settings.ConfirmFName, My.Settings.ConfirmFName, 0)
                    End Using

                ElseIf Type = "Refund" Then

                    ' Refunds are deleted outright, and the reason is not stored.
                    sSql = "delete from h_refunds where R_id = @R_id"

                    cmd.Parameters.AddWithValue("@R_id", TokenId)
                    cmd.CommandText = sSql
                    cmd.ExecuteNonQuery()
                ElseIf Type = "Service" Then

                    ' A service is stored as a header row plus detail rows sharing st_id; both are
                    ' deleted, header first.
                    sSql = "delete from h_ServiceTrans where st_id = @st_id"
                    cmd.Parameters.AddWithValue("@st_id", TokenId)
                    cmd.CommandText = sSql
                    cmd.ExecuteNonQuery()
                    ' Clearing is needed because adding @st_id again would leave two parameters
                    ' with the same name on the command.
                    cmd.Parameters.Clear()
                    sSql = "delete from h_ServiceTrans_d where st_id = @st_id"
                    cmd.Parameters.AddWithValue("@st_id", TokenId)
                    cmd.CommandText = sSql
                    cmd.ExecuteNonQuery()

                End If

            End Using


        Catch ex As Exception
            ' Any failure from either statement is swallowed here; for services the header may
            ' already be gone when the detail delete fails.
            Return False
        End Try
        Return True
    End Function

#Region "Events"

    Private Sub Label3_DoubleClick(sender As Object, e As EventArgs) Handles Label3.DoubleClick
        ViewToken()

    End Sub

    Private Sub Label4_DoubleClick(sender As Object, e As EventArgs) Handles Label4.DoubleClick
        ViewToken()

    End Sub

    Private Sub Label2_DoubleClick_1(sender As Object, e As EventArgs) Handles Label2.DoubleClick
        ViewToken()

    End Sub

    Private Sub Label1_DoubleClick_1(sender As Object, e As EventArgs) Handles Label1.DoubleClick
        ViewToken()

    End Sub

    Private Sub Label2_MouseEnter(sender As Object, e As EventArgs) Handles Label2.MouseEnter
        ' Hovering over the number label moves keyboard focus to it.
        Label2.Focus()


    End Sub

#End Region



End Class
