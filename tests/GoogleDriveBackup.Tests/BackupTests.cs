using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using Xunit;

namespace GoogleDriveBackup.Tests
{
    /// <summary>Starts the Drive stand-in (stubs/GoogleDrive) on a free loopback port with an empty data folder.</summary>
    public sealed class DriveStandIn : IDisposable
    {
        public readonly string DataDir = Path.Combine(Path.GetTempPath(), "drive-standin-" + Guid.NewGuid().ToString("N"));
        public readonly string BaseUri;
        readonly Process server;

        public DriveStandIn()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(dir.FullName, "stubs", "GoogleDrive"))) dir = dir.Parent;
            var dll = Directory.GetFiles(Path.Combine(dir.FullName, "stubs", "GoogleDrive", "bin"), "GoogleDriveStandIn.dll", SearchOption.AllDirectories).First();
            // a port found free can be taken by another process before the stand-in binds it: then another is tried
            for (var tries = 1; ; tries++)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                var port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
                BaseUri = "http://127.0.0.1:" + port + "/drive/v3/";
                server = Process.Start(new ProcessStartInfo("dotnet", $"\"{dll}\" --urls http://127.0.0.1:{port} --data \"{DataDir}\"")
                { UseShellExecute = false, RedirectStandardOutput = true });
                var first = server.StandardOutput.ReadLine();
                if (first != null && first.StartsWith("Drive stand-in listening")) break;
                server.WaitForExit();
                Assert.True(tries < 3, "the Drive stand-in did not start: " + first);
            }
            System.Threading.Tasks.Task.Run(() => server.StandardOutput.ReadToEnd());
        }

        public void Dispose()
        {
            server.Kill();
            server.WaitForExit();
            Directory.Delete(DataDir, true);
        }
    }

    public class BackupTests : IClassFixture<DriveStandIn>
    {
        readonly DriveStandIn drive;
        public BackupTests(DriveStandIn drive) => this.drive = drive;

        string Run(params string[] files)
        {
            var psi = new ProcessStartInfo("mono", "GoogleDriveBackup.exe " + string.Join(" ", files.Select(f => "\"" + f + "\"")))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
            };
            psi.EnvironmentVariables["DRIVE_BASE_URI"] = drive.BaseUri;
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (var p = Process.Start(psi))
            {
                var reading = p.StandardOutput.ReadToEndAsync();
                if (!p.WaitForExit(120000)) { p.Kill(); throw new TimeoutException("GoogleDriveBackup.exe did not exit"); }
                var output = reading.Result;
                Assert.True(p.ExitCode == 0, output);
                return output;
            }
        }

        [Fact]
        public void Backup_UploadsIntoOneInventoryPlusBackupFolder()
        {
            var first = Path.Combine(Path.GetTempPath(), "first-" + Guid.NewGuid().ToString("N") + ".zip");
            var second = Path.Combine(Path.GetTempPath(), "second-" + Guid.NewGuid().ToString("N") + ".zip");
            File.WriteAllText(first, "first backup");
            File.WriteAllText(second, "second backup");

            Assert.Contains("Folder ID : ", Run(first));
            Assert.DoesNotContain("Folder ID : ", Run(second));

            var folder = Assert.Single(Directory.GetDirectories(drive.DataDir));
            Assert.Equal("InventoryPlus Backup", Path.GetFileName(folder));
            Assert.Equal("first backup", File.ReadAllText(Path.Combine(folder, Path.GetFileName(first))));
            Assert.Equal("second backup", File.ReadAllText(Path.Combine(folder, Path.GetFileName(second))));
            File.Delete(first);
            File.Delete(second);
        }

        [Fact]
        public void NoArgument_SignsInAndClosesWithoutBackup()
        {
            Assert.Contains("No file name provided for backup, Closing without backup", Run());
        }
    }
}
