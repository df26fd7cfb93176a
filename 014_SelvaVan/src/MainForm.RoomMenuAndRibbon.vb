' Ribbon and room-menu handlers of the main form, plus the startup check and upload pass. Each
' handler with a body first calls CheckNetConnection_Public and stops with an error box when it
' returns False, then opens its form modally inside a Using block, so the form is disposed when it
' closes. The receipt and refund handlers read the selected booking's row in h_bookings through
' the shared Conn and refuse a closed booking. They then prefill XtraForm1 while the
' isNewReceiptOutside and isNewRefundOutside flags are raised for the dialog's lifetime. DoIt
' matches this machine's motherboard serial against sys_mb, ends the process when it is not
' registered or active, and runs the upload routines only when CheckNetConnection reports
' internet.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraReports.UI
Imports DevExpress.DataAccess.Sql
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars.Ribbon
Imports System.Threading
Imports DevExpress.XtraBars
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraEditors.Camera
Imports System.Net
Imports System.Drawing.Design
Imports Keys = System.Windows.Forms.Keys
Imports DevExpress.XtraLayout
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Xml

Imports System.Linq
Imports System.Management


Imports System.Data.SqlClient
Imports System.Math


Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Opens XtraForm1 on its receipt tab for the selected booking (bookingId, ApartmentId,
    ''' CustomerId), with the date span, amount, payer and purpose already filled in from the
    ''' booking.
    ''' </summary>
    Private Sub btnAddRec_Click(sender As Object, e As EventArgs) Handles btnAddRec.Click
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim xBookingClosed As Boolean = False
        Try
            ' A failed query or a null value that cannot convert to Boolean is swallowed, so
            ' xBookingClosed stays False and the receipt form still opens.
            Using xcmdC As New SqlClient.SqlCommand("select BookingClosed from h_bookings where b_id = " & bookingId.ToString, Conn)
                xBookingClosed = xcmdC.ExecuteScalar
            End Using
        Catch xx As Exception
        End Try
        If xBookingClosed = True Then
            XtraMessageBox.Show("الزبون ده غادر  ", "غادر", MessageBoxButtons.OK)
            ' The booking list is reloaded before leaving, so the grid catches up with the closed
            ' state read from the database.
            RefreshDataSet()
            Exit Sub
        End If
        ' The main form stays disabled until the dialog is closed and disposed, and it is
        ' re-enabled after the Using block.
        Me.Enabled = False
        isNewReceiptOutside = True
        isNewRefundOutside = True

        Using objfrm = New XtraForm1
            objfrm.ApartmentId = ApartmentId
            objfrm.BookingId = bookingId
            objfrm.PersonId = CustomerId
            objfrm.ApartmentName_LBL.Text = ApartmentName
            objfrm.lblTypeName.Text = ApartmentTypename
            ' Hiding the second tab control and tab page 3 and moving the first control leaves the
            ' receipts page as the working area.
            objfrm.XtraTabControl2.Visible = False
            objfrm.XtraTabPage3.PageVisible = False
            objfrm.XtraTabControl1.Location = New Point(561, 61)
            objfrm.XtraTabControl1.SelectedTabPage = objfrm.XtraTabPage2
            ' Receipts are loaded into the dialog after its ids are set, because the load depends
            ' on BookingId.
            objfrm.Get_receipts()

            Dim r_rentaType As String = ""
            Try
                Using xCMD1 As New SqlClient.SqlCommand("select Rental from h_bookings where b_id = " & bookingId.ToString, Conn)
                    r_rentaType = xCMD1.ExecuteScalar
                End Using
            Catch xx As Exception
            End Try
            ' Any Rental value other than "m", including an empty or failed read, takes the
            ' one-day branch. For example, a to-date of day D gives D to D+30 for "m" and D to D+1
            ' otherwise.
            If r_rentaType = "m" Then
                objfrm.FromDate_DTP_1.Value = CDate(_ToDate)
                objfrm.ToDate_DTP_1.Value = CDate(_ToDate).AddDays(30)
            Else
                objfrm.FromDate_DTP_1.Value = CDate(_ToDate)
                objfrm.ToDate_DTP_1.Value = CDate(_ToDate).AddDays(1)
            End If

            ' A null stored amount fails the conversion, the error is caught, and the amount
            ' field is prefilled with 0.
            Dim rAmt As Decimal = 0
            Try
                Using xCMD1 As New SqlClient.SqlCommand("select RentalAmount from h_bookings where b_id = " & bookingId.ToString, Conn)
                    rAmt = xCMD1.ExecuteScalar
                End Using
            Catch xx As Exception
            End Try
            ' The amount is written in invariant form and passed through Val, so a stored 1500.50
            ' becomes the number 1500.5 whatever the machine's decimal separator is.
            objfrm.AmtRcvd_TXT.Text = Val(rAmt.ToString(Globalization.CultureInfo.InvariantCulture))
            objfrm.ReceivedFromTextBox.Text = CustomerN.ToString

            Dim pCount As Integer = 0
            Dim pPurpose As String = ""
            Try
                ' COUNT always returns a number, so pCount is 0 only when the booking has no
                ' receipts of type 'R' yet, or when the query fails.
                Using xCMD2 As New SqlClient.SqlCommand("select COUNT(R_ID) from h_receipts WHERE Receipt_Type='R' and b_id = " & bookingId.ToString, Conn)
                    pCount = xCMD2.ExecuteScalar
                End Using
            Catch xx As Exception
            End Try
            ' The purpose text is built only for a booking that already has a receipt. It joins
            ' the dialog's from and to dates, as displayed, and the apartment name, so a first
            ' receipt starts with an empty purpose.
            If pCount >= 1 Then
                pPurpose = "قيمة تجديد ايجار من "
                pPurpose = pPurpose & objfrm.FromDate_DTP_1.Text.ToString & " إلى " & objfrm.ToDate_DTP_1.Text.ToString
                pPurpose = pPurpose & "#شقة#" & objfrm.ApartmentName_LBL.Text.ToString
            End If
            objfrm.PurposeTextBox.Text = pPurpose
            ' The amount's TextChanged handler is called directly so that its logic runs on the
            ' prefilled amount before the user sees the form.
            objfrm.AmtRcvd_TXT_TextChanged(Nothing, Nothing)

            objfrm.ShowDialog()
            ' Both flags are lowered after the dialog returns, which marks the end of the window
            ' in which a receipt or refund is entered from outside.
            isNewReceiptOutside = False
            isNewRefundOutside = False
        End Using
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens XtraForm1 on its refund page for the selected booking. A closed booking is refused in
    ''' the same way as in btnAddRec_Click.
    ''' </summary>
    Private Sub btnAddRefund_Click(sender As Object, e As EventArgs) Handles btnAddRefund.Click
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim xBookingClosed As Boolean = False
        Try
            Using xcmdC As New SqlClient.SqlCommand("select BookingClosed from h_bookings where b_id = " & bookingId.ToString, Conn)
                xBookingClosed = xcmdC.ExecuteScalar
            End Using
        Catch xx As Exception
        End Try
        ' As with receipts, a failed or null read leaves the flag False, so the dialog opens.
        If xBookingClosed = True Then
            XtraMessageBox.Show("الزبون ده سافر  ", "سافر ", MessageBoxButtons.OK)
            RefreshDataSet()
            Exit Sub
        End If

        isNewRefundOutside = True
        isNewRefundOutside = True


        Using objfrm = New XtraForm1
            objfrm.ApartmentId = ApartmentId
            objfrm.BookingId = bookingId
            objfrm.PersonId = CustomerId
            objfrm.XtraTabControl2.Visible = False
            ' Hiding tab pages 1 and 2 and the second tab control leaves only the remaining pages
            ' of the first control visible.
            objfrm.XtraTabPage1.PageVisible = False
            objfrm.XtraTabPage2.PageVisible = False
            objfrm.XtraTabControl1.Location = New Point(561, 61)
            objfrm.ApartmentName_LBL.Text = ApartmentName
            objfrm.lblTypeName.Text = ApartmentTypename

            ' Unlike the receipt path, the main form is not disabled here. The modal ShowDialog
            ' still blocks input to it until the dialog closes.
            objfrm.ShowDialog()
            isNewRefundOutside = False
            isNewReceiptOutside = False
        End Using

    End Sub


    ''' <summary>
    ''' Opens the rebooking form with the room list filled and the current apartment preselected by
    ''' its text. The room list must be populated before the text is set, so the name can match an
    ''' entry.
    ''' </summary>
    Private Sub btnRebooking_Click(sender As Object, e As EventArgs) Handles btnRebooking.Click
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Any exception while building or showing the rebooking form is swallowed, so a failure
        ' simply leaves the user on the main form.
        Try
            Using objfrm = New RebookingForm
                objfrm.PopulateALLRooms()

                objfrm.CMB_Rooms.Text = ApartmentName.ToString

                objfrm.ShowDialog()
            End Using
        Catch xx As Exception
        End Try

    End Sub

    Private Sub BarButtonItem6_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem6.ItemClick

        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Using objfrm As New MAIN_Reports
            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub btnRoomArrang_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnRoomArrang.ItemClick

    End Sub

    Private Sub BarButtonItem7_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' A warehouse id of exactly 860 opens the shops report form, and every other id opens
        ' MAIN_Reports.
        If gWh_ID = 860 Then
            Using objfrm As New Main_Reports_shops
                objfrm.ShowDialog()
            End Using

        Else
            Using OBJFRM As New MAIN_Reports
                OBJFRM.ShowDialog()

            End Using
        End If
    End Sub

    Private Sub BarButtonItem8_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem8.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Using objfrm As New frmRoomArrange

            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem9_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem9.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Using objfrm As New frmReceiptsPeriod
            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem10_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Using objfrm As New frmRefund
            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem11_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem11.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Using objfrm As New frmNewday_OldDay
            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem12_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem12.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Using objfrm As New PersonSearchForm


            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem13_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem13.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Using objfrm As New Add_Target
            objfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' One handler serves both BarButtonItem14 and btnTarget. The wait form is shown before
    ''' Target_Form2 is built, so it is visible while that form loads.
    ''' </summary>
    Private Sub BarButtonItem14_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem14.ItemClick, btnTarget.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        SplashScreenManager2.ShowWaitForm()
        Using objfrm As New Target_Form2
            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub BarButtonItem15_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem15.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Using objfrm As New frmPricesRoom
            objfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Sets internet_conn from the server's internet-check.php reply. The value is reset to 0
    ''' first, so any download failure, malformed XML or missing Internet node leaves it at 0.
    ''' </summary>
    Private Sub CheckNetConnection()
        internet_conn = 0
        Try
            Dim myWebClient As WebClient = New WebClient()
            Dim xResult As New XmlDocument
            Dim myurl As String
            myurl = Address_srvr & "internet-check.php"
            xResult.LoadXml(myWebClient.DownloadString(myurl))
            Dim xnl As XmlNodeList
            xnl = xResult.GetElementsByTagName("Data")
            ' When several Data elements come back, the last one decides. Val turns non-numeric
            ' text into 0.
            For Each xnode As XmlNode In xnl
                internet_conn = Val(xnode.SelectSingleNode("descendant::Internet").InnerText)
            Next
        Catch ex As Exception
            internet_conn = 0
        End Try
    End Sub
    ''' <summary>
    ''' Runs a statement that returns no rows on the shared connection. It returns True on success,
    ''' or logs the statement text with the error and returns False, so callers only see a flag.
    ''' </summary>
    Private Function ENQ(pQ As String) As Boolean
        Try
            Using cmd As New SqlClient.SqlCommand(pQ, Conn)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            WriteLog("ENQ:x:" & pQ & "::" & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Startup gate and upload pass, run in two stages: the machine registration check, then the
    ''' uploads when the server is reachable.
    ''' </summary>
    Public Sub DoIt()
        Dim myMBNUM As String = ""

        Try
        Dim mySearcher As New ManagementObjectSearcher("Select * From Win32_BaseBoard")
        ' When WMI reports more than one baseboard, the serial of the last one is used.
        For Each myObject As ManagementBaseObject In mySearcher.Get
            myMBNUM = myObject("SerialNumber").ToString
        Next


            Using pCMD As New SqlClient.SqlCommand("select * from sys_mb WHERE mb_num=@mb_num", Conn)
                pCMD.Parameters.AddWithValue("@mb_num", myMBNUM)
                Using myReader As SqlClient.SqlDataReader = pCMD.ExecuteReader
                    ' When several sys_mb rows match, the last row read sets gWh_ID and
                    ' gmb_active. When none match, both keep the values they already held.
                    While myReader.Read
                        gWh_ID = myReader("wh_id").ToString
                        gmb_active = myReader("mb_active").ToString
                    End While
                End Using
            End Using

        Catch ex As Exception
            ' A WMI or database error is only logged, and the registration check below then
            ' decides on whatever values the globals hold.
            WriteLog("LoadConfigSettings:1:" & ex.Message)
        End Try


        ' A warehouse id of zero or below, or an inactive flag, kills the running process at once,
        ' so nothing after this line runs for an unregistered machine.
        If gWh_ID <= 0 Or gmb_active = 0 Then
            Process.GetCurrentProcess().Kill()
            End
        End If
        CheckNetConnection()
        ' Uploads run only when the server answered with Internet equal to 1, and in a fixed
        ' order: receipts, refunds, expenses, customers, bookings, then apartments.
        If internet_conn = 1 Then
            Try
                ' Each upload has its own Try, so a failure is logged under its tag and the later
                ' uploads still run. Between steps, the UI message queue is pumped around a 500 ms
                ' pause, so the form stays responsive during the sequence.
                Try
                    Upload_Receipt()
                    Application.DoEvents()
                    Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU3: " & ex.Message)
                End Try

                Try
                    Upload_Refund()
                    Application.DoEvents()
                    Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU4: " & ex.Message)
                End Try

                Try
                    Upload_Expense()
                    Application.DoEvents()
                    Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU5: " & ex.Message)
                End Try

                Try
                    Upload_Customer()
                    Application.DoEvents()
                    Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU1: " & ex.Message)
                End Try

                Try
                    Upload_Booking()
                    Application.DoEvents()
                    Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU2: " & ex.Message)
                End Try


                Try
                    Upload_Apartment()
                    Application.DoEvents()
                    Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    WriteLog("SU4: " & ex.Message)
                End Try

            Catch ex As Exception

            End Try
        Else

        End If
    End Sub

End Class
