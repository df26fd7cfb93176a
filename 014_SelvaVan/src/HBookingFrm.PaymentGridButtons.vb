' Handles the row buttons of the booking form's payment grids. Three buttons print a receipt or a
' refund for the focused grid row, and one opens a refund edit form filled from the selected
' refund rows. Each print handler shows the shared wait form and reads the row's R_ID. It then
' loads total_received, turns it into words through NumToWord, fills a report from a database view
' filtered by that R_ID, and shows the report as a modal dialog in MAIN_Reports. All handlers use
' the shared Conn connection, and each print rewrites gNumToWord and gNumToWord2 before building
' its report. Each handler closes the wait form before it shows a message box or dialog.
Imports DevExpress.XtraEditors


Partial Public Class HBookingFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the company receipt for the focused row of grdReceipts. It works like
    ''' RepositoryItemButtonPrint, but it also loads the warehouse street address from Config and
    ''' passes it to rptRecCompany as four extra report parameters.
    ''' </summary>
    Private Sub RepositoryItemButtonPrintCompany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemButtonPrintCompany.Click

        ' The address fields start empty, so the report still gets text, not Nothing, when the
        ' Config lookup finds no row or fails.
        Dim gBuilding_Name As String = ""
        Dim gStreetName As String = ""
        Dim gCityName As String = ""
        Dim gPostalCode As String = ""

        Try
            MainForm.SplashScreenManager2.ShowWaitForm()

            ' Get the focused row's data
            Dim gCopies As Double = 0
            Dim focusedRowHandle As Integer
            focusedRowHandle = grdReceipts.FocusedRowHandle
            ' When the grid gives no value for R_ID, IdCol is Nothing, and the queries below send
            ' DBNull instead.
            Dim IdCol As Object = grdReceipts.GetRowCellValue(focusedRowHandle, grdReceipts.Columns("R_ID"))
            ' Any failure here is ignored and leaves gCopies at 0, so the words below then
            ' describe a zero amount rather than stopping the print.
            Try
                Dim str As String = "select receipt_no, total_received from h_receipts WHERE [R_ID]= @R_ID"
                Using cmd As New SqlClient.SqlCommand(str, Conn)
                    ' A DBNull parameter makes the comparison R_ID = NULL, which matches no row,
                    ' so gCopies stays 0.
                    cmd.Parameters.AddWithValue("@R_ID", If(IdCol, DBNull.Value))
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        ' Only the first row of the result is read; the receipt number is selected
                        ' but not used.
                        dr.Read()
                        If dr.HasRows Then
                            ' gCopies is a Double, so the full amount and its fraction are kept.
                            gCopies = Val(Convert.ToString(dr("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try

            ' Both calls convert the same amount. For example, a stored 1250.5 becomes the Double
            ' 1250.5, and the first and second results feed ParamWordsArab and ParamWordsEng.
            gNumToWord = NumToWord(gCopies, 2, 0)
            gNumToWord2 = NumToWord(gCopies, 2, 1)

            Try
                Dim str As String = "select building_no, street_name, city_name, postal_code from Config WHERE wh_id= @wh_id"
                Using cmd As New SqlClient.SqlCommand(str, Conn)
                    ' gWh_ID is shared state set outside this form, and it picks which Config row
                    ' supplies the address.
                    cmd.Parameters.AddWithValue("@wh_id", gWh_ID)
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        dr.Read()
                        If dr.HasRows Then
                            ' The text is kept as stored, so leading zeros and letters stay. Empty
                            ' text stays empty.
                            gBuilding_Name = dr("building_no").ToString
                            gStreetName = dr("street_name").ToString
                            gCityName = dr("city_name").ToString
                            ' Kept as text like the building number. With no Config row for
                            ' gWh_ID, all four address fields stay empty.
                            gPostalCode = dr("postal_code").ToString
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try

            Try
                ' The report rows come from the view, not from the grid, so the printed data is
                ' what the database holds for this R_ID.
                Dim da As New SqlClient.SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @R_ID", Conn)
                da.SelectCommand.Parameters.AddWithValue("@R_ID", If(IdCol, DBNull.Value))
                Dim ds As New DataSet
                Dim xt As DevExpress.XtraReports.UI.XtraReport

                xt = New rptRecCompany
                ' With RequestParameters off, the report uses the values set here and does not
                ' prompt the user for parameters.
                xt.RequestParameters = False
                xt.Parameters("ParamPhone").Value = gPhone.ToString
                xt.Parameters("ParamAddress").Value = gAddress.ToString
                xt.Parameters("ParamWh_name").Value = gWH_Name.ToString
                xt.Parameters("ParamWordsArab").Value = gNumToWord
                xt.Parameters("ParamWordsEng").Value = gNumToWord2

                xt.Parameters("Parambuilding_no").Value = gBuilding_Name
                xt.Parameters("Paramstreet_name").Value = gStreetName
                xt.Parameters("Paramcity_name").Value = gCityName
                xt.Parameters("Parampostal_code").Value = gPostalCode

                ' Hiding the parameters keeps them out of the viewer's parameter panel, so the
                ' user cannot edit the printed values.
                xt.Parameters("ParamPhone").Visible = False
                xt.Parameters("ParamAddress").Visible = False
                xt.Parameters("ParamWh_name").Visible = False
                xt.Parameters("ParamWordsArab").Visible = False
                xt.Parameters("ParamWordsEng").Visible = False

                xt.Parameters("Parambuilding_no").Visible = False
                xt.Parameters("Paramstreet_name").Visible = False
                xt.Parameters("Paramcity_name").Visible = False
                xt.Parameters("Parampostal_code").Visible = False

                ' The table name passed to Fill must match the DataMember set below, or the report
                ' binds to no data.
                da.Fill(ds, "DataTable1")
                Dim dt = ds.Tables(0)
                ' Check if there are rows in the DataTable
                If dt.Rows.Count = 0 Then
                    ' The wait form is closed first so the warning box is not hidden behind it.
                    MainForm.SplashScreenManager2.CloseWaitForm()
                    XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Exit Try skips the binding and display steps. The outer Try then ends too,
                    ' so no report is shown for an R_ID with no view rows.
                    Exit Try
                End If

                ' The data is attached only after the empty check, so an empty report is never
                ' built.
                xt.DataSource = ds
                xt.DataAdapter = da
                xt.DataMember = "DataTable1"

                Dim ReportPrintTool1 As New DevExpress.XtraReports.UI.ReportPrintTool(xt, False)
                ReportPrintTool1.Dispose()
                ' CreateDocument builds the pages before the viewer gets the report, so the viewer
                ' shows the finished document.
                xt.CreateDocument()
                MAIN_Reports.DocumentViewer1.DocumentSource = xt
                ' The wait form must close before the modal dialog opens, because ShowDialog
                ' blocks until the viewer is closed.
                MainForm.SplashScreenManager2.CloseWaitForm()
                MAIN_Reports.ShowDialog()
            Catch ex As Exception
                ' The IsSplashFormVisible check avoids closing a wait form that an earlier step
                ' has already closed.
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show(ex.Message)
            End Try
        Catch ex As Exception
            ' This outer handler catches failures outside the report block, such as in
            ' ShowWaitForm, reading the grid, or NumToWord.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Prints the simple receipt for the focused row of grdReceipts through rptRecSimple. It passes
    ''' the phone, address, warehouse name and amount words, but not the Config street address.
    ''' </summary>
    Private Sub RepositoryItemButtonPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemButtonPrint.Click
        Try
            MainForm.SplashScreenManager2.ShowWaitForm()

            ' Get the focused row's data
            Dim gCopies As Double = 0
            Dim focusedRowHandle As Integer
            focusedRowHandle = grdReceipts.FocusedRowHandle
            Dim IdCol As Object = grdReceipts.GetRowCellValue(focusedRowHandle, grdReceipts.Columns("R_ID"))
            Try
                Dim str As String = "select receipt_no, total_received from h_receipts where R_ID=@R_ID"
                Using cmd As New SqlClient.SqlCommand(str, Conn)
                    cmd.Parameters.AddWithValue("@R_ID", If(IdCol, DBNull.Value))
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        dr.Read()
                        If dr.HasRows Then
                            ' Invariant culture makes the text use a period as the decimal
                            ' separator, which Val reads. A comma would stop Val, so 1250,5 would
                            ' become 1250. DBNull converts to empty text, which Val reads as 0.
                            gCopies = Val(Convert.ToString(dr("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try

            gNumToWord = NumToWord(gCopies, 2, 0)
            gNumToWord2 = NumToWord(gCopies, 2, 1)

            Try
                Dim da As New SqlClient.SqlDataAdapter("SELECT * FROM h_receiptsView WHERE [R_ID]= @R_ID", Conn)
                da.SelectCommand.Parameters.AddWithValue("@R_ID", If(IdCol, DBNull.Value))
                Dim ds As New DataSet
                Dim xt As DevExpress.XtraReports.UI.XtraReport

                ' Every step after the report choice matches the company print except for the four
                ' address parameters.
                xt = New rptRecSimple
                xt.RequestParameters = False
                xt.Parameters("ParamPhone").Value = gPhone.ToString
                xt.Parameters("ParamAddress").Value = gAddress.ToString
                xt.Parameters("ParamWh_name").Value = gWH_Name.ToString
                xt.Parameters("ParamWordsArab").Value = gNumToWord
                xt.Parameters("ParamWordsEng").Value = gNumToWord2

                xt.Parameters("ParamPhone").Visible = False
                xt.Parameters("ParamAddress").Visible = False
                xt.Parameters("ParamWh_name").Visible = False
                xt.Parameters("ParamWordsArab").Visible = False
                xt.Parameters("ParamWordsEng").Visible = False

                da.Fill(ds, "DataTable1")
                Dim dt = ds.Tables(0)
                ' Check if there are rows in the DataTable
                If dt.Rows.Count = 0 Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                    XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                End If

                xt.DataSource = ds
                xt.DataAdapter = da
                xt.DataMember = "DataTable1"

                Dim ReportPrintTool1 As New DevExpress.XtraReports.UI.ReportPrintTool(xt, False)
                ReportPrintTool1.Dispose()
                xt.CreateDocument()
                MAIN_Reports.DocumentViewer1.DocumentSource = xt
                MainForm.SplashScreenManager2.CloseWaitForm()
                MAIN_Reports.ShowDialog()
            Catch ex As Exception
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show(ex.Message)
            End Try
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Opens NewRefundForm filled from the rows selected in grdRefunds, shown as a modal dialog.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit1_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit1.Click

        ' Fill Form

        MainForm.SplashScreenManager2.ShowWaitForm()

        Dim NewRefundform As New NewRefundForm

        ' With no selected rows the loop does nothing, and the form opens with its default values.
        Dim selectedRows() As Integer = grdRefunds.GetSelectedRows()

        Dim b_id As Integer = 0
        Dim R_ID As Integer = 0
        Dim Received_from_id As Integer = 0

        Try
            For Each rowHandle As Integer In selectedRows

                ' Negative handles do not refer to data rows, so they have no cells to read.
                If rowHandle < 0 Then Continue For
                ' The cell text is converted to Integer implicitly, so a value that is not a whole
                ' number throws and is handled by the outer Catch.
                R_ID = grdRefunds.GetRowCellValue(rowHandle, "R_ID").ToString()
                ' Each pass overwrites the same form fields, so when several rows are selected the
                ' last one processed wins.
                NewRefundform.Label18.Text = R_ID
                ' Only the day is kept. The time of day comes from
                ' Receipt_Time on the next lines.
                NewRefundform.ReceiptDateTimePicker.Value = CDate(grdRefunds.GetRowCellValue(rowHandle, "Receipt_date")).Date
                Dim Receipt_date = NewRefundform.ReceiptDateTimePicker.Value
                NewRefundform.Time_DTP2.Text = grdRefunds.GetRowCellValue(rowHandle, "Receipt_Time")

                b_id = grdRefunds.GetRowCellValue(rowHandle, "B_Id").ToString()
                NewRefundform.ReceiptNoTextBox.Text = grdRefunds.GetRowCellValue(rowHandle, "Receipt_No").ToString()
                NewRefundform.BookingNoTextBox.Text = grdRefunds.GetRowCellValue(rowHandle, "b_no").ToString()

                If grdRefunds.GetRowCellValue(rowHandle, "Receipt_Type") = "F" Then
                    NewRefundform.ReceiptType_CMB.SelectedIndex = 0
                ElseIf grdRefunds.GetRowCellValue(rowHandle, "Receipt_Type") = "I" Then
                    NewRefundform.ReceiptType_CMB.SelectedIndex = 1
                End If

                ' The text is converted to Boolean implicitly, so only True or False text
                ' converts. Other text throws and ends the fill.
                NewRefundform.EnableVat_CHK.Checked = grdRefunds.GetRowCellValue(rowHandle, "VatEnabled").ToString()
                ' Val turns the cell text into a number, and the number is shown as text again. An
                ' empty cell therefore shows 0.
                NewRefundform.txtvat_total.Text = Val(grdRefunds.GetRowCellValue(rowHandle, "Vat_Amount").ToString())
                NewRefundform.LodgingAmount_TXT.Text = Val(grdRefunds.GetRowCellValue(rowHandle, "LodgingTaxAmount").ToString())
                NewRefundform.txtinvoice_total.Text = Val(grdRefunds.GetRowCellValue(rowHandle, "total_received").ToString())
                Received_from_id = Val(grdRefunds.GetRowCellValue(rowHandle, "ReceivedFrom_id").ToString())

                NewRefundform.ReceivedFromTextBox.Text = grdRefunds.GetRowCellValue(rowHandle, "Received_From").ToString()
                NewRefundform.PurposeTextBox.Text = grdRefunds.GetRowCellValue(rowHandle, "Purpose").ToString()
                ' The received amount fills both the invoice total and the amount received box
                ' from the same column.
                NewRefundform.AmtRcvd_TXT.Text = Val(grdRefunds.GetRowCellValue(rowHandle, "total_received").ToString())
                NewRefundform.CommentsTextBox.Text = grdRefunds.GetRowCellValue(rowHandle, "Comments").ToString()

                ' Only mode C sets the mode combo box; other modes keep its default selection.
                If grdRefunds.GetRowCellValue(rowHandle, "Receipt_Mode") = "C" Then NewRefundform.Mode_CMB.SelectedIndex = 0

                Try
                    Dim aptTable As New DataTable()

                    ' Finds the apartment of the row's booking by joining apartment, apartment
                    ' type and booking on b_id. Only active apartments are included.
                    Using adapter As New SqlClient.SqlDataAdapter("SELECT dbo.h_apartment.a_name, dbo.h_apartmenttype.atype_name, dbo.h_bookings.ApartmentId
                         FROM  dbo.h_apartment INNER JOIN
                         dbo.h_apartmenttype ON dbo.h_apartment.atype_id = dbo.h_apartmenttype.atype_id INNER JOIN
                         dbo.h_bookings ON dbo.h_apartment.a_id = dbo.h_bookings.ApartmentId
                        WHERE (dbo.h_apartment.a_active = 1) AND  b_id = @b_id", Conn)
                        adapter.SelectCommand.Parameters.AddWithValue("@b_id", b_id)
                        adapter.Fill(aptTable)

                        ' With no active apartment for the booking, the name box keeps its
                        ' previous text. Errors in this lookup are ignored, so the form still
                        ' opens.
                        If aptTable.Rows.Count > 0 Then

                            NewRefundform.ApartmentNameTextBox.Text = aptTable.Rows(0)("a_name").ToString()

                        End If
                    End Using

                Catch ex As Exception

                End Try

            Next rowHandle
        Catch ex As Exception
            ' A row value that fails to convert ends the loop; the wait form is closed before the message.
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
            Return
        End Try

        ' The wait form is closed before ShowDialog, which blocks until the refund form is closed,
        ' and the form is disposed afterwards.
        MainForm.SplashScreenManager2.CloseWaitForm()
        NewRefundform.ShowDialog()
        NewRefundform.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the refund voucher for the focused row of grdRefunds through rptRefund. It follows
    ''' the same steps as the receipt prints, but it uses the refund table and view.
    ''' </summary>
    Private Sub RepositoryItemButtonEdit2_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonEdit2.Click

        Try
            MainForm.SplashScreenManager2.ShowWaitForm()

            ' Get the focused row's data
            Dim gCopies As Double = 0
            Dim focusedRowHandle As Integer
            focusedRowHandle = grdRefunds.FocusedRowHandle
            Dim IdCol As Object = grdRefunds.GetRowCellValue(focusedRowHandle, grdRefunds.Columns("R_ID"))
            Try
                ' The amount is read from h_refunds, so a receipt and a refund with the same R_ID
                ' value do not mix.
                Dim str As String = "select receipt_no, total_received from h_refunds where r_id=@R_ID"
                Using cmd As New SqlClient.SqlCommand(str, Conn)
                    cmd.Parameters.AddWithValue("@R_ID", If(IdCol, DBNull.Value))
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        dr.Read()
                        If dr.HasRows Then
                            ' Kept as a Double with its fraction, like the receipt amounts.
                            gCopies = Val(Convert.ToString(dr("total_received"), System.Globalization.CultureInfo.InvariantCulture))
                        End If
                    End Using
                End Using
            Catch ex As Exception
            End Try

            gNumToWord = NumToWord(gCopies, 2, 0)
            gNumToWord2 = NumToWord(gCopies, 2, 1)

            Try
                ' The refund view supplies the report rows, and an R_ID with no rows ends at the
                ' warning below.
                Dim da As New SqlClient.SqlDataAdapter("SELECT * FROM h_refundsView WHERE [R_ID]= @R_ID", Conn)
                da.SelectCommand.Parameters.AddWithValue("@R_ID", If(IdCol, DBNull.Value))
                Dim ds As New DataSet
                Dim xt As DevExpress.XtraReports.UI.XtraReport

                xt = New rptRefund
                xt.RequestParameters = False
                xt.Parameters("ParamPhone").Value = gPhone.ToString
                xt.Parameters("ParamAddress").Value = gAddress.ToString
                xt.Parameters("ParamWh_name").Value = gWH_Name.ToString
                xt.Parameters("ParamWordsArab").Value = gNumToWord
                xt.Parameters("ParamWordsEng").Value = gNumToWord2

                xt.Parameters("ParamPhone").Visible = False
                xt.Parameters("ParamAddress").Visible = False
                xt.Parameters("ParamWh_name").Visible = False
                xt.Parameters("ParamWordsArab").Visible = False
                xt.Parameters("ParamWordsEng").Visible = False

                da.Fill(ds, "DataTable1")
                Dim dt = ds.Tables(0)
                ' Check if there are rows in the DataTable
                If dt.Rows.Count = 0 Then
                    MainForm.SplashScreenManager2.CloseWaitForm()
                    XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "تنبيه", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                End If

                xt.DataSource = ds
                xt.DataAdapter = da
                xt.DataMember = "DataTable1"

                Dim ReportPrintTool1 As New DevExpress.XtraReports.UI.ReportPrintTool(xt, False)
                ReportPrintTool1.Dispose()
                xt.CreateDocument()
                MAIN_Reports.DocumentViewer1.DocumentSource = xt
                MainForm.SplashScreenManager2.CloseWaitForm()
                MAIN_Reports.ShowDialog()
            Catch ex As Exception
                If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
                XtraMessageBox.Show(ex.Message)
            End Try
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then MainForm.SplashScreenManager2.CloseWaitForm()
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub


End Class
