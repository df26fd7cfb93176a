/*
 * Keeps an ordered table of versioned database migration steps and runs those that fall in a
 * version window. _DoMigration walks VersionList in registration order and keeps each step whose
 * Major.Minor.Build lies above CurrentVersion and at or below InstalledVersion. It runs each kept
 * step through _ApplyMigration, which finds the step by exact version and calls its action. A
 * failing step is logged, wrapped with its version and rethrown, which ends the run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

internal partial class DatabaseMigrator : InventoryPlus.MigrateDBInvPlus
{
    /// <summary>
    /// Pairs a parsed version with the action that migrates to it; Version.Parse in the constructor
    /// throws on text that is not a valid version.
    /// </summary>
    internal class MigrationStep
    {
        private Version _version;
        private Action<string> _migrationAction;

        public Version Version { get => _version; set => _version = value; }
        public Action<string> MigrationAction { get => _migrationAction; set => _migrationAction = value; }

        public MigrationStep(string versionString, Action<string> migrationAction)
        {
            Version = Version.Parse(versionString);
            MigrationAction = migrationAction;
        }
    }

    private readonly List<MigrationStep> _migrations;
    private static DatabaseMigrator _instance;

    public DatabaseMigrator() : base(InvPlusDbHelper.Instance)
    {
        var migrations = new List<MigrationStep>();

        // Registration order is the order _DoMigration runs steps in, so steps belong here in
        // ascending version order; each action receives its own version as a string.
        migrations.Add(new MigrationStep("2.4.4.3", (ver) => Migration_2_4_4_3(ver)));
        migrations.Add(new MigrationStep("2.4.4.4", (ver) => Migration_2_4_4_4(ver)));
        migrations.Add(new MigrationStep("2.4.5.1", (ver) => Migration_2_4_5_1(ver)));
        migrations.Add(new MigrationStep("2.4.5.2", (ver) => Migration_2_4_5_2(ver)));
        migrations.Add(new MigrationStep("2.4.6.8", (ver) => Migration_2_4_6_8(ver)));
        migrations.Add(new MigrationStep("2.4.6.9", (ver) => Migration_2_4_6_9(ver)));
        migrations.Add(new MigrationStep("2.4.7.1", (ver) => Migration_2_4_7_1(ver)));
        migrations.Add(new MigrationStep("2.4.7.2", (ver) => Migration_2_4_7_2(ver)));
        migrations.Add(new MigrationStep("2.4.7.3", (ver) => MigrationCommon(ver)));

        _migrations = migrations;
    }

    /// <summary>
    /// Created on first access and reused afterwards; the constructor passes the shared
    /// InvPlusDbHelper.Instance to the base class.
    /// </summary>
    public static DatabaseMigrator Instance
    {
        get
        {
            if (_instance == null)
            {
                _instance = new DatabaseMigrator();
            }

            return _instance;
        }
    }

    public List<Version> VersionList
    {
        get
        {
            var listDBVersionApply = new List<Version>();

            foreach (var item in _migrations)
                listDBVersionApply.Add(item.Version);
            return listDBVersionApply;
        }
    }

    private static NLog.Logger _logger = LogManager.GetCurrentClassLogger();

    private void _DoMigration(Version InstalledVersion, Version CurrentVersion)
    {
        _logger.Debug($"DBMigration completed from DBVersion {InstalledVersion} to CurrentAppVersion {CurrentVersion}");
        List<string> updatedtable = new List<string>();

        try
        {
            foreach (Version item in this.VersionList)
            {
                if (!(IsVersionGreater(CurrentVersion, item) && VersionPartialComparer(item) <= VersionPartialComparer(InstalledVersion)))
                    continue;

                _logger.Debug($"Going to apply Migration for version {item}");
                try
                {
                    _ApplyMigration(item);
                    updatedtable.Add(item.ToString());
                    _logger.Debug($"Migration applied for version {item}");
                }
                catch (Exception e)
                {
                    _logger.Error(e, $"Error during migration of version {item}");
                    // Wraps the error with the step version; the outer catch then logs the
                    // versions already applied and rethrows.
                    throw new Exception($"Error during migration of version {item} {e.Message}", e);
                }
            }

            _logger.Debug($"DBMigration for Tables {String.Join(",", updatedtable)}");
        }
        catch (Exception e)
        {
            _logger.Error(e, $"DBMigration failed for Tables {String.Join(",", updatedtable)}");
            throw;
        }
    }

    private void _ApplyMigration(Version version)
    {
        // Matches all four parts, unlike the filtering in _DoMigration; if two steps share a
        // version, the first registered one wins.
        MigrationStep migrationItem = this._migrations.FirstOrDefault(m => m.Version == version);

        if (migrationItem != null)
            migrationItem.MigrationAction(version.ToString());
        else
            _logger.Info($"Migration not found for version {version}");
    }

    private static Version VersionPartialComparer(Version v)
    {
        if (v == null)
            return new Version(0, 0, 0);
        var build = v.Build < 0 ? 0 : v.Build;
        return new Version(v.Major, v.Minor, build);
    }

    private static int IsVersionCompare(Version a, Version b)
    {
        return VersionPartialComparer(a).CompareTo(VersionPartialComparer(b));
    }

    /// <summary>
    /// Returns true when a compares lower than b on three parts.
    /// </summary>
    private static bool IsVersionGreater(Version a, Version b)
    {
        return IsVersionCompare(a, b) < 0;
    }
}
