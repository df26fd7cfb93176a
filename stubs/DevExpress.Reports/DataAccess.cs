// Stand-in for DevExpress.DataAccess (Sql data source with custom and stored-procedure queries and
// expression-valued query parameters, object data source). When the named connection is in the program's
// configuration file, Fill runs the queries through System.Data.SqlClient; otherwise the data source stays
// inert and yields empty tables.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;
using DevExpress.DataAccess.ConnectionParameters;
using DevExpress.XtraReports.Native;
using DevExpress.XtraReports.UI;

namespace DevExpress.DataAccess
{
    /// <summary>A value given as a report expression (for example "?Startdate"), with its result type.</summary>
    public class Expression
    {
        public Expression() { }
        public Expression(string expressionString) : this(expressionString, typeof(object)) { }
        public Expression(string expressionString, Type resultType) { ExpressionString = expressionString; }
        public string ExpressionString { get; set; }
        public override string ToString() => ExpressionString;
    }
}

// SelvaVan's MAIN_Reports imports this namespace (its connection parameter types are used nowhere).
namespace DevExpress.DataAccess.ConnectionParameters
{
    public abstract class DataConnectionParametersBase { }
}

namespace DevExpress.DataAccess.Sql
{
    public class QueryParameter
    {
        public QueryParameter() { }
        public QueryParameter(string name, Type type, object value) { Name = name; Type = type; Value = value; }
        public string Name { get; set; }
        public Type Type { get; set; }
        public object Value { get; set; }
    }

    public class QueryParameterCollection : List<QueryParameter>
    {
        public void AddRange(QueryParameter[] parameters) => base.AddRange(parameters);
        public QueryParameter this[string name] => this.FirstOrDefault(p => p.Name == name);
    }

    public abstract class SqlQuery
    {
        public string Name { get; set; }
        public QueryParameterCollection Parameters { get; } = new QueryParameterCollection();
        internal abstract IDbCommand CreateCommand(SqlConnection connection);
    }

    public class CustomSqlQuery : SqlQuery
    {
        public CustomSqlQuery() { }
        public CustomSqlQuery(string name, string sql) { Name = name; Sql = sql; }
        public string Sql { get; set; }
        internal override IDbCommand CreateCommand(SqlConnection connection) => new SqlCommand(Sql, connection);
    }

    public class StoredProcQuery : SqlQuery
    {
        public StoredProcQuery() { }
        public StoredProcQuery(string name, string storedProcName) { Name = name; StoredProcName = storedProcName; }
        public string StoredProcName { get; set; }
        internal override IDbCommand CreateCommand(SqlConnection connection) =>
            new SqlCommand(StoredProcName, connection) { CommandType = CommandType.StoredProcedure };
    }

    public class SqlQueryCollection : List<SqlQuery>
    {
        public void AddRange(SqlQuery[] queries) => base.AddRange(queries);
        public SqlQuery this[string name] => this.FirstOrDefault(q => q.Name == name);
    }

    public class SqlDataSource : Component, IListSource
    {
        public SqlDataSource() { }
        public SqlDataSource(IContainer container) { container?.Add(this); }
        public SqlDataSource(string connectionName) { ConnectionName = connectionName; }

        public string Name { get; set; }
        public string ConnectionName { get; set; }
        public SqlQueryCollection Queries { get; } = new SqlQueryCollection();
        public string ResultSchemaSerializable { get; set; }
        /// <summary>The tables the last Fill produced, one per query, named after it.</summary>
        public DataSet Result { get; private set; }

        public void Fill() => Result = Run(null);
        public void Fill(IEnumerable<DevExpress.XtraReports.Parameters.Parameter> parameters) => Result = Run(parameters?.ToList());

        internal DataSet FillForReport(XtraReport report)
        {
            Result = Run(report?.Parameters.ToList());
            return Result;
        }

        /// <summary>The connection string of the named connection; null when none.</summary>
        string ResolveConnectionString()
        {
            string cs = null;
            if (!string.IsNullOrEmpty(ConnectionName))
                cs = ConfigurationManager.ConnectionStrings[ConnectionName]?.ConnectionString;
            if (string.IsNullOrWhiteSpace(cs)) return null;
            var builder = new DbConnectionStringBuilder { ConnectionString = cs };
            builder.Remove("XpoProvider");
            return builder.ConnectionString;
        }

        DataSet Run(IList<DevExpress.XtraReports.Parameters.Parameter> reportParameters)
        {
            var set = new DataSet();
            foreach (var q in Queries) set.Tables.Add(new DataTable(q.Name ?? "Query"));
            var cs = ResolveConnectionString();
            if (cs == null) return set;
            var ctx = new EvalContext { Parameter = n => reportParameters?.FirstOrDefault(p => p.Name == n)?.Value };
            using (var conn = new SqlConnection(cs))
            {
                conn.Open();
                foreach (var q in Queries)
                {
                    using (var cmd = (SqlCommand)q.CreateCommand(conn))
                    {
                        foreach (var p in q.Parameters)
                        {
                            var value = p.Value is Expression ex ? ReportExpression.Evaluate(ex.ExpressionString, ctx) : p.Value;
                            var name = p.Name.StartsWith("@") ? p.Name : "@" + p.Name;
                            cmd.Parameters.AddWithValue(name, value ?? DBNull.Value);
                        }
                        using (var da = new SqlDataAdapter(cmd)) da.Fill(set.Tables[q.Name ?? "Query"]);
                    }
                }
            }
            return set;
        }

        bool IListSource.ContainsListCollection => true;
        IList IListSource.GetList() => ((IListSource)(Result ?? Run(null))).GetList();
    }
}

namespace DevExpress.DataAccess.ObjectBinding
{
    /// <summary>Data from objects: a list or object given as DataSource (a Type is created with its default
    /// constructor), optionally narrowed to one of its members by DataMember.</summary>
    public class ObjectDataSource : Component, IListSource
    {
        public ObjectDataSource() { }
        public ObjectDataSource(IContainer container) { container?.Add(this); }
        public string Name { get; set; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }

        public void Fill() { }

        bool IListSource.ContainsListCollection => false;
        IList IListSource.GetList()
        {
            var source = DataSource is Type t ? Activator.CreateInstance(t) : DataSource;
            if (source != null && !string.IsNullOrEmpty(DataMember))
            {
                var pd = TypeDescriptor.GetProperties(source).Find(DataMember, true);
                if (pd != null) source = pd.GetValue(source);
                else
                {
                    var m = source.GetType().GetMethod(DataMember, Type.EmptyTypes);
                    if (m != null) source = m.Invoke(source, null);
                }
            }
            switch (source)
            {
                case null: return new ArrayList();
                case IList list: return list;
                case IListSource ls: return ls.GetList();
                case string s: return new ArrayList { s };
                case IEnumerable e: return new ArrayList(e.Cast<object>().ToList());
                default: return new ArrayList { source };
            }
        }
    }
}
