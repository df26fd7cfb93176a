// Test fixture: the SQL Server stand-in (stubs/SqlServer). Uses a running stand-in when SQLSTUB_PORT is
// set, else starts the stand-in's built dll on a free port with a temporary data folder, with ObroBex's
// Turkish_CI_AS collation (LCID 1055: varchar text travels in code page 1254). Every test gets a
// fresh shop database and ERP database made by the scripts of 010_ObroBexDAL/src/Database, and the program's
// settings point at them: MConfigClass (MConfig.cfg) for the shop, the DP_AYARLAR row for the ERP.
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Threading;
using BaseClass;
using Xunit;

namespace ObroBex.Tests
{
    public sealed class SqlSunucu : IDisposable
    {
        public const string Kullanici = "sa";
        public const string Sifre = "ObroBexTest1";
        public readonly int Port;
        private readonly Process sunucu;
        private readonly string veriKlasoru;
        private int sayac;

        public SqlSunucu()
        {
            string port = Environment.GetEnvironmentVariable("SQLSTUB_PORT");
            if (!string.IsNullOrEmpty(port))
            {
                Port = int.Parse(port);
                return;
            }
            string dll = Yukari("stubs/SqlServer/bin").SelectMany(d => Directory.GetFiles(d, "SqlServerStub.dll", SearchOption.AllDirectories)).FirstOrDefault()
                ?? throw new InvalidOperationException("SQL Server stand-in not built: dotnet build stubs/SqlServer");
            var dinleyici = new TcpListener(IPAddress.Loopback, 0);
            dinleyici.Start();
            Port = ((IPEndPoint)dinleyici.LocalEndpoint).Port;
            dinleyici.Stop();
            veriKlasoru = Path.Combine(Path.GetTempPath(), "obrobex-sql-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(veriKlasoru);
            sunucu = Process.Start(new ProcessStartInfo("dotnet", $"\"{dll}\" --port {Port} --data \"{veriKlasoru}\" --lcid 1055")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            });
            sunucu.OutputDataReceived += (s, e) => { };
            sunucu.ErrorDataReceived += (s, e) => { };
            sunucu.BeginOutputReadLine();
            sunucu.BeginErrorReadLine();
            for (int i = 0; i < 100; i++)
            {
                try
                {
                    using (var c = new TcpClient("127.0.0.1", Port))
                        return;
                }
                catch (SocketException)
                {
                    Thread.Sleep(200);
                }
            }
            throw new InvalidOperationException("SQL Server stand-in did not start on port " + Port);
        }

        public string Adres => "127.0.0.1," + Port;

        /// <summary>Makes a new shop and ERP database and points the program's settings at them.</summary>
        public void YeniVeritabanlari()
        {
            int n = Interlocked.Increment(ref sayac);
            string ek = Process.GetCurrentProcess().Id + "_" + n;
            string dukkan = "OBROBEX_" + ek, erp = "OBROBEXLOGO_" + ek;
            string klasor = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database");
            Calistir("master", $"CREATE DATABASE [{dukkan}]");
            Calistir("master", $"CREATE DATABASE [{erp}]");
            foreach (string betik in new[] { "01_ObroBex_Tables.sql", "02_ObroBex_Views.sql", "03_ObroBex_Functions.sql", "04_ObroBex_Seed.sql" })
                Calistir(dukkan, File.ReadAllText(Path.Combine(klasor, betik)));
            Calistir(erp, File.ReadAllText(Path.Combine(klasor, "05_Logo_Tables.sql")));

            MConfigClass.SqlServer = Adres;
            MConfigClass.Database = dukkan;
            MConfigClass.Username = Kullanici;
            MConfigClass.Password = Sifre;
            Calistir(dukkan, "UPDATE DP_AYARLAR SET ERP_SQL_ADRESS = @adres, ERP_DBNAME = @db, ERP_SQL_USER = @kullanici, ERP_SQL_PASSWORD = @sifre",
                new SqlParameter("@adres", Adres), new SqlParameter("@db", erp),
                new SqlParameter("@kullanici", Kullanici), new SqlParameter("@sifre", Sifre));
            ErpVeritabani = erp;
        }

        public string ErpVeritabani { get; private set; }

        /// <summary>Runs a script batch by batch (batches end at GO lines).</summary>
        public void Calistir(string veritabani, string betik, params SqlParameter[] parametreler)
        {
            using (var baglanti = Baglanti(veritabani))
            {
                foreach (string parti in Regex.Split(betik, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                {
                    if (string.IsNullOrWhiteSpace(parti))
                        continue;
                    using (var komut = new SqlCommand(parti, baglanti))
                    {
                        komut.Parameters.AddRange(parametreler);
                        komut.ExecuteNonQuery();
                        komut.Parameters.Clear();
                    }
                }
            }
        }

        public object Deger(string veritabani, string sorgu, params SqlParameter[] parametreler)
        {
            using (var baglanti = Baglanti(veritabani))
            using (var komut = new SqlCommand(sorgu, baglanti))
            {
                komut.Parameters.AddRange(parametreler);
                return komut.ExecuteScalar();
            }
        }

        private SqlConnection Baglanti(string veritabani)
        {
            var baglanti = new SqlConnection(new SqlConnectionStringBuilder
            {
                DataSource = Adres,
                InitialCatalog = veritabani,
                UserID = Kullanici,
                Password = Sifre,
                Pooling = false
            }.ConnectionString);
            baglanti.Open();
            return baglanti;
        }

        private static string[] Yukari(string yol)
        {
            for (var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory); d != null; d = d.Parent)
            {
                string aday = Path.Combine(d.FullName, yol);
                if (Directory.Exists(aday))
                    return new[] { aday };
            }
            return new string[0];
        }

        public void Dispose()
        {
            if (sunucu == null)
                return;
            SqlConnection.ClearAllPools();
            try
            {
                if (!sunucu.HasExited)
                    sunucu.Kill();
            }
            catch (InvalidOperationException)
            {
            }
            try
            {
                Directory.Delete(veriKlasoru, true);
            }
            catch (IOException)
            {
            }
        }
    }

    [CollectionDefinition("sql")]
    public class SqlKoleksiyonu : ICollectionFixture<SqlSunucu>
    {
    }
}
