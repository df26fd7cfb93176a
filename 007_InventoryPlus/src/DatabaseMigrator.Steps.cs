using System;
using System.Data.SQLite;
using System.Reflection;
using System.Threading.Tasks;
using Dapper;
using InventoryPlus;

/// <summary>
/// The migration run start-up awaits (MainWindow.StartupAsync) and the version steps _migrations lists.
/// The company database keeps the version of the program that last migrated it in SQLite's user_version
/// (major*1000000 + minor*10000 + build*100 + revision); each step runs the section of the provider's schema
/// script headed by its version (SqlTemplateReader: a script without that section runs nothing).
/// </summary>
internal partial class DatabaseMigrator
{
    private const string SchemaScript = "InventoryPlusTable.sqlite";

    /// <summary>Migrates the open company database from its recorded version to this program's version.</summary>
    public Task MigrateAsync(object state) => Task.Run(() =>
    {
        if (InvPlusDbHelper.Instance.DatabaseType != Business.Data.Constants.DataBaseType.SQLite
            || string.IsNullOrEmpty(InvPlusDbHelper.Instance.ConfigPath))
            return;
        Version current = Assembly.GetExecutingAssembly().GetName().Version;
        Version installed = ReadInstalledVersion();
        // _DoMigration's first parameter is the program's version, its second the database's (it applies each step above
        // the database's version up to the program's, as MigrateDB does).
        _DoMigration(current, installed);
        if (installed < current)
            WriteInstalledVersion(current);
    });

    private static SQLiteConnection OpenCompany()
    {
        var cnn = new SQLiteConnection(InvPlusDbHelper.Instance.ConnectionString);
        cnn.Open();
        return cnn;
    }

    private static Version ReadInstalledVersion()
    {
        using (var cnn = OpenCompany())
        {
            long v = cnn.ExecuteScalar<long>("PRAGMA user_version");
            return new Version((int)(v / 1000000), (int)(v / 10000 % 100), (int)(v / 100 % 100), (int)(v % 100));
        }
    }

    private static void WriteInstalledVersion(Version v)
    {
        long packed = v.Major * 1000000L + v.Minor * 10000L + Math.Max(v.Build, 0) * 100L + Math.Max(v.Revision, 0);
        using (var cnn = OpenCompany())
            cnn.Execute("PRAGMA user_version = " + packed.ToString(System.Globalization.CultureInfo.InvariantCulture));
    }

    /// <summary>Runs the schema-script section of one version inside a transaction.</summary>
    private void RunVersionSection(string ver)
    {
        using (var cnn = OpenCompany())
        using (var tx = cnn.BeginTransaction())
        {
            SqlTemplateReader.ExecuteSqlTemplate(cnn, SchemaScript, ver);
            tx.Commit();
        }
    }

    public void Migration_2_4_4_3(string ver) => RunVersionSection(ver);
    public void Migration_2_4_4_4(string ver) => RunVersionSection(ver);
    public void Migration_2_4_5_1(string ver) => RunVersionSection(ver);
    public void Migration_2_4_5_2(string ver) => RunVersionSection(ver);
    public void Migration_2_4_6_8(string ver) => RunVersionSection(ver);
    public void Migration_2_4_6_9(string ver) => RunVersionSection(ver);
    public void Migration_2_4_7_1(string ver) => RunVersionSection(ver);
    public void Migration_2_4_7_2(string ver) => RunVersionSection(ver);

    /// <summary>The step of the current version: its section, then compacting the file.</summary>
    public void MigrationCommon(string ver)
    {
        RunVersionSection(ver);
        InvPlusDbHelper.Instance.Compact();
    }
}
