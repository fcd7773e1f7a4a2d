// Stands in for Z.BulkOperations.BulkOperation (the bulk insert that 008 BulkTransactionManager.vb and
// ZBulkInsertHelper.vb call): one parameterised INSERT per row over the caller's SqlConnection,
// inside the caller's transaction when one is given, reading the identity back into output-mapped columns.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;

namespace Z.BulkOperations
{
    public enum ColumnMappingDirectionType
    {
        Input,
        Output
    }

    public class ColumnMapping
    {
        public string SourceName { get; set; }
        public string DestinationName { get; set; }
        public ColumnMappingDirectionType Direction { get; set; }
    }

    public class ColumnMappingCollection : List<ColumnMapping>
    {
        public ColumnMapping Add(string sourceName, ColumnMappingDirectionType direction)
        {
            var mapping = new ColumnMapping { SourceName = sourceName, DestinationName = sourceName, Direction = direction };
            Add(mapping);
            return mapping;
        }

        public ColumnMapping Add(string sourceName, string destinationName)
        {
            var mapping = new ColumnMapping { SourceName = sourceName, DestinationName = destinationName, Direction = ColumnMappingDirectionType.Input };
            Add(mapping);
            return mapping;
        }
    }

    public class BulkOperation
    {
        private readonly SqlConnection _connection;

        public BulkOperation(SqlConnection connection)
        {
            _connection = connection;
            ColumnMappings = new ColumnMappingCollection();
        }

        public string DestinationTableName { get; set; }
        public DbTransaction Transaction { get; set; }
        public ColumnMappingCollection ColumnMappings { get; private set; }

        public void BulkInsert(DataTable dataTable)
        {
            var inputs = ColumnMappings.Where(m => m.Direction == ColumnMappingDirectionType.Input).ToList();
            var outputs = ColumnMappings.Where(m => m.Direction == ColumnMappingDirectionType.Output).ToList();
            if (inputs.Count == 0)
                inputs = dataTable.Columns.Cast<DataColumn>().Select(c => new ColumnMapping { SourceName = c.ColumnName, DestinationName = c.ColumnName }).ToList();

            var table = string.Join(".", DestinationTableName.Split('.').Select(p => "[" + p + "]"));
            var sql = "INSERT INTO " + table + " (" + string.Join(", ", inputs.Select(m => "[" + m.DestinationName + "]")) +
                      ") VALUES (" + string.Join(", ", inputs.Select((m, i) => "@p" + i)) + ")";
            if (outputs.Count > 0)
                sql += "; SELECT SCOPE_IDENTITY()";

            if (_connection.State != ConnectionState.Open)
                _connection.Open();

            foreach (DataRow row in dataTable.Rows)
            {
                if (row.RowState == DataRowState.Deleted)
                    continue;
                using (var command = new SqlCommand(sql, _connection, (SqlTransaction)Transaction))
                {
                    for (int i = 0; i < inputs.Count; i++)
                        command.Parameters.AddWithValue("@p" + i, row[inputs[i].SourceName] ?? DBNull.Value);
                    var identity = command.ExecuteScalar();
                    if (outputs.Count == 0 || identity == null || identity == DBNull.Value)
                        continue;
                    // Only the first output mapping gets a value, and that value is
                    // SCOPE_IDENTITY(). Z.BulkOperations instead fills every output-mapped column
                    // from the inserted row.
                    var column = dataTable.Columns[outputs[0].SourceName];
                    var readOnly = column.ReadOnly;
                    column.ReadOnly = false;
                    row[column] = Convert.ChangeType(identity, column.DataType);
                    column.ReadOnly = readOnly;
                }
            }
        }
    }
}
