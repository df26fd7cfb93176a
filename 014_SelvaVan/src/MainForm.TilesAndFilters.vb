Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Text
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Tile
Imports DevExpress.XtraSplashScreen
Imports SelvaVan.GlobalModule

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private Sub TileView1_ItemCustomize(sender As Object, e As TileViewItemCustomizeEventArgs) Handles TileView1.ItemCustomize
        ' Code to handle item customization if needed
        Try
            Dim view = TryCast(sender, TileView)
            Dim statusLabel As String

            statusLabel = CType(e.Item, TileItem).Elements(5).Text
            Select Case statusLabel
                Case "O"
                    e.Item.AppearanceItem.Normal.BackColor = Color.FromArgb(255, 83, 26)
                    CType(e.Item, TileItem).BackgroundImageAlignment = TileItemContentAlignment.MiddleCenter
                    CType(e.Item, TileItem).BackgroundImageScaleMode = TileItemImageScaleMode.ZoomInside
                    Dim temp As String = view.GetRowCellValue(e.Item.RowHandle, "GToDate").ToString()
                    If String.IsNullOrEmpty(temp) Then
                        _ToDate_Customize = Nothing
                    Else
                        _ToDate_Customize = CDate(temp)
                    End If
                    If _ToDate_Customize = CDate(Now.Date.ToShortDateString()) Then
                        CType(e.Item, TileItem).Elements(0).Appearance.Normal.ForeColor = Color.LightGoldenrodYellow
                    End If
                    ' #Area Element_Atype
                    If chkColor.Checked = True Then
                        element_Atype = view.GetRowCellValue(e.Item.RowHandle, "atype_id").ToString()
                        element_Rental = view.GetRowCellValue(e.Item.RowHandle, "rental_n").ToString()
                        Select Case element_Atype
                            Case 2, 1
                                If element_Rental = "m" Then
                                    CType(e.Item, TileItem).BackgroundImage = My.Resources.Samamy
                                End If
                            Case 5, 9
                                If element_Rental = "m" Then
                                    CType(e.Item, TileItem).BackgroundImage = My.Resources.Blue3
                                End If
                            Case 3, 4
                                If element_Rental = "m" Then
                                    CType(e.Item, TileItem).BackgroundImage = My.Resources.P
                                End If
                        End Select
                        CType(e.Item, TileItem).BackgroundImageScaleMode = TileItemImageScaleMode.StretchVertical
                        CType(e.Item, TileItem).BackgroundImageAlignment = TileItemContentAlignment.BottomCenter
                    End If

                Case "V"
                    e.Item.AppearanceItem.Normal.BackColor = Color.FromArgb(0, 179, 0)

                Case "C"
                    e.Item.AppearanceItem.Normal.BackColor = Color.FromArgb(240, 204, 90)

                Case "M"
                    e.Item.AppearanceItem.Normal.BackColor = Color.FromArgb(122, 122, 82)

                Case "T"
                    e.Item.AppearanceItem.Normal.BackColor = Color.FromArgb(255, 83, 26)

                Case Else
                    e.Item.AppearanceItem.Normal.BackColor = Color.WhiteSmoke
            End Select
            ' A colour the user gave the room (RoomColor) is shown instead of its status colour.
            Dim roomColor As String = view.GetRowCellValue(e.Item.RowHandle, "Roomcolor").ToString()
            If roomColor <> "" Then e.Item.AppearanceItem.Normal.BackColor = ColorTranslator.FromHtml(roomColor)

        Catch ex As Exception
            ' Handle exceptions if necessary
        End Try
    End Sub
    Private Function GetColorNameFromTable(pColor As String, pStatus As String) As String
        Try
            If Not Conn.State = ConnectionState.Open Then OpenConn()

        Catch ex As Exception

        End Try
        Dim sql As String = "SELECT Roomcolor FROM h_apartment WHERE a_status=@a_status and Roomcolor=@Roomcolor"

        Using command As New SqlCommand(sql, Conn)
            command.Parameters.AddWithValue("@a_status", pStatus)
            command.Parameters.AddWithValue("@Roomcolor", pColor)
            Dim result As Object = command.ExecuteScalar()

            If result IsNot Nothing Then
                Return result.ToString()

            End If
            ' If the existing color is not found, return an empty string.
            Return ""

        End Using

    End Function
    Public Sub TileView1_ItemRightClick(sender As Object, e As DevExpress.XtraGrid.Views.Tile.TileViewItemClickEventArgs) Handles TileView1.ItemRightClick
        Dim view = TryCast(sender, TileView)
        Dim statusLabel As String
        statusLabel = CType(e.Item, TileItem).Elements(5).Text
        If statusLabel = "O" Then
            CustomerId = view.GetRowCellValue(e.Item.RowHandle, "Customer_id").ToString()
            ApartmentId = view.GetRowCellValue(e.Item.RowHandle, "a_id").ToString()
            bookingId = view.GetRowCellValue(e.Item.RowHandle, "Booking_id").ToString()
            CustomerN = view.GetRowCellValue(e.Item.RowHandle, "ch_name").ToString()
            Dim fromText As String = view.GetRowCellValue(e.Item.RowHandle, "fromdate").ToString()
            _FromDate = If(String.IsNullOrEmpty(fromText), "", CStr(CDate(fromText)))
            Dim toText As String = view.GetRowCellValue(e.Item.RowHandle, "GToDate").ToString()
            _ToDate = If(String.IsNullOrEmpty(toText), "", CStr(CDate(toText)))
            ApartmentName = view.GetRowCellValue(e.Item.RowHandle, "a_name").ToString()
            ApartmentTypename = view.GetRowCellValue(e.Item.RowHandle, "atype_name").ToString()
        Else
            ApartmentId = view.GetRowCellValue(e.Item.RowHandle, "a_id").ToString()
            ApartmentName = view.GetRowCellValue(e.Item.RowHandle, "a_name").ToString()
        End If
        _status = view.GetRowCellValue(e.Item.RowHandle, "a_status").ToString()
        SetColors()
        CMS1.Show(Cursor.Position)
    End Sub
    Private Sub Action(pApartmentId As Integer, pBookingId As Integer, pApartmentName As String, pApartmentTypename As String, pCustomerId As Integer)
        Try
            ' Create and configure the form
            Dim XtraForm1 As New XtraForm1()
            XtraForm1.ApartmentId = pApartmentId
            XtraForm1.BookingId = pBookingId
            XtraForm1.ApartmentName_LBL.Text = pApartmentName
            XtraForm1.lblTypeName.Text = pApartmentTypename
            XtraForm1.PersonId = pCustomerId

            ' Close any open splash screen before showing the form
            If SplashScreenManager2.IsSplashFormVisible Then
                SplashScreenManager2.CloseWaitForm()
            End If

            ' Re-enable the MainForm
            Me.Enabled = True

            ' Show XtraForm1
            XtraForm1.ShowDialog()
            ' A cancel, check-out or room change in the dialog changed the rooms: the board is read again.
            If XtraForm1.RefershRoomTiles Then
                RefreshDataSet()
                SetLang_Apartments(gLang)
            End If
        Catch ex As SqlException
            ' Handle SQL exceptions
            XtraMessageBox.Show("SQL Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            ' Handle general exceptions
            XtraMessageBox.Show("Error: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnTourism_Click(sender As Object, e As EventArgs) Handles btnTourism.Click
    End Sub

    Private Sub TodayCheckOut()
        Dim strSQL As String
        Dim dtbl As New DataTable
        Dim da As SqlDataAdapter

        If MyFloorID = 0 Then
            strSQL = "SELECT h_apartment.a_id, a_name, a_name_ar, a_floorId,a_price_dp,a_price_d,a_price_dm,a_price_m,a_price_mm,a_price_h,a_price_hm,  dbo.h_apartment.a_price_daily, dbo.h_apartment.a_price_monthly,
a_status,Booking_id, b.gtodate, atype.atype_name, b.fromdate, b.todate, dbo.h_customer.ch_name, b.Customer_id  FROM (((h_Apartment left outer join h_bookings as b on h_apartment.booking_id = b.b_id ) left outer join 
h_apartmenttype as atype on h_apartment.atype_id = atype.atype_id) INNER JOIN
                                 dbo.h_customer  ON dbo.h_customer.ch_id = b.Customer_id  left outer join 
(select b_id, max(receipt_todate) as mrd from h_receipts group by b_id) as md on b.b_id = md.b_id  ) left outer join (select b_id, max(ToDate) as mrd1 from h_bookings
group by b_id) as md1 on b.b_id = md1.b_id " _
             & " WHERE a_status = 'O' AND a_active=1 and (md.mrd<='" & Now.Date.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) &
             "' OR md1.mrd1<='" & Now.Date.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "')
ORDER BY CASE WHEN isnumeric(a_name) = 1 THEN a_name ELSE 101 END, dbo.h_apartment.show_order"
        Else
            strSQL = "SELECT h_apartment.a_id, a_name, a_name_ar, a_floorId,a_price_dp,a_price_d,a_price_dm,a_price_m,a_price_mm,a_price_h,a_price_hm,  dbo.h_apartment.a_price_daily, dbo.h_apartment.a_price_monthly,
a_status,Booking_id, b.gtodate, atype.atype_name, b.fromdate, b.todate, dbo.h_customer.ch_name, b.Customer_id  FROM (((h_Apartment left outer join h_bookings as b on h_apartment.booking_id = b.b_id ) left outer join 
h_apartmenttype as atype on h_apartment.atype_id = atype.atype_id) INNER JOIN
                                 dbo.h_customer  ON dbo.h_customer.ch_id = b.Customer_id  left outer join 
(select b_id, max(receipt_todate) as mrd from h_receipts group by b_id) as md on b.b_id = md.b_id  ) left outer join (select b_id, max(ToDate) as mrd1 from h_bookings
group by b_id) as md1 on b.b_id = md1.b_id " _
             & " WHERE a_status = 'O' AND a_active=1 AND a_floorId = " & MyFloorID.ToString() & " and (md.mrd<='" & Now.Date.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) &
             "' OR md1.mrd1<='" & Now.Date.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "')
