' Runs the form's background upload cycle, driven by Timer1 and two buttons. Each Timer1 tick
' queries five local tables for rows whose b_uploaded flag is 0 and calls DoIt only when at least
' one exists. Apartment_Bas first checks the warehouse id and a server reachability page, then
' calls Upload_Apartment. WriteLog appends errors to a per-day file. DeleteDirectory and
' DeleteDirectory1 prune files by age.
Imports System.Net
Imports System.Xml
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.IO
Imports System.IO.Compression
Imports SelvaVan.GlobalModule
Imports System.Data.SqlClient
Imports System.Threading
Imports CrystalDecisions.ReportSource
Imports System.Numerics

Partial Public Class SyncUp
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub Apartment_Bas()

        ' Timer1 is paused so a tick cannot start another pass while this one runs; every exit
        ' path below turns it back on.
        Timer1.Enabled = False
        Dim mWareHouse As Short = Get_WHID(False)
        If Not mWareHouse > 0 Then
            Me.Text = "الإنترنت مقطوع"
            Dim msg_Err As Object = IIf(gLang = "ar", "الكمبيوتر غير متصل بالسيرفر الرئيسي ' برجاء الاتصال بالمسئول", "Computer Not enabled. Please contact administrator.")
            Timer1.Enabled = True
            Exit Sub
        ElseIf mWareHouse = -1 Then
            Timer1.Enabled = True
            Exit Sub
        End If
        ' Starts pessimistic: stays 0 unless the server's reply explicitly reports 1.
        internet_conn = 0

        Try 'checking for internet connection
            Dim xmlresult As XmlDocument
            xmlresult = New XmlDocument()
            Using client As WebClient = New WebClient()


                Dim mUrl = Address_Srvr & "internet-check.php"

                ' The reply must be well-formed XML. A timeout, HTTP error or parse failure lands
                ' in the Catch and leaves the status at 0.
                xmlresult.LoadXml(client.DownloadString(mUrl))
            End Using
            Dim nodes As XmlNodeList = xmlresult.GetElementsByTagName("Data")

            ' When several Data nodes exist, the last node's Internet value wins. Val turns
            ' non-numeric text into 0.
            For Each childnodes As XmlNode In nodes
                internet_conn = Val(childnodes.SelectSingleNode("descendant::Internet").InnerText)
            Next

            If internet_conn = 1 Then
                Label1.Text = "Cloud Connected"
                Label1.ForeColor = Color.Green
            End If
        Catch ex As Exception
            'Connection Time out 
            internet_conn = 0
        End Try

        If internet_conn = 1 Then
            Try
                Try
                    Upload_Apartment()
                    Application.DoEvents()

                Catch ex As Exception
                    WriteLog(ex.ToString)
                    add_item(ex.Message)
                End Try

            Catch ex As Exception
            End Try
        Else
            Label1.Text = "Cloud Disconnected"
            Label1.ForeColor = Color.Red
            add_item("Could Not Connect to Cloud Server.... ")

        End If
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Removes files, not folders, from the whole tree whose write date falls before the current
    ''' moment minus one day.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal mLocalUpdatePath As String)
        If IO.Directory.Exists(mLocalUpdatePath) Then
            For Each fli As IO.FileInfo In New IO.DirectoryInfo(mLocalUpdatePath).GetFiles("*.*", IO.SearchOption.AllDirectories)
                ' Compares the midnight of the write date, so a file written yesterday at 09:00 is
                ' deleted at 15:00 today even though it is under 24 hours old.
                If fli.LastWriteTime.Date < Now.Subtract(New TimeSpan(1, 0, 0, 0)) Then 'Older than 1 day
                    fli.Delete()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same pruning as DeleteDirectory but with a two-day cutoff.
    ''' </summary>
    Private Sub DeleteDirectory1(ByVal installationDirectory As String)
        If IO.Directory.Exists(installationDirectory) Then
            For Each fli As IO.FileInfo In New IO.DirectoryInfo(installationDirectory).GetFiles("*.*", IO.SearchOption.AllDirectories)
                If fli.LastWriteTime.Date < Now.Subtract(New TimeSpan(2, 0, 0, 0)) Then 'Older than 2 days
                    fli.Delete()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Asks every process whose name contains AnyDesk to close its main window. Processes without a
    ''' window are not ended.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs)
        Dim allProcess() As Process = System.Diagnostics.Process.GetProcesses()
        For Each pro As Process In allProcess
            If pro.ProcessName.Contains("AnyDesk") Then
                pro.CloseMainWindow()
            End If
        Next

    End Sub
    Sub WriteLog(ByVal strMessage As String)
        Try
            ' The name joins unpadded year, month and day, the gWh_ID value and the count of
            ' running rpos processes, giving Y-M-D-Hotel<id>_<count>.log under the Log folder.
            Dim strFile As String = Application.StartupPath & "\Log\" & Now.Year.ToString & "-" & Now.Month.ToString & "-" & Now.Day.ToString & "-Hotel" & gWh_ID & "_" & Process.GetProcessesByName("rpos").Count.ToString & ".log"
            Dim logFile As System.IO.StreamWriter = New System.IO.StreamWriter(strFile, True)
            logFile.WriteLine(Now.ToString + "   " + strMessage)
            logFile.Close()
            logFile = Nothing
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Timer1_Tick_1(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try

            Dim daNew As SqlDataAdapter
            ' The query only tests whether pending rows exist. UNION's duplicate removal and the
            ' chosen columns do not affect the row-count check.
            Dim mSql = "SELECT  B_No, '', b_uploaded  FROM h_bookings   WHERE b_uploaded=0 " &
                "UNION SELECT  b_no , Receipt_No, b_uploaded FROM h_receipts WHERE b_uploaded =0 " &
                "UNION select a_name , '', b_uploaded FROM h_apartment WHERE b_uploaded =0 " &
                "UNION select exp_no , '', b_uploaded FROM h_expense WHERE b_uploaded =0  " &
                "UNION select Receipt_No , '', b_uploaded FROM h_refunds WHERE b_uploaded =0"
            daNew = New SqlDataAdapter(mSql, Conn)
            Dim dt As DataTable = New DataTable
            daNew.Fill(dt)
            If dt.Rows.Count > 0 Then
                add_item("-----------------------------------")
                add_item("Activated at " & Now.ToString)
                add_item("-----------------------------------")
                DoIt()
                add_item(" ")
                ' Old files in the update folder are pruned only after an upload pass has run.
                DeleteDirectory(mLocalUpdatePath)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using frmcon As New frmConnectionDBData
            frmcon.ShowDialog()
        End Using
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Disabling the button blocks repeat clicks while the manual DoIt runs on the UI thread.
        Button2.Enabled = False
        DoIt()
        Button2.Enabled = True
    End Sub
End Class
