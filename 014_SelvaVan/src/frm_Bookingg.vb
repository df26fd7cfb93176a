' A form that totals amount_received per warehouse and shows the result in a grid with a summed
' footer. A button click runs the query, and a second button exports the grid to an .xlsx file.
' The query is filtered by two date ranges: the form's pickers bound receipt_Hdate and the global
' gFromDate/gTodate bound receipt_date. The adapter and ds_Details are class fields reused by
' every load.
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Public Class frm_Bookingg

    Dim Adapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
    Dim ds As DataSet = New DataSet
    Dim ds_Details As New DataSet
    Dim GSQLCmd As New SqlClient.SqlCommand
    Dim selectCMD2 As New SqlClient.SqlCommand


    Private Sub frm_Bookingg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The picker receives the global start date as yyyy/MM/dd text, which Get_Booking later
        ' turns back into a date with CDate.
        From_dtp.EditValue = Format(gFromDate.ToString("yyyy/MM/dd"), "")
        ToDate_dtp.EditValue = Date.Now
        ' Registers a Sum summary on the received column, whose footer text is formatted in
        ' Booking_DGV_CustomDrawFooterCell.
        Booking_DGV.Columns("received").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "received", "{0}")

    End Sub
    ''' <summary>
    ''' Builds a parameterised grouped query, fills ds_Details with it and rebinds the grid, showing
    ''' a wait form meanwhile.
    ''' </summary>
    Private Sub Get_Booking()
        MainForm.SplashScreenManager2.ShowWaitForm()

        Try

            'received
            GSQLCmd.CommandText = "SELECT  w.wh_id, sum(rec.amount_received) as received,  w.wh_name, w.wh_delivery FROM [Oblalin1].dbo.[vCombinedConfig] as w
                    inner join  [Oblalin1].dbo.[vCombinedReceipts] as rec  on rec.wh_id=w.wh_id
                    WHERE  rec.bs_id NOT IN (1) and receipt_Hdate between @FromHDate and @ToHDate and receipt_date>=@FromDate and receipt_date<=@ToDate
                    GROUP BY w.wh_id, wh_name, wh_delivery
                    order by wh_delivery"

            Dim selectCMD2 As New SqlClient.SqlCommand(GSQLCmd.CommandText, Conn)
            selectCMD2.CommandType = CommandType.Text
            ' .Date drops the time part, so every bound compared in the query is midnight of its
            ' day.
            selectCMD2.Parameters.AddWithValue("@FromHDate", CDate(From_dtp.EditValue).Date)
            selectCMD2.Parameters.AddWithValue("@ToHDate", CDate(ToDate_dtp.EditValue).Date)
            selectCMD2.Parameters.AddWithValue("@FromDate", gFromDate.Date)
            selectCMD2.Parameters.AddWithValue("@ToDate", gTodate.Date)
            Adapter.SelectCommand = selectCMD2

            ' Clearing rows and tables makes Fill create Bookings_Details afresh instead of adding
            ' rows to the previous result.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")
            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' In Finally so the wait form closes even when the query throws.
            MainForm.SplashScreenManager2.CloseWaitForm()
        End Try

    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click

        Get_Booking()
    End Sub

    Private Sub Booking_DGV_CustomDrawFooterCell(sender As Object, e As FooterCellCustomDrawEventArgs) Handles Booking_DGV.CustomDrawFooterCell
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' Thousands separators with no decimals, e.g. a sum of 1234567.8 is shown as 1,234,568.
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)

    End Sub

    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try
            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                ' Names without the .xlsx extension export nothing, though the file name is still
                ' reset below.
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim xlsfilename As String = SaveFileDialog1.FileName.ToString
                    GridControl1.ExportToXlsx(xlsfilename)
                    'Auto fit the Excel     
                    Dim Excel As Microsoft.Office.Interop.Excel.Application
                    Excel = New Microsoft.Office.Interop.Excel.Application
                    Dim ExcelSheet As Microsoft.Office.Interop.Excel.Workbook = Nothing
                    Dim ExcelSheetWorksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

                    Try
                        ExcelSheet = Excel.Workbooks.Open(xlsfilename)
                        ' The sheet is looked up by name. If the export names it otherwise, this
                        ' throws and the catch below reports the error.
                        ExcelSheetWorksheet = ExcelSheet.Sheets("Sheet")
                        ' A1:XFD1 spans all 16384 columns, so EntireColumn.AutoFit resizes every
                        ' column of the sheet.
                        ExcelSheetWorksheet.Range("A1:XFD1").EntireColumn.AutoFit()

                        ExcelSheet.Save()
                        ExcelSheet.Close()
                    Finally
                        ' Quit runs even if opening or finding the sheet fails; the outer catch
                        ' then shows the error.
                        Excel.Quit()
                    End Try
                    'End Auto fit
                    XtraMessageBox.Show("Data Exported to :" + vbNewLine + SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                ' Resets the dialog so the next export starts without the previous name.
                SaveFileDialog1.FileName = Nothing
            End If

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