ORDER BY CASE WHEN isnumeric(a_name) = 1 THEN a_name ELSE 101 END, dbo.h_apartment.show_order"
        End If

        If Conn.State = ConnectionState.Closed Then Conn.Open()
        da = New SqlDataAdapter(strSQL, GlobalModule.Conn)

        da.Fill(dtbl)
        GridControl1.DataSource = dtbl


    End Sub
    Private Sub XMLScreenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Using dialog = New XML_Form()
            dialog.ShowDialog()
        End Using

    End Sub
    Private Sub DefaultButtons()
        For Each myButton As DevExpress.XtraEditors.SimpleButton In Me.Controls.OfType(Of DevExpress.XtraEditors.SimpleButton)()

            myButton.BackColor = Color.Red
        Next

    End Sub

    Private Sub cbxAPARTMENTS_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxAPARTMENTS.SelectedValueChanged
        Try
            New_Load()
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub PictureBox2_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles PictureBox2.ItemClick
        Try
            If Not CheckNetConnection_Public() Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Please Check your connection.", "Connection was Lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            If SplashScreenManager2.IsSplashFormVisible Then
                SplashScreenManager2.CloseWaitForm()
            End If

            If Not Conn.State = ConnectionState.Open Then OpenConn()

            Me.Enabled = False
            GridControl1.Visible = False
            SplashScreenManager2.ShowWaitForm()

            RefreshDataSet()

            SetLang_Apartments(gLang)
            Dim count As Integer = 0
            count = GetNumbers("SELECT * FROM [Oblalin1].dbo.book")
            btnBookingOnline.Text = count.ToString()

            Me.Enabled = True
            GridControl1.Visible = True
            SplashScreenManager2.CloseWaitForm()

        Catch ex As Exception
            If SplashScreenManager2.IsSplashFormVisible Then
                SplashScreenManager2.CloseWaitForm()
            End If
            XtraMessageBox.Show(ex.Message)
            Me.Enabled = True
        End Try
    End Sub
    Public Function Download_user()

        Try
            If Conn.State <> ConnectionState.Open Then Conn.Open()
            Dim result As Integer = 0
            Dim web As New System.Net.WebClient
            web.Encoding = System.Text.Encoding.UTF8
            Dim doc As New Xml.XmlDocument

            Dim a As String = Address_srvr & "user_xmlreturn.php" & xmlUserPass & "&u=" & Uri.EscapeDataString(LoginForm.LoginName_TXT.Text) & "&p=" & Uri.EscapeDataString(LoginForm.Password_TXT.Text) & "&mb=" & Chk_MB("mb")
            doc.LoadXml(web.DownloadString(a))

            Dim ss As Xml.XmlNodeList = doc.GetElementsByTagName("AllData")
            For Each NodeResult As Xml.XmlNode In ss
                result = NodeResult.SelectSingleNode("descendant::i_value").InnerText
                If result > 0 Then
                    For Each elements As Xml.XmlElement In NodeResult
                        Try
                            Dim u_Id As String = elements.SelectSingleNode("descendant::u_id").InnerText
                            Dim u_Login As String = elements.SelectSingleNode("descendant::u_login").InnerText
                            Dim u_Name As String = elements.SelectSingleNode("descendant::u_name").InnerText
                            Dim wh_id As String = elements.SelectSingleNode("descendant::wh_id").InnerText
                            Dim u_Disabled As String = elements.SelectSingleNode("descendant::u_disabled").InnerText
                            Dim u_flag1 As String = elements.SelectSingleNode("descendant::u_flag1").InnerText
                            Dim u_flag2 As String = elements.SelectSingleNode("descendant::u_flag2").InnerText
                            Dim u_flag3 As String = elements.SelectSingleNode("descendant::u_flag3").InnerText
                            Dim u_flag4 As String = elements.SelectSingleNode("descendant::u_flag4").InnerText
                            Dim u_flag5 As String = elements.SelectSingleNode("descendant::u_flag5").InnerText
                            Dim u_flag6 As String = elements.SelectSingleNode("descendant::u_flag6").InnerText
                            Dim u_flag7 As String = elements.SelectSingleNode("descendant::u_flag7").InnerText
                            Dim u_flag8 As String = elements.SelectSingleNode("descendant::u_flag8").InnerText
                            Dim u_flag9 As String = elements.SelectSingleNode("descendant::u_flag9").InnerText
                            Dim u_flag10 As String = elements.SelectSingleNode("descendant::u_flag10").InnerText
                            Dim u_flag11 As String = elements.SelectSingleNode("descendant::u_flag11").InnerText
                            Dim u_flag12 As String = elements.SelectSingleNode("descendant::u_flag12").InnerText
                            Dim u_flag13 As String = elements.SelectSingleNode("descendant::u_flag13").InnerText
                            Dim u_flag14 As String = elements.SelectSingleNode("descendant::u_flag14").InnerText
                            Dim u_flag15 As String = elements.SelectSingleNode("descendant::u_flag15").InnerText
                            Dim u_flag16 As String = elements.SelectSingleNode("descendant::u_flag16").InnerText
                            Dim city_id As String = elements.SelectSingleNode("descendant::city_id").InnerText
                            Using cmd As New SqlCommand("delete from h_users where loginname=@loginname", Conn)
                                cmd.Parameters.AddWithValue("@loginname", LoginForm.LoginName_TXT.Text)
                                cmd.ExecuteNonQuery()
                            End Using

                            Dim lvl_com As New SqlCommand
                            lvl_com.Connection = GlobalModule.Conn
                            lvl_com.CommandText = "Insert into h_users (u_id, wh_id, loginname, fname, u_disabled, u_password, u_flag1, u_flag2, u_flag3, u_flag4, u_flag5, u_flag6, u_flag7, u_flag8, u_flag9, u_flag10, u_flag11, u_flag12, u_flag13, u_flag14, u_flag15, u_flag16, city_id) " _
                                                    & " values(@u_Id, @wh_id ,@u_Login, @u_Name,@u_Disabled,@u_password, @u_flag1,@u_flag2,@u_flag3,@u_flag4,@u_flag5,@u_flag6,@u_flag7,@u_flag8,@u_flag9,@u_flag10,@u_flag11,@u_flag12,@u_flag13,@u_flag14,@u_flag15,@u_flag16,@city_id)"

                            lvl_com.Parameters.AddWithValue("@u_id", System.Data.SqlDbType.Int).Value = u_Id
                            lvl_com.Parameters.AddWithValue("@wh_id", System.Data.SqlDbType.Int).Value = wh_id
                            lvl_com.Parameters.AddWithValue("@u_login", System.Data.SqlDbType.Text).Value = u_Login
                            lvl_com.Parameters.AddWithValue("@u_name", System.Data.SqlDbType.Text).Value = u_Name
                            lvl_com.Parameters.AddWithValue("@u_disabled", System.Data.SqlDbType.Text).Value = u_Disabled
                            lvl_com.Parameters.AddWithValue("@u_password", System.Data.SqlDbType.Text).Value = GetHashValue(LoginForm.Password_TXT.Text)
                            lvl_com.Parameters.AddWithValue("@u_flag1", System.Data.SqlDbType.Text).Value = u_flag1
                            lvl_com.Parameters.AddWithValue("@u_flag2", System.Data.SqlDbType.Text).Value = u_flag2
                            lvl_com.Parameters.AddWithValue("@u_flag3", System.Data.SqlDbType.Text).Value = u_flag3
                            lvl_com.Parameters.AddWithValue("@u_flag4", System.Data.SqlDbType.Text).Value = u_flag4
                            lvl_com.Parameters.AddWithValue("@u_flag5", System.Data.SqlDbType.Text).Value = u_flag5
                            lvl_com.Parameters.AddWithValue("@u_flag6", System.Data.SqlDbType.Text).Value = u_flag6
                            lvl_com.Parameters.AddWithValue("@u_flag7", System.Data.SqlDbType.Text).Value = u_flag7
                            lvl_com.Parameters.AddWithValue("@u_flag8", System.Data.SqlDbType.Text).Value = u_flag8
                            lvl_com.Parameters.AddWithValue("@u_flag9", System.Data.SqlDbType.Text).Value = u_flag9
                            lvl_com.Parameters.AddWithValue("@u_flag10", System.Data.SqlDbType.Text).Value = u_flag10
                            lvl_com.Parameters.AddWithValue("@u_flag11", System.Data.SqlDbType.Text).Value = u_flag11
                            lvl_com.Parameters.AddWithValue("@u_flag12", System.Data.SqlDbType.Text).Value = u_flag12
                            lvl_com.Parameters.AddWithValue("@u_flag13", System.Data.SqlDbType.Text).Value = u_flag13
                            lvl_com.Parameters.AddWithValue("@u_flag14", System.Data.SqlDbType.Text).Value = u_flag14
                            lvl_com.Parameters.AddWithValue("@u_flag15", System.Data.SqlDbType.Text).Value = u_flag15
                            lvl_com.Parameters.AddWithValue("@u_flag16", System.Data.SqlDbType.Text).Value = u_flag16
                            lvl_com.Parameters.AddWithValue("@city_id", System.Data.SqlDbType.Text).Value = city_id

                            Application.DoEvents()

                            If Conn.State <> ConnectionState.Open Then Conn.Open()
                            Dim i As Integer = lvl_com.ExecuteNonQuery()
                        Catch ex As Exception
                            WriteLog("du2:   " & ex.Message)
                        End Try
                        Application.DoEvents()
                    Next

                Else
                    Try
                        Using cmd As New SqlCommand("delete from h_users where loginname = @loginname", Conn)
                            cmd.Parameters.AddWithValue("@loginname", LoginForm.LoginName_TXT.Text.ToString)
                            cmd.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                    End Try
                End If
            Next

        Catch ex As Exception
            WriteLog("du1:   " & ex.Message)
        End Try
        Return True
    End Function
    Private Function GetHashValue(ByVal str As String) As String
        Dim sourceString As String = str
        Dim mySHA1 As New System.Security.Cryptography.SHA1CryptoServiceProvider()
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(sourceString)
        bytes = mySHA1.ComputeHash(bytes)
        Dim tmpHash As String = ""
        For Each b As Byte In bytes
            tmpHash += b.ToString("x2")
        Next
        Return tmpHash
    End Function
    Private Sub CheckInOut_LBL_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles CheckInOut_LBL.ItemClick
        Dim dv As DataView
        dv = New DataView(gDataset.Tables("Apartments"))
        dv.RowFilter = "a_status IN('O', 'V', 'M', 'C', 'T')"
        GridControl1.DataSource = dv

    End Sub

    Private Sub CheckOut_LBL_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles CheckOut_LBL.ItemClick
        Dim dv As DataView
        dv = New DataView(gDataset.Tables("Apartments"))
        dv.RowFilter = "a_status='O'"
        GridControl1.DataSource = dv

    End Sub

    Private Sub CheckIn_LBL_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles CheckIn_LBL.ItemClick
        Dim dv As DataView
        dv = New DataView(gDataset.Tables("Apartments"))
        dv.RowFilter = "a_status='V'"
        GridControl1.DataSource = dv

    End Sub

    Private Sub Maintenance_LBL_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Maintenance_LBL.ItemClick
        Dim dv As DataView
        dv = New DataView(gDataset.Tables("Apartments"))
        dv.RowFilter = "a_status='M'"
        GridControl1.DataSource = dv

    End Sub

    Private Sub Cleaning_LBL_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Cleaning_LBL.ItemClick
        Dim dv As DataView
        dv = New DataView(gDataset.Tables("Apartments"))
        dv.RowFilter = "a_status='C'"
        GridControl1.DataSource = dv

    End Sub

    Private Sub btnTempRoom_Click(sender As Object, e As EventArgs)
        Dim dv As DataView
        dv = New DataView(gDataset.Tables("Apartments"))
        dv.RowFilter = "a_status='T'"
        GridControl1.DataSource = dv

    End Sub
    Private Sub TodayCheckOut_LBL_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles TodayCheckOut_LBL.ItemClick
        Dim dv As DataView
        Dim count As Integer = 0
        Dim today As Date
        Dim start As String
        Try

            today = Now.Date
            start = today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)

            If MyFloorID = 0 Then
                dv = New DataView(gDataset.Tables("Apartments"))
                dv.RowFilter = "GToDate <= #" & start & "#"
                GridControl1.DataSource = dv
            Else
                dv = New DataView(gDataset.Tables("Apartments"))
                dv.RowFilter = "GToDate <= #" & start & "#" & " AND a_floorId = " & MyFloorID.ToString() & ""
                GridControl1.DataSource = dv
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NotPaid_LBL_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles NotPaid_LBL.ItemClick
        Dim dv As DataView
        dv = New DataView(gDataset.Tables("Apartments"))
        dv.RowFilter = "NET > 0"
        GridControl1.DataSource = dv

    End Sub

End Class
