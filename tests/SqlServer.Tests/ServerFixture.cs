using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Xunit;

namespace SqlServer.Tests
{
    /// <summary>Starts the SQL Server stand-in (the built SqlServerStub.dll, run by dotnet) on a free port with a
    /// temporary data folder, or uses the one named by SQLSTUB_PORT when it is already running.</summary>
    public sealed class ServerFixture : IDisposable
    {
        Process process;
        readonly string dataDir;
        public int Port { get; }

        public ServerFixture()
        {
            var env = Environment.GetEnvironmentVariable("SQLSTUB_PORT");
            if (!string.IsNullOrEmpty(env)) { Port = int.Parse(env); return; }
            string dll = FindServer();
            dataDir = Path.Combine(Path.GetTempPath(), "sqlstub-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dataDir);
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            Port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            var psi = new ProcessStartInfo("dotnet", $"\"{dll}\" --port {Port} --data \"{dataDir}\"")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            process = Process.Start(psi);
            process.OutputDataReceived += (s, e) => { };
            process.ErrorDataReceived += (s, e) => { if (e.Data != null) Console.Error.WriteLine("[server] " + e.Data); };
            process.BeginOutputReadLine();
            process.BeginErrorReadLine();
            var deadline = DateTime.UtcNow.AddSeconds(60);
            while (true)
            {
                try { using (var c = new TcpClient()) { c.Connect(IPAddress.Loopback, Port); break; } }
                catch (SocketException)
                {
                    if (process.HasExited) throw new InvalidOperationException("The SQL Server stand-in exited with code " + process.ExitCode);
                    if (DateTime.UtcNow > deadline) throw new TimeoutException("The SQL Server stand-in did not open port " + Port);
                    Thread.Sleep(200);
                }
            }
        }

        /// <summary>stubs/SqlServer/bin/**/SqlServerStub.dll above the test assembly; built when missing.</summary>
        static string FindServer()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (dir != null && !Directory.Exists(Path.Combine(dir.FullName, "stubs", "SqlServer"))) dir = dir.Parent;
            if (dir == null) throw new DirectoryNotFoundException("stubs/SqlServer not found above " + AppDomain.CurrentDomain.BaseDirectory);
            string project = Path.Combine(dir.FullName, "stubs", "SqlServer");
            string Find() => Directory.Exists(Path.Combine(project, "bin"))
                ? Directory.GetFiles(Path.Combine(project, "bin"), "SqlServerStub.dll", SearchOption.AllDirectories).OrderByDescending(File.GetLastWriteTimeUtc).FirstOrDefault()
                : null;
            string dll = Find();
            if (dll == null)
            {
                var build = Process.Start(new ProcessStartInfo("dotnet", $"build \"{Path.Combine(project, "SqlServer.csproj")}\" -v q") { UseShellExecute = false });
                build.WaitForExit();
                dll = Find() ?? throw new FileNotFoundException("SqlServerStub.dll was not built");
            }
            return dll;
        }

        public string ConnectionString(string database) =>
            $"Data Source=127.0.0.1,{Port};Initial Catalog={database};User ID=sa;Password=stub;MultipleActiveResultSets=True;Connect Timeout=30";

        public void Dispose()
        {
            if (process != null)
            {
                try { if (!process.HasExited) { process.Kill(); process.WaitForExit(5000); } } catch (InvalidOperationException) { }
                process.Dispose();
            }
            if (dataDir != null) try { Directory.Delete(dataDir, true); } catch (IOException) { }
        }
    }

    [CollectionDefinition("sqlserver")]
    public sealed class ServerCollection : ICollectionFixture<ServerFixture> { }
}
