// Construction of report rows from a query row whose columns are named like the properties
// (Dapper's dynamic rows), used by the SQL helpers of 008.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace Business.Data
{
    internal static class RowMapper
    {
        internal static void Fill(object target, object row)
        {
            if (!(row is IDictionary<string, object> columns)) return;
            var props = target.GetType().GetProperties().Where(p => p.CanWrite && p.GetIndexParameters().Length == 0).ToList();
            foreach (var column in columns)
            {
                if (column.Value == null || column.Value is DBNull) continue;
                var prop = props.FirstOrDefault(p => p.Name == column.Key) ?? props.FirstOrDefault(p => string.Equals(p.Name, column.Key, StringComparison.OrdinalIgnoreCase));
                if (prop == null) continue;
                var type = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;
                try
                {
                    object value = type.IsInstanceOfType(column.Value) ? column.Value
                        : type == typeof(DateTime) ? Convert.ToDateTime(column.Value, CultureInfo.InvariantCulture)
                        : type.IsEnum ? Enum.ToObject(type, Convert.ToInt64(column.Value, CultureInfo.InvariantCulture))
                        : Convert.ChangeType(column.Value, type, CultureInfo.InvariantCulture);
                    prop.SetValue(target, value);
                }
                catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException)
                {
                }
            }
        }
    }

    public partial class Items_StockReports
    {
        public Items_StockReports()
        {
        }

        /// <summary>A stock row from a query row.</summary>
        public Items_StockReports(object row)
        {
            RowMapper.Fill(this, row);
        }
    }

    public partial class Sales_Ledger
    {
        public Sales_Ledger()
        {
        }

        /// <summary>A sales line from a query row.</summary>
        public Sales_Ledger(object row)
        {
            RowMapper.Fill(this, row);
        }
    }
}
