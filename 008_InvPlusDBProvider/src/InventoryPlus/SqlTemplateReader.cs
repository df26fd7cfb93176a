using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Data.SQLite;
using System.Reflection;
using System.Text.RegularExpressions;
using Dapper;
using NLog;

namespace InventoryPlus
{
    public static class SqlTemplateReader
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Reads a SQL template embedded in the assembly, identified by its name.
        /// </summary>
        /// <param name="templateName">Name of the embedded resource (e.g., "InventoryPlusTable.sqlite")</param>
        /// <param name="version">Optional version to retrieve (e.g., "1.1.6"). If null, returns the full template.</param>
        /// <returns>Template content, or the specific version section if version is provided.</returns>
        public static string ReadEmbeddedSqlTemplate(string templateName, string version = null)
        {
            // Resource names are the default namespace plus folder path, so templates must sit
            // under the SQLC/Templates folder and be marked as embedded resources.
            var assembly = Assembly.GetExecutingAssembly();
            var resourceName = $"InvPlusDBProvider.v251.SQLC.Templates.{templateName}";
            using (var stream = assembly.GetManifestResourceStream(resourceName))
            {
                // GetManifestResourceStream returns null rather than throwing when the name is
                // unknown, so a misspelled template name or a missing build action surfaces here.
                if (stream == null)
                    throw new FileNotFoundException($"Embedded resource '{resourceName}' not found.");
                using (var reader = new StreamReader(stream))
                {
                    string fullText = reader.ReadToEnd();
                    // A null, empty or whitespace version returns the whole script, so callers can
                    // run every section in one pass.
                    if (string.IsNullOrWhiteSpace(version))
                        return fullText;
                    else
                        return ExtractVersionSection(fullText, version);
                }
            }
        }

        /// <summary>
        /// Escaping the version keeps its dots literal, so "1.1.6" cannot match "1x1y6". Multiline
        /// lets ^ and $ anchor to each line, so a header is found anywhere in the script.
        /// </summary>
        private static string ExtractVersionSection(string templateText, string version)
        {
            // Match lines like: -- 1.1.6: Nov 1, 2025; the section is what follows, up to the next such line
            string pattern = $@"^\s*--\s*{Regex.Escape(version)}\s*:.*$([\s\S]*?)(?=^\s*--\s*\d+(\.\d+)+\s*:|\z)";
            var match = Regex.Match(templateText, pattern, RegexOptions.Multiline);
            if (match.Success)
            {
                return match.Groups[1].Value.Trim();
            }
            else
            {
                // A missing section is only logged, and the empty result makes ExecuteSqlTemplate
                // skip execution instead of failing.
                logger.Warn($"Version {version} not found in template");
                return string.Empty;
            }
        }

        /// <summary>
        /// Executes a specific version section from an embedded SQL template.
        /// </summary>
        public static void ExecuteSqlTemplate(SQLiteConnection db, string templateName, string version = null)
        {
            string sql = ReadEmbeddedSqlTemplate(templateName, version);
            // An empty template or an unmatched version is treated as nothing to do, so upgrade
            // code can call this for every version without checking first.
            if (string.IsNullOrEmpty(sql))
            {
                logger.Warn($"No SQL found for template '{templateName}' version '{version}");
                return;
            }

            // Execute each non-comment, non-empty statement separately
            foreach (var stmt in SplitSqlStatements(sql))
            {
                if (string.IsNullOrEmpty(stmt))
                    continue;

                // Each statement runs on its own, so one ignorable failure does not stop the
                // statements after it.
                try
                {
                    db.Execute(stmt);
                }
                catch (Exception ex)
                {
                    // The failing statement is logged before the decision, so even errors that are
                    // ignored leave a trace.
                    logger.Error($"Error executing statement: {stmt}\n{ex.Message}");
                    // Ignore harmless errors, e.g. "table exists"
                    if (!ex.Message.Contains("already exists") &&
                        !ex.Message.Contains("not found"))
                        throw;
                    else
                    {
                        logger.Warn($"Continuing after ignorable error for: {stmt}");
                        continue;
                    }
                }
            }
        }



        /// <summary>
        /// Splits a block of SQL into executable statements, stripping comments
        /// and handling multiple commands separated by semicolons.
        /// </summary>
        private static IEnumerable<string> SplitSqlStatements(string sql)
        {
            // Remove comments and split by semicolons
            var cleaned = sql
                .Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(s => s.Trim())
                .Where(s => !string.IsNullOrWhiteSpace(s) &&
                            !s.StartsWith("--") &&
                            !s.StartsWith("/*")); // skip comment lines

            // Each fragment between semicolons is trimmed and dropped whole if it is blank or
            // begins with a comment marker.
            return cleaned;
        }

    }
}
