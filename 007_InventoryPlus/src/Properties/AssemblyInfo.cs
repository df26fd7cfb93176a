// The program's version: the last step DatabaseMigrator lists (its own, "MigrationCommon"); company files record the
// version that last migrated them, and the schema script's sections are headed by these versions.
[assembly: System.Reflection.AssemblyVersion("2.4.7.3")]
