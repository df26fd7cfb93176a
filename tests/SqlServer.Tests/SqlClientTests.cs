using System;
using System.Data;
using System.Data.SqlClient;
using Xunit;

namespace SqlServer.Tests
{
    /// <summary>The stand-in through the framework's System.Data.SqlClient, as SelvaVan uses it: one MARS connection.</summary>
    [Collection("sqlserver")]
    public class SqlClientTests
    {
        readonly ServerFixture server;
        public SqlClientTests(ServerFixture server) { this.server = server; }

        SqlConnection Open(string db)
        {
            var c = new SqlConnection(server.ConnectionString(db));
            c.Open();
            return c;
        }

        static object Scalar(SqlConnection c, string sql, SqlTransaction tx = null) => new SqlCommand(sql, c, tx).ExecuteScalar();
        static void Exec(SqlConnection c, string sql) => new SqlCommand(sql, c).ExecuteNonQuery();

        [Fact]
        public void TwoReadersStayOpenOnOneConnection()
        {
            using (var c = Open("Mars"))
            {
                Exec(c, "CREATE TABLE h_floor (floor_id int, floor_name nvarchar(20)); INSERT INTO h_floor VALUES (1, N'A'), (2, N'B'), (3, N'C')");
                int sum = 0;
                using (var outer = new SqlCommand("SELECT floor_id FROM h_floor ORDER BY floor_id", c).ExecuteReader())
                    while (outer.Read())
                    {
                        using (var inner = new SqlCommand("SELECT COUNT(*) FROM h_floor WHERE floor_id <= " + outer.GetInt32(0), c).ExecuteReader())
                        {
                            inner.Read();
                            sum += inner.GetInt32(0);
                        }
                        Exec(c, "UPDATE h_floor SET floor_name = floor_name + 'x' WHERE floor_id = " + outer.GetInt32(0));
                    }
                Assert.Equal(6, sum);
                Assert.Equal("Cx", Scalar(c, "SELECT floor_name FROM h_floor WHERE floor_id = 3"));
            }
        }

        [Fact]
        public void InsertWithParametersReturnsIdentityAndTypedColumns()
        {
            using (var c = Open("Identity"))
            {
                Exec(c, "CREATE TABLE [dbo].[h_expense]([exp_id] [int] IDENTITY(1,1) NOT NULL, [exp_desc] [nvarchar](max) NULL, [exp_amt] [decimal](18, 2) NULL, "
                    + "[b_uploaded] [bit] NULL, [exp_date] [datetime] NULL, CONSTRAINT [PK_h_expense] PRIMARY KEY CLUSTERED ([exp_id] ASC))");
                var ins = new SqlCommand("INSERT INTO h_expense (exp_desc, exp_amt, b_uploaded, exp_date) VALUES (@d, @a, @u, @t)", c);
                ins.Parameters.Add("@d", SqlDbType.NVarChar).Value = "كهرباء";
                ins.Parameters.Add("@a", SqlDbType.Decimal).Value = 150.75m;
                ins.Parameters.Add("@u", SqlDbType.Bit).Value = true;
                ins.Parameters.Add("@t", SqlDbType.DateTime).Value = new DateTime(2024, 5, 1, 13, 30, 0);
                ins.ExecuteNonQuery();
                ins.ExecuteNonQuery();
                int id = Convert.ToInt32(Scalar(c, "SELECT @@IDENTITY"));
                Assert.Equal(2, id);
                using (var r = new SqlCommand("SELECT * FROM h_expense WHERE exp_id = " + id, c).ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal("كهرباء", r.GetString(1));
                    Assert.Equal(150.75m, r.GetDecimal(2));
                    Assert.True(r.GetBoolean(3));
                    Assert.Equal(new DateTime(2024, 5, 1, 13, 30, 0), r.GetDateTime(4));
                }
            }
        }

        [Fact]
        public void DataAdapterFillsTopQueryWithBrackets()
        {
            using (var c = Open("Adapter"))
            {
                Exec(c, "CREATE TABLE h_apartment (a_id int, a_name nvarchar(50), a_price_d money); "
                    + "INSERT INTO h_apartment VALUES (1, N'101', 100), (2, N'102', 120), (3, N'103', 90)");
                var table = new DataTable();
                new SqlDataAdapter("SELECT TOP 2 [a_id], [a_name], [a_price_d] FROM [dbo].[h_apartment] ORDER BY [a_price_d] DESC", c).Fill(table);
                Assert.Equal(2, table.Rows.Count);
                Assert.Equal("102", table.Rows[0]["a_name"]);
                Assert.Equal(typeof(decimal), table.Columns["a_price_d"].DataType);
            }
        }

        [Fact]
        public void DateNullAndStringFunctionsAreTranslated()
        {
            using (var c = Open("Functions"))
            {
                Exec(c, "CREATE TABLE h_bookings (b_id int, fromdate date, todate datetime, comments nvarchar(50), BookingClosed bit); "
                    + "INSERT INTO h_bookings VALUES (1, '2024/01/30', '2024-02-02 12:00', NULL, 0), (2, '2024/03/01', '2024-03-01', N'x', 1)");
                using (var r = new SqlCommand("SELECT DATEADD(day, 1, EOMONTH(fromdate)) AS nextMonth, DATEDIFF(DAY, fromdate, todate) AS days, "
                    + "ISNULL(comments, N'none') + ' / ' + CAST(b_id AS varchar(5)) AS txt, IIF(BookingClosed = 'False', N'open', N'closed') AS state, "
                    + "CONVERT(varchar(10), todate, 111) AS d111, LEN(N'abc  ') AS len, DATEDIFF(day, GETDATE(), GETDATE()) AS zero "
                    + "FROM h_bookings WHERE fromdate < CONVERT(date, '2024-02-15') AND BookingClosed = 'False'", c).ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal(new DateTime(2024, 2, 1), r.GetDateTime(0));
                    Assert.Equal(3, r.GetInt32(1));
                    Assert.Equal("none / 1", r.GetString(2));
                    Assert.Equal("open", r.GetString(3));
                    Assert.Equal("2024/02/02", r.GetString(4));
                    Assert.Equal(3, r.GetInt32(5));
                    Assert.Equal(0, r.GetInt32(6));
                    Assert.False(r.Read());
                }
            }
        }

