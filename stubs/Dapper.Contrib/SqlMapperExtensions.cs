// Stand-in for Dapper.Contrib: the table-mapping attributes and the Get/Insert/Update/Delete
// extensions that the parts call, doing the work over Dapper.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;
using Dapper;

namespace Dapper.Contrib.Extensions
{
    /// <summary>Names the table that a class maps to; without it the class name is used.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class TableAttribute : Attribute
    {
        public TableAttribute(string tableName)
        {
            Name = tableName;
        }

        public string Name { get; set; }
    }

    /// <summary>A database-generated key: left out of inserts.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class KeyAttribute : Attribute
    {
    }

    /// <summary>A property that is never written to the table.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class ComputedAttribute : Attribute
    {
    }

    public static class SqlMapperExtensions
    {
        private static PropertyInfo[] TypeProperties(Type type)
        {
            return type.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.GetIndexParameters().Length == 0 && p.CanRead).ToArray();
        }

        private static PropertyInfo[] KeyProperties(Type type)
        {
            PropertyInfo[] all = TypeProperties(type);
            PropertyInfo[] keys = all.Where(p => p.GetCustomAttributes(typeof(KeyAttribute), true).Any()).ToArray();
            if (keys.Length == 0)
                keys = all.Where(p => string.Equals(p.Name, "id", StringComparison.OrdinalIgnoreCase)).ToArray();
            return keys;
        }

        private static PropertyInfo[] WritableProperties(Type type)
        {
            return TypeProperties(type).Where(p => p.CanWrite && !p.GetCustomAttributes(typeof(ComputedAttribute), true).Any()).ToArray();
        }

        private static string GetTableName(Type type)
        {
            TableAttribute table = (TableAttribute)type.GetCustomAttributes(typeof(TableAttribute), true).FirstOrDefault();
            // Without [Table] this gives the bare class name. Dapper.Contrib adds an 's' to the
            // name and drops a leading 'I' on interfaces, so an unannotated Order maps to table
            // Order here but to Orders there.
            return table != null ? table.Name : type.Name;
        }

        private static PropertyInfo SingleKey(Type type, string method)
        {
            PropertyInfo[] keys = KeyProperties(type);
            if (keys.Length != 1)
                throw new DataException(method + "<T> needs exactly one [Key] or Id property on " + type.Name + ".");
            return keys[0];
        }

        /// <summary>Nothing when no row has the key.</summary>
        public static T Get<T>(this IDbConnection connection, dynamic id, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            Type type = typeof(T);
            PropertyInfo key = SingleKey(type, "Get");
            string sql = "select * from " + GetTableName(type) + " where " + key.Name + " = @id";
            DynamicParameters parameters = new DynamicParameters();
            parameters.Add("@id", (object)id);
            return connection.Query<T>(sql, parameters, transaction, true, commandTimeout).FirstOrDefault();
        }

        /// <summary>
        /// Inserts one entity and returns its new identity, or inserts each element of a sequence and
        /// returns the number of rows inserted.
        /// </summary>
        public static long Insert<T>(this IDbConnection connection, T entityToInsert, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            Type type = typeof(T);
            bool isList = false;
            if (entityToInsert is IEnumerable && !(entityToInsert is string))
            {
                isList = true;
                type = type.IsArray ? type.GetElementType()
                    : type.IsGenericType ? type.GetGenericArguments()[0]
                    : entityToInsert.GetType().GetInterfaces().First(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>)).GetGenericArguments()[0];
            }

            PropertyInfo[] keys = KeyProperties(type);
            PropertyInfo[] columns = WritableProperties(type).Where(p => !keys.Contains(p)).ToArray();
            StringBuilder sql = new StringBuilder();
            sql.Append("insert into ").Append(GetTableName(type)).Append(" (")
               .Append(string.Join(", ", columns.Select(p => "[" + p.Name + "]")))
               .Append(") values (")
               .Append(string.Join(", ", columns.Select(p => "@" + p.Name)))
               .Append(")");

            if (isList)
                return connection.Execute(sql.ToString(), entityToInsert, transaction, commandTimeout);

            // The SQL Server identity query is added for every connection type. Dapper.Contrib
            // chooses its insert and identity syntax from the connection's type, while here
            // SQLite, MySQL or PostgreSQL connections are sent SCOPE_IDENTITY, which only SQL
            // Server provides.
            sql.Append("; select SCOPE_IDENTITY() id");
            object newId = connection.ExecuteScalar(sql.ToString(), entityToInsert, transaction, commandTimeout);
            if (newId == null || newId is DBNull) return 0;
            long id = Convert.ToInt64(newId);
            if (keys.Length == 1 && keys[0].CanWrite)
                keys[0].SetValue(entityToInsert, Convert.ChangeType(id, Nullable.GetUnderlyingType(keys[0].PropertyType) ?? keys[0].PropertyType), null);
            return id;
        }

        /// <summary>False when no row had the entity's key.</summary>
        public static bool Update<T>(this IDbConnection connection, T entityToUpdate, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            // Unlike Insert, T is used as given here, and the same holds in Delete.
            // Dapper.Contrib's Update and Delete take the element type of an array or generic
            // collection and act on each element. Here a list maps to the list type's own table
            // and properties.
            Type type = typeof(T);
            PropertyInfo[] keys = KeyProperties(type);
            if (keys.Length == 0)
                throw new ArgumentException("Update<T> needs at least one [Key] or Id property on " + type.Name + ".");
            PropertyInfo[] columns = WritableProperties(type).Where(p => !keys.Contains(p)).ToArray();
            string sql = "update " + GetTableName(type) + " set "
                + string.Join(", ", columns.Select(p => "[" + p.Name + "] = @" + p.Name))
                + " where " + string.Join(" and ", keys.Select(p => "[" + p.Name + "] = @" + p.Name));
            return connection.Execute(sql, entityToUpdate, transaction, commandTimeout) > 0;
        }

        /// <summary>False when no row had the entity's key.</summary>
        public static bool Delete<T>(this IDbConnection connection, T entityToDelete, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            if (entityToDelete == null) throw new ArgumentNullException("entityToDelete");
            Type type = typeof(T);
            PropertyInfo[] keys = KeyProperties(type);
            if (keys.Length == 0)
                throw new ArgumentException("Delete<T> needs at least one [Key] or Id property on " + type.Name + ".");
            string sql = "delete from " + GetTableName(type)
                + " where " + string.Join(" and ", keys.Select(p => "[" + p.Name + "] = @" + p.Name));
            return connection.Execute(sql, entityToDelete, transaction, commandTimeout) > 0;
        }
    }
}
