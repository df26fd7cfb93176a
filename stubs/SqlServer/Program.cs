// Stand-in for Microsoft SQL Server: a TDS server on 127.0.0.1 that keeps its databases in SQLite files.
// Usage: SqlServerStub [--port 1433] [--data DIR] [--settings FILE] [--lcid 1025] [--verbose] [--script FILE ...]
// --script runs a T-SQL file batch by batch (batches end at GO lines), starting in master, as sqlcmd -i would, then exits.
// Without --settings, sqlserver.json in the working directory or beside the program is read when present:
//   { "Port": 1433, "DataDir": "data", "Lcid": 1025, "Verbose": false }
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.Json;
using System.Threading;
using SqlServerStub.Sql;
using SqlServerStub.Tds;

namespace SqlServerStub
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
            var opt = new ServerOptions();
            var scripts = new List<string>();
            string settings = null;
            for (int i = 0; i < args.Length; i++)
                if (args[i] == "--settings" && i + 1 < args.Length) settings = args[i + 1];
            if (settings == null)
                foreach (var f in new[] { Path.Combine(Directory.GetCurrentDirectory(), "sqlserver.json"), Path.Combine(AppContext.BaseDirectory, "sqlserver.json") })
                    if (File.Exists(f)) { settings = f; break; }
            if (settings != null)
            {
                using var doc = JsonDocument.Parse(File.ReadAllText(settings));
                foreach (var p in doc.RootElement.EnumerateObject())
                {
                    switch (p.Name.ToLowerInvariant())
                    {
                        case "port": opt.Port = p.Value.GetInt32(); break;
                        case "datadir": opt.DataDir = p.Value.GetString(); break;
                        case "lcid": opt.Lcid = p.Value.GetInt32(); break;
                        case "verbose": opt.Verbose = p.Value.GetBoolean(); break;
                    }
                }
            }
            for (int i = 0; i < args.Length; i++)
            {
                string a = args[i];
                string next = i + 1 < args.Length ? args[i + 1] : null;
                switch (a)
                {
                    case "--port": opt.Port = int.Parse(next); i++; break;
                    case "--data": opt.DataDir = next; i++; break;
                    case "--lcid": opt.Lcid = int.Parse(next); i++; break;
                    case "--settings": i++; break;
                    case "--verbose": opt.Verbose = true; break;
                    case "--script": scripts.Add(next); i++; break;
                    case "-h": case "--help":
                        Console.WriteLine("SqlServerStub [--port 1433] [--data DIR] [--settings FILE] [--lcid 1025] [--verbose] [--script FILE ...]");
                        return 0;
                    default:
                        Console.Error.WriteLine("unknown argument: " + a);
                        return 2;
                }
            }
            opt.DataDir = Path.GetFullPath(opt.DataDir);
            Directory.CreateDirectory(opt.DataDir);
            if (scripts.Count > 0) return RunScripts(opt, scripts);
            var listener = new TcpListener(IPAddress.Loopback, opt.Port);
            listener.Start();
            Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{((IPEndPoint)listener.LocalEndpoint).Port}, data in {opt.DataDir}");
            while (true)
            {
                var client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var conn = new TdsConnection(client, opt);
                new Thread(conn.Run) { IsBackground = true, Name = "tds-connection" }.Start();
            }
        }

        static int RunScripts(ServerOptions opt, List<string> scripts)
        {
            int errors = 0;
            using var engine = new Engine(opt, "master");
            foreach (var file in scripts)
                foreach (var batch in Regex.Split(File.ReadAllText(file), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                {
                    if (batch.Trim().Length == 0) continue;
                    foreach (var o in engine.ExecuteBatch(batch, null, out _))
                        if (o is ErrorOut e) { errors++; Console.Error.WriteLine($"{Path.GetFileName(file)}: Msg {e.Number}: {e.Message}"); }
                }
            return errors == 0 ? 0 : 1;
        }
    }
}
