using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using Business.Data;
using CsvHelper;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel
    {
        /// <summary>
        /// Imports sales lines from a CSV file (SalesImport) on the template the user picked: the template's columns, in
        /// their order, are the file's columns, each naming the Sales_Ledger property its values go to; a row of the
        /// column names (the template's sample file starts with one) is passed over, and a value that does not fit its
        /// property is logged. Null when the file has no lines (as ImportPurchase does for purchases).
        /// </summary>
        internal async Task<List<Sales_Ledger>> ImportSales(string filePath, long selectedTemplateId)
        {
            List<string> columns = GetFileTemplateDetailsById(selectedTemplateId).Select(s => s.ColumnName).ToList();
            List<string[]> records = await Task.Run(() =>
            {
                var rows = new List<string[]>();
                using (var reader = new StreamReader(filePath))
                using (var parser = new CsvParser(reader, CultureInfo.InvariantCulture))
                    while (parser.Read())
                        rows.Add(parser.Record);
                return rows;
            });

            var lines = new List<Sales_Ledger>();
            foreach (string[] record in records.Where(r => !r.Take(columns.Count).SequenceEqual(columns, StringComparer.OrdinalIgnoreCase)))
            {
                var line = new Sales_Ledger();
                for (int i = 0; i < columns.Count && i < record.Length; i++)
                {
                    PropertyInfo property = typeof(Sales_Ledger).GetProperty(columns[i] ?? "", BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
                    if (property == null || string.IsNullOrWhiteSpace(record[i]))
                        continue;
                    try
                    {
                        property.SetValue(line, Convert.ChangeType(record[i].Trim(), Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType, CultureInfo.InvariantCulture));
                    }
                    catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException)
                    {
                        ImportExceptionLogs("Line " + (lines.Count + 1) + ", " + columns[i] + ": " + record[i], Business.Data.Constants.ImportLog.Exception);
                    }
                }
                lines.Add(line);
            }
            return lines.Count == 0 ? null : lines;
        }
    }
}
