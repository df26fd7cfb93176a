// Stand-in for the Dapper.SimpleCRUD package (not served by the registry): the IDbConnection
// extensions InventoryPlus calls (Insert, Update, Get, GetList, RecordCount, Delete, SetDialect,
// ConfigureSqlType), building plain SQL over Dapper. The table is the class name, a column is a
// property name; the key is the [Key] property, else the property named Id.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;

namespace Dapper
{
    public static class SimpleCRUD
    {
        public enum Dialect
        {
            SQLServer,
            PostgreSQL,
            SQLite,
            MySQL
        }

        private static Dialect _dialect = Dialect.SQLServer;
        private static readonly ConcurrentDictionary<Type, PropertyInfo[]> Columns = new ConcurrentDictionary<Type, PropertyInfo[]>();

        public static void SetDialect(Dialect dialect)
        {
            _dialect = dialect;
        }

        /// <summary>Picks the dialect from the kind of connection handed in (by its commands, so that a connection
        /// wrapping another, as InventoryPlus's helper hands out, counts as the one it wraps).</summary>
        public static void ConfigureSqlType(IDbConnection connection)
        {
            string name;
            using (var command = connection.CreateCommand())
                name = command.GetType().Name;
            if (name.IndexOf("SQLite", StringComparison.OrdinalIgnoreCase) >= 0) SetDialect(Dialect.SQLite);
            else if (name.IndexOf("Npgsql", StringComparison.OrdinalIgnoreCase) >= 0) SetDialect(Dialect.PostgreSQL);
            else if (name.IndexOf("MySql", StringComparison.OrdinalIgnoreCase) >= 0) SetDialect(Dialect.MySQL);
            else SetDialect(Dialect.SQLServer);
        }

        public static T Get<T>(this IDbConnection connection, object id, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var key = KeyOf(typeof(T));
            var sql = $"select {SelectList(typeof(T))} from {Table(typeof(T))} where {Quote(key.Name)} = @Id";
            return connection.Query<T>(sql, new { Id = id }, transaction, true, commandTimeout).FirstOrDefault();
        }

        public static IEnumerable<T> GetList<T>(this IDbConnection connection)
        {
            return connection.GetList<T>(new { });
        }

        public static IEnumerable<T> GetList<T>(this IDbConnection connection, object whereConditions, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var sql = $"select {SelectList(typeof(T))} from {Table(typeof(T))}{Where(whereConditions)}";
            return connection.Query<T>(sql, whereConditions, transaction, true, commandTimeout);
        }

        public static IEnumerable<T> GetList<T>(this IDbConnection connection, string conditions, object parameters = null, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var sql = $"select {SelectList(typeof(T))} from {Table(typeof(T))} {conditions}";
            return connection.Query<T>(sql, parameters, transaction, true, commandTimeout);
        }

        public static int RecordCount<T>(this IDbConnection connection, string conditions = "", object parameters = null, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var sql = $"select count(1) from {Table(typeof(T))} {conditions}";
            return connection.ExecuteScalar<int>(sql, parameters, transaction, commandTimeout);
        }

        public static int? Insert<TEntity>(this IDbConnection connection, TEntity entityToInsert, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            return connection.Insert<int?, TEntity>(entityToInsert, transaction, commandTimeout);
        }

        /// <summary>
        /// Inserts every mapped column but a numeric key, which the database assigns; the new key
        /// is read back, written to the entity and returned.
        /// </summary>
        public static TKey Insert<TKey, TEntity>(this IDbConnection connection, TEntity entityToInsert, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var type = typeof(TEntity);
            var key = KeyOrNull(type);
            bool dbKey = key != null && IsNumeric(key.PropertyType);
            if (key != null && !dbKey && (key.PropertyType == typeof(Guid) || key.PropertyType == typeof(Guid?)) && Equals(key.GetValue(entityToInsert), Guid.Empty))
                key.SetValue(entityToInsert, Guid.NewGuid());
            var cols = Mapped(type).Where(p => !(dbKey && p == key)).ToList();
            var sql = $"insert into {Table(type)} ({string.Join(", ", cols.Select(p => Quote(p.Name)))}) values ({string.Join(", ", cols.Select(p => "@" + p.Name))})";
            if (!dbKey)
            {
                connection.Execute(sql, entityToInsert, transaction, commandTimeout);
                return key == null ? default(TKey) : (TKey)ChangeType(key.GetValue(entityToInsert), typeof(TKey));
            }
            sql += _dialect == Dialect.SQLite ? "; select last_insert_rowid()"
                 : _dialect == Dialect.PostgreSQL ? " returning " + Quote(key.Name)
                 : _dialect == Dialect.MySQL ? "; select LAST_INSERT_ID()"
                 : "; select cast(SCOPE_IDENTITY() as bigint)";
            var id = connection.ExecuteScalar<long>(sql, entityToInsert, transaction, commandTimeout);
            key.SetValue(entityToInsert, ChangeType(id, key.PropertyType));
            return (TKey)ChangeType(id, typeof(TKey));
        }

