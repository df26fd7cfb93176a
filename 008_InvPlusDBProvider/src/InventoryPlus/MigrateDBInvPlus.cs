/*
 * Upgrades one company's SQLite database schema and data one version step at a time. Each
 * non-empty updateToVer method copies the database file with takeBackupOfDataFile, opens a fresh
 * connection from the shared DBHelperInvPlus, and runs checks and embedded SQL templates inside a
 * single transaction. It then records the version and commits. Most checks look for a column or
 * count rows, so a template runs only when its target is missing or empty, and a repeated step
 * skips work already done. A failure is logged and rolled back, not rethrown, so callers see a
 * normal return. Most steps then VACUUM the file through the helper.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using Business.Data;
using Dapper;
using InvPlusDBProvider;
using NLog;

namespace InventoryPlus
{
    /// <summary>
    /// Holds no state beyond the helper, so one instance can run several update methods in sequence
    /// against the same database.
    /// </summary>
    public class MigrateDBInvPlus
    {
        /// <summary>
        /// Shared by all instances; it receives every exception that causes a step to roll back,
        /// and the per-head failures in updateToVer2000.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Supplies the connection string, the database file path and a separate open connection
        /// used only by the backup. It stays null when the parameterless constructor is used, and
        /// every update and backup method dereferences it, so set it through the other constructor
        /// first.
        /// </summary>
        DBHelperInvPlus m_dbInstnace;
        public MigrateDBInvPlus()
        {

        }
        /// <summary>
        /// The helper passed here is kept, not copied. Changes to its path or connection string
        /// affect later calls on this instance.
        /// </summary>
        public MigrateDBInvPlus(DBHelperInvPlus dbInstnace)
        {
            this.m_dbInstnace = dbInstnace;
        }
        public void updateToVer0001(string ver, string currentVer)
        {
        }
        /// <summary>
        /// Besides the template, this step derives currency details from the company name and
        /// writes them back. Then it records the version and compacts the file.
        /// </summary>
        public void updateToVer02510(string ver)
        {
            RegionInfo region = null;
            string strBackupFileName = ver.Replace("", "");
            // The backup is taken before the migration connection opens, so the copy reflects the
            // database as it was before this step.
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                // A new connection is opened for each step instead of reusing the helper's
                // connection, which takeBackupOfDataFile has just closed.
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        // The template runs on the same connection while the transaction is open,
                        // so its changes commit or roll back together with the later statements.
                        SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_400_KFC_in", null);
                        // DefaultIfEmpty keeps First from throwing on an empty company table. The
                        // resulting name goes through GetRegion, which falls back to the machine
                        // region when the name is not a region name.
                        region = GetRegion(cnn.Query<string>("select CompanyName from  company").DefaultIfEmpty(string.Empty).First());
                        // Both parts come from the same RegionInfo. For region "US",
                        // CurrencySymbol is "$" and ISOCurrencySymbol is "USD", and both are
                        // concatenated into the statement text.
                        cnn.Execute("" + region.CurrencySymbol + "" + region.ISOCurrencySymbol + "");
                        // The version is written last inside the transaction, so it is stored only
                        // when every earlier change in the step also commits.
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        // The exception is logged and not rethrown. After the rollback the method
                        // continues to the VACUUM and returns normally.
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            // Runs after the connection has been disposed, whether the transaction committed or
            // rolled back.
            this.m_dbInstnace.VACUUMdb();
        }

        /// <summary>
        /// Same pattern as the other steps, but no VACUUM follows the transaction.
        /// </summary>
        public void updateToVer02614(string ver)
        {
            string strBackupFileName = ver.Replace("", "");
            // A failed step still leaves this backup file in place.
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        SqlTemplateReader.ExecuteSqlTemplate(cnn, "", null);
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
        }
        /// <summary>
        /// Applies a single template and records the version in one transaction, then compacts the
        /// file.
        /// </summary>
        public void updateToVer02710(string ver)
        {
            string strBackupFileName = ver.Replace("", "");
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_500_KFC_in", null);
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            this.m_dbInstnace.VACUUMdb();
        }
        /// <summary>
        /// The largest step. It runs a series of probe-then-template blocks and, when one probe
        /// fails, moves settings flags and item references into the new shape. Every block shares
        /// one transaction, so an exception anywhere undoes all of them.
        /// </summary>
        public void updateToVer1800(string ver)
        {
            // These holders are declared once and overwritten on each loop pass. After the loops
            // they hold only the last record's values.
            string itemName = null;
            Items itemObj = null;
            string salesItemName = null;
            Items itemObj1 = null;
            string stockItemName = null;
            Items itemObj2 = null;
            string strBackupFileName = ver.Replace("", "");
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        var tableInfo = cnn.Query("");
                        if (tableInfo != null)
                        {
                            // Each returned row's name field is compared with the probed name. A
                            // count of zero means the element is absent, so the template runs
                            // once, and a later rerun finds it and skips the template.
                            if ((from d in tableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        var settingsTableInfo = cnn.Query("");
                        if (settingsTableInfo != null)
                        {
                            if ((from d in settingsTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                                // Read after the template has run, so the rows reflect the updated
                                // settings table.
                                var settingsRows = cnn.Query("").ToList();
                                if (settingsRows != null && settingsRows.Count > 0)
                                {
                                    // Only the first settings row is consulted. A flag that is
                                    // false or null runs no statement; each true flag runs its own
                                    // follow-up statement.
                                    if (settingsRows.FirstOrDefault().Auto_PI == true)
                                    {
                                        cnn.Execute("");
                                    }
                                    if (settingsRows.FirstOrDefault().Auto_SI == true)
                                    {
                                        cnn.Execute("");
                                    }
                                    if (settingsRows.FirstOrDefault().Negative_balance == true)
                                    {
                                        cnn.Execute("");
                                    }
                                    if (settingsRows.FirstOrDefault().Negative_stock == true)
                                    {
                                        cnn.Execute("");
                                    }
                                }
                                // Each purchase record is rewritten one at a time. The related
                                // Items row is fetched by the record's Added_by value, and its Id
                                // is written together with the trimmed item name.
                                var purchaseRecords = cnn.Query<Purchase_invoice>("").ToList();
                                foreach (var item in purchaseRecords)
                                {
                                    itemName = item.Item_name.Trim();
                                    // Any exception here or on the next line, such as from a
                                    // missing Items row or a null Item_name, reaches the outer
                                    // catch and rolls back the entire step.
                                    itemObj = cnn.Get<Items>(item.Added_by);
                                    cnn.Execute("" + itemObj.Id.ToString() + "" + itemName + "");
                                }
                                // Same rewrite as the purchase loop, applied to sales records.
                                var salesRecords = cnn.Query<Sales_invoice>("").ToList();
                                foreach (var item in salesRecords)
                                {
                                    salesItemName = item.Item_name.Trim();
                                    itemObj1 = cnn.Get<Items>(item.Added_by);
                                    cnn.Execute("" + itemObj1.Id.ToString() + "" + salesItemName + "");
                                }
                                // Same rewrite again, applied to the stock register.
                                var stockRecords = cnn.Query<Stock_register>("").ToList();
                                foreach (var item in stockRecords)
                                {
                                    stockItemName = item.Item_name.Trim();
                                    itemObj2 = cnn.Get<Items>(item.Added_by);
                                    cnn.Execute("" + itemObj2.Id.ToString() + "" + stockItemName + "");
                                }
                                // A new GUID is generated on every run of this block. It is
                                // written only when the probe found the element missing.
                                cnn.Execute("" + Guid.NewGuid().ToString() + "");
                                cnn.Execute("");
                            }
                        }
                        var secondTableInfo = cnn.Query("");
                        if (secondTableInfo != null)
                        {
                            if ((from d in secondTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                                // A second probe runs after the template. The following statement
                                // executes only if the template did not already create the probed
                                // element.
                                var innerTableInfo = cnn.Query("");
                                if (innerTableInfo != null)
                                {
                                    if ((from d in innerTableInfo where d.name == "" select d).Count() == 0)
                                    {
                                        cnn.Execute("");
                                    }
                                }
                            }
                        }
                        var backupTableInfo = cnn.Query("");
                        if (backupTableInfo != null)
                        {
                            if ((from d in backupTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                                // Seeds exactly one row with Id 1 only when the table is empty
                                // after the template. Existing rows are left unchanged.
                                if (cnn.GetList<Backup_details>().Count() == 0)
                                {
                                    var backupDetails = new Backup_details();
                                    backupDetails.Id = 1;
                                    cnn.Insert<Backup_details>(backupDetails);
                                }
                            }
                        }
                        var thirdTableInfo = cnn.Query("");
                        if (thirdTableInfo != null)
                        {
                            if ((from d in thirdTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        var fourthTableInfo = cnn.Query("");
                        if (fourthTableInfo != null)
                        {
                            if ((from d in fourthTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        var fifthTableInfo = cnn.Query("");
                        if (fifthTableInfo != null)
                        {
                            if ((from d in fifthTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        var sixthTableInfo = cnn.Query("");
                        if (sixthTableInfo != null)
                        {
                            if ((from d in sixthTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        // FirstOrDefault returns 0 both for a zero count and for no rows, so
                        // either result applies the template.
                        if (cnn.Query<long>("").FirstOrDefault() == 0)
                        {
                            SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                        }
                        var seventhTableInfo = cnn.Query("");
                        if (seventhTableInfo != null)
                        {
                            if ((from d in seventhTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        // Reached only if every block above completed without an exception.
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            this.m_dbInstnace.VACUUMdb();
        }
        /// <summary>
        /// Adds settings and purchase columns, then scans the other database files in the same
        /// folder. Files whose company name and last-update day match the rules below have their
        /// names recorded in this database before the remaining seed checks run.
        /// </summary>
        public void updateToVer1900(string ver)
        {
            string strBackupFileName = ver.Replace("", "");
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        var settingsTableInfo = cnn.Query("PRAGMA table_info(settings)");
                        if (settingsTableInfo != null)
                        {
                            // The template runs only when the settings table has no
                            // negative_sales_stock_flow column.
                            if ((from d in settingsTableInfo where d.name == "negative_sales_stock_flow" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        var purchaseTableInfo = cnn.Query("PRAGMA table_info(purchase_invoice_item_entry)");
                        if (purchaseTableInfo != null)
                        {
                            // The presence of purchase_account in purchase_invoice_item_entry is
                            // the marker for the whole sibling-file scan. Once the column exists,
                            // reruns skip the scan.
                            if ((from d in purchaseTableInfo where d.name == "purchase_account" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                                // Sets process-wide state that later lines read. A rollback of
                                // this step does not undo it.
                                CompanyContext.Current.Company = cnn.Query<company>("").FirstOrDefault();
                                // Lists files in the directory that holds the current database
                                // file.
                                FileInfo[] db_list = new DirectoryInfo(Path.GetDirectoryName(m_dbInstnace.DBCompanyNamePath)).GetFiles("");
                                for (int i = 0; i < db_list.Length; i++)
                                {
                                    FileInfo fileInfo = db_list[i];
                                    try
                                    {
                                        // The current database is skipped by exact full-path
                                        // comparison, so a differently written path to the same
                                        // file would not match.
                                        if (fileInfo.FullName == m_dbInstnace.DBCompanyNamePath)
                                        {
                                            continue;
                                        }
                                        // A separate helper is created per file; its path is set
                                        // before its ConnectionString is read.
                                        var tmp_DBInstnace = new DBHelperInvPlus();
                                        tmp_DBInstnace.DBCompanyNamePath = fileInfo.FullName;
                                        using (var cnn1 = new SQLiteConnection(tmp_DBInstnace.ConnectionString))
                                        {
                                            cnn1.Open();
                                            // The query text embeds the current company's
                                            // LastUpdatedtimestamp, formatted with
                                            // OppSqlDateTimeFormat.
                                            var company_info = cnn1.Query<company>("" + CompanyContext.Current.Company.LastUpdatedtimestamp.ToString(DBHelperInvPlus.OppSqlDateTimeFormat) + "").FirstOrDefault();
                                            if (company_info != null)
                                            {
                                                if (!string.IsNullOrEmpty(company_info.CompanyName))
                                                {
                                                    // A file is considered only if its company name
                                                    // equals the current company name exactly, compared
                                                    // case-sensitively.
                                                    if (company_info.CompanyName == CompanyContext.Current.Company.CompanyName)
                                                    {
                                                        DateTime d_startDate = CompanyContext.Current.Company.LastUpdatedtimestamp.Date;
                                                        // With the current company stamped on day D, the
                                                        // limit is D-1. A file whose stamp falls on D-2 or
                                                        // earlier passes, and one dated D-1 or later does
                                                        // not.
                                                        DateTime d_endDate = d_startDate.AddDays(-1);
                                                        DateTime d_companydate = company_info.LastUpdatedtimestamp;
                                                        if (d_endDate > d_companydate.Date)
                                                        {
                                                            // The file name without extension is concatenated
                                                            // into the statement text and executed on the main
                                                            // connection, inside its transaction.
                                                            cnn.Execute("" + Path.GetFileNameWithoutExtension(tmp_DBInstnace.DBCompanyNamePath) + "");
                                                        }
                                                    }
                                                }
                                            }
                                            // A second query with the same timestamp argument,
                                            // tested against a different day window.
                                            company_info = cnn1.Query<company>("" + CompanyContext.Current.Company.LastUpdatedtimestamp.ToString(DBHelperInvPlus.OppSqlDateTimeFormat) + "").FirstOrDefault();
                                            if (company_info != null)
                                            {
                                                if (!string.IsNullOrEmpty(company_info.CompanyName))
                                                {
                                                    if (company_info.CompanyName == CompanyContext.Current.Company.CompanyName)
                                                    {
                                                        DateTime d_startDate = CompanyContext.Current.Company.LastUpdatedtimestamp.Date;
                                                        // Here the limit is D+1, so a file dated D or
                                                        // earlier passes and one dated D+1 or later does
                                                        // not. The same file can be recorded by both blocks.
                                                        DateTime d_endDate = d_startDate.AddDays(1);
                                                        DateTime d_companydate = company_info.LastUpdatedtimestamp;
                                                        if (d_endDate > d_companydate.Date)
                                                        {
                                                            cnn.Execute("" + Path.GetFileNameWithoutExtension(tmp_DBInstnace.DBCompanyNamePath) + "");
                                                        }
                                                    }
                                                }
                                            }
                                            // Closed explicitly before the using block also
                                            // disposes it.
                                            cnn1.Close();
                                        }
                                    }
                                    catch
                                    {
                                    }
                                }
                            }
                        }
                        if (cnn.Query<long>("").FirstOrDefault() == 0)
                        {
                            SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                        }
                        var thirdTableInfo = cnn.Query("");
                        if (thirdTableInfo != null)
                        {
                            if ((from d in thirdTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            }
                        }
                        // Runs only when cashbook has no rows at all, so an existing cashbook is
                        // never reseeded.
                        if (cnn.Query<long>("select count(*) from cashbook").FirstOrDefault() == 0)
                        {
                            SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                            int i = 11;
                            // The number 11 is inserted into the statement text as written.
                            cnn.Execute("" + i.ToString() + "");
                        }
                        if (cnn.Query<long>("").FirstOrDefault() == 0)
                        {
                            SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_600_KFC_in", "");
                        }
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            this.m_dbInstnace.VACUUMdb();
        }
        /// <summary>
        /// When template_settings lacks the attachment column, applies the template and then
        /// creates one cashbook opening entry per head from its opening balance. Two further
        /// probe-then-template blocks follow.
        /// </summary>
        public void updateToVer2000(string ver)
        {
            string strBackupFileName = ver.Replace("", "");
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        var templateTableData = cnn.Query("PRAGMA table_info(template_settings)");
                        if (templateTableData != null)
                        {
                            if ((from d in templateTableData where d.name == "attachment" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_700_KFC_in", "");
                                int headId = 11;
                                // The value 11 is concatenated into this statement as written.
                                cnn.Execute("" + headId.ToString() + "");
                                // A missing company row leaves this null. Each head then fails
                                // where the date is read and is logged, so no opening entries are
                                // added.
                                company companyInfo = cnn.Query<company>("").FirstOrDefault();
                                List<Heads> heads = cnn.Query<Heads>("").ToList();
                                if (heads != null)
                                {
                                    // Each head has its own try/catch. A failing head is logged
                                    // and skipped, the others are still inserted, and the
                                    // transaction can still commit.
                                    foreach (var head in heads)
                                    {
                                        try
                                        {
                                            cashbook cashEntry = new cashbook();
                                            // Heads whose type matches get their opening balance
                                            // as sales_amount, and all others as purchase_amount.
                                            // The other amount stays null and is written as 0.
                                            if (head.type == "")
                                            {
                                                // A null opening balance becomes 0; for example, a
                                                // head with no balance produces a 0 sales entry.
                                                cashEntry.sales_amount = head.opening_balance.GetValueOrDefault(decimal.Zero);
                                            }
                                            else
                                            {
                                                cashEntry.purchase_amount = head.opening_balance.GetValueOrDefault(decimal.Zero);
                                            }
                                            cashEntry.sign = "";
                                            cashEntry.cash_type = "";
                                            StringBuilder sb = new StringBuilder();
                                            // The entry date is the company's last-update day at
                                            // midnight. Missing created or updated dates default
                                            // to the current time, and missing user ids default to
                                            // 1.
                                            sb.Append(""
                                                + companyInfo.LastUpdatedtimestamp.Date.ToString(DBHelperInvPlus.OppSqlDateTimeFormat)
                                                + "" + head.id.ToString()
                                                + "" + cashEntry.sales_amount.GetValueOrDefault(decimal.Zero).ToString()
                                                + "" + cashEntry.purchase_amount.GetValueOrDefault(decimal.Zero).ToString()
                                                + "" + cashEntry.sign
                                                + "" + cashEntry.cash_type
                                                + "" + head.created_date.GetValueOrDefault(DateTime.Now).ToString(DBHelperInvPlus.OppSqlDateTimeFormat)
                                                + "" + head.created_by.GetValueOrDefault(1).ToString()
                                                + "" + head.updated_by.GetValueOrDefault(1).ToString()
                                                + "" + head.updated_date.GetValueOrDefault(DateTime.Now).ToString(DBHelperInvPlus.OppSqlDateTimeFormat)
                                                + "");
                                            // Executed immediately on the shared connection, so
                                            // inserts from earlier heads remain even if a later
                                            // head fails.
                                            cnn.Execute(sb.ToString());
                                        }
                                        catch (Exception ex)
                                        {
                                            logger.Error(ex);
                                        }
                                    }
                                }
                            }
                        }
                        var secondTableInfo = cnn.Query("");
                        if (secondTableInfo != null)
                        {
                            if ((from d in secondTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_700_KFC_in", "");
                            }
                        }
                        var thirdTableInfo = cnn.Query("");
                        if (thirdTableInfo != null)
                        {
                            if ((from d in thirdTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_700_KFC_in", "");
                            }
                        }
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            this.m_dbInstnace.VACUUMdb();
        }
        /// <summary>
        /// Three probe-then-template blocks and a count check, then a rebuild of
        /// trial_balance_config when it lacks an id column.
        /// </summary>
        public void updateToVer2100(string ver)
        {
            string strBackupFileName = ver.Replace("", "");
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        var templateTableData = cnn.Query("PRAGMA table_info(template_settings)");
                        if (templateTableData != null)
                        {
                            // Both this step and updateToVer2000 probe the attachment column.
                            // After 2000 has added it, this template is skipped.
                            if ((from d in templateTableData where d.name == "attachment" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_800_KFC_in", "");
                            }
                        }
                        var secondTableInfo = cnn.Query("");
                        if (secondTableInfo != null)
                        {
                            if ((from d in secondTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_800_KFC_in", "");
                            }
                        }
                        if (cnn.Query<long>("").FirstOrDefault() == 0)
                        {
                            SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_800_KFC_in", "");
                        }
                        var trialBalanceTableInfo = cnn.Query("PRAGMA table_info(trial_balance_config)");
                        if (trialBalanceTableInfo != null)
                        {
                            // The id column is the marker for whether trial_balance_config already
                            // has its new shape.
                            if ((from d in trialBalanceTableInfo where d.name == "id" select d).Count() == 0)
                            {
                                try
                                {
                                    // Any exception from this statement is ignored, so the
                                    // template below runs whether or not the statement succeeded.
                                    cnn.Execute("");
                                }
                                catch
                                {
                                }
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_800_KFC_in", "");
                            }
                        }
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            this.m_dbInstnace.VACUUMdb();
        }

        /// <summary>
        /// Applies its template only when the count query returns 0 and when a probed column is
        /// missing. A step that has already run changes nothing except the version.
        /// </summary>
        public void updateToVer2200(string ver)
        {
            string strBackupFileName = ver.Replace("", "");
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        // FirstOrDefault gives 0 for a zero count and for no rows, and either
                        // result runs the template.
                        var isArabicEnabelInCompanyInfo = cnn.Query<long>("").FirstOrDefault();
                        if (isArabicEnabelInCompanyInfo == 0)
                        {
                            SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_2_2_in", "");
                        }
                        var tableInfo = cnn.Query("");
                        if (tableInfo != null)
                        {
                            if ((from d in tableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_2_2_in", "");
                            }
                        }
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            this.m_dbInstnace.VACUUMdb();
        }
        /// <summary>
        /// Three probe-then-template blocks using the same template, then the version write and a
        /// VACUUM.
        /// </summary>
        public void updateToVer2500(string ver)
        {
            string strBackupFileName = ver.Replace("", "");
            takeBackupOfDataFile(strBackupFileName);
            using (var cnn = new SQLiteConnection(m_dbInstnace.ConnectionString))
            {
                cnn.Open();
                using (var trans = cnn.BeginTransaction())
                {
                    try
                    {
                        var templateTableSettings = cnn.Query("PRAGMA table_info(template_settings)");
                        if (templateTableSettings != null)
                        {
                            // Keyed on invoice_name_display in template_settings, so the first
                            // template runs once per database.
                            if ((from d in templateTableSettings where d.name == "invoice_name_display" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_7_3_in", "");
                            }
                        }
                        var secondTableInfo = cnn.Query("");
                        if (secondTableInfo != null)
                        {
                            if ((from d in secondTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_7_3_in", "");
                            }
                        }
                        var thirdTableInfo = cnn.Query("");
                        if (thirdTableInfo != null)
                        {
                            if ((from d in thirdTableInfo where d.name == "" select d).Count() == 0)
                            {
                                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlus.Resources.SqlTemplates.upScript_7_3_in", "");
                            }
                        }
                        cnn.Execute("" + ver + "");
                        trans.Commit();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e);
                        trans.Rollback();
                    }
                }
            }
            this.m_dbInstnace.VACUUMdb();
        }
        /// <summary>
        /// Copies the current database file into the application's base directory, using a name
        /// built from the sanitised company name and the version text. It reads the name through
        /// the helper's own connection and closes that connection before copying.
        /// </summary>
        public void takeBackupOfDataFile(string currentVer)
        {
            string dbCompanyName = null;
            string fileName = null;
            string comName = m_dbInstnace.DBCompanyNamePath;
            // DefaultIfEmpty keeps an empty company table from producing null, so the string calls
            // on the next line do not throw for that case.
            dbCompanyName = m_dbInstnace.DbConnection.Query<string>("select CompanyName from  company").DefaultIfEmpty("").FirstOrDefault();
            // The file name joins fixed text, the sanitised company name, an underscore and
            // currentVer. The same company and version always produce the same name.
            fileName = AppDomain.CurrentDomain.BaseDirectory + "" + GetSafeFilename(dbCompanyName.Replace("", "")) + "_" + currentVer + "";
            // The helper's connection is closed before the copy, so the copy is taken with that
            // connection not open.
            m_dbInstnace.DbConnection.Close();
            // The overwrite flag is true, so repeating a step replaces the earlier backup for that
            // company and version instead of failing.
            File.Copy(comName, fileName, true);
        }
        /// <summary>
        /// Splits on every character that Path reports as invalid in file names and rejoins with
        /// underscores. For example, "a/b:c" becomes "a_b_c" and "a//b" becomes "a__b". A null
        /// argument throws.
        /// </summary>
        public string GetSafeFilename(string filename)
        {
            return string.Join("_", filename.Split(Path.GetInvalidFileNameChars()));
        }
        /// <summary>
        /// RegionInfo accepts a two-letter region code such as "US" or a culture name such as
        /// "en-US". Any other text throws ArgumentException and yields the machine's current
        /// region.
        /// </summary>
        private static RegionInfo GetRegion(string name)
        {
            try
            {
                return new RegionInfo(name);
            }
            catch (ArgumentException)
            {
                // CurrentRegion reflects the running machine's regional settings, so the same
                // database can get different currency values on different machines.
                return RegionInfo.CurrentRegion;
            }
        }
    }
}
