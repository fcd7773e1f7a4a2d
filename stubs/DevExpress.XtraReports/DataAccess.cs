// Stand-in for DevExpress XtraReports/XtraPrinting: the report SQL data source (DataAccess.Sql), which runs its select queries over SqlClient.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace DevExpress.DataAccess.ConnectionParameters
{
    public enum MsSqlAuthorizationType { Windows, SqlServer }
    public abstract class DataConnectionParametersBase { }
    public class MsSqlConnectionParameters : DataConnectionParametersBase
    {
        public string ServerName { get; set; }
        public string DatabaseName { get; set; }
        public MsSqlAuthorizationType AuthorizationType { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
    }
}

namespace DevExpress.DataAccess.Sql
{
    using DevExpress.DataAccess.ConnectionParameters;

    public class Table { public string Name { get; set; } public string Alias { get; set; } }
    public class ColumnExpression { public string ColumnName { get; set; } public Table Table { get; set; } }
    public class Column { public ColumnExpression Expression { get; set; } public string Alias { get; set; } }

    public abstract class SqlQuery { public string Name { get; set; } internal abstract string CommandText(); }
    public class SelectQuery : SqlQuery
    {
        public List<Column> Columns { get; } = new List<Column>();
        public List<Table> Tables { get; } = new List<Table>();
        internal override string CommandText()
        {
            var cols = Columns.Count == 0 ? "*" : string.Join(", ", Columns.Select(c => "[" + (c.Expression.Table?.Alias ?? c.Expression.Table?.Name) + "].[" + c.Expression.ColumnName + "]" + (string.IsNullOrEmpty(c.Alias) ? "" : " AS [" + c.Alias + "]")));
            // Only a comma-separated table list is rendered, so several tables give a cross join.
            // The DevExpress SelectQuery also renders its relations, filter, grouping and sorting.
            return "SELECT " + cols + " FROM " + string.Join(", ", Tables.Select(t => "[" + t.Name + "]" + (string.IsNullOrEmpty(t.Alias) ? "" : " [" + t.Alias + "]")));
        }
    }
    public class CustomSqlQuery : SqlQuery
    {
        public string Sql { get; set; }
        internal override string CommandText() { return Sql; }
    }

    // Each query fills a table named after the query; the connection is the named connection string, else built from the parameters.
    public class SqlDataSource : Component
    {
        public SqlDataSource() { }
        public SqlDataSource(IContainer container) { container?.Add(this); }
        public string Name { get; set; }
        public string ConnectionName { get; set; }
        public DataConnectionParametersBase ConnectionParameters { get; set; }
        public string ResultSchemaSerializable { get; set; }
        public List<SqlQuery> Queries { get; } = new List<SqlQuery>();
        /// <summary>
        /// This is a plain DataSet here, whereas in DevExpress Result is a ResultSet.
        /// </summary>
        public DataSet Result { get; private set; }

        public void Fill() { Result = FillData(); }
        internal DataSet FillData()
        {
            var ds = new DataSet(Name ?? "SqlDataSource");
            using (var cn = new SqlConnection(ConnectionString()))
                foreach (var q in Queries)
                    using (var da = new SqlDataAdapter(q.CommandText(), cn)) da.Fill(ds, q.Name ?? "Query");
            return ds;
        }

        string ConnectionString()
        {
            var named = ConnectionName == null ? null : ConfigurationManager.ConnectionStrings[ConnectionName];
            if (named != null) return named.ConnectionString;
            // Only MS SQL parameters are turned into a connection string. Other parameter kinds,
            // which DevExpress supports for many providers, reach the throw below.
            if (ConnectionParameters is MsSqlConnectionParameters p)
            {
                var b = new SqlConnectionStringBuilder { DataSource = p.ServerName, InitialCatalog = p.DatabaseName, IntegratedSecurity = p.AuthorizationType == MsSqlAuthorizationType.Windows };
                if (!b.IntegratedSecurity) { b.UserID = p.UserName; b.Password = p.Password; }
                return b.ConnectionString;
            }
            throw new InvalidOperationException("No connection string named '" + ConnectionName + "' in the configuration");
        }
    }
}
