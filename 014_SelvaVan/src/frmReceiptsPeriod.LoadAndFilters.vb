' Shows receipts for a chosen period in a grid, lets the user narrow them by receipt type, payment
' mode or user, and copies the grid's total_received summary into TextEdit1. Get_receipts loads
' rows into the shared dataset ds as the Receipts table. Each filter handler then builds a fresh
' DataView over that table, so each filter replaces the previous one rather than adding to it.
' Get_receipts must run before any filter fires, because the handlers read ds.Tables("Receipts").
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlClient

Partial Public Class frmReceiptsPeriod
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Both pickers start at the current moment, so the first load covers only today, further
    ''' limited by the global range.
    ''' </summary>
    Private Sub frmReceiptsPeriod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.From_dtp.EditValue = DateTime.Now
        Me.ToDate_dtp.EditValue = DateTime.Now
        Call Get_receipts()
        fillcombo()
        fillcomboxEdit()


        ' The summary is refreshed after binding so that TextEdit1 gets the sum over all loaded
        ' rows.
        grdReceipts.UpdateTotalSummary()
        TextEdit1.EditValue = grdReceipts.Columns("total_received").SummaryItem.SummaryValue

    End Sub

    ''' <summary>
    ''' Fills the user picker with enabled users. Its value is u_ID, which
    ''' SearchLookUpEdit1_EditValueChanged puts straight into a numeric row filter.
    ''' </summary>
    Public Sub fillcombo()
        Try

            Dim cs As New SqlDataAdapter("SELECT  FName , u_ID  FROM " & "h_users" & " WHERE u_disabled=0 ", Conn)
            Dim dt = New DataTable
            cs.Fill(dt)

            Me.SearchLookUpEdit1.Properties.DataSource = dt
            Me.SearchLookUpEdit1.Properties.ValueMember = "u_ID"
            Me.SearchLookUpEdit1.Properties.DisplayMember = "FName"
            ' PopulateColumns creates columns from the table, and the two lines after it set
            ' which are visible.
            Me.SearchLookUpEdit1.Properties.View.PopulateColumns(dt)

            Me.SearchLookUpEdit1.Properties.View.Columns("u_ID").Visible = False
            Me.SearchLookUpEdit1.Properties.View.Columns("FName").Visible = True
            Me.SearchLookUpEdit1.Properties.View.OptionsView.ShowColumnHeaders = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
    ''' <summary>
    ''' Binds the same enabled-user query to the checked combo box. Any exception is caught with no
    ''' message, so on failure the list stays empty.
    ''' </summary>
    Sub fillcomboxEdit()
        Try
            Dim cs As New SqlDataAdapter("SELECT  FName , u_ID  FROM " & "h_users" & " WHERE u_disabled=0 ", Conn)
            Dim dt = New DataTable
            cs.Fill(dt)

            CheckedComboBoxEdit1.Properties.DataSource = dt
            CheckedComboBoxEdit1.Properties.ValueMember = "u_ID"
            CheckedComboBoxEdit1.Properties.DisplayMember = "FName"

        Catch ex As Exception

        End Try
    End Sub
    Sub Get_receipts()
        ' Rows need checked1 = 0 and a receipt_date inside both the picker range and the global
        ' range, which is their overlap. For example, pickers covering days 1 to 31 and a global
        ' range of days 15 to 45 return days 15 to 31. Ranges that do not overlap return no rows.
        GSQLCmd.CommandText = "SELECT        dbo.h_receipts.R_ID, dbo.h_receipts.B_Id, dbo.h_receipts.b_no, dbo.h_receipts.ch_rcpt, dbo.h_receipts.Receipt_No, dbo.h_receipts.Receipt_NoN, dbo.h_receipts.Receipt_date, dbo.h_receipts.Receipt_HDate, 
                         dbo.h_receipts.Receipt_Time, dbo.h_receipts.Receipt_Type, dbo.h_receipts.Receipt_Mode, dbo.h_receipts.contamt, dbo.h_receipts.VatEnabled, dbo.h_receipts.total_received, dbo.h_receipts.Amount_Received, 
                         dbo.h_receipts.Vat_Rate, dbo.h_receipts.Vat_Amount, dbo.h_receipts.LodgingTaxRate, dbo.h_receipts.LodgingTaxAmount, dbo.h_receipts.Apartment_id, dbo.h_receipts.ch_id_bank, dbo.h_receipts.ReceivedFrom_id, 
                         dbo.h_receipts.Received_From, dbo.h_receipts.Purpose, dbo.h_receipts.Comments, dbo.h_receipts.cheque_no, dbo.h_receipts.Bank_name, dbo.h_receipts.Transaction_no, dbo.h_receipts.Trans_Type, dbo.h_receipts.u_id, 
                         dbo.h_receipts.u_name, dbo.h_receipts.u_datetime, dbo.h_receipts.ue_id, dbo.h_receipts.ue_name, dbo.h_receipts.ue_datetime, dbo.h_receipts.b_uploaded, dbo.h_receipts.receipt_fromdate, dbo.h_receipts.receipt_todate, 
                         dbo.h_receipts.receipt_smssent, dbo.h_receipts.atype_id, dbo.h_receipts.b_period, dbo.h_receipts.b_periodtype, dbo.h_receipts.b_arrivaldate, dbo.h_receipts.rcpt_taxincluded, dbo.h_receipts.BS_Id, dbo.h_receipts.checked, 
                         dbo.h_receipts.checked1, dbo.h_receipts.h_receiptscanceldate, dbo.h_receipts.reason, dbo.h_receipts.username, dbo.h_receipts.wh_id, dbo.h_receipts.vat_number, dbo.h_receipts.building_no, dbo.h_receipts.street_name, 
                         dbo.h_receipts.city_name, dbo.h_receipts.postal_code, dbo.h_receipts.hex, dbo.h_receipts.base64, dbo.h_receipts.QRImage, dbo.h_receipts.city_id, dbo.h_receipts.floor_id, dbo.h_receipts.before_tax, dbo.h_receipts.isSentZatca, dbo.h_receipts.RecType_Zatca, dbo.h_apartment.a_name