        public static int Update<TEntity>(this IDbConnection connection, TEntity entityToUpdate, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var type = typeof(TEntity);
            var key = KeyOf(type);
            var cols = Mapped(type).Where(p => p != key);
            var sql = $"update {Table(type)} set {string.Join(", ", cols.Select(p => Quote(p.Name) + " = @" + p.Name))} where {Quote(key.Name)} = @{key.Name}";
            return connection.Execute(sql, entityToUpdate, transaction, commandTimeout);
        }

        public static int Delete<T>(this IDbConnection connection, T entityToDelete, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var key = KeyOf(typeof(T));
            var sql = $"delete from {Table(typeof(T))} where {Quote(key.Name)} = @{key.Name}";
            return connection.Execute(sql, entityToDelete, transaction, commandTimeout);
        }

        public static int Delete<T>(this IDbConnection connection, object id, IDbTransaction transaction = null, int? commandTimeout = null)
        {
            var key = KeyOf(typeof(T));
            var sql = $"delete from {Table(typeof(T))} where {Quote(key.Name)} = @Id";
            return connection.Execute(sql, new { Id = id }, transaction, commandTimeout);
        }

        private static string Where(object whereConditions)
        {
            if (whereConditions == null) return "";
            var props = whereConditions.GetType().GetProperties();
            if (props.Length == 0) return "";
            return " where " + string.Join(" and ", props.Select(p => Quote(p.Name) + " = @" + p.Name));
        }

        private static string Quote(string name)
        {
            switch (_dialect)
            {
                case Dialect.SQLServer: return "[" + name + "]";
                case Dialect.MySQL: return "`" + name + "`";
                default: return "\"" + name + "\"";
            }
        }

        private static string Table(Type type)
        {
            var attr = type.GetCustomAttributes(true).FirstOrDefault(a => a.GetType().Name == "TableAttribute");
            var name = attr?.GetType().GetProperty("Name")?.GetValue(attr) as string;
            return Quote(string.IsNullOrEmpty(name) ? type.Name : name);
        }

        private static string SelectList(Type type)
        {
            return string.Join(", ", Mapped(type).Select(p => Quote(p.Name)));
        }

        /// <summary>Writable properties of simple types that carry no [NotMapped].</summary>
        private static PropertyInfo[] Mapped(Type type)
        {
            return Columns.GetOrAdd(type, t => t.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.CanWrite && p.CanRead && p.GetIndexParameters().Length == 0 && IsSimple(p.PropertyType)
                            && !p.GetCustomAttributes(true).Any(a => a.GetType().Name == "NotMappedAttribute"))
                .ToArray());
        }

        private static PropertyInfo KeyOrNull(Type type)
        {
            var props = Mapped(type);
            return props.FirstOrDefault(p => p.GetCustomAttributes(true).Any(a => a.GetType().Name == "KeyAttribute"))
                   ?? props.FirstOrDefault(p => string.Equals(p.Name, "Id", StringComparison.OrdinalIgnoreCase));
        }

        private static PropertyInfo KeyOf(Type type)
        {
            var key = KeyOrNull(type);
            if (key == null) throw new ArgumentException("Entity " + type.Name + " must have a [Key] or Id property");
            return key;
        }

        private static bool IsSimple(Type t)
        {
            t = Nullable.GetUnderlyingType(t) ?? t;
            return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(decimal) || t == typeof(DateTime)
                   || t == typeof(DateTimeOffset) || t == typeof(Guid) || t == typeof(TimeSpan) || t == typeof(byte[]);
        }

        private static bool IsNumeric(Type t)
        {
            t = Nullable.GetUnderlyingType(t) ?? t;
            return t == typeof(int) || t == typeof(long) || t == typeof(short) || t == typeof(uint) || t == typeof(ulong);
        }

        private static object ChangeType(object value, Type target)
        {
            if (value == null) return null;
            var t = Nullable.GetUnderlyingType(target) ?? target;
            return t == typeof(object) ? value : Convert.ChangeType(value, t);
        }
    }

    /// <summary>Marks the key property (SimpleCRUD's [Key]).</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class KeyAttribute : Attribute
    {
    }

    /// <summary>A property that is no column (SimpleCRUD's [NotMapped]).</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class NotMappedAttribute : Attribute
    {
    }
}
