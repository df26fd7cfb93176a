' Downloads a branch's reference data from a web server as XML and writes it into local SQL Server
' tables over the shared Conn, adding one line per row to ListBox1. Load checks the cloud reply,
' the local database and the branch id, and enables Timer1 only when the server reports
' Internet=1. The single Tick runs Download_Hotel first and stops there if it flags the computer
' as not enabled. Otherwise it runs two MainForm uploads and the other Download_* steps in a fixed
' order, each in its own Try so one failure shows a message and the next step still runs.
Imports System.Data.SqlClient
Imports ZXing.QrCode.Internal
Imports System.Net
Imports System.ComponentModel
Imports System.Xml

''' <summary>
''' Shared state: mWH_ID and internet_conn are filled in Load and read by the downloads and by
''' Timer1_Tick. The four properties are read or written by Tick, so a caller must set
''' RoomOverwriting, RoomOverwritingAsk and AutoClose before the first Tick fires, and can read
''' DownloadCompleted after the form closes.
''' </summary>
Public Class SyncForm
    Public lCmd As New SqlCommand, lRdr As SqlDataReader
    ''' <summary>
    ''' Branch id sent as &amp;wh= by every download except Download_Hotel, which reads gWh_ID
    ''' directly. Load copies it from gWh_ID. If that conversion throws, it stays 0 and all those
    ''' requests go out with wh=0.
    ''' </summary>
    Dim mWH_ID As Integer = 0
    ''' <summary>
    ''' Set to 1 only when the internet-check reply says so. Any other reply, or any failure while
    ''' fetching or parsing it, leaves 0, which keeps Timer1 disabled and makes Tick list a
    ''' connection failure instead of syncing.
    ''' </summary>
    Public internet_conn As Integer = 0
    Dim ISDONE As Boolean = False
    Dim mService As Boolean = False
    ''' <summary>
    ''' When True, Download_Room empties h_apartment and the booking, receipt, refund, expense and
    ''' service transaction tables before reloading rooms. When False, rooms are merged row by row
    ''' and nothing is deleted.
    ''' </summary>
    Public Property RoomOverwriting() As Boolean = False
    ''' <summary>
    ''' When True, Tick closes and disposes the form as soon as it finishes instead of showing
    ''' Close_BTN. Tick also forces it True when Download_Hotel reports the computer as not enabled.
    ''' </summary>
    Public Property AutoClose() As Boolean = False
    ''' <summary>
    ''' Read only when RoomOverwriting is True: True asks Yes/No before the wipe, False wipes
    ''' without asking.
    ''' </summary>
    Public Property RoomOverwritingAsk() As Boolean = True
    ''' <summary>
    ''' Set True only after Tick has gone through the full list of steps, even if single steps
    ''' failed inside their own Try. It stays False when the cloud is unreachable or when the
    ''' computer is reported as not enabled.
    ''' </summary>
    Public Property DownloadCompleted() As Boolean = False

    ''' <summary>
    ''' Prepares the form and decides whether a sync may start. The downloads themselves run from
    ''' Timer1_Tick, so Load returns first and the form is on screen before the long work begins.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A missing or unreadable icon file only leaves the default icon, because the
            ' exception is swallowed.
            Me.Icon = New System.Drawing.Icon(gIconFile)
        Catch ex As Exception
        End Try
        ' gLang "ar" gives the Arabic caption for Close_BTN and an empty Msg_LBL. Any other value
        ' uses the English texts.
        If gLang = "ar" Then
            Close_BTN.Text = "موافق"
            Msg_LBL.Text = ""
        Else
            Close_BTN.Text = "Close"
            Msg_LBL.Text = "Download Completed"
        End If

        ' Clears results from an earlier run, so the list and bar start fresh each time the form
        ' loads.
        Me.ListBox1.Items.Clear()
        Me.PB1.Value = 0
        Try
            ' gWh_ID is turned into a string and converted back to Integer on assignment. A value
            ' that cannot convert throws, and the catch keeps mWH_ID at 0.
            mWH_ID = gWh_ID.ToString
        Catch ex As Exception

        End Try
        ' Reset before the probe, so a failure anywhere in the Try below ends with 0.
        internet_conn = 0
        Try
            Dim req As New System.Net.WebClient
            Dim xmlDoc As New Xml.XmlDocument
            ' The check page must return well-formed XML. A network error, an error page in HTML
            ' or a malformed reply throws, and the catch sets internet_conn back to 0.
            xmlDoc.LoadXml(req.DownloadString($"{Address_srvr}internet-check.php"))
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("Data")
            For Each node As XmlNode In nodeList
                ' Val reads the leading number of the Internet text, so "1" gives 1 and empty or
                ' non-numeric text gives 0. If several Data nodes come back, the last one wins. A
                ' Data node with no Internet child makes SelectSingleNode return Nothing, the
                ' InnerText access throws, and the catch leaves 0.
                internet_conn = Val(node.SelectSingleNode("descendant::Internet").InnerText)
            Next
            If internet_conn = 1 Then
                'Cloud Connected
                Label1.Text = "Cloud Connected"
                Label1.ForeColor = Color.Green
            End If
        Catch ex As Exception
            internet_conn = 0
        End Try

        Try
            ' Conn is shared with the rest of the program, so it is opened only when not already
            ' open. A failure shows the full exception, but Load carries on, and each download
            ' later tries to open it again.
            If Not Conn.State = ConnectionState.Open Then Conn.Open()
            Label2.Text = "Local Connected"
            Label2.ForeColor = Color.Green
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


        ' Get_WHID(False) must give a positive id for the sync to go ahead. Zero or less shows the
        ' critical message in the current language and ends Load before the timer is touched.
        Dim aId = Get_WHID(False)
        If aId <= 0 Then
            Me.Text = "Sync can not be done"
            Dim str As String = ""
            If gLang = "ar" Then
                str =
                    "لم يتم تعيين المعرف لهذا الكمبيوتر" & vbCrLf &
                    "أو " & vbCrLf &
                    "تم تعطيل المزامنة لهذا الكمبيوتر" & vbCrLf &
                    vbCrLf & vbCrLf & vbCrLf &
                    "يرجى الاتصال بمسؤول النظام"
            Else
                str =
                    "ID has not been assigned to this computer." & vbCrLf &
                    "Or " & vbCrLf &
                    "Sync is disabled." & vbCrLf &
                    vbCrLf & vbCrLf & vbCrLf &
                    "Please contact System Administrator"
            End If
            MsgBox(str, MsgBoxStyle.Critical)
            ' Close and Exit Sub end Load here (the caller's Using disposes the form). The timer
            ' has not been enabled yet, so no Tick follows.
            Me.Close()
            Exit Sub
        End If
        ' Timer1 is the only thing that starts the sync. Without a cloud connection it stays off
        ' and no download runs.
        If internet_conn = 1 Then
            Timer1.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Inserts or updates the config rows for the branch from hotel_xmlreturn.php and reports
    ''' whether the server refused this computer. It returns 1 when any AllData node carries an
    ''' i_value of zero or less, and 0 otherwise. Tick reads 1 as "computer not enabled" and skips
    ''' every other step. Failures outside the per-row Try, such as a download or parse error,
    ''' propagate to Tick.
    ''' </summary>
    Public Function Download_Hotel() As Int16
        '==================================================================HOTEL Data
        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        ' Stays 0 unless some AllData node has i_value <= 0. For example, a reply with i_value 0
        ' returns 1, and one with i_value 3 returns 0 after writing its rows.
        Dim mFoundRecord = 0
        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        ' DownloadString uses this encoding when the reply declares no charset, so the name
        ' fields, Arabic ones included, decode as UTF-8. Every download below sets the same
        ' encoding.
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        ' Unlike the other downloads, this one builds the URL from gWh_ID rather than mWH_ID.
        xmlReturn = $"{Address_srvr}hotel_xmlreturn.php{xmlUserPass}&wh={gWh_ID.ToString}"
        ' The logged URL leaves out xmlUserPass, so only the page name and branch id reach the
        ' log.
        WriteLog($"{Address_srvr}hotel_xmlreturn.php&wh={gWh_ID.ToString}")
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            ' The i_value text is assigned to an Integer by implicit conversion. Non-numeric text
            ' throws out of this method into Tick's catch, and mFoundRecord there stays 0.
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            If i_Value > 0 Then
                ' Each child element of AllData is handled as one record. The descendant:: axis
                ' takes the first match anywhere under that child. A child that lacks any of the
                ' named fields makes SelectSingleNode return Nothing, InnerText throws, and the
                ' catch logs it and moves to the next child.
                For Each element As Xml.XmlElement In node
                    Try

                        Dim xwh_id As String = element.SelectSingleNode("descendant::wh_id").InnerText
                        Dim xwh_name As String = element.SelectSingleNode("descendant::wh_name").InnerText
                        Dim foundRecord As Boolean = False
                        ' The existence check decides between insert and update. The reader is
                        ' closed before the write below because a SqlConnection without MARS
                        ' allows only one open reader, and ExecuteNonQuery would fail while this
                        ' one is still open.
                        Using cmd = New SqlCommand("select wh_name from config where wh_id = @wh_id", Conn)
                            cmd.Parameters.AddWithValue("@wh_id", xwh_id)
                            Dim rdr = cmd.ExecuteReader
                            If rdr.HasRows Then
                                foundRecord = True
                            Else
                            End If
                            rdr.Close()
                        End Using

                        Dim xwh_address As String = element.SelectSingleNode("descendant::wh_address").InnerText
                        Dim xwh_address2 As String = element.SelectSingleNode("descendant::wh_address2").InnerText
                        Dim xwh_docprefix As String = element.SelectSingleNode("descendant::wh_docprefix").InnerText
                        Dim xwh_checkouttime As String = element.SelectSingleNode("descendant::wh_checkouttime").InnerText
                        Dim xexp_cr_g As String = element.SelectSingleNode("descendant::exp_cr_g").InnerText
                        Dim xwh_screen As String = element.SelectSingleNode("descendant::wh_screen").InnerText
                        Dim xwh_defaultexpensehead As String = element.SelectSingleNode("descendant::wh_defaultexpensehead").InnerText

                        Dim xwh_lodgingtaxrate As String = element.SelectSingleNode("descendant::wh_lodgingtaxrate").InnerText
                        Dim xwh_vatrate As String = element.SelectSingleNode("descendant::wh_vatrate").InnerText
                        Dim xwh_phone As String = element.SelectSingleNode("descendant::wh_phone").InnerText

                        Dim xwh_active As String = element.SelectSingleNode("descendant::wh_active").InnerText
                        Dim xcity_id As String = element.SelectSingleNode("descendant::city_id").InnerText
                        Dim xwh_delivery As String = element.SelectSingleNode("descendant::wh_delivery").InnerText


                        Dim tbl_Cmd = New SqlCommand
                        tbl_Cmd.Connection = Conn
                        ' A new branch is inserted with setdefault 1 and a fixed checkedoutdate
                        ' literal. An existing branch gets every synced column and checkedoutdate
                        ' overwritten, while its setdefault is left as stored.
                        If foundRecord = False Then
                            tbl_Cmd.CommandText =
                                "Insert into config (wh_id,wh_name,wh_address,wh_address2,wh_docprefix, " &
                                "wh_checkouttime, setdefault,checkedoutdate, exp_cr_g, wh_screen, " &
                                "wh_defaultexpensehead, cfg_lodgingtaxrate, cfg_vatrate, wh_phone, wh_active, city_id, wh_delivery)" &
                                "values(@wh_id,@wh_name,@wh_address,@wh_address2,@wh_docprefix,@wh_checkouttime, " &
                                "1, '01/01/2017', @exp_cr_g, @wh_screen,@wh_defaultexpensehead, " &
                                "@wh_lodgingtaxrate, @wh_vatrate,@wh_phone, @wh_active, @city_id, @wh_delivery)"

                            ' AddWithValue takes its second argument as the value, so
                            ' SqlDbType.Int here is only a first value that the .Value assignment
                            ' replaces. Each parameter therefore goes out as the string read from
                            ' the XML, and SQL Server does the conversion to the column type. A
                            ' value the column cannot take fails the whole row.
                            tbl_Cmd.Parameters.AddWithValue("@wh_id", SqlDbType.Int).Value = xwh_id

                            tbl_Cmd.Parameters.AddWithValue("@wh_name", SqlDbType.Int).Value = xwh_name
                            tbl_Cmd.Parameters.AddWithValue("@wh_address", SqlDbType.Text).Value = xwh_address
                            tbl_Cmd.Parameters.AddWithValue("@wh_address2", SqlDbType.Text).Value = xwh_address2
                            tbl_Cmd.Parameters.AddWithValue("@wh_docprefix", SqlDbType.Text).Value = xwh_docprefix
                            tbl_Cmd.Parameters.AddWithValue("@wh_checkouttime", SqlDbType.Text).Value = xwh_checkouttime
                            tbl_Cmd.Parameters.AddWithValue("@exp_cr_g", SqlDbType.Text).Value = xexp_cr_g
                            tbl_Cmd.Parameters.AddWithValue("@wh_screen", SqlDbType.Text).Value = xwh_screen
                            tbl_Cmd.Parameters.AddWithValue("@wh_defaultexpensehead", SqlDbType.Text).Value = xwh_defaultexpensehead
                            tbl_Cmd.Parameters.AddWithValue("@wh_lodgingtaxrate", SqlDbType.Text).Value = xwh_lodgingtaxrate
                            tbl_Cmd.Parameters.AddWithValue("@wh_vatrate", SqlDbType.Text).Value = xwh_vatrate

                            tbl_Cmd.Parameters.AddWithValue("@wh_phone", SqlDbType.Text).Value = xwh_phone
                            tbl_Cmd.Parameters.AddWithValue("@wh_active", SqlDbType.Text).Value = xwh_active
                            tbl_Cmd.Parameters.AddWithValue("@city_id", SqlDbType.Text).Value = xcity_id
                            tbl_Cmd.Parameters.AddWithValue("@wh_delivery", SqlDbType.Text).Value = xwh_delivery
                        Else
                            tbl_Cmd.CommandText =
                                "update config set  wh_name=@wh_name, wh_address=@wh_address, " &
                                " wh_address2=@wh_address2, wh_docprefix=@wh_docprefix, wh_checkouttime=@wh_checkouttime, " &
                                " exp_cr_g=@exp_cr_g,checkedoutdate='01/01/2017', wh_screen=@wh_screen, wh_defaultexpensehead=@wh_defaultexpensehead, " &
                                " cfg_lodgingtaxrate=@wh_lodgingtaxrate, cfg_vatrate=@wh_vatrate, wh_phone=@wh_phone, wh_active=@wh_active, " &
                                "city_id=@city_id, wh_delivery=@wh_delivery where wh_id=@wh_id "

                            tbl_Cmd.Parameters.AddWithValue("@wh_id", SqlDbType.Int).Value = xwh_id
                            tbl_Cmd.Parameters.AddWithValue("@wh_name", SqlDbType.Int).Value = xwh_name
                            tbl_Cmd.Parameters.AddWithValue("@wh_address", SqlDbType.Text).Value = xwh_address
                            tbl_Cmd.Parameters.AddWithValue("@wh_address2", SqlDbType.Text).Value = xwh_address2
                            tbl_Cmd.Parameters.AddWithValue("@wh_docprefix", SqlDbType.Text).Value = xwh_docprefix
                            tbl_Cmd.Parameters.AddWithValue("@wh_checkouttime", SqlDbType.Text).Value = xwh_checkouttime
                            tbl_Cmd.Parameters.AddWithValue("@exp_cr_g", SqlDbType.Text).Value = xexp_cr_g
                            tbl_Cmd.Parameters.AddWithValue("@wh_screen", SqlDbType.Text).Value = xwh_screen
                            tbl_Cmd.Parameters.AddWithValue("@wh_defaultexpensehead", SqlDbType.Text).Value = xwh_defaultexpensehead
                            tbl_Cmd.Parameters.AddWithValue("@wh_lodgingtaxrate", SqlDbType.Text).Value = xwh_lodgingtaxrate
                            tbl_Cmd.Parameters.AddWithValue("@wh_vatrate", SqlDbType.Text).Value = xwh_vatrate

                            tbl_Cmd.Parameters.AddWithValue("@wh_phone", SqlDbType.Text).Value = xwh_phone
                            tbl_Cmd.Parameters.AddWithValue("@wh_active", SqlDbType.Text).Value = xwh_active
                            tbl_Cmd.Parameters.AddWithValue("@city_id", SqlDbType.Text).Value = xcity_id
                            tbl_Cmd.Parameters.AddWithValue("@wh_delivery", SqlDbType.Text).Value = xwh_delivery
                        End If

                        ' DoEvents lets the ListBox and progress bar repaint during the loop.
                        ' Because it can run other handlers that use the shared Conn, the
                        ' connection state is checked again right before executing.
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = tbl_Cmd.ExecuteNonQuery
                        ' ExecuteNonQuery gives -1 when the server sends no row count. An update
                        ' that matched nothing gives 0, which still passes the check and is
                        ' listed.
                        If Not rowsAffected = -1 Then
                            add_item("Config  Updated: " & xwh_name.ToString)
                        End If
                    Catch ex As Exception
                        ' Row errors here go only to the log. Unlike most other downloads, nothing
                        ' is added to the list.
                        WriteLog("DownloadHotel:1:" & ex.ToString)
                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            Else
                ' Marks the reply as a refusal. This node's rows are not written, and the method
                ' still goes on to any further AllData nodes.
                mFoundRecord = 1
            End If
        Next


        ' The Integer local is converted to the Int16 return type. Only 0 and 1 are ever stored in
        ' it.
        Return mFoundRecord

    End Function
    ''' <summary>
    ''' Replaces H_Floor with the server's list. The table is emptied before the download, so if the
    ''' request or parsing throws, floors stay empty until the next sync. Rows that fail to insert
    ''' are skipped, their error listed and logged.
    ''' </summary>
    Public Function Download_Floor()

        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim tbl_Cmd = New SqlCommand
        tbl_Cmd.Connection = Conn
        ' Runs before the request. The "where 1=1" clause still matches every row.
        tbl_Cmd.CommandText = "Delete From H_Floor where 1=1"
        Dim i_value = tbl_Cmd.ExecuteNonQuery
        ' -1 appears only when the server sends no row count. Clearing an already empty table
        ' gives 0 and the step continues. Return Nothing ends the step before the server is
        ' contacted.
        If i_value = -1 Then
            add_item("Cannot Download Floor Data....... Please Sync Process Again.")
            Return Nothing
        End If
        Dim replyCount As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        ' xmlUserPass sits between the page name and &wh=, and mWH_ID from Load picks the branch.
        ' Every download below builds its URL the same way.
        xmlReturn = Address_srvr & "floor_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            replyCount = node.SelectSingleNode("descendant::i_value").InnerText
            ' A replyCount of 0 or less inserts nothing, and because the delete has already run,
            ' h_floor stays empty.
            If replyCount > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xfloor_id As String = element.SelectSingleNode("descendant::floor_id").InnerText
                        Dim xfloor_name As String = element.SelectSingleNode("descendant::floor_name").InnerText
                        Dim xfloor_name_ar As String = element.SelectSingleNode("descendant::floor_name_ar").InnerText
                        Dim xshow_order As String = element.SelectSingleNode("descendant::show_order").InnerText
                        Dim xwh_id As String = element.SelectSingleNode("descendant::wh_id").InnerText
                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_floor (floor_id,floor_name,floor_name_ar, show_order, wh_id)" &
                            "values(@floor_id,@floor_name,@floor_name_ar,@show_order, @wh_id )"
                        ' As in Download_Hotel, the SqlDbType arguments are replaced by the string
                        ' values. floor_id, show_order and wh_id therefore reach SQL Server as
                        ' text and are converted there.
                        rowCmd.Parameters.AddWithValue("@floor_id", SqlDbType.Int).Value = xfloor_id
                        rowCmd.Parameters.AddWithValue("@floor_name", SqlDbType.Text).Value = xfloor_name
                        rowCmd.Parameters.AddWithValue("@floor_name_ar", SqlDbType.Text).Value = xfloor_name_ar
                        rowCmd.Parameters.AddWithValue("@show_order", SqlDbType.Text).Value = xshow_order
                        rowCmd.Parameters.AddWithValue("@wh_id", SqlDbType.Text).Value = xwh_id
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Floor Updated: " & xfloor_name.ToString)
                        End If
                    Catch ex As Exception
                        ' The message goes to the list and the full exception to the log. The loop
                        ' then takes the next child, so one bad floor does not stop the others.
                        add_item(ex.Message)
                        WriteLog("DownloadFloor:1:" & ex.ToString)

                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If
        Next
        ' Listed even if every row failed. It only marks that this step has ended.
        add_item("All Floor Data Updated....")


    End Function
    ''' <summary>
    ''' Loads the branch's rooms, either after wiping the rooms and all transaction tables or by
    ''' merging into what is stored. chk_room records the choice: "yes" means the tables were
    ''' emptied and every row is inserted, and "no" means each row is updated when its a_id exists
    ''' and inserted when it does not. Errors before the row loop, such as a failed delete or
    ''' download, propagate to Tick.
    ''' </summary>
    Private Sub Download_Room()

        ' Starts as "yes", so RoomOverwriting with RoomOverwritingAsk False goes straight to the
        ' wipe. A No answer, or RoomOverwriting False, turns it to "no".
        Dim chk_room As String = "yes"
        If Not Conn.State = ConnectionState.Open Then Conn.Open()
        If RoomOverwriting Then
            If RoomOverwritingAsk Then
                Dim str As String = ""
                If gLang = "ar" Then
                    str = "سيتم تجاوز جميع بيانات الحجوزات. هل أنت متأكد من أنك تريد تنزيل الغرف؟"
                Else
                    str = "All the Bookings data will be overridden. Are your sure you want to download Rooms ?"
                End If
                ' Any answer other than Yes keeps the data and switches to merge mode. The room
                ' download below still runs either way.
                If MsgBox(str, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    chk_room = "yes"
                Else
                    chk_room = "no"
                End If
            End If

            If chk_room = "yes" Then
                Dim tbl_Cmd = New SqlCommand
                tbl_Cmd.Connection = Conn
                ' The deletes run one by one with no transaction. An error part-way leaves the
                ' earlier tables empty and the later ones untouched, and the exception goes to
                ' Tick, so the room download below is skipped.
                tbl_Cmd.CommandText = "Delete From h_apartment"
                Dim deletedRows = tbl_Cmd.ExecuteNonQuery

                Using cmd = New SqlCommand("delete from h_receipts", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_bookings", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_bookingdays", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_refunds", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_expense", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_servicetrans", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_servicetrans_d", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                '--------_1
                Using cmd = New SqlCommand("delete from h_receipts1", Conn)
                    ' The tables with the 1 suffix are emptied in the same wipe as their
                    ' unsuffixed counterparts.
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_bookings1", Conn)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd = New SqlCommand("delete from h_bookingdays1", Conn)
                    cmd.ExecuteNonQuery()
                End Using

                ' The checkedoutdate reset has its own Try, so a failure there is ignored and the
                ' room download still runs.
                Try
                    Using cmd = New SqlCommand("update config set checkedoutdate = '01/01/2017'", Conn)
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception

                End Try

            End If
        Else
            ' Without RoomOverwriting nothing is deleted, and the rows below are merged.
            chk_room = "no"
        End If

        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "room_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            ' An i_value of 0 or less writes nothing. In wipe mode that leaves h_apartment empty
            ' until the next sync.
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            If i_Value > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xRoom_No As String = element.SelectSingleNode("descendant::a_id").InnerText
                        Dim xapartment_name As String = element.SelectSingleNode("descendant::a_name").InnerText
                        Dim FoundRecord As Boolean = False
                        ' In merge mode, the lookup by a_id decides insert or update. The reader
                        ' is closed before the write for the same single-open-reader reason as in
                        ' Download_Hotel.
                        Using cmd = New SqlCommand("select a_name from h_apartment where a_id = @a_id", Conn)
                            cmd.Parameters.AddWithValue("@a_id", xRoom_No)
                            Dim rdr = cmd.ExecuteReader
                            If rdr.HasRows Then
                                FoundRecord = True
                            Else
                            End If
                            rdr.Close()
                        End Using
                        Dim xapartment_name_ar As String = element.SelectSingleNode("descendant::a_name_ar").InnerText
                        Dim xFloor_No As String = element.SelectSingleNode("descendant::floor_id").InnerText
                        Dim xapartment_type_id As String = element.SelectSingleNode("descendant::atype_id").InnerText
                        Dim xroom_no_of As String = element.SelectSingleNode("descendant::a_noofrooms").InnerText
                        Dim x_price_dp As String = element.SelectSingleNode("descendant::a_price_dp").InnerText

                        Dim x_price_d As String = element.SelectSingleNode("descendant::a_price_d").InnerText
                        Dim x_price_dm As String = element.SelectSingleNode("descendant::a_price_dm").InnerText
                        Dim x_price_m As String = element.SelectSingleNode("descendant::a_price_m").InnerText
                        Dim x_price_mm As String = element.SelectSingleNode("descendant::a_price_mm").InnerText
                        Dim x_price_h As String = element.SelectSingleNode("descendant::a_price_h").InnerText
                        Dim x_price_hm As String = element.SelectSingleNode("descendant::a_price_hm").InnerText

                        Dim xActive As String = element.SelectSingleNode("descendant::a_active").InnerText
                        Dim xstatus As String = element.SelectSingleNode("descendant::a_status").InnerText.ToUpper
                        Dim xremarks As String = element.SelectSingleNode("descendant::a_remarks").InnerText
                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        ' Wipe mode always inserts, because the table was just emptied. Merge mode
                        ' inserts only rooms not found locally. Example: with a_id 12 stored and
                        ' 12 and 15 in the reply, merge mode updates 12 and inserts 15.
                        If chk_room = "yes" Or FoundRecord = False Then
                            rowCmd.CommandText =
                                "Insert into h_apartment (a_id,a_name,a_name_ar,a_floorid,atype_id,a_noofrooms, " &
                                "a_price_dp, a_price_d, a_price_dm, a_price_m, a_price_mm, a_price_h, a_price_hm, " &
                                "a_active, a_status, a_remarks)" &
                                "values(@a_id,@a_name,@a_name_ar,@a_floorid,@atype_id,@a_noofrooms, " &
                                "@a_price_dp, @a_price_d, @a_price_dm, @a_price_m, @a_price_mm, @a_price_h, @a_price_hm, " &
                                "@a_active, @a_status, @a_remarks) " &
                                ""
                            rowCmd.Parameters.AddWithValue("@a_id", SqlDbType.Int).Value = xRoom_No
                            rowCmd.Parameters.AddWithValue("@a_name", SqlDbType.Text).Value = xapartment_name
                            rowCmd.Parameters.AddWithValue("@a_name_ar", SqlDbType.Text).Value = xapartment_name_ar
                            rowCmd.Parameters.AddWithValue("@a_floorid", SqlDbType.Int).Value = xFloor_No
                            rowCmd.Parameters.AddWithValue("@atype_id", SqlDbType.Text).Value = xapartment_type_id
                            rowCmd.Parameters.AddWithValue("@a_noofrooms", SqlDbType.Text).Value = xroom_no_of
                            rowCmd.Parameters.AddWithValue("@a_price_dp", SqlDbType.Int).Value = x_price_dp
                            rowCmd.Parameters.AddWithValue("@a_price_d", SqlDbType.Text).Value = x_price_d
                            rowCmd.Parameters.AddWithValue("@a_price_dm", SqlDbType.Text).Value = x_price_dm
                            rowCmd.Parameters.AddWithValue("@a_price_m", SqlDbType.Int).Value = x_price_m
                            rowCmd.Parameters.AddWithValue("@a_price_mm", SqlDbType.Text).Value = x_price_mm
                            rowCmd.Parameters.AddWithValue("@a_price_h", SqlDbType.Text).Value = x_price_h
                            rowCmd.Parameters.AddWithValue("@a_price_hm", SqlDbType.Int).Value = x_price_hm

                            rowCmd.Parameters.AddWithValue("@a_active", SqlDbType.Int).Value = xActive
                            ' New rooms always get a_status "V", whatever the reply carries for
                            ' that field.
                            rowCmd.Parameters.AddWithValue("@a_status", SqlDbType.Text).Value = "V"
                            rowCmd.Parameters.AddWithValue("@a_remarks", SqlDbType.Text).Value = xremarks
                        Else
                            ' The update leaves the seven price columns and a_status as they are
                            ' stored locally. Only the names, floor, type, room count, active flag
                            ' and remarks follow the server.
                            rowCmd.CommandText =
                                "update h_apartment set a_id=@a_id, a_name=@a_name, a_name_ar=@a_name_ar, " &
                                " a_floorid=@a_floorid, atype_id=@atype_id, a_noofrooms=@a_noofrooms, " &
                                " a_active=@a_active, " &
                                " a_remarks=@a_remarks  where a_id = @a_id"
                            rowCmd.Parameters.AddWithValue("@a_id", SqlDbType.Int).Value = xRoom_No
                            rowCmd.Parameters.AddWithValue("@a_name", SqlDbType.Text).Value = xapartment_name
                            rowCmd.Parameters.AddWithValue("@a_name_ar", SqlDbType.Text).Value = xapartment_name_ar
                            rowCmd.Parameters.AddWithValue("@a_floorid", SqlDbType.Int).Value = xFloor_No
                            rowCmd.Parameters.AddWithValue("@atype_id", SqlDbType.Text).Value = xapartment_type_id
                            rowCmd.Parameters.AddWithValue("@a_noofrooms", SqlDbType.Text).Value = xroom_no_of
                            rowCmd.Parameters.AddWithValue("@a_active", SqlDbType.Text).Value = xActive
                            rowCmd.Parameters.AddWithValue("@a_remarks", SqlDbType.Text).Value = xremarks
                        End If
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Room Updated: " & xapartment_name.ToString)
                        End If
                    Catch ex As Exception
                        ' A row error is listed and logged, and the loop continues with the next
                        ' room.
                        add_item(ex.Message)
                        WriteLog("DownloadRoom:1:" & ex.ToString)

                    End Try


                    Application.DoEvents()
                Next
            End If
        Next
        ' Listed even when rows failed. In wipe mode a failed row means that room is absent until
        ' the next sync.
        add_item("All Room Data Updated....")

    End Sub
    ''' <summary>
    ''' Empties h_apartmenttype and then inserts every record from apartmenttype_xmlreturn.php. The
    ''' delete runs before the request, so a download or parse failure propagates to Tick and leaves
    ''' the table empty until the next sync.
    ''' </summary>
    Public Function Download_ApartmentType()

        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim tbl_Cmd = New SqlCommand
        tbl_Cmd.Connection = Conn
        tbl_Cmd.CommandText = "Delete From h_apartmenttype where 1=1"
        Dim i_value = tbl_Cmd.ExecuteNonQuery
        ' -1 only when no row count comes back. An empty table gives 0 and the step goes on.
        If i_value = -1 Then
            add_item("Cannot Download Apartment type Data....... Please Sync Process Again.")
            Return Nothing
        End If


        Dim replyCount As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "apartmenttype_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            replyCount = node.SelectSingleNode("descendant::i_value").InnerText
            ' Rows are inserted only for a positive replyCount. Otherwise the table stays empty
            ' after the delete above.
            If replyCount > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xatype_id As String = element.SelectSingleNode("descendant::atype_id").InnerText
                        Dim xatype_name As String = element.SelectSingleNode("descendant::atype_name").InnerText
                        Dim xatype_name_ar As String = element.SelectSingleNode("descendant::atype_name_ar").InnerText

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText = "Insert into h_apartmenttype (atype_id,atype_name,atype_name_ar)" &
                        "values(@atype_id,@atype_name,@atype_name_ar  )"
                        ' The atype_id string from the reply replaces the SqlDbType placeholder.
                        ' SQL Server converts it, and a non-numeric id fails only that row.
                        rowCmd.Parameters.AddWithValue("@atype_id", SqlDbType.Int).Value = xatype_id
                        rowCmd.Parameters.AddWithValue("@atype_name", SqlDbType.Text).Value = xatype_name
                        rowCmd.Parameters.AddWithValue("@atype_name_ar", SqlDbType.Text).Value = xatype_name_ar

                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("AType Updated: " & xatype_name.ToString)
                        End If
                    Catch ex As Exception
                        ' The message goes to the list and the full exception to the log, and the
                        ' next type is tried.
                        add_item(ex.Message)
                        WriteLog("DownloadApartmentType:1:" & ex.ToString)
                    End Try

                    '-----------------------------------------------------------
                    Application.DoEvents()
                Next
            End If
        Next
        add_item("All Apartment Type Data Updated....")
    End Function
    ''' <summary>
    ''' Replaces h_visitpurpose, emptying it before the download like Download_Floor. Row failures
    ''' are listed and logged.
    ''' </summary>
    Public Function Download_VisitPurpose()

        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim tbl_Cmd = New SqlCommand
        tbl_Cmd.Connection = Conn
        ' Has no WHERE clause, so every row goes, the same as "where 1=1" in the other steps.
        tbl_Cmd.CommandText = "Delete From h_visitpurpose "
        Dim i_value = tbl_Cmd.ExecuteNonQuery
        If i_value = -1 Then
            add_item("Cannot Download Visit Purpose Data....... Please Sync Process Again.")
            Return Nothing
        End If
        Dim replyCount As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "visitpurpose_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            ' The i_value text converts implicitly to Integer. Non-numeric text throws out of the
            ' method, after the table has already been emptied.
            replyCount = node.SelectSingleNode("descendant::i_value").InnerText
            If replyCount > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xvp_id = element.SelectSingleNode("descendant::vp_id").InnerText
                        Dim xvp_name As String = element.SelectSingleNode("descendant::vp_name").InnerText
                        Dim xvp_name_ar As String = element.SelectSingleNode("descendant::vp_name_ar").InnerText

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_visitpurpose (vp_id, vp_name , vp_name_ar)" &
                            "values(@vp_id,@vp_name,@vp_name_ar  )"
                        ' xvp_id is inferred as String from InnerText. Like the other ids, it
                        ' replaces the SqlDbType placeholder and is converted by SQL Server.
                        rowCmd.Parameters.AddWithValue("@vp_id", SqlDbType.Int).Value = xvp_id
                        rowCmd.Parameters.AddWithValue("@vp_name", SqlDbType.Text).Value = xvp_name
                        rowCmd.Parameters.AddWithValue("@vp_name_ar", SqlDbType.Text).Value = xvp_name_ar
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Visit Purpose Updated: " & xvp_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadVisitPurpose:1:" & ex.ToString)

                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If
        Next
        add_item("All Visit Purpose Updated....")

    End Function
    ''' <summary>
    ''' The whole body is wrapped, so a failed download or parse is only listed and logged, and
    ''' Timer1_Tick shows no message box. By then the table may already be empty.
    ''' </summary>
    Public Function Download_BookingSource()
        ' This outer Try wraps the delete, the request, the parse and the row loop alike.
        Try
            If Not Conn.State = ConnectionState.Open Then Conn.Open()

            Dim tbl_Cmd = New SqlCommand
            tbl_Cmd.Connection = Conn
            tbl_Cmd.CommandText = "Delete From h_bookingsource where 1=1"
            Dim i_value = tbl_Cmd.ExecuteNonQuery
            If i_value = -1 Then
                add_item("Cannot Download Booking Source Data....... Please Sync Process Again.")
                ' Return Nothing inside the Try skips the request, so the closing "All BS Data
                ' Updated" line is not added.
                Return Nothing
            End If
            Dim replyCount As Integer = 0

            Dim wc As New System.Net.WebClient
            Dim xmlDoc As New Xml.XmlDocument
            wc.Encoding = System.Text.Encoding.UTF8
            Dim xmlReturn As String
            xmlReturn = Address_srvr & "bookingsource_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
            xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
            For Each node As XmlNode In nodeList
                ' A non-numeric i_value lands in the outer catch, which lists and logs it, after
                ' the table has already been cleared.
                replyCount = node.SelectSingleNode("descendant::i_value").InnerText
                If replyCount > 0 Then
                    For Each element As Xml.XmlElement In node
                        Try
                            Dim xbs_id As String = element.SelectSingleNode("descendant::bs_id").InnerText
                            Dim xbs_name As String = element.SelectSingleNode("descendant::bs_name").InnerText
                            Dim xbs_name_ar As String = element.SelectSingleNode("descendant::bs_name_ar").InnerText
                            '-----------------------------------------------------------
                            Dim rowCmd = New SqlCommand
                            rowCmd.Connection = Conn
                            rowCmd.CommandText =
                                "Insert into h_bookingsource (bs_id,bs_name,bs_name_ar)" &
                                "values(@bs_id,@bs_name,@bs_name_ar )"
                            rowCmd.Parameters.AddWithValue("@bs_id", SqlDbType.Int).Value = xbs_id
                            rowCmd.Parameters.AddWithValue("@bs_name", SqlDbType.Text).Value = xbs_name
                            rowCmd.Parameters.AddWithValue("@bs_name_ar", SqlDbType.Text).Value = xbs_name_ar
                            Application.DoEvents()
                            If Not Conn.State = ConnectionState.Open Then Conn.Open()
                            Dim rowsAffected = rowCmd.ExecuteNonQuery
                            If Not rowsAffected = -1 Then
                                add_item("BS Updated: " & xbs_name.ToString)
                            End If
                        Catch ex As Exception
                            add_item(ex.Message)
                            ' The ":2" tag marks a per-row failure. ":1" in the outer catch marks
                            ' a failure of the whole step.
                            WriteLog("DownloadBookingSource:2:" & ex.ToString)

                        End Try

                        '-----------------------------------------------------------

                        Application.DoEvents()
                    Next
                End If
            Next
            add_item("All BS Data Updated....")
        Catch ex As Exception
            add_item(ex.Message)
            WriteLog("DownloadBookingSource:1:" & ex.ToString)

        End Try


    End Function
    ''' <summary>
    ''' Replaces h_guestcategory, emptying it before the download. Rows that fail to insert are
    ''' skipped, their error listed and logged.
    ''' </summary>
    Public Function Download_GuestCategory()

        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim tbl_Cmd = New SqlCommand
        tbl_Cmd.Connection = Conn
        ' Cleared before the request. A failed request leaves h_guestcategory empty, and the
        ' exception reaches Tick's message box.
        tbl_Cmd.CommandText = "Delete From h_guestcategory where 1=1"
        Dim i_value = tbl_Cmd.ExecuteNonQuery
        If i_value = -1 Then
            add_item("Cannot Download GC Data....... Please Sync Process Again.")
            Return Nothing
        End If
        Dim replyCount As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "guestcategory_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            replyCount = node.SelectSingleNode("descendant::i_value").InnerText
            If replyCount > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xgc_id As String = element.SelectSingleNode("descendant::gc_id").InnerText
                        Dim xgc_name As String = element.SelectSingleNode("descendant::gc_name").InnerText
                        Dim xgc_name_ar As String = element.SelectSingleNode("descendant::gc_name_ar").InnerText
                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_guestcategory (gc_id,gc_name,gc_name_ar)" &
                            "values(@gc_id,@gc_name,@gc_name_ar )"
                        ' The id, English name and Arabic name are copied as strings. SQL Server
                        ' converts gc_id to its column type.
                        rowCmd.Parameters.AddWithValue("@gc_id", SqlDbType.Int).Value = xgc_id
                        rowCmd.Parameters.AddWithValue("@gc_name", SqlDbType.Text).Value = xgc_name
                        rowCmd.Parameters.AddWithValue("@gc_name_ar", SqlDbType.Text).Value = xgc_name_ar
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("GC Updated: " & xgc_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadGuestCategory:1:" & ex.ToString)

                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If
        Next
        add_item("All GC Data Updated....")
    End Function
    ''' <summary>
    ''' Uses the same empty-then-insert pattern as Download_ApartmentType, for h_featurecategory.
    ''' The table is cleared before the request, and only a positive i_value in the reply refills
    ''' it.
    ''' </summary>
    Public Function Download_FeatureCategory()

        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim tbl_Cmd = New SqlCommand
        tbl_Cmd.Connection = Conn
        ' Runs before the request. A download or parse failure therefore leaves h_featurecategory
        ' empty and reaches Tick's message box.
        tbl_Cmd.CommandText = "Delete From h_featurecategory where 1=1"
        Dim i_value = tbl_Cmd.ExecuteNonQuery
        If i_value = -1 Then
            add_item("Cannot Download FC Data....... Please Sync Process Again.")
            Return Nothing
        End If
        Dim replyCount As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "featurecategory_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            replyCount = node.SelectSingleNode("descendant::i_value").InnerText
            ' Zero or less leaves the table empty. Runs before Download_Feature in Tick, so
            ' categories are reloaded before the features.
            If replyCount > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xfc_id As String = element.SelectSingleNode("descendant::fc_id").InnerText
                        Dim xfc_name As String = element.SelectSingleNode("descendant::fc_name").InnerText
                        Dim xfc_name_ar As String = element.SelectSingleNode("descendant::fc_name_ar").InnerText
                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_featurecategory (fc_id,fc_name,fc_name_ar)" &
                            "values(@fc_id,@fc_name,@fc_name_ar )"
                        rowCmd.Parameters.AddWithValue("@fc_id", SqlDbType.Int).Value = xfc_id
                        rowCmd.Parameters.AddWithValue("@fc_name", SqlDbType.Text).Value = xfc_name
                        rowCmd.Parameters.AddWithValue("@fc_name_ar", SqlDbType.Text).Value = xfc_name_ar
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("FC Updated: " & xfc_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadFeatureCategory:1:" & ex.ToString)

                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If
        Next
        add_item("All FC Data Updated....")
    End Function
    ''' <summary>
    ''' Replaces h_feature, but only after a reply with a positive i_value has been parsed, so a
    ''' failed request or an empty reply keeps the old rows. The outer Try sends any failure outside
    ''' the row loop to the log only, so Tick shows no message box for it and still advances the
    ''' bar.
    ''' </summary>
    Public Function Download_Feature()
        Try
            Dim i_Value As Integer = 0

            Dim wc As New System.Net.WebClient
            wc.Encoding = System.Text.Encoding.UTF8
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmlReturn As String
            xmlReturn = Address_srvr & "feature_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
            xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
            For Each node As XmlNode In nodeList
                i_Value = node.SelectSingleNode("descendant::i_value").InnerText
                ' The delete sits inside this check, so an empty reply leaves h_feature as it was.
                If i_Value > 0 Then


                    If Not Conn.State = ConnectionState.Open Then Conn.Open()

                    ' If the reply holds several AllData nodes, each positive one clears the table
                    ' again, and only the last node's rows remain.
                    Using cmd As New SqlClient.SqlCommand("Delete From h_feature  ", Conn)
                        cmd.ExecuteNonQuery()
                    End Using

                    For Each element As Xml.XmlElement In node


                        Try
                            Dim xf_id = element.SelectSingleNode("descendant::f_id").InnerText
                            Dim xf_name As String = element.SelectSingleNode("descendant::f_name").InnerText
                            Dim xf_name_ar As String = element.SelectSingleNode("descendant::f_name_ar").InnerText
                            Dim xfc_id As String = element.SelectSingleNode("descendant::fc_id").InnerText
                            Dim xf_option As String = element.SelectSingleNode("descendant::f_option").InnerText
                            Dim xf_option2 As String = element.SelectSingleNode("descendant::f_option2").InnerText
                            Dim xf_showorder As String = element.SelectSingleNode("descendant::f_showorder").InnerText
                            Dim xf_active As String = element.SelectSingleNode("descendant::f_active").InnerText
                            '-----------------------------------------------------------
                            Dim rowCmd = New SqlCommand
                            rowCmd.Connection = Conn
                            rowCmd.CommandText =
                                "Insert into h_feature (f_id,f_name,f_name_ar, fc_id, f_option, f_option2, f_showorder, f_active)" &
                                "values(@f_id,@f_name,@f_name_ar, @fc_id, @f_option, @f_option2, @f_showorder, @f_active )"
                            ' fc_id links each feature to a category loaded by
                            ' Download_FeatureCategory just before this step in Tick.
                            rowCmd.Parameters.AddWithValue("@f_id", SqlDbType.Int).Value = xf_id
                            rowCmd.Parameters.AddWithValue("@f_name", SqlDbType.Text).Value = xf_name
                            rowCmd.Parameters.AddWithValue("@f_name_ar", SqlDbType.Text).Value = xf_name_ar
                            rowCmd.Parameters.AddWithValue("@fc_id", SqlDbType.Text).Value = xfc_id
                            rowCmd.Parameters.AddWithValue("@f_option", SqlDbType.Int).Value = xf_option
                            rowCmd.Parameters.AddWithValue("@f_option2", SqlDbType.Text).Value = xf_option2
                            rowCmd.Parameters.AddWithValue("@f_showorder", SqlDbType.Text).Value = xf_showorder
                            ' f_active replaces the SqlDbType.Bit placeholder as a string, so SQL
                            ' Server converts text such as "1" or "0" into the column.
                            rowCmd.Parameters.AddWithValue("@f_active", SqlDbType.Bit).Value = xf_active
                            Application.DoEvents()
                            If Not Conn.State = ConnectionState.Open Then Conn.Open()
                            Dim rowsAffected = rowCmd.ExecuteNonQuery
                            If Not rowsAffected = -1 Then
                                add_item("Feature Updated: " & xf_name.ToString)
                            End If
                        Catch ex As Exception
                            add_item(ex.Message)
                            WriteLog("DownloadFeature:1:" & ex.ToString)

                        End Try

                        '-----------------------------------------------------------

                        Application.DoEvents()
                    Next


                End If ' If i_value > 0 Then
            Next
            add_item("All Feature Data Updated....")
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Replaces h_apartmentfeature the same way Download_Feature replaces h_feature. The table is
    ''' cleared only inside a positive i_value, and failures outside the rows go to the log only.
    ''' </summary>
    Public Function Download_AFeature()
        Try
            Dim i_Value As Integer = 0

            Dim wc As New System.Net.WebClient
            wc.Encoding = System.Text.Encoding.UTF8
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmlReturn As String
            xmlReturn = Address_srvr & "apartmentfeature_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
            xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
            For Each node As XmlNode In nodeList
                i_Value = node.SelectSingleNode("descendant::i_value").InnerText
                ' A reply of zero or less keeps the existing room-feature links untouched.
                If i_Value > 0 Then

                    If Not Conn.State = ConnectionState.Open Then Conn.Open()
                    Dim tbl_Cmd = New SqlCommand
                    tbl_Cmd.Connection = Conn
                    ' The same repeated clearing happens per positive AllData node as in
                    ' Download_Feature.
                    tbl_Cmd.CommandText = "Delete From h_apartmentfeature "
                    Dim deletedRows = tbl_Cmd.ExecuteNonQuery

                    For Each element As Xml.XmlElement In node

                        Try
                            ' The insert names only a_id, f_id and af_qty, so the af_id from the
                            ' reply appears only in the list text.
                            Dim xaf_id = element.SelectSingleNode("descendant::af_id").InnerText
                            Dim xa_id As String = element.SelectSingleNode("descendant::a_id").InnerText
                            Dim xf_id As String = element.SelectSingleNode("descendant::f_id").InnerText
                            Dim xaf_qty As String = element.SelectSingleNode("descendant::af_qty").InnerText


                            '-----------------------------------------------------------
                            Dim rowCmd = New SqlCommand
                            rowCmd.Connection = Conn
                            rowCmd.CommandText =
                                "Insert into h_apartmentfeature  ( a_id, f_id, af_qty)" &
                                "values( @a_id, @f_id, @af_qty )"
                            ' a_id and f_id refer to rooms and features loaded in earlier steps of
                            ' Tick. All three values go out as strings and are converted by SQL
                            ' Server.
                            rowCmd.Parameters.AddWithValue("@a_id", SqlDbType.Text).Value = xa_id
                            rowCmd.Parameters.AddWithValue("@f_id", SqlDbType.Text).Value = xf_id
                            rowCmd.Parameters.AddWithValue("@af_qty", SqlDbType.Text).Value = xaf_qty

                            Application.DoEvents()
                            If Not Conn.State = ConnectionState.Open Then Conn.Open()
                            Dim rowsAffected = rowCmd.ExecuteNonQuery
                            If Not rowsAffected = -1 Then
                                add_item("AF Updated: " & xaf_id.ToString)
                            End If
                        Catch ex As Exception
                            add_item(ex.Message)
                            WriteLog("DownloadAFeature:1:" & ex.ToString)

                        End Try

                        '-----------------------------------------------------------

                        Application.DoEvents()
                    Next


                End If ' If i_value > 0 Then
            Next
            add_item("All AF  Data Updated....")
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Empties h_Nationality before the request and inserts every record of a positive reply. A
    ''' failed request leaves the table empty and reaches Tick's message box.
    ''' </summary>
    Public Function Download_Nationality()

        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim tbl_Cmd = New SqlCommand
        tbl_Cmd.Connection = Conn
        ' Has no WHERE clause, so every row goes. -1 is the only result treated as failure.
        tbl_Cmd.CommandText = "Delete From h_Nationality "
        Dim i_value = tbl_Cmd.ExecuteNonQuery
        If i_value = -1 Then
            add_item("Cannot Download Nationality Data....... Please Sync Process Again.")
            Return Nothing
        End If
        Dim replyCount As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "nationality_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            replyCount = node.SelectSingleNode("descendant::i_value").InnerText
            If replyCount > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xnationality_id As String = element.SelectSingleNode("descendant::n_id").InnerText
                        Dim xnationality_name As String = element.SelectSingleNode("descendant::n_name").InnerText
                        Dim xnationality_name_ar As String = element.SelectSingleNode("descendant::n_name_ar").InnerText
                        ' n_default is copied as text and converted by SQL Server to the column
                        ' type.
                        Dim xn_default As String = element.SelectSingleNode("descendant::n_default").InnerText
                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_nationality(n_id,n_name,n_name_ar, n_default)" &
                            "values(@n_id,@n_name,@n_name_ar,@n_default )"
                        rowCmd.Parameters.AddWithValue("@n_id", SqlDbType.Int).Value = xnationality_id
                        rowCmd.Parameters.AddWithValue("@n_name", SqlDbType.Text).Value = xnationality_name
                        rowCmd.Parameters.AddWithValue("@n_name_ar", SqlDbType.Text).Value = xnationality_name_ar
                        ' The SqlDbType placeholder is replaced by the string, as with every
                        ' parameter here.
                        rowCmd.Parameters.AddWithValue("@n_default", SqlDbType.Text).Value = xn_default

                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Nationality Updated: " & xnationality_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadNationality:1:" & ex.ToString)

                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If
        Next
        add_item("All Nationality Data Updated....")

    End Function
    ''' <summary>
    ''' Empties H_Discounttype before the request, as Download_Floor does, and refills it from a
    ''' positive reply. Tick gives this step no progress increment.
    ''' </summary>
    Public Function Download_DiscountType()
        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim tbl_Cmd = New SqlCommand
        tbl_Cmd.Connection = Conn
        tbl_Cmd.CommandText = "Delete From H_Discounttype "
        Dim i_value = tbl_Cmd.ExecuteNonQuery
        If i_value = -1 Then
            add_item("Cannot Download Dis Data....... Please Sync Process Again.")
            Return Nothing
        End If
        Dim replyCount As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "discounttype_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            replyCount = node.SelectSingleNode("descendant::i_value").InnerText
            If replyCount > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        ' The reply's dis_id and dis_name are stored in the local Dt_id and
                        ' Dt_name columns.
                        Dim xDis_id As String = element.SelectSingleNode("descendant::dis_id").InnerText
                        Dim xdis_name As String = element.SelectSingleNode("descendant::dis_name").InnerText
                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        ' The parameter names keep the reply's names while the column list uses
                        ' the local ones.
                        rowCmd.CommandText =
                            "Insert into h_Discounttype (Dt_id, Dt_name )" &
                            "values(@dis_id,@dis_name )"
                        rowCmd.Parameters.AddWithValue("@dis_id", SqlDbType.Int).Value = xDis_id
                        rowCmd.Parameters.AddWithValue("@dis_name", SqlDbType.Text).Value = xdis_name
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("DiscountType Updated: " & xdis_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadDiscountType:1:" & ex.ToString)

                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If
        Next
        add_item("All DiscountType Data Updated....")
    End Function
    ''' <summary>
    ''' Clears h_custrelation only inside a positive i_value, so an empty or failed reply keeps the
    ''' old rows. A -1 from that delete ends the step with a list message. The reply's r_id, r_name
    ''' and r_name_ar go into cr_id, cr_name and cr_name_ar.
    ''' </summary>
    Public Function Download_Relation()
        '==================================================================Relation Data
        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "relation_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            ' Zero or less skips both the delete and the inserts.
            If i_Value > 0 Then
                Dim tbl_Cmd = New SqlCommand
                tbl_Cmd.Connection = Conn
                tbl_Cmd.CommandText = "Delete From h_custrelation "
                Dim deletedRows = tbl_Cmd.ExecuteNonQuery
                ' Return Nothing here also skips the closing "All Relations Data Updated" line.
                If deletedRows = -1 Then
                    add_item("Cannot Download relation Data....... Please Sync Process Again.")
                    Return Nothing
                End If
                For Each element As Xml.XmlElement In node


                    Try
                        Dim xr_ar As String = "شقيق"
                        Dim xr_id As String = element.SelectSingleNode("descendant::r_id").InnerText
                        Dim xr_name As String = element.SelectSingleNode("descendant::r_name").InnerText
                        xr_ar = element.SelectSingleNode("descendant::r_name_ar").InnerText

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_custrelation(cr_id,cr_name,cr_name_ar ) values(@cr_id,@cr_name, @cr_name_ar)"
                        rowCmd.Parameters.AddWithValue("@cr_id", SqlDbType.Int).Value = xr_id
                        rowCmd.Parameters.AddWithValue("@cr_name", SqlDbType.Text).Value = xr_name
                        ' NText is only a placeholder value. The Arabic text from the reply
                        ' replaces it and is sent as a string.
                        rowCmd.Parameters.AddWithValue("@cr_name_ar", SqlDbType.NText).Value = xr_ar
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Relation Updated: " & xr_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadRelation:1:" & ex.ToString)

                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If 'If i_value > 0 Then
        Next
        add_item("All Relations Data Updated....")

    End Function
    ''' <summary>
    ''' The delete runs for each AllData node before i_value is read, so a reply with i_value 0
    ''' still empties h_expcat. A failed request throws before the delete and keeps the old rows. No
    ''' Try wraps the method, so such a failure reaches Tick's message box.
    ''' </summary>
    Public Function Download_ExpenseCategory()
        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "expcat_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            ' The connection is opened here, inside the node loop, because this method opens it
            ' nowhere earlier.
            If Not Conn.State = ConnectionState.Open Then Conn.Open()
            Dim tbl_Cmd = New SqlCommand
            tbl_Cmd.Connection = Conn
            tbl_Cmd.CommandText = "Delete From h_expcat "
            Dim deletedRows = tbl_Cmd.ExecuteNonQuery

            ' Read after the delete. A non-numeric value throws with the table already empty.
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            If i_Value > 0 Then
                For Each element As Xml.XmlElement In node
                    Try
                        Dim xexpcat_id As String = element.SelectSingleNode("descendant::expcat_id").InnerText
                        Dim xexpcat_name As String = element.SelectSingleNode("descendant::expcat_name").InnerText
                        Dim xexpcat_external As String = element.SelectSingleNode("descendant::expcat_external").InnerText
                        Dim xch_rcpt As String = element.SelectSingleNode("descendant::ch_rcpt").InnerText
                        Dim xid_bank As String = element.SelectSingleNode("descendant::ch_id_bank").InnerText

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_expcat (expcat_id,expcat_name, expcat_external, ch_rcpt, ch_id_bank)" &
                            "values(@expcat_id,@expcat_name, @expcat_external, @ch_rcpt, @ch_id_bank )"
                        rowCmd.Parameters.AddWithValue("@expcat_id", SqlDbType.Int).Value = xexpcat_id
                        rowCmd.Parameters.AddWithValue("@expcat_name", SqlDbType.Text).Value = xexpcat_name
                        rowCmd.Parameters.AddWithValue("@expcat_external", SqlDbType.Text).Value = xexpcat_external
                        rowCmd.Parameters.AddWithValue("@ch_rcpt", SqlDbType.Text).Value = xch_rcpt
                        rowCmd.Parameters.AddWithValue("@ch_id_bank", SqlDbType.Text).Value = xid_bank
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("ExpCat Updated: " & xexpcat_name.ToString)
                        End If
                    Catch ex As Exception
                        ' Row errors are shown in full in the list; most other steps list only
                        ' the message.
                        add_item(ex.ToString)
                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If 'If i_value > 0 Then
        Next
        ' Listed once every AllData node has been handled, whatever the rows' results.
        add_item("Expense Category Data Updated....")

    End Function
    ''' <summary>
    ''' Clears h_branch only when a positive i_value arrives, so an empty or failed reply keeps the
    ''' earlier list. Row errors are listed and logged by message only, without the stack trace.
    ''' </summary>
    Public Function Download_Branch()
        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "branch_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            ' The connection is opened only inside this check. An empty reply never touches the
            ' database.
            If i_Value > 0 Then

                If Not Conn.State = ConnectionState.Open Then Conn.Open()
                Dim tbl_Cmd = New SqlCommand
                tbl_Cmd.Connection = Conn
                tbl_Cmd.CommandText = "Delete From h_branch "
                Dim deletedRows = tbl_Cmd.ExecuteNonQuery

                For Each element As Xml.XmlElement In node


                    Try
                        Dim xwh_id As String = element.SelectSingleNode("descendant::wh_id").InnerText
                        Dim xwh_name As String = element.SelectSingleNode("descendant::wh_name").InnerText

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_branch (wh_id, wh_name)" &
                            "values(@wh_id,@wh_name  )"
                        rowCmd.Parameters.AddWithValue("@wh_id", SqlDbType.Int).Value = xwh_id
                        rowCmd.Parameters.AddWithValue("@wh_name", SqlDbType.Text).Value = xwh_name
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Branch Updated: " & xwh_name.ToString)
                        End If
                    Catch ex As Exception
                        ' Only the message is logged, so the log has no method tag or stack for
                        ' branch rows.
                        add_item(ex.Message)
                        WriteLog(ex.Message)
                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If 'If i_value > 0 Then
        Next
        add_item("Branch Data Updated....")

    End Function
    ''' <summary>
    ''' Uses the same guarded replace as Download_Feature, for h_guesttype. The outer catch logs
    ''' failures without a message box, and Tick gives this step no progress increment.
    ''' </summary>
    Public Function Download_Kind_guest()
        Try
            Dim i_Value As Integer = 0

            Dim wc As New System.Net.WebClient
            wc.Encoding = System.Text.Encoding.UTF8
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmlReturn As String
            xmlReturn = Address_srvr & "guesttype_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
            xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
            For Each node As XmlNode In nodeList
                i_Value = node.SelectSingleNode("descendant::i_value").InnerText
                ' Zero or less keeps the existing guest types.
                If i_Value > 0 Then

                    If Not Conn.State = ConnectionState.Open Then Conn.Open()

                    Using cmd As New SqlClient.SqlCommand("Delete From h_guesttype  ", Conn)
                        cmd.ExecuteNonQuery()
                    End Using

                    For Each element As Xml.XmlElement In node


                        Try
                            ' xgtype_id is inferred as String and, like the other ids, converted
                            ' by SQL Server.
                            Dim xgtype_id = element.SelectSingleNode("descendant::gtype_id").InnerText
                            Dim xgtype_name As String = element.SelectSingleNode("descendant::gtype_name").InnerText
                            Dim xgtype_name_ar As String = element.SelectSingleNode("descendant::gtype_name_ar").InnerText
                            '-----------------------------------------------------------
                            Dim rowCmd = New SqlCommand
                            rowCmd.Connection = Conn
                            rowCmd.CommandText =
                                "Insert into h_guesttype (gtype_id,gtype_name, gtype_name_ar )" &
                                "values(@gtype_id,@gtype_name, @gtype_name_ar )"
                            rowCmd.Parameters.AddWithValue("@gtype_id", SqlDbType.Int).Value = xgtype_id
                            rowCmd.Parameters.AddWithValue("@gtype_name", SqlDbType.Text).Value = xgtype_name
                            rowCmd.Parameters.AddWithValue("@gtype_name_ar", SqlDbType.Text).Value = xgtype_name_ar
                            Application.DoEvents()
                            If Not Conn.State = ConnectionState.Open Then Conn.Open()
                            Dim rowsAffected = rowCmd.ExecuteNonQuery
                            If Not rowsAffected = -1 Then
                                add_item("guesttyp Updated: " & xgtype_name.ToString)
                            End If
                        Catch ex As Exception
                            add_item(ex.Message)
                            WriteLog("DownloadKindGuest:1:" & ex.ToString)

                        End Try
                        Application.DoEvents()
                    Next

                End If ' If i_value > 0 Then
            Next
            add_item("All guesttype Data Updated....")
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Uses the same guarded replace as Download_Feature, for h_Idtypes, reading from
    ''' IdTypes_xmlreturn.php. Failures outside the rows are logged only.
    ''' </summary>
    Public Function Download_IdTypes()
        Try
            Dim i_Value As Integer = 0

            Dim wc As New System.Net.WebClient
            wc.Encoding = System.Text.Encoding.UTF8
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmlReturn As String
            xmlReturn = Address_srvr & "IdTypes_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
            xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
            For Each node As XmlNode In nodeList
                i_Value = node.SelectSingleNode("descendant::i_value").InnerText
                If i_Value > 0 Then

                    If Not Conn.State = ConnectionState.Open Then Conn.Open()

                    Using cmd As New SqlClient.SqlCommand("Delete From h_Idtypes  ", Conn)
                        cmd.ExecuteNonQuery()
                    End Using

                    For Each element As Xml.XmlElement In node


                        Try
                            ' The reply's doc_id, doc_name and doc_name_ar are read into the
                            ' gtype-named locals and stored as IT_ID, it_name and it_name2.
                            Dim xgtype_id = element.SelectSingleNode("descendant::doc_id").InnerText
                            Dim xgtype_name As String = element.SelectSingleNode("descendant::doc_name").InnerText
                            Dim xgtype_name_ar As String = element.SelectSingleNode("descendant::doc_name_ar").InnerText
                            '-----------------------------------------------------------
                            Dim rowCmd = New SqlCommand
                            rowCmd.Connection = Conn
                            ' it_name2 receives the Arabic name.
                            rowCmd.CommandText =
                                "Insert into h_Idtypes (IT_ID,it_name, it_name2)" &
                                "values(@IT_ID,@it_name,@it_name2 )"
                            rowCmd.Parameters.AddWithValue("@IT_ID", SqlDbType.Int).Value = xgtype_id
                            rowCmd.Parameters.AddWithValue("@it_name", SqlDbType.Text).Value = xgtype_name
                            rowCmd.Parameters.AddWithValue("@it_name2", SqlDbType.Text).Value = xgtype_name_ar
                            Application.DoEvents()
                            If Not Conn.State = ConnectionState.Open Then Conn.Open()
                            Dim rowsAffected = rowCmd.ExecuteNonQuery
                            If Not rowsAffected = -1 Then
                                add_item("Idtypes Updated: " & xgtype_name.ToString)
                            End If
                        Catch ex As Exception
                            add_item(ex.Message)
                            WriteLog("DownloadIdTypes:1:" & ex.ToString)

                        End Try
                        Application.DoEvents()
                    Next

                End If ' If i_value > 0 Then
            Next
            add_item("All Idtypes Data Updated....")
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Replaces h_city inside a positive i_value, so an empty reply keeps the stored cities.
    ''' Nothing wraps the request, so a download or parse failure reaches Tick's message box. Tick
    ''' runs this second, right after Download_Hotel.
    ''' </summary>
    Public Function Download_City()
        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "city_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            ' Zero or less skips the connection, the delete and the inserts alike.
            If i_Value > 0 Then

                If Not Conn.State = ConnectionState.Open Then Conn.Open()
                Dim tbl_Cmd = New SqlCommand
                tbl_Cmd.Connection = Conn
                tbl_Cmd.CommandText = "Delete From h_city "
                Dim deletedRows = tbl_Cmd.ExecuteNonQuery

                For Each element As Xml.XmlElement In node


                    Try
                        Dim xCity_Id As String = element.SelectSingleNode("descendant::city_id").InnerText
                        Dim xcity_name As String = element.SelectSingleNode("descendant::city_name").InnerText
                        Dim xcity_active As String = element.SelectSingleNode("descendant::city_active").InnerText
                        Dim xcity_show_order As String = element.SelectSingleNode("descendant::city_show_order").InnerText
                        ' r_id is stored with each city as text and converted by SQL Server.
                        Dim xr_id As String = element.SelectSingleNode("descendant::r_id").InnerText

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_city (city_id, city_name, city_active, city_show_order, r_id)" &
                            "values(@city_id,@city_name,@city_active,@city_show_order,@r_id)"
                        rowCmd.Parameters.AddWithValue("@city_id", SqlDbType.Int).Value = xCity_Id
                        rowCmd.Parameters.AddWithValue("@city_name", SqlDbType.Text).Value = xcity_name
                        ' city_active replaces the SqlDbType.Int placeholder as a string. Text
                        ' that does not convert fails only this city.
                        rowCmd.Parameters.AddWithValue("@city_active", SqlDbType.Int).Value = xcity_active
                        rowCmd.Parameters.AddWithValue("@city_show_order", SqlDbType.Text).Value = xcity_show_order
                        rowCmd.Parameters.AddWithValue("@r_id", SqlDbType.Text).Value = xr_id
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("City Updated: " & xcity_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog(ex.Message)
                    End Try

                    '-----------------------------------------------------------

                    Application.DoEvents()
                Next
            End If 'If i_value > 0 Then
        Next
        add_item("City Data Updated....")
    End Function

    ''' <summary>
    ''' Replaces h_service after a positive i_value. As in Download_Relation, a -1 from the delete
    ''' ends the step with a list message. An empty reply keeps the stored services.
    ''' </summary>
    Public Function Download_Service()
        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "services_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            ' The delete sits inside this check, so it runs once per positive AllData node.
            If i_Value > 0 Then
                Dim tbl_Cmd = New SqlCommand
                tbl_Cmd.Connection = Conn
                tbl_Cmd.CommandText = "Delete From h_service "
                Dim deletedRows = tbl_Cmd.ExecuteNonQuery
                ' Returning here also skips the closing list line.
                If deletedRows = -1 Then
                    add_item("Cannot Download services....... Please Sync Process Again.")
                    Return Nothing
                End If
                For Each element As Xml.XmlElement In node


                    Try


                        Dim xs_id As String = element.SelectSingleNode("descendant::s_id").InnerText
                        Dim xs_name As String = element.SelectSingleNode("descendant::s_name").InnerText
                        Dim xsc_id As String = element.SelectSingleNode("descendant::sc_id").InnerText
                        Dim xs_price As String = element.SelectSingleNode("descendant::s_price").InnerText
                        Dim xs_active As String = element.SelectSingleNode("descendant::s_active").InnerText

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        rowCmd.CommandText =
                            "Insert into h_service(s_id, s_name,  sc_id, s_price, s_active ) " &
                            "values(@s_id, @s_name,  @sc_id, @s_price, @s_active)"
                        rowCmd.Parameters.AddWithValue("@s_id", SqlDbType.Int).Value = xs_id
                        rowCmd.Parameters.AddWithValue("@s_name", SqlDbType.Text).Value = xs_name
                        rowCmd.Parameters.AddWithValue("@sc_id", SqlDbType.Text).Value = xsc_id
                        ' CInt converts the price text before sending and rounds halves to even.
                        ' For example, "12.5" is stored as 12, "13.5" as 14 and "12.4" as 12. Text
                        ' that is not a number throws, and the catch skips the row.
                        rowCmd.Parameters.AddWithValue("@s_price", SqlDbType.Int).Value = CInt(xs_price)
                        rowCmd.Parameters.AddWithValue("@s_active", SqlDbType.Int).Value = xs_active

                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Services Updated: " & xs_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadService:1:" & ex.ToString)

                    End Try

                    Application.DoEvents()
                Next

            End If 'If i_value > 0 Then
        Next
        add_item("All Service data Updated....")


    End Function
    ''' <summary>
    ''' Updates each service category with its image and does not clear the table first, so
    ''' categories the server no longer sends stay in h_scategory. For each row, the image named by
    ''' sc_image is fetched from My.Settings.ImagesAddress into a file next to the program, read
    ''' back as JPEG bytes and stored in the row.
    ''' </summary>
    Public Function Download_ServiceCategory()
        If Not Conn.State = ConnectionState.Open Then Conn.Open()

        Dim i_Value As Integer = 0

        Dim wc As New System.Net.WebClient
        wc.Encoding = System.Text.Encoding.UTF8
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlReturn As String
        xmlReturn = Address_srvr & "servicecategory_xmlreturn.php" & xmlUserPass & "&wh=" & mWH_ID.ToString
        xmlDoc.LoadXml(wc.DownloadString(xmlReturn))
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("AllData")
        For Each node As XmlNode In nodeList
            i_Value = node.SelectSingleNode("descendant::i_value").InnerText
            ' Zero or less writes nothing and leaves every stored category in place.
            If i_Value > 0 Then

                For Each element As Xml.XmlElement In node
                    Try

                        Dim xsc_id As String = element.SelectSingleNode("descendant::sc_id").InnerText
                        Dim xsc_name As String = element.SelectSingleNode("descendant::sc_name").InnerText
                        Dim xsc_Name_ar As String = element.SelectSingleNode("descendant::sc_name_ar").InnerText
                        Dim xsc_active As String = element.SelectSingleNode("descendant::sc_active").InnerText
                        Dim xsc_image As String = element.SelectSingleNode("descendant::sc_image").InnerText
                        Dim mImagePath As String = ""
                        ' The web path is the ImagesAddress setting followed directly by the
                        ' sc_image text, with no separator added in between.
                        Dim mWebPath As String = My.Settings.ImagesAddress & xsc_image
                        Try
                            Dim cWc As New WebClient()
                            ' The path is set before DownloadFile, so when the download fails, a
                            ' file left by an earlier sync for the same sc_id is still found and
                            ' used. The placeholder image is used only when no such file exists.
                            mImagePath = Application.StartupPath & "\_" & xsc_id
                            cWc.DownloadFile(mWebPath, mImagePath)
                        Catch ex As Exception
                            WriteLog("I-5   " & ex.Message)
                        End Try
                        Dim fileByte() As Byte
                        ' Checks the local file, not the download result, which is why an older
                        ' copy can still be picked up.
                        If System.IO.File.Exists(mImagePath) Then
                            fileByte = ImageToStream(mImagePath)
                        Else
                            ' If _NoImage.jpg is missing too, ImageToStream returns an empty array
                            ' and the row is stored with no image bytes.
                            fileByte = ImageToStream(Application.StartupPath & "\_NoImage.jpg")
                        End If

                        '-----------------------------------------------------------
                        Dim rowCmd = New SqlCommand
                        rowCmd.Connection = Conn
                        ' The delete and the insert go as one batch, replacing only this sc_id.
                        ' The insert writes sc_active 1 for every row.
                        rowCmd.CommandText =
                            "delete from h_scategory where sc_id = @sc_id;" &
                            "Insert into h_scategory(sc_id, sc_name, sc_name_ar, sc_image, sc_active ) " &
                            "values(@sc_id, @sc_name,  @sc_name_ar,@sc_image, 1)"
                        rowCmd.Parameters.AddWithValue("@sc_id", SqlDbType.Int).Value = xsc_id
                        rowCmd.Parameters.AddWithValue("@sc_name", SqlDbType.Text).Value = xsc_name
                        rowCmd.Parameters.AddWithValue("@sc_name_ar", SqlDbType.Text).Value = xsc_Name_ar
                        ' The byte array replaces the SqlDbType.Text placeholder, so the parameter
                        ' goes out as binary data.
                        rowCmd.Parameters.AddWithValue("@sc_image", SqlDbType.Text).Value = fileByte
                        Application.DoEvents()
                        If Not Conn.State = ConnectionState.Open Then Conn.Open()
                        Dim rowsAffected = rowCmd.ExecuteNonQuery
                        If Not rowsAffected = -1 Then
                            add_item("Service Category Updated: " & xsc_name.ToString)
                        End If
                    Catch ex As Exception
                        add_item(ex.Message)
                        WriteLog("DownloadServiceCategory:1:" & ex.ToString)

                    End Try

                    Application.DoEvents()
                Next

            End If 'If i_value > 0 Then
        Next
        add_item("All Service Category data Updated....")


    End Function


    ''' <summary>
    ''' Re-encodes an image file as JPEG and returns the bytes. Any failure, such as a missing or
    ''' unreadable file, is swallowed, and whatever the stream holds is returned, which is an empty
    ''' array when the file cannot be opened.
    ''' </summary>
    Function ImageToStream(ByVal fileName As String) As Byte()
        Dim stream As New System.IO.MemoryStream
        Try
            ' Disposing the Bitmap releases its hold on the file, so a later sync can overwrite
            ' the same _<sc_id> file with DownloadFile.
            Using image__1 As New Bitmap(fileName)
                image__1.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception

        End Try

        ' ToArray copies only the written bytes, so a failed load gives a zero-length array rather
        ' than Nothing.
        Return stream.ToArray
    End Function
    ''' <summary>
    ''' Declared as a Function with no return type, so it returns Nothing, and every shown caller
    ''' ignores the result. Every shown caller runs on the UI thread, inside Load or Timer1_Tick,
    ''' which ListBox1 needs.
    ''' </summary>
    Public Function add_item(ByVal str As String)
        ListBox1.Items.Add(str)
        ' Selecting the newest line scrolls the list to keep it in view as rows are added.
        ListBox1.SelectedIndex = ListBox1.Items.Count - 1
    End Function
    ''' <summary>
    ''' Runs the whole sync once on the UI thread. Each step gets its own Try, so one failure shows
    ''' its message and the next step still runs. The order is Hotel check, City, the two uploads,
    ''' then the reference tables.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Turned off first because the steps call Application.DoEvents, which would otherwise let
        ' a second Tick start another sync inside this one.
        Timer1.Enabled = False
        Me.PB1.Value = 0
        ' 100 / 17 is a Double, about 5.88, and assigning it to an Integer rounds it to 6.
        ' Seventeen of the steps below add it, for 102 in all.
        Dim progressStep As Integer = 100 / 17

        ' Load enables the timer only when this is 1. This check lists the failure when a Tick
        ' arrives without a cloud connection.
        If internet_conn = 1 Then
            Dim mFoundRecord As Int16 = 0

            ' A throw here shows the message and leaves mFoundRecord at 0, so the remaining steps
            ' still run.
            Try
                mFoundRecord = Download_Hotel()
                Application.DoEvents()
                Threading.Thread.Sleep(500)
                Me.PB1.Value = Me.PB1.Value + progressStep
                Application.DoEvents()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' 1 comes from an AllData node with i_value <= 0. No other download or upload is
            ' attempted in that case.
            If mFoundRecord = 1 Then
                MsgBox(IIf(gLang = "ar", "الكمبيوتر غير مفعل لهذا الفرع ' برجاء الاتصال بالمسئول", "Computer Not enabled. Please contact administrator."))
                ' Forces the form to close at the end of this Tick, whatever the caller set.
                AutoClose = True
            Else


                Try
                    Download_City()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' The uploads run before Download_Room, which may empty the h_bookings and
                ' h_receipts tables when RoomOverwriting is set.
                Try
                    MainForm.Upload_Booking()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    MainForm.Upload_Receipt()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_Branch()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_Floor()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    ' Runs after Download_Floor, so floor rows are in place when rooms are
                    ' written.
                    Download_Room()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_ApartmentType()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' This step, DiscountType, IdTypes and Kind_guest add nothing to the bar. PB1 is
                ' set to its maximum at the end anyway.
                Try
                    Download_VisitPurpose()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_FeatureCategory()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_Feature()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    ' Download_BookingSource catches its own failures, so this catch sees almost
                    ' nothing from it.
                    Download_BookingSource()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_GuestCategory()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_Nationality()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_Relation()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_DiscountType()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                Try
                    ' Download_ExpenseCategory has no outer Try, so a failed request shows here as
                    ' a message box, and h_expcat is still intact because its delete comes after
                    ' the request.
                    Download_ExpenseCategory()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                Try
                    Download_Service()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_ServiceCategory()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Me.PB1.Value = Me.PB1.Value + progressStep
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


                Try
                    Download_IdTypes()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    Download_Kind_guest()
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                ' Reached whatever the single steps did, so it marks that the sequence ran, not
                ' that every table loaded.
                add_item("Sync Done..........")
                ' Left False on the two paths that skip this block: no cloud connection, or a
                ' computer that is not enabled.
                Me.DownloadCompleted = True
            End If

        Else
            add_item("Could Not Connect to Cloud Server.... ")
        End If
        ' Puts the bar at its end on every path, including the not-enabled and no-connection ones.
        Me.PB1.Value = Me.PB1.Maximum
        ' Without AutoClose, the form waits for Close_BTN and shows Msg_LBL. With it, the form
        ' closes and disposes itself here.
        If Not AutoClose Then
            Me.Close_BTN.Visible = True
            Me.Msg_LBL.Visible = True
        Else
            Me.Close()
            Me.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Closes and disposes the form. DoEvents then lets pending window messages run before the
    ''' handler returns.
    ''' </summary>
    Private Sub Close_BTN_Click_1(sender As Object, e As EventArgs) Handles Close_BTN.Click
        Me.Close()
        Me.Dispose()
        Application.DoEvents()

    End Sub


End Class
