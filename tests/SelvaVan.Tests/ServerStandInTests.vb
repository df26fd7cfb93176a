Imports System.Data.SqlClient
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports SelvaVan

''' <summary>
''' Test fixture: the loopback stand-ins of the servers SelvaVan talks to (stubs/SelvaVanServers: the
''' sync server's php pages, the photo portal, UltraMsg), started from their built dll on a free port
''' with a temporary data folder, and the program's own settings pointing at them.
''' </summary>
Public NotInheritable Class ServersStandIn
    Implements IDisposable

    Private ReadOnly server As Process
    Public ReadOnly DataFolder As String

    Public Sub New()
        Dim root = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While root IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(root.FullName, "stubs", "SelvaVanServers"))
            root = root.Parent
        End While
        Dim project = Path.Combine(root.FullName, "stubs", "SelvaVanServers")
        Dim dll = Path.Combine(project, "bin", "Debug", "SelvaVanServers.dll")
        If Not File.Exists(dll) Then Throw New InvalidOperationException("Server stand-ins not built: dotnet build stubs/SelvaVanServers")
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        dataFolder = Path.Combine(Path.GetTempPath(), "selvavan-servers-" & Guid.NewGuid().ToString("N"))
        server = Process.Start(New ProcessStartInfo("dotnet", $"""{dll}"" --port {port} --daytime-port 0 --data ""{dataFolder}""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()
        For i = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Exit For
                End Using
            Catch ex As SocketException
                Thread.Sleep(200)
            End Try
        Next
        Dim address = $"http://127.0.0.1:{port}/"
        Global.SelvaVan.My.MySettings.Default.Address_srvr = address & "hotel/"
        GlobalModule.Address_srvr = address & "hotel/"
        Global.SelvaVan.My.MySettings.Default.PortalAddress = address & "portal/"
        Global.SelvaVan.My.MySettings.Default.UltraMsgApi = address & "ultramsg/"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            server.Kill()
            server.WaitForExit(5000)
            Directory.Delete(dataFolder, True)
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>Jobs that run through the server stand-ins.</summary>
<Collection("SelvaVan")>
Public Class ServerStandInTests
    Implements IClassFixture(Of SqlStandIn), IClassFixture(Of ServersStandIn), IDisposable

    Private WithEvents closer As New Windows.Forms.Timer With {.Interval = 50}
    Private ReadOnly previousConnection As String = GlobalModule.Conn.ConnectionString
    Private ReadOnly sql As SqlStandIn
    Private ReadOnly servers As ServersStandIn

    Public Sub New(sql As SqlStandIn, servers As ServersStandIn)
        Me.sql = sql
        Me.servers = servers
        ' The shared connection follows the database stand-in of this class (and is given back afterwards).
        Dim builder As New SqlConnectionStringBuilder(GlobalModule.Conn.ConnectionString)
        If builder.DataSource <> Global.SelvaVan.My.MySettings.Default.XServer Then
            GlobalModule.Conn.Close()
            builder.DataSource = Global.SelvaVan.My.MySettings.Default.XServer
            GlobalModule.Conn.ConnectionString = builder.ConnectionString
        End If
    End Sub

    ''' <summary>Answers the message boxes a step shows.</summary>
    Private Sub closer_Tick(sender As Object, e As EventArgs) Handles closer.Tick
        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            dialog.DialogResult = DialogResult.OK
        Next
    End Sub

    ''' <summary>J62: a saved expense is sent to the sync server, which answers success, and is marked uploaded.</summary>
    <Fact>
    Public Sub SavedExpenseIsSentToTheSyncServer()
        gFlag2 = 1
        ' The program keeps the bill pictures in the image folder beside it, made by the first save.
        If Directory.Exists(Path.Combine(Application.StartupPath, "image")) Then Directory.Delete(Path.Combine(Application.StartupPath, "image"), True)
        Dim expenses As New ExpensesFRM()
        expenses.Show()
        closer.Start()
        expenses.Desc_TXT.Text = "كهرباء الاستقبال"
        expenses.Amt_TXT.Text = "150"
        expenses.Attach_PIC.Image = New Bitmap(8, 8)

        expenses.Save_BTN.PerformClick()

        OpenConn()
        Using cmd As New SqlCommand("SELECT CAST(b_uploaded AS NVARCHAR(5)) + '|' + exp_image FROM h_expense WHERE exp_desc = N'كهرباء الاستقبال'", Conn)
            Dim row = cmd.ExecuteScalar().ToString().Split("|"c)
            Assert.Equal("1", row(0))
            Assert.True(File.Exists(Path.Combine(servers.DataFolder, "sync", "uploads", row(1))), "the photo reached the sync server")
        End Using
    End Sub

    ''' <summary>The day's closing that the clock's timer starts from 18:00 (BackgroundWorker1): the day's backup is made and the guests leaving today are reminded through UltraMsg.</summary>
    <Fact>
    Public Sub DaysClosingBacksUpAndRemindsTheGuestsLeavingToday()
        OpenConn()
        For Each statement In {"INSERT INTO h_customer (ch_name, ch_mobileno) VALUES (N'Leaving Guest', '966577777777')",
                               $"INSERT INTO h_bookings (b_no, customer_id, todate, bookingclosed) SELECT 'B77', ch_id, '{Today:yyyy-MM-dd}', 0 FROM h_customer WHERE ch_mobileno = '966577777777'"}
            Using cmd As New SqlCommand(statement, Conn)
                cmd.ExecuteNonQuery()
            End Using
        Next
        ' The closing finds the shared connection as the board left it, closed.
        Conn.Close()
        Dim main As New MainForm()
        Dim tick = GetType(Windows.Forms.Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        tick.Invoke(main.Timer1, {EventArgs.Empty})
        ' The clock's tick starts the closing from 18:00 only; before, it is started as the tick would.
        Assert.Equal(Now.Hour >= 18, main.BackgroundWorker1.IsBusy)
        If Not main.BackgroundWorker1.IsBusy Then main.BackgroundWorker1.RunWorkerAsync()

        ' The reminders end with a pause of 50 seconds before the worker is done.
        Dim waited = Stopwatch.StartNew()
        While main.BackgroundWorker1.IsBusy AndAlso waited.Elapsed.TotalSeconds < 90
            Application.DoEvents()
            Thread.Sleep(100)
        End While

        Assert.Equal("Done!", main.Label2.Text)
        Assert.True(main.Clock_TMR.Enabled)
        Assert.NotEmpty(Directory.GetFiles(sql.DataFolder, $"backup-{Today:yyyyMMdd}*.zip"))
        Assert.Contains("966577777777", File.ReadAllText(Directory.GetFiles(servers.DataFolder, "messages.json", SearchOption.AllDirectories).Single()))
        ' The day of the backup is kept: a second closing on the same day (a start after 18:00 again) makes none.
        Assert.Equal(Today, CDate(Scalar("SELECT cfg_lastbackupdate FROM config")))
        Array.ForEach(Directory.GetFiles(sql.DataFolder, "backup-*.zip"), AddressOf File.Delete)
        main.BackgroundWorker1.RunWorkerAsync()
        While main.BackgroundWorker1.IsBusy
            Application.DoEvents()
            Thread.Sleep(100)
        End While
        Assert.Empty(Directory.GetFiles(sql.DataFolder, "backup-*.zip"))
        main.Dispose()
    End Sub

    ''' <summary>A receipt sent by WhatsApp three times in one session (the receipts of a period, its WhatsApp button) reaches UltraMsg each time.</summary>
    <Fact>
    Public Sub ReceiptSentByWhatsAppThreeTimesReachesUltraMsgEachTime()
        For Each statement In {"INSERT INTO h_apartment (a_id, a_name, a_status, a_active, a_active2) VALUES (661, '661', 'O', 1, 0)",
                               "INSERT INTO h_customer (ch_name, ch_mobileno) VALUES (N'WhatsApp Guest', '966588888888')",
                               "INSERT INTO h_bookings (b_no, customer_id, apartmentid, bookingclosed) SELECT 'W1', ch_id, 661, 0 FROM h_customer WHERE ch_mobileno = '966588888888'",
                               $"INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_type, receipt_mode, total_received, checked1, receivedfrom_id, apartment_id, RecType_Zatca, wh_id) SELECT b_id, 'W-R1', '{Today:yyyy-MM-dd}', 'R', 'C', 300, 0, customer_id, 661, 0, 1 FROM h_bookings WHERE b_no = 'W1'"}
            sql.Execute(statement)
        Next
        SignInAsAdmin()
        Dim receipts As New frmReceiptsPeriod()
        receipts.Show()
        closer.Start()
        receipts.grdReceipts.FocusedRowHandle = Enumerable.Range(0, receipts.grdReceipts.RowCount).First(Function(r) receipts.grdReceipts.GetRowCellValue(r, "Receipt_No").ToString() = "W-R1")
        For i = 1 To 3
            GetType(DevExpress.XtraEditors.Repository.RepositoryItem).GetMethod("RaiseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(receipts.RepositoryItemButtonPDF, {receipts.GridControl1, EventArgs.Empty})
        Next
        Dim sent = File.ReadAllText(Directory.GetFiles(servers.DataFolder, "messages.json", SearchOption.AllDirectories).Single())
        Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(sent, "966588888888").Count)
    End Sub

    ''' <summary>The month's closing sent by WhatsApp (the branch reports' close-month item) reaches UltraMsg under its file name, with the branch's name in its caption.</summary>
    <Fact>
    Public Sub MonthClosingSentByWhatsAppKeepsItsFileNameAndCaption()
        sql.Execute("INSERT INTO h_receipts (b_id, receipt_no, receipt_date, receipt_type, receipt_mode, total_received, checked1) VALUES (671, 'M-R1', '2026-02-10', 'R', 'C', 500, 0)")
        Dim branchName = gWH_Name
        gWH_Name = "Sun & Sea"
        Using hub As New MAIN_Reports(), driver As New DialogDriver
            hub.Show()
            hub.From_dtp.EditValue = #2/1/2026#
            hub.ToDate_dtp.EditValue = #2/28/2026#
            driver.Then(Of WhatsAppForm)(Sub(f)
                                             f.Number_TXT.Text = "966599999999"
                                             f.BeginInvoke(Sub() f.OK_BTN.PerformClick())
                                         End Sub)
            ClickItem(hub.BarButtonItem1)
            driver.AssertDone()
        End Using
        gWH_Name = branchName
        Dim sent = File.ReadAllText(Directory.GetFiles(servers.DataFolder, "messages.json", SearchOption.AllDirectories).Single())
        Assert.Matches("""document"": ""[0-9]+_[0-9]{6}__" & gFinancial_name & "_\.pdf""", sent)
        Assert.Contains("Sun & Sea", sent)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        GlobalModule.Conn.Close()
        GlobalModule.Conn.ConnectionString = previousConnection
    End Sub

    ''' <summary>A refund paid through a bank whose name holds "&amp;" reaches the sync server whole through the upload timer's refund upload (SyncUp).</summary>
    <Fact>
    Public Sub RefundBankNameWithAmpersandReachesTheSyncServerWhole()
        sql.Execute("INSERT INTO h_refunds (b_id, receipt_no, receipt_date, receipt_type, receipt_mode, total_received, amount_received, vatenabled, rcpt_taxincluded, bank_name, b_uploaded, wh_id) VALUES (681, 'F681', '2026-04-02', 'F', 'B', 120, 120, 0, 0, N'Arab National & Gulf Bank', 0, 1)")
        Dim syncAddress = Global.SelvaVan.My.MySettings.Default.SyncUpAddress
        Global.SelvaVan.My.MySettings.Default.SyncUpAddress = GlobalModule.Address_srvr & "xml_files/"
        Try
            Using upload As New SyncUp()
                GetType(SyncUp).GetMethod("Upload_Refund", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(upload, Nothing)
            End Using
        Finally
            Global.SelvaVan.My.MySettings.Default.SyncUpAddress = syncAddress
        End Try

        Assert.Equal(1, CInt(Scalar("SELECT b_uploaded FROM h_refunds WHERE receipt_no = 'F681'")))
        Assert.Contains("""bank_name"": ""Arab National & Gulf Bank""", File.ReadAllText(Path.Combine(servers.DataFolder, "sync", "refund.json")))
    End Sub

    ''' <summary>The master download's booking sources (SyncForm), when the sync server cannot be reached after the table was emptied, list the failure instead of ending silently.</summary>
    <Fact>
    Public Sub BookingSourceDownloadThatCannotReachTheServerSaysSo()
        Dim address = GlobalModule.Address_srvr
        GlobalModule.Address_srvr = "http://127.0.0.1:1/hotel/"
        Try
            Using download As New SyncForm()
                download.Download_BookingSource()

                Assert.Equal(1, download.ListBox1.Items.Count)
                Assert.NotEqual("All BS Data Updated....", download.ListBox1.Items(0).ToString())
            End Using
        Finally
            GlobalModule.Address_srvr = address
        End Try
    End Sub
End Class
