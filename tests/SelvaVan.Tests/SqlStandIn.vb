Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>
''' Test fixture: the SQL Server stand-in (stubs/SqlServer) with SelvaVan's databases made by the
''' scripts of 014_SelvaVan/src/Database, and the program's own settings (XServer, XDatabase,
''' XUserID, XPassword, as frmConnectionDBData writes them) pointing at it. Starts its built dll on
''' a free port with a temporary data folder.
''' </summary>
Public NotInheritable Class SqlStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly server As Process
    Public ReadOnly DataFolder As String

    Public Sub New()
        Dim dll = FindUp("stubs/SqlServer/bin").SelectMany(Function(d) Directory.GetFiles(d, "SqlServerStub.dll", SearchOption.AllDirectories)).FirstOrDefault()
        If dll Is Nothing Then Throw New InvalidOperationException("SQL Server stand-in not built: dotnet build stubs/SqlServer")
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        dataFolder = Path.Combine(Path.GetTempPath(), "selvavan-sql-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dataFolder)
        server = Process.Start(New ProcessStartInfo("dotnet", $"""{dll}"" --port {Port} --data ""{dataFolder}""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()
        WaitForPort()
        Dim scripts = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database")
        For Each script In Directory.GetFiles(scripts, "*.sql").OrderBy(Function(f) f)
            RunScript(File.ReadAllText(script))
        Next
        ' The program's settings, read by GlobalModule when it builds the shared connection.
        Global.SelvaVan.My.MySettings.Default.XServer = "127.0.0.1," & Port
        Global.SelvaVan.My.MySettings.Default.XDatabase = "RHotel_db"
        Global.SelvaVan.My.MySettings.Default.XUserID = "sa"
        Global.SelvaVan.My.MySettings.Default.XPassword = "SelvaVanTest1"
        ' GlobalModule builds its one connection once per run; it follows the stand-in of the test class now running.
        Dim builder As New SqlConnectionStringBuilder(Global.SelvaVan.GlobalModule.Conn.ConnectionString) With {.DataSource = "127.0.0.1," & Port}
        Global.SelvaVan.GlobalModule.Conn.Close()
        Global.SelvaVan.GlobalModule.gConnString = builder.ConnectionString
        Global.SelvaVan.GlobalModule.Conn.ConnectionString = builder.ConnectionString
    End Sub

    Private Sub WaitForPort()
        For i = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch ex As SocketException
                Thread.Sleep(200)
            End Try
        Next
        Throw New InvalidOperationException("SQL Server stand-in did not start on port " & Port)
    End Sub

    Private Shared Iterator Function FindUp(relative As String) As IEnumerable(Of String)
        Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While dir IsNot Nothing
            Dim candidate = Path.Combine(dir.FullName, relative)
            If Directory.Exists(candidate) Then Yield candidate
            dir = dir.Parent
        End While
    End Function

    Private Function ConnectionString(database As String) As String
        Return $"Data Source=127.0.0.1,{Port};Initial Catalog={database};User ID=sa;Password=SelvaVanTest1;MultipleActiveResultSets=True"
    End Function

    ''' <summary>Runs a script batch by batch (batches end at GO lines), starting in master.</summary>
    Private Sub RunScript(text As String)
        Using conn As New SqlConnection(ConnectionString("master"))
            conn.Open()
            For Each batch In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim().Length = 0 Then Continue For
                Using cmd As New SqlCommand(batch, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>Runs a statement in the branch database (test data).</summary>
    Public Sub Execute(statement As String)
        Using conn As New SqlConnection(ConnectionString("RHotel_db"))
            conn.Open()
            Using cmd As New SqlCommand(statement, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            server.Kill()
            server.WaitForExit(5000)
        Catch ex As Exception
        End Try
        Try
            Directory.Delete(dataFolder, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