        [Fact]
        public void ThreePartNameReachesAnotherDatabase()
        {
            using (var c = Open("Branch1"))
            {
                Exec(c, "IF DB_ID('Central1') IS NULL CREATE DATABASE Central1");
                Exec(c, "CREATE TABLE [Central1].dbo.h_customer (ch_id int, ch_name nvarchar(50)); INSERT INTO [Central1].dbo.h_customer VALUES (7, N'Ali')");
                Exec(c, "CREATE TABLE h_receipts (r_id int, receivedfrom_id int); INSERT INTO h_receipts VALUES (1, 7)");
                Assert.Equal("Ali", Scalar(c, "SELECT cu.ch_name FROM h_receipts r JOIN [Central1].dbo.h_customer cu ON cu.ch_id = r.receivedfrom_id"));
            }
        }

        [Fact]
        public void SqlErrorReachesClientAsSqlException()
        {
            using (var c = Open("Errors"))
            {
                var e = Assert.Throws<SqlException>(() => Scalar(c, "SELECT * FROM no_such_table"));
                Assert.Equal(208, e.Number);
                Assert.Contains("no_such_table", e.Message);
                Assert.Equal(1, Scalar(c, "SELECT 1")); // the connection stays usable
            }
        }

        [Fact]
        public void RolledBackTransactionLeavesNoRows()
        {
            using (var c = Open("Transactions"))
            {
                Exec(c, "CREATE TABLE tblLogWatch (LogId int IDENTITY(1,1) PRIMARY KEY, LogDetails nvarchar(100))");
                using (var tx = c.BeginTransaction())
                {
                    var cmd = new SqlCommand("INSERT INTO tblLogWatch (LogDetails) VALUES (@d)", c, tx);
                    cmd.Parameters.AddWithValue("@d", "deleted booking");
                    cmd.ExecuteNonQuery();
                    Assert.Equal(1, Scalar(c, "SELECT COUNT(*) FROM tblLogWatch", tx));
                    tx.Rollback();
                }
                Assert.Equal(0, Scalar(c, "SELECT COUNT(*) FROM tblLogWatch"));
            }
        }

        // faults the programs met: SelvaVan's HQ grids read a central view of the branch database from the branch's
        // connection; its report hubs order by an output column that two joined tables have; ObroBex's EF model reads
        // a view column that is CAST to bit

        [Fact]
        public void CentralViewOfBranchReadsFromBranchConnection()
        {
            using (var c = Open("Branch3"))
            {
                Exec(c, "IF DB_ID('Central3') IS NULL CREATE DATABASE Central3");
                Exec(c, "CREATE TABLE config (wh_id int, wh_name nvarchar(50)); INSERT INTO config VALUES (1, N'Selva')");
                using (var central = Open("Central3"))
                    Exec(central, "CREATE VIEW vCombinedConfig AS SELECT cfg.* FROM Branch3.dbo.config AS cfg");
                Assert.Equal("Selva", Scalar(c, "SELECT [Central3].[dbo].[vCombinedConfig].wh_name FROM [Central3].dbo.[vCombinedConfig] WHERE vCombinedConfig.wh_id = 1"));
            }
        }

        [Fact]
        public void OrderByOutputColumnThatJoinedTablesShare()
        {
            using (var c = Open("Reports"))
            {
                Exec(c, "CREATE TABLE h_receipts (r_id int, receipt_no nvarchar(10), receipt_fromdate datetime); CREATE TABLE h_refunds (rcpt_id_used int, receipt_fromdate datetime); "
                    + "INSERT INTO h_receipts VALUES (1, N'R2', '2024-02-01'), (2, N'R1', '2024-01-01')");
                Assert.Equal("R1", Scalar(c, "SELECT r.receipt_no, r.receipt_fromdate FROM h_receipts AS r LEFT JOIN h_refunds AS f ON r.r_id = f.rcpt_id_used ORDER BY receipt_fromdate ASC"));
            }
        }

        [Fact]
        public void BitCastColumnOfViewReadsAsBoolean()
        {
            using (var c = Open("Views"))
            {
                Exec(c, "CREATE TABLE DP_STOKLAR (Code nvarchar(20), ACTIVE bit NULL); INSERT INTO DP_STOKLAR VALUES (N'a', NULL)");
                Exec(c, "CREATE VIEW DPV_STOKLAR AS SELECT s.Code, CAST(ISNULL(s.ACTIVE, 0) AS bit) AS ACTIVE FROM DP_STOKLAR s");
                Assert.Equal(false, Scalar(c, "SELECT [Extent1].[ACTIVE] FROM (SELECT [DPV_STOKLAR].[ACTIVE] AS [ACTIVE] FROM [dbo].[DPV_STOKLAR] AS [DPV_STOKLAR]) AS [Extent1]"));
            }
        }
    }
}
