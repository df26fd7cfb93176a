Imports System.Data.SqlClient
Imports System.Net
Imports System.Xml

''' <summary>
''' MainForm members that its other pieces (and RebookingForm) call but that no piece held at the
''' first commit, written from those callers; and the handlers of the board's items that had none,
''' each opening the form its name names.
''' </summary>
Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Puts the board's captions into the user's language (ar, en or ur); called after every
    ''' reload of the room tiles.
    ''' </summary>
    Public Sub SetLang_Apartments(pLang As String)
        Try
            If pLang = "en" Then
                PictureBox2.Caption = "Refresh"
                CheckInOut_LBL.Caption = "All"
                CheckOut_LBL.Caption = "Occupied"
                CheckIn_LBL.Caption = "Vacant"
                Maintenance_LBL.Caption = "Maintenance"
                Cleaning_LBL.Caption = "Cleaning"
                TodayCheckOut_LBL.Caption = "Check-out today"
                NotPaid_LBL.Caption = "Not paid"
                V.Text = "Vacant" : C.Text = "Cleaning" : M.Text = "Maintenance" : btn.Text = "Temporary"
                btnAddRec.Text = "Receipt" : btnAddRefund.Text = "Refund" : btnRebooking.Text = "Rebook" : btnCancelRoom.Text = "Check out"
            Else
                PictureBox2.Caption = "تحديث"
                CheckInOut_LBL.Caption = "الكل"
                CheckOut_LBL.Caption = "مشغول"
                CheckIn_LBL.Caption = "شاغر"
                Maintenance_LBL.Caption = "صيانة"
                Cleaning_LBL.Caption = "تنظيف"
                TodayCheckOut_LBL.Caption = "مغادرة اليوم"
                NotPaid_LBL.Caption = "غير مدفوع"
                V.Text = "شاغر" : C.Text = "تنظيف" : M.Text = "صيانة" : btn.Text = "مؤقت"
                btnAddRec.Text = "سند قبض" : btnAddRefund.Text = "سند صرف" : btnRebooking.Text = "إعادة التسكين" : btnCancelRoom.Text = "تسجيل المغادرة"
            End If
            UserName_LBL.Caption = gU_Name
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>A click on a room tile opens the room's booking screen (Action); no booking opens a new one.</summary>
    Private Sub TileView1_ItemClick(sender As Object, e As DevExpress.XtraGrid.Views.Tile.TileViewItemClickEventArgs) Handles TileView1.ItemClick
        Dim view = CType(sender, DevExpress.XtraGrid.Views.Tile.TileView)
        Dim row As Integer = e.Item.RowHandle
        Action(CInt(Val(view.GetRowCellValue(row, "a_id").ToString())), CInt(Val(view.GetRowCellValue(row, "Booking_id").ToString())),
               view.GetRowCellValue(row, "a_name").ToString(), view.GetRowCellValue(row, "atype_name").ToString(),
               CInt(Val(view.GetRowCellValue(row, "Customer_id").ToString())))
    End Sub

    ''' <summary>The accounts reports (Reports_7esabat).</summary>
    Private Sub btn7esabat_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btn7esabat.ItemClick
        Using objfrm As New Reports_7esabat
            objfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>The button shows the number of online bookings; a click lists them (frm_Booking_Online).</summary>
    Private Sub btnBookingOnline_Click(sender As Object, e As EventArgs) Handles btnBookingOnline.Click
        Using objfrm As New frm_Booking_Online
            objfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>The numbered ribbon items: each opens its branch screen.</summary>
    Private Sub BranchScreen_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem16.ItemClick, BarButtonItem17.ItemClick,
            BarButtonItem20.ItemClick, BarButtonItem21.ItemClick, BarButtonItem22.ItemClick, BarButtonItem23.ItemClick, BarButtonItem24.ItemClick,
            BarButtonItem25.ItemClick, BarButtonItem26.ItemClick, BarButtonItem27.ItemClick, BarButtonItem28.ItemClick, BarButtonItem30.ItemClick, BarButtonItem31.ItemClick
        If CheckNetConnection_Public() = False Then
            XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim screens As New Dictionary(Of DevExpress.XtraBars.BarItem, Func(Of Form)) From {
            {BarButtonItem16, Function() New frmCountAprtmentBooking}, {BarButtonItem17, Function() New frmBookingClosed},
            {BarButtonItem20, Function() New StasticBranch_Form}, {BarButtonItem21, Function() New Aggregate_Form},
            {BarButtonItem22, Function() New TourismForm}, {BarButtonItem23, Function() New SalesForm},
            {BarButtonItem24, Function() New AddGasInvo}, {BarButtonItem25, Function() New NTMP_Form},
            {BarButtonItem26, Function() New fensatroForm}, {BarButtonItem27, Function() New HideRoomForm},
            {BarButtonItem28, Function() New frmLogWatch}, {BarButtonItem30, Function() New SyncUp},
            {BarButtonItem31, Function() New FormConvert}}
        Try
            Using objfrm = screens(e.Item)()
                objfrm.ShowDialog()
            End Using
        Catch ex As Exception
            WriteLog("BranchScreen: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The daily report (rptYawmia) of today, printed by the accounts screen's daily print (its dates start on today).</summary>
    Private Sub btnYawmia_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnYawmia.ItemClick
        Using objfrm As New MainForm_7sabat
            objfrm.Show()
            objfrm.SimpleButton2.PerformClick()
        End Using
    End Sub

    ''' <summary>The clock's date: a click opens the bookings calendar.</summary>
    Private Sub btnTime_Click(sender As Object, e As EventArgs) Handles btnTime.Click
        Using objfrm As New CalendarForm
            objfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>The platforms' pictures: NTMP (shown on its staging), the tourism monitoring platform, Shomoos.</summary>
    Private Sub PictureEdit_Click(sender As Object, e As EventArgs) Handles PictureEdit1.Click, PictureEdit2.Click, PictureEdit3.Click
        Using objfrm As Form = If(sender Is PictureEdit1, New NTMP_Form, If(sender Is PictureEdit2, CType(New norritix, Form), New fensatroForm))
            objfrm.ShowDialog()
        End Using
    End Sub

    Private Sub CheckedComboBoxEdit1_Popup(sender As Object, e As EventArgs) Handles CheckedComboBoxEdit1.Popup
        Dim f As DevExpress.XtraEditors.Popup.CheckedPopupContainerForm = CType(sender, CheckedComboBoxEdit).GetPopupEditForm()
        RemoveHandler f.OkButton.Click, AddressOf OkButton_Click
        AddHandler f.OkButton.Click, AddressOf OkButton_Click
    End Sub

    ''' <summary>The branch filter's OK: the board holds the rooms of this branch (gWh_ID), listed while it is among the checked branches.</summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs)
        Dim ids = CheckedComboBoxEdit1.Properties.Items.Where(Function(item) item.CheckState = CheckState.Checked).Select(Function(item) CInt(item.Value)).ToArray()
        If ids.Length > 0 Then
            Dim grdDV As New DataView(gDataset.Tables("Apartments"))
            grdDV.RowFilter = If(ids.Contains(gWh_ID), "", "a_id IS NULL")
            GridControl1.DataSource = grdDV
        End If
    End Sub

    ''' <summary>The bookings of the right-clicked room (frmSingleBookings lists those of its ApartmentId).</summary>
    Private Sub btnRoomBookingList_Click(sender As Object, e As EventArgs) Handles btnRoomBookingList.Click
        Using objfrm As New frmSingleBookings
            objfrm.ApartmentId = ApartmentId
            objfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The right-clicked room's account moves to another occupied room (frmChangeBooking closes this
    ''' booking and frees the room); the form is filled from the room's tile and booking.
    ''' </summary>
    Private Sub btnChangeRoom_Click(sender As Object, e As EventArgs) Handles btnChangeRoom.Click
        Dim tile As DataRow = gDataset.Tables("Apartments").Select("a_id = " & ApartmentId).FirstOrDefault()
        Using objfrm As New frmChangeBooking
            objfrm.txtOldApp.Text = ApartmentName
            objfrm.txtB_ID.Text = bookingId.ToString
            objfrm.txtApartmentId.Text = ApartmentId.ToString
            objfrm.GFromDate_DTP.Value = CDate(_FromDate)
            objfrm.GToDate_DTP.Value = CDate(_ToDate)
            ' The net moved is what the booking owes (b_calcbalance, with taxes), as the check-out reads it.
            FCalcRoomBalance(bookingId)
            Using cmd As New SqlCommand("SELECT RentalAmount, b_calcbalance FROM h_bookings WHERE b_id = @b_id", Conn)
                cmd.Parameters.AddWithValue("@b_id", bookingId)
                Using reader = cmd.ExecuteReader()
                    If reader.Read() Then
                        objfrm.RentalAmount_TXT.Text = Val(reader(0).ToString).ToString
                        objfrm.txtNet.Text = Val(reader(1).ToString).ToString
                    End If
                End Using
            End Using
            If tile IsNot Nothing Then objfrm.txtPaied.Text = Val(tile("TOT").ToString).ToString
            objfrm.ShowDialog()
        End Using
        RefreshDataSet()
    End Sub

    ''' <summary>A service (ServiceFRM) posted to the right-clicked room's booking.</summary>
    Private Sub btnAddService_Click(sender As Object, e As EventArgs) Handles btnAddService.Click
        Using objfrm As New ServiceFRM
            objfrm.BookingId = bookingId
            objfrm.ApartmentId = ApartmentId
            objfrm.ShowDialog()
        End Using
    End Sub

    ''' <summary>The tiles are drawn again, so TileView1_ItemCustomize applies the rental colours or drops them.</summary>
    Private Sub chkColor_CheckedChanged(sender As Object, e As EventArgs) Handles chkColor.CheckedChanged
        TileView1.RefreshData()
    End Sub

    ''' <summary>The number of rows a query returns (0 when it fails).</summary>
    Public Function GetNumbers(pSql As String) As Integer
        Try
            Dim dt As New DataTable
            Using da As New SqlDataAdapter(pSql, Conn)
                da.Fill(dt)
            End Using
            Return dt.Rows.Count
        Catch ex As Exception
            WriteLog("GetNumbers: " & ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Readies the room menu for the right-clicked room: its current status is ticked, and the
    ''' booking items (receipt, refund, check-out, service) are offered only for an occupied room;
    ''' rebooking (a closed booking of the room opened again) is offered for every room.
    ''' </summary>
    Private Sub SetColors()
        V.Checked = (_status = "V")
        C.Checked = (_status = "C")
        M.Checked = (_status = "M")
        btn.Checked = (_status = "T")
        Dim occupied As Boolean = (_status = "O")
        V.Enabled = Not occupied
        C.Enabled = Not occupied
        M.Enabled = Not occupied
        btn.Enabled = Not occupied
        btnAddRec.Enabled = occupied
        btnAddRefund.Enabled = occupied
        btnCancelRoom.Enabled = occupied
        btnChangeRoom.Enabled = occupied
        btnAddService.Enabled = occupied
    End Sub

    ''' <summary>Cuts a value down to the given number of decimal places (never rounds up).</summary>
    Private Function RoundDown(pValue As Decimal, pDigits As Integer) As Decimal
        Dim factor As Decimal = CDec(Math.Pow(10, pDigits))
        Return Math.Floor(pValue * factor) / factor
    End Function

    ''' <summary>Lists the branches in the branch filter.</summary>
    Public Sub fillcomboxEdit()
        Try
            Dim associatedAdapter = New SqlDataAdapter("SELECT  wh_name , wh_id  FROM [Baha1].dbo.[vCombinedConfig] ORDER BY wh_delivery ", Conn)
            Dim branchTable As New DataTable()
            associatedAdapter.Fill(branchTable)

            CheckedComboBoxEdit1.Properties.DataSource = branchTable
            CheckedComboBoxEdit1.Properties.ValueMember = "wh_id"
            CheckedComboBoxEdit1.Properties.DisplayMember = "wh_name"

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Loads the settings of the building chosen in cbxAPARTMENTS and reloads the board.</summary>
    Private Sub New_Load()
        Using cmd As New SqlCommand("SELECT * FROM config WHERE wh_id=@wh_id", Conn)
            cmd.Parameters.AddWithValue("@wh_id", If(cbxAPARTMENTS.SelectedValue, CObj("")))
            Using reader As SqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    gWh_ID = CInt(Val(reader("wh_id").ToString))
                    gWH_Name = reader("wh_name").ToString
                    gcity_id = CInt(Val(reader("city_id").ToString))
                End While
            End Using
        End Using
        Me.Text = gWH_Name
        RefreshDataSet()
        SetLang_Apartments(gLang)
    End Sub

    ''' <summary>
    ''' Uploads each active room not yet uploaded as one GET request, and sets b_uploaded=1 when
    ''' the server replies "success" (as SyncUp's upload does).
    ''' </summary>
    Private Sub Upload_Apartment()
        If Conn.State <> ConnectionState.Open Then Conn.Open()
        Dim rooms As New DataTable
        Using da As New SqlDataAdapter("SELECT * FROM h_apartment WHERE (b_uploaded=0 OR b_uploaded IS NULL) AND a_active=1 ORDER BY a_id", Conn)
            da.Fill(rooms)
        End Using
        For Each row As DataRow In rooms.Rows
            Try
                Dim query As String = "a_id=" & row("a_id").ToString & "&a_status=" & row("a_status").ToString & "&a_flat_apart=" & row("a_flat_apart").ToString &
                    "&a_active=" & row("a_active").ToString & "&kind_of_room=" & row("kind_of_room").ToString & "&a_price_d=" & row("a_price_d").ToString &
                    "&a_price_dm=" & row("a_price_dm").ToString & "&a_price_m=" & row("a_price_m").ToString & "&a_price_mm=" & row("a_price_mm").ToString &
                    "&atype_id=" & row("atype_id").ToString & "&Booking_id=" & If(IsDBNull(row("Booking_id")), "0", row("Booking_id").ToString)
                Dim doc As New XmlDocument
                doc.LoadXml(New WebClient().DownloadString(Address_srvr & "apartment_xmladd.php?" & query.Replace("#", "%23")))
                For Each node As XmlNode In doc.GetElementsByTagName("apartments")
                    If node.SelectSingleNode("descendant::apartment").InnerText = "success" Then
                        Using cmd As New SqlCommand("UPDATE h_apartment SET b_uploaded=1 WHERE a_id=@a_id", Conn)
                            cmd.Parameters.AddWithValue("@a_id", row("a_id"))
                            cmd.ExecuteNonQuery()
                        End Using
                    End If
                Next
            Catch ex As Exception
                WriteLog("Upload_Apartment: " & ex.Message)
            End Try
        Next
    End Sub

End Class
