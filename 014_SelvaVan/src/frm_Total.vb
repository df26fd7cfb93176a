' Builds a per-warehouse total of received amounts for a chosen date range, shows it in a grid,
' and can export that grid to an Excel workbook. On load, both date pickers are set to today and a
' sum summary is attached to the "received" column. The footer draw handler then reformats that
' sum. The fetch button runs Get_Booking, which fills ds_Details and binds it to GridControl1. The
' export button writes GridControl1 to xlsx and reopens the file in Excel to auto-fit its columns.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports Guna.UI2.AnimatorNS
Imports JawalyLib
Imports Microsoft.Office.Interop

Public Class frm_Total


    Dim Adapter As New SqlDataAdapter
    Dim ds As New DataSet
    Dim ds_Details As New DataSet
    Dim GSQLCmd As New SqlCommand
    Dim selectCMD2 As New SqlCommand
    Private Sub frm_Total_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        From_dtp.EditValue = Date.Now()
        ToDate_dtp.EditValue = Date.Now()
        ' The "{0}" format set here is replaced in Booking_DGV_CustomDrawFooterCell, which
        ' rewrites the footer text.
        Booking_DGV.Columns("received").Summary.Add(DevExpress.Data.SummaryItemType.Sum, "received", "{0}")
    End Sub

    Private Sub Get_Booking()
        MainForm.SplashScreenManager2.ShowWaitForm()

        Try

            ' GSQLCmd only holds the query text. A receipt is counted only if it is in both
            ' ranges: its receipt_Hdate between the two picker dates, and its receipt_date between
            ' the global gFromDate and gTodate. Receipts with bs_id 1 are excluded.
            GSQLCmd.CommandText = "SELECT  w.wh_id, sum(rec.amount_received) as received,  w.wh_name, w.wh_delivery FROM [Oblalin1].dbo.[vCombinedConfig] as w
                    inner join  [Oblalin1].dbo.[vCombinedReceipts] as rec  on rec.wh_id=w.wh_id
                    WHERE  rec.bs_id NOT IN (1) and receipt_Hdate between @FromHDate and @ToHDate and receipt_date>=@FromDate and receipt_date<=@ToDate
                    GROUP BY w.wh_id, wh_name, wh_delivery
                    order by wh_delivery"
            Dim selectCMD As New SqlCommand(GSQLCmd.CommandText, Conn)
            selectCMD.CommandType = CommandType.Text
            ' .Date drops the time of day, so each parameter is midnight of the chosen day.
            selectCMD.Parameters.AddWithValue("@FromHDate", CDate(From_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@ToHDate", CDate(ToDate_dtp.EditValue).Date)
            selectCMD.Parameters.AddWithValue("@FromDate", gFromDate.Date)
            selectCMD.Parameters.AddWithValue("@ToDate", gTodate.Date)
            Adapter.SelectCommand = selectCMD
            ' Clearing both the rows and the tables makes each fetch replace the previous result,
            ' so Fill does not add to the rows already loaded.
            ds_Details.Clear()
            ds_Details.Tables.Clear()
            Adapter.Fill(ds_Details, "Bookings_Details")

            GridControl1.DataSource = ds_Details.Tables("Bookings_Details")


            MainForm.SplashScreenManager2.CloseWaitForm()
        Catch ex As Exception
            If MainForm.SplashScreenManager2.IsSplashFormVisible Then
                MainForm.SplashScreenManager2.CloseWaitForm()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Get_Booking()
    End Sub


    Private Sub Booking_DGV_CustomDrawFooterCell(ByVal sender As Object, ByVal e As FooterCellCustomDrawEventArgs) Handles Booking_DGV.CustomDrawFooterCell
        ' Enable text alignment.
        e.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        ' Style the footer cell grand total text.
        e.Appearance.Font = gFooterFont
        e.Appearance.ForeColor = Color.Black
        ' A sum of 1234567 is shown as "1,234,567".
        e.Info.DisplayText = e.Info.SummaryItem.GetFormatDisplayText("{0:#,##0}", e.Info.SummaryItem.SummaryValue)
    End Sub
    Private Sub SimpleButton5_Click(sender As Object, e As EventArgs) Handles SimpleButton5.Click
        Try


            SaveFileDialog1.Filter = "Excel Workbook|*.xlsx"

            ' VB's And evaluates both conditions, so the FileName check runs even when the dialog
            ' was cancelled.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK And SaveFileDialog1.FileName <> Nothing Then
                If SaveFileDialog1.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    Dim LocalFile As String = SaveFileDialog1.FileName.ToString()
                    GridControl1.ExportToXlsx(LocalFile)

                    ' Open the exported workbook to post-edit it.
                    Dim excelApp As New Microsoft.Office.Interop.Excel.Application()
                    Try
                        Dim workbook As Microsoft.Office.Interop.Excel.Workbook = excelApp.Workbooks.Open(LocalFile)
                        ' The lookup needs the exported sheet to be named "Sheet". Any other name
                        ' throws, and the outer Catch reports it.
                        Dim worksheet As Microsoft.Office.Interop.Excel.Worksheet = CType(workbook.Sheets("Sheet"), Microsoft.Office.Interop.Excel.Worksheet)
                        ' A1:XFD1 spans every worksheet column, so each column is auto-fitted to
                        ' its contents.
                        worksheet.Range("A1:XFD1").EntireColumn.AutoFit()
                        workbook.Save()
                        workbook.Close()
                    Finally
                        ' Alerts are turned off before Quit so Excel shows no prompt. Because this
                        ' is in Finally, Excel quits even if opening or saving failed.
                        excelApp.DisplayAlerts = False
                        excelApp.Quit()
                    End Try

                    DevExpress.XtraEditors.XtraMessageBox.Show("Data Exported to :" & ControlChars.CrLf & SaveFileDialog1.FileName, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                End If

                ' Clearing the file name makes the next export dialog open with an empty name.
                SaveFileDialog1.FileName = Nothing

            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "RENREVAN", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
