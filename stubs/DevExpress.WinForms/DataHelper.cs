// Part of the DevExpress WinForms stand-in: reads rows and field values from the data sources the
// grid and lookup stand-ins are given (DataTable, DataView, DataSet, lists of objects).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;

namespace DevExpress.Data
{
    internal static class DataHelper
    {
        /// <summary>The rows of a data source as a list (DataRowView items for tables and views).</summary>
        public static IList GetList(object source, string member = null)
        {
            switch (source)
            {
                case null: return new object[0];
                case string _: return new object[0];
                case DataSet ds:
                    if (!string.IsNullOrEmpty(member) && ds.Tables.Contains(member)) return ds.Tables[member].DefaultView;
                    return ds.Tables.Count > 0 ? (IList)ds.Tables[0].DefaultView : new object[0];
                case DataTable t: return t.DefaultView;
                case DataView v: return v;
                case IListSource ls: return ls.GetList();
                case IList l: return l;
                case IEnumerable e: var list = new List<object>(); foreach (var o in e) list.Add(o); return list;
                default: return new[] { source };
            }
        }

        /// <summary>The value of a field of a row; the row itself when no field is named.</summary>
        public static object GetValue(object row, string field)
        {
            if (row == null) return null;
            if (string.IsNullOrEmpty(field)) return row;
            switch (row)
            {
                case DataRowView drv:
                    return drv.Row.Table.Columns.Contains(field) ? drv.Row.RowState == DataRowState.Deleted ? null : drv[field] : null;
                case DataRow dr:
                    return dr.Table.Columns.Contains(field) ? dr[field] : null;
            }
            var pd = FindProperty(row, field);
            return pd?.GetValue(row);
        }

        public static bool HasField(object row, string field)
        {
            if (row == null || string.IsNullOrEmpty(field)) return false;
            if (row is DataRowView drv) return drv.Row.Table.Columns.Contains(field);
            if (row is DataRow dr) return dr.Table.Columns.Contains(field);
            return FindProperty(row, field) != null;
        }

        /// <summary>Writes a field of a row; values are converted to the column type.</summary>
        public static void SetValue(object row, string field, object value)
        {
            if (row == null || string.IsNullOrEmpty(field)) return;
            switch (row)
            {
                case DataRowView drv:
                    if (drv.Row.Table.Columns.Contains(field)) drv.Row[field] = ToColumnValue(drv.Row.Table.Columns[field], value);
                    return;
                case DataRow dr:
                    if (dr.Table.Columns.Contains(field)) dr[field] = ToColumnValue(dr.Table.Columns[field], value);
                    return;
            }
            var pd = FindProperty(row, field);
            if (pd != null && !pd.IsReadOnly)
            {
                var t = Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType;
                pd.SetValue(row, value == null || value is DBNull ? null : t.IsInstanceOfType(value) ? value : Convert.ChangeType(value, t, CultureInfo.CurrentCulture));
            }
        }

        static object ToColumnValue(DataColumn c, object value)
        {
            if (value == null || value is DBNull) return DBNull.Value;
            if (c.DataType.IsInstanceOfType(value)) return value;
            if (value is string s && s.Length == 0 && c.DataType != typeof(string)) return DBNull.Value;
            try { return Convert.ChangeType(value, c.DataType, CultureInfo.CurrentCulture); } catch { return value; }
        }

        static PropertyDescriptor FindProperty(object row, string field)
        {
            var props = row is ICustomTypeDescriptor ctd ? ctd.GetProperties() : TypeDescriptor.GetProperties(row);
            return props.Find(field, true);
        }

        /// <summary>The field names of a data source (table columns or item properties).</summary>
        public static List<string> GetFieldNames(object source, string member = null)
        {
            var names = new List<string>();
            var list = GetList(source, member);
            PropertyDescriptorCollection props = null;
            if (list is ITypedList tl) props = tl.GetItemProperties(null);
            else if (list.Count > 0 && list[0] != null) props = TypeDescriptor.GetProperties(list[0]);
            if (props != null) foreach (PropertyDescriptor p in props) names.Add(p.Name);
            return names;
        }

        /// <summary>The type of a field of a data source, or null.</summary>
        public static Type GetFieldType(object source, string field, string member = null)
        {
            var list = GetList(source, member);
            PropertyDescriptorCollection props = null;
            if (list is ITypedList tl) props = tl.GetItemProperties(null);
            else if (list.Count > 0 && list[0] != null) props = TypeDescriptor.GetProperties(list[0]);
            return props?.Find(field, true)?.PropertyType;
        }

        /// <summary>Loose equality of key values: null and DBNull match; numbers match across types; else by text.</summary>
        public static bool ValuesEqual(object a, object b)
        {
            bool an = a == null || a is DBNull, bn = b == null || b is DBNull;
            if (an || bn) return an && bn;
            if (a.Equals(b)) return true;
            if (IsNumber(a) || IsNumber(b))
            {
                if (TryDecimal(a, out var da) && TryDecimal(b, out var db)) return da == db;
                return false;
            }
            return string.Equals(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.Ordinal);
        }

        static bool IsNumber(object o) => o is int || o is long || o is short || o is byte || o is decimal || o is double || o is float || o is uint || o is ulong || o is ushort || o is sbyte;

        static bool TryDecimal(object o, out decimal d)
        {
            d = 0;
            if (IsNumber(o)) { try { d = Convert.ToDecimal(o, CultureInfo.InvariantCulture); return true; } catch { return false; } }
            if (o is string s) return decimal.TryParse(s.Trim(), NumberStyles.Any, CultureInfo.InvariantCulture, out d);
            if (o is bool) return false;
            return false;
        }

        /// <summary>A number for summaries, or null for empty values and text that is no number.</summary>
        public static decimal? ToDecimal(object o)
        {
            if (o == null || o is DBNull) return null;
            if (IsNumber(o)) return Convert.ToDecimal(o, CultureInfo.InvariantCulture);
            if (o is string s && decimal.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out var d)) return d;
            return null;
        }
    }
}
