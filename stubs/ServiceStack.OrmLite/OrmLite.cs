// Stand-in for ServiceStack.OrmLite (the package is not served): the connection factory and
// CreateTableIfNotExists that part 002 calls, on the SQL Server stand-in (MilaLia.Core.SqlServerStandIn).
// The table comes from the type's public properties and the ServiceStack.DataAnnotations attributes
// [Schema], [PrimaryKey] and [AutoIncrement].
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using MilaLia.Core;
using MySqlConnector;
using ServiceStack.DataAnnotations;

namespace ServiceStack.OrmLite
{
    public class SqlServerDialect
    {
        public static readonly SqlServerDialect Provider = new SqlServerDialect();

        static readonly Dictionary<Type, string> Types = new Dictionary<Type, string> {
            { typeof(int), "INTEGER" }, { typeof(long), "BIGINT" }, { typeof(bool), "BIT" },
            { typeof(DateTime), "DATETIME" }, { typeof(decimal), "DECIMAL(38,6)" }, { typeof(string), "VARCHAR(8000)" } };

        public string ToCreateTableStatement(Type type, string schema)
        {
            var columns = type.GetProperties().Select(p =>
            {
                var nullable = !p.PropertyType.IsValueType || Nullable.GetUnderlyingType(p.PropertyType) != null;
                return "[" + p.Name + "] " + Types[Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType]
                    + (p.IsDefined(typeof(AutoIncrementAttribute)) ? " IDENTITY(1,1)" : "")
                    + (nullable ? " NULL" : " NOT NULL")
                    + (p.IsDefined(typeof(PrimaryKeyAttribute)) ? " PRIMARY KEY" : "");
            });
            return "CREATE TABLE [" + schema + "].[" + type.Name + "] (" + string.Join(", ", columns) + ")";
        }
    }

    public class OrmLiteConnectionFactory
    {
        readonly string _connectionString;

        /// <summary>
        /// This stub ignores the dialect argument, whereas ServiceStack's factory uses it to build
        /// and open connections; here every connection opens through SqlServerStandIn.
        /// </summary>
        public OrmLiteConnectionFactory(string connectionString, SqlServerDialect dialect)
        {
            _connectionString = connectionString;
        }

        public IDbConnection OpenDbConnection()
        {
            return SqlServerStandIn.Connect(_connectionString);
        }
    }

    public static class OrmLiteSchemaApi
    {
        /// <summary>Creates the table of T unless it exists; true when it was created.</summary>
        public static bool CreateTableIfNotExists<T>(this IDbConnection db)
        {
            // Only a MySqlConnection works in this stub, and any other IDbConnection throws
            // InvalidCastException, unlike ServiceStack, which accepts any connection.
            var cn = (MySqlConnection)db;
            var schema = typeof(T).GetCustomAttribute<SchemaAttribute>()?.Name ?? "dbo";
            var exists = SqlServerStandIn.Command(cn, "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA = @s AND TABLE_NAME = @t",
                new[] { SQL.Parameter("s", schema), SQL.Parameter("t", typeof(T).Name) }).ExecuteScalar();
            if (Convert.ToInt32(exists) > 0)
                return false;
            SqlServerStandIn.Command(cn, SqlServerDialect.Provider.ToCreateTableStatement(typeof(T), schema), null).ExecuteNonQuery();
            return true;
        }
    }
}