FROM            dbo.h_receipts INNER JOIN
                         dbo.h_apartment ON dbo.h_receipts.Apartment_id = dbo.h_apartment.a_id  where checked1=0 AND receipt_date BETWEEN @FromDate and @ToDate and receipt_date>=@gFromDate and receipt_date<=@gToDate"

        ' The new command on Conn takes its text from the shared GSQLCmd, which keeps this query
        ' text after the call.
        Dim sqlComm As New SqlCommand(GSQLCmd.CommandText, Conn)
        sqlComm.CommandType = CommandType.Text
        ' Dates are sent as date values. The time part of the picker value is dropped, so a
        ' range starting today begins at the start of the day.
        sqlComm.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
        sqlComm.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
        sqlComm.Parameters.AddWithValue("@gFromDate", gFromDate.Date)
        sqlComm.Parameters.AddWithValue("@gToDate", gTodate.Date)
        Adapter.SelectCommand = sqlComm
        ' Clearing the rows and then the tables makes Fill build the Receipts table anew each
        ' time. A DataView made earlier still points at the old table, which is why the grid is
        ' rebound below.
        ds.Clear()
        ds.Tables.Clear()
        Adapter.Fill(ds, "Receipts")
        GridControl1.DataSource = ds.Tables("Receipts")

    End Sub
    ''' <summary>
    ''' Each selected row overwrites the same dialog text boxes, so only the last handle returned
    ''' counts. For example, selecting handles 2 and 5 shows row 5. Negative handles, which are
    ''' group rows, are skipped. With no valid row the dialog opens with its own defaults. Using
    ''' disposes the dialog after it closes.
    ''' </summary>
    Private Sub RepositoryItemButtonArrange_Click(sender As Object, e As EventArgs) Handles RepositoryItemButtonArrange.Click
        Using r_provider As New ReceiptTransferForm
            Dim selectedRows As Integer() = grdReceipts.GetSelectedRows()
            For Each rowHandle As Integer In selectedRows
                If rowHandle >= 0 Then
                    Dim review_no As String = grdReceipts.GetRowCellValue(rowHandle, grdReceipts.Columns("Receipt_No"))
                    r_provider.txtOldReceiptName.Text = review_no
                    Dim bookingnum As String = Convert.ToString(grdReceipts.GetRowCellValue(rowHandle, grdReceipts.Columns("b_no")))
                    r_provider.txtOldBookingName.Text = bookingnum
                    Dim purpose As String = Convert.ToString(grdReceipts.GetRowCellValue(rowHandle, grdReceipts.Columns("Purpose")))
                    r_provider.txtPurpose.Text = purpose


                End If
            Next rowHandle
            r_provider.ShowDialog()
        End Using
    End Sub
    Private Sub ComboBoxEdit1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxEdit1.SelectedIndexChanged
        Dim final As DataView = New DataView(ds.Tables("Receipts"))
        If ComboBoxEdit1.SelectedIndex = 0 Then
            final.RowFilter = "receipt_Type='R'"
        ElseIf ComboBoxEdit1.SelectedIndex = 1 Then

            final.RowFilter = "receipt_Type='I'"

        ElseIf ComboBoxEdit1.SelectedIndex = 2 Then

            final.RowFilter = "receipt_Type='O'"


        End If

        GridControl1.DataSource = final
        ' The total is recomputed before it is read, so TextEdit1 matches the filtered rows.
        grdReceipts.UpdateTotalSummary()
        TextEdit1.EditValue = grdReceipts.Columns("total_received").SummaryItem.SummaryValue
    End Sub
    ''' <summary>
    ''' Indexes 0 to 3 map to modes C, N, T and O. Other indexes show all rows.
    ''' </summary>
    Private Sub ComboBoxEdit2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxEdit2.SelectedIndexChanged
        Dim final As DataView = New DataView(ds.Tables("Receipts"))
        If ComboBoxEdit2.SelectedIndex = 0 Then
            final.RowFilter = "Receipt_Mode='C'"
        ElseIf ComboBoxEdit2.SelectedIndex = 1 Then
            final.RowFilter = "Receipt_Mode='N'"
        ElseIf ComboBoxEdit2.SelectedIndex = 2 Then
            final.RowFilter = "Receipt_Mode='T'"
        ElseIf ComboBoxEdit2.SelectedIndex = 3 Then
            final.RowFilter = "Receipt_Mode='O'"
        End If
        GridControl1.DataSource = final
        grdReceipts.UpdateTotalSummary()
        TextEdit1.EditValue = grdReceipts.Columns("total_received").SummaryItem.SummaryValue
    End Sub
    Private Sub SearchLookUpEdit1_EditValueChanged(sender As Object, e As EventArgs) Handles SearchLookUpEdit1.EditValueChanged
        Dim final As DataView = New DataView(ds.Tables("Receipts"))
        ' A value builds a filter such as u_id=7. Nothing or an empty value leaves the view
        ' unfiltered.
        If SearchLookUpEdit1.EditValue IsNot Nothing AndAlso SearchLookUpEdit1.EditValue.ToString() <> "" Then
            final.RowFilter = "u_id=" & SearchLookUpEdit1.EditValue & ""
        End If
        GridControl1.DataSource = final
        ' The total is refreshed only when rows remain, so a user with no receipts leaves the
        ' previous total in TextEdit1.
        If grdReceipts.RowCount > 0 Then
            grdReceipts.UpdateTotalSummary()
            TextEdit1.EditValue = grdReceipts.Columns("total_received").SummaryItem.SummaryValue
        End If

    End Sub

    Public Sub ShowGridPreview(grid As DevExpress.XtraGrid.GridControl)

        ' Without the printing library the user gets an error and no preview.
        If Not grid.IsPrintingAvailable Then 'DevExpress.XtraGrid
            MessageBox.Show("The 'DevExpress.XtraPrinting' library is not found", "Error")
            Return
        End If

        grid.ShowPrintPreview()
    End Sub


    Public Sub PrintGrid(grid As DevExpress.XtraGrid.GridControl)

        ' This uses the same availability check as ShowGridPreview before printing directly.
        If Not grid.IsPrintingAvailable Then ' DevExpress.XtraGrid
            MessageBox.Show("The 'DevExpress.XtraPrinting' library is not found", "Error")
            Return
        End If


        grid.Print()
    End Sub
End Class
