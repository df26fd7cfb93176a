' Builds two DevExpress reports on the MAIN_Reports form, a room-transfer history and a list of
' discounted bookings, both filtered by the From_dtp and ToDate_dtp date editors, and opens
' ExpenseForm_RPT from a third button. Each report handler makes sure the shared Conn is open and
' fills a DataSet through a parameterized SqlDataAdapter. It then sets the report's date and
' gWH_Name parameters as hidden values, binds the filled table by name and shows the generated
' document in DocumentViewer1. An empty result clears the viewer and shows a warning instead of a
' blank report.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports DevExpress.XtraReports.UI
Imports DevExpress.DataAccess.Excel
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Extensions
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class MAIN_Reports
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click


        ' Errors from OpenConn are swallowed here; if the connection is unusable, the Fill below
        ' throws and the second Catch shows the message.
        Try

            If (Conn.State <> ConnectionState.Open) Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try


        ' h_apartment is joined twice, on a_id for the old room and on new_Id for the new room.
        ' The LEFT JOINs keep history rows whose room, booking or customer is missing. Casting
        ' ChangeDateTime to DATE makes both ends inclusive for whole days, so a range of 1 to 3
        ' March includes a change at 3 March 23:59.
        Dim SSQL As String = "SELECT 
                abhistory.abh_ID, 
                abhistory.b_id, 
                abhistory.a_id AS old_room_id, 
                old_room.a_name AS old_room, 
                abhistory.fromdate, 
                abhistory.toDate, 
                abhistory.ChangeDateTime, 
                abhistory.Reason, 
                abhistory.new_Id AS new_room_id, 
                new_room.a_name AS new_room, 
                abhistory.new_Id, 
                abhistory.UserName, 
                bookings.B_No,
                customer.ch_name
            FROM 
                h_abhistory AS abhistory
                LEFT JOIN h_apartment AS old_room ON abhistory.a_id = old_room.a_id
                LEFT JOIN h_apartment AS new_room ON abhistory.new_Id = new_room.a_id
                LEFT JOIN h_bookings AS bookings ON abhistory.b_id = bookings.B_Id
                LEFT JOIN h_customer AS customer ON bookings.Customer_id = customer.ch_id
            WHERE 
                CAST(abhistory.changedatetime AS DATE) BETWEEN @FromDate and @ToDate"
        Try

            Dim da As SqlDataAdapter = New SqlDataAdapter(SSQL, Conn)
            ' Taking .Date drops the time part so the parameters compare cleanly against the CAST
            ' to DATE in the WHERE clause.
            da.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            Dim ds As DataSet = New DataSet()
            Dim rpt As XtraReport
            rpt = New rptRoomTransfer

            ' Turning off RequestParameters stops the report from prompting at preview time. The
            ' three parameters are filled from the form and hidden instead.
            rpt.RequestParameters = False
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False
            ' The table name DataTable112 must match the DataMember set below, or the report binds
            ' to nothing.
            da.Fill(ds, "DataTable112")
            Dim dt As DataTable = ds.Tables(0)

            ' If even one row has no new_Id, the whole set is reloaded with a query that takes
            ' new_room from the booking's current ApartmentId. That query returns no new_room_id
            ' column and adds checkoutdatetime2.
            If dt.AsEnumerable().Any(Function(row) row.IsNull("new_room_id")) Then
                SSQL = "SELECT abhistory.abh_ID, abhistory.b_id, abhistory.a_id, abhistory.fromdate, abhistory.toDate, abhistory.ChangeDateTime, abhistory.Reason, apartment.a_name AS old_room, apartmentNew.a_name AS new_room, Customer.ch_name, Bookings.b_no, Bookings.checkoutdatetime2, abhistory.UserName FROM (((h_abhistory AS abhistory LEFT JOIN h_apartment AS apartment ON abhistory.a_id = apartment.a_id) LEFT JOIN h_bookings AS Bookings ON abhistory.b_id = Bookings.b_id) LEFT JOIN h_Customer AS Customer ON Bookings.Customer_id = Customer.ch_id) LEFT JOIN h_apartment AS apartmentNew ON Bookings.ApartmentId = apartmentNew.a_id  where CAST(abhistory.changedatetime AS DATE) BETWEEN @FromDate and @ToDate"
                da = New SqlDataAdapter(SSQL, Conn)
                da.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
                da.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
                ' Clear empties the rows but keeps the table, so Fill refills the same
                ' DataTable112 and dt still points at it.
                ds.Clear()
                da.Fill(ds, "DataTable112")
            End If

            ' This check runs after any reload, so it sees the rows that will actually be bound.
            If (dt.Rows.Count = 0) Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If


            rpt.DataSource = ds
            rpt.DataAdapter = da
            rpt.DataMember = "DataTable112"

            Using printTool As ReportPrintTool = New ReportPrintTool(rpt, False)

                ' SetPageView(1, 1) sets the preview to one page across and one down. The document
                ' itself is shown in DocumentViewer1 rather than in the tool's own preview form.
                printTool.PreviewForm.PrintControl.SetPageView(1, 1)
                rpt.CreateDocument()
                DocumentViewer1.DocumentSource = rpt
            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub FillDataTableFromDatabase(query As String, dataTable As DataTable, startDate As Date, endDate As Date)
        Using connection As New SqlConnection(gConnString)
            Using command As New SqlCommand(query, connection)
                command.Parameters.AddWithValue("@StartDate", startDate)
                command.Parameters.AddWithValue("@EndDate", endDate)

                Using adapter As New SqlDataAdapter(command)
                    adapter.Fill(dataTable)
                End Using
            End Using
        End Using
    End Sub


    Private Sub btnDiscount_Click(sender As Object, e As EventArgs) Handles btnDiscount.Click


        ' As in the room-transfer handler, an OpenConn failure is ignored here and only shows up
        ' when Fill runs.
        Try

            If (Conn.State <> ConnectionState.Open) Then
                OpenConn()
            End If
        Catch ex As Exception

        End Try


        Try

            ' Only bookings with a discount above zero are listed. A row must pass both the editor
            ' range, compared by date only, and the global gFromDate to gTodate range, compared on
            ' the full discountdate. For example, editors set to 1–31 March with a global start of
            ' 10 March return discounts from 10 March onward.
            Dim da As SqlDataAdapter = New SqlDataAdapter("SELECT Bookings.b_date, Bookings.Discount, Bookings.Discount_R_amt, Bookings.b_no, apartment.a_name, Users.FName, DiscountTypes.dt_name, Bookings.discountreason, Bookings.discountdate
FROM ((h_bookings AS Bookings LEFT JOIN h_apartment AS apartment ON Bookings.ApartmentId = apartment.a_id) LEFT JOIN h_Users AS Users ON Bookings.u_id = Users.u_id) LEFT JOIN h_DiscountType AS DiscountTypes ON Bookings.dt_id = DiscountTypes.dt_id  WHERE bookings.discount > 0 and CAST(Bookings.discountdate AS DATE)  
 BETWEEN @FromDate and @ToDate and discountdate>=@GlobalFromDate and discountdate<=@GlobalToDate", Conn)
            da.SelectCommand.Parameters.AddWithValue("@FromDate", CDate(From_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@ToDate", CDate(ToDate_dtp.EditValue).Date)
            da.SelectCommand.Parameters.AddWithValue("@GlobalFromDate", gFromDate.Date)
            da.SelectCommand.Parameters.AddWithValue("@GlobalToDate", gTodate.Date)
            Dim ds As DataSet = New DataSet()
            Dim rpt As XtraReport
            rpt = New rptDiscount

            rpt.RequestParameters = False
            rpt.Parameters("ParamFrom_Date").Value = From_dtp.EditValue
            rpt.Parameters("ParamTo_Date").Value = ToDate_dtp.EditValue
            rpt.Parameters("ParamWh_name").Value = gWH_Name.ToString()
            rpt.Parameters("ParamFrom_Date").Visible = False
            rpt.Parameters("ParamTo_Date").Visible = False
            rpt.Parameters("ParamWh_name").Visible = False
            ' Table 0 is DataTable11, the only table in this DataSet, so the empty check and the
            ' DataMember below refer to the same rows.
            da.Fill(ds, "DataTable11")
            If (ds.Tables(0).Rows.Count = 0) Then
                DocumentViewer1.DocumentSource = ""
                XtraMessageBox.Show("لم يتم العثور على بيانات لعرضها في التقرير", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            rpt.DataSource = ds
            rpt.DataAdapter = da
            rpt.DataMember = "DataTable11"

            Using printTool As ReportPrintTool = New ReportPrintTool(rpt, False)
                printTool.PreviewForm.PrintControl.SetPageView(1, 1)
                rpt.CreateDocument()
                DocumentViewer1.DocumentSource = rpt
            End Using

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        ' The expense report form is shown modally and disposed once it is closed.
        Using frm As New ExpenseForm_RPT

            frm.ShowDialog()
        End Using
    End Sub
End Class
