' Thin wrappers over the Enterprise Library Database, reached through sysArgs.Db or a Database
' passed in. They fill caller-supplied DataTables and DataSets, and they run text queries or
' DbCommands as DataSets, first tables, open readers, non-queries, typed scalars or integer lists.
' Most methods take an optional DbTransaction and call the transactional overload of the Database
' only when it is not Nothing, so the same code serves work inside and outside a transaction.
' Shorter overloads fill in Nothing or empty strings and forward to longer ones, and the
' filter-based command builders converge on one private method that joins the SQL text and calls
' AppendFilterParameters. The Nz helpers turn Nothing and DBNull into a fallback value, which
' gives ExecuteScalar its ifNull behaviour.
Imports Dapper
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.BusinessObjects
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Interfaces

Partial Public NotInheritable Class Data

    ''' <summary>
    ''' Adds one row at index 0, ahead of all existing rows, filled from addItemText and type-based
    ''' placeholders. With a single column the text goes into it; with more, the first column gets
    ''' an empty value for its type and each later String column gets the text. For example, columns
    ''' (Id Integer, Name String, Created Date) yield (0, addItemText, DateTime.MinValue). A table
    ''' with no columns falls into Case Else, where Columns(0) throws.
    ''' </summary>
    Public Shared Sub AddItemToDataTable(ByRef MyDataTable As DataTable, ByVal addItemText As String)

        Dim dr As DataRow
        dr = MyDataTable.NewRow()

        Select Case MyDataTable.Columns.Count

            ' The lone column receives the text whatever its type, so the DataRow must be able to
            ' convert the text to that column's type or the assignment throws.
            Case 1
                dr(0) = addItemText

            Case Else

                ' The first column never receives the text when there are several columns; even a
                ' String first column gets an empty string, and Guid and Date first columns take
                ' the shared constants from Interfaces.Constants.
                Select Case MyDataTable.Columns(0).DataType

                    Case GetType(String)
                        dr(0) = ""

                    Case GetType(Guid)
                        dr(0) = Interfaces.Constants.EmptyGuidValue

                    Case GetType(Date)
                        dr(0) = Interfaces.Constants.EmptyDateValue

                    ' Any other first-column type is given 0, and unlike the later columns this
                    ' assignment is not inside a Try, so a failure here propagates to the caller.
                    Case Else
                        dr(0) = 0
                End Select

                ' Later Date and Guid columns use DateTime.MinValue and Guid.Empty directly rather
                ' than the constants used for the first column.
                For i As Integer = 1 To MyDataTable.Columns.Count - 1
                    Select Case MyDataTable.Columns(i).DataType

                        Case GetType(String)
                            dr(i) = addItemText

                        Case GetType(Date)
                            dr(i) = DateTime.MinValue

                        Case GetType(Guid)
                            dr(i) = Guid.Empty

                        Case Else
                            ' A column that cannot take 0 keeps whatever NewRow gave it, usually
                            ' its DefaultValue or DBNull, because the exception is caught and
                            ' ignored and the remaining columns are still filled.
                            Try
                                dr(i) = 0
                            Catch

                            End Try

                    End Select
                Next

        End Select

        ' NewRow only creates a detached row; InsertAt both adds it to the table and places it
        ' first.
        MyDataTable.Rows.InsertAt(dr, 0)

    End Sub

    ''' <summary>
    ''' Null to something. Returns the value or ifNull if are 
    ''' </summary>
    Public Shared Function Nz(Of T)(ByVal value As Object, ByVal ifNull As T) As T

        ' Both Nothing and DBNull count as missing, so an absent value and a database NULL are
        ' handled alike; any other value is converted to T by CType, and a value that cannot
        ' convert throws instead of returning ifNull.
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ifNull
        Else
            Return CType(value, T)
        End If

    End Function
    ''' <summary>
    ''' Replaces nothing or IsDBNull with an emptry string "".
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Shared Function Nz(ByVal value As Object) As Object
        ' Delegates to the generic form with T as String, so a missing value becomes an empty
        ' string and any other value is converted to a String, though the declared return type is
        ' Object.
        Return Nz(Of String)(value, "")
    End Function

    ''' <summary>
    ''' Null to something. Returns the value or ifNull if are 
    ''' </summary>
    Public Shared Function Nz(ByVal value As Object, ByVal ifNull As Object) As Object

        ' Unlike the generic form, a present value is returned unchanged with no conversion, and
        ' ifNull may be of any type, including Nothing.
        If value Is Nothing Then
            Return ifNull
        ElseIf IsDBNull(value) Then
            Return ifNull
        Else
            Return value
        End If

    End Function

    Public Shared Sub FillDataTable(sysArgs As ISystemArguments, table As DataTable, sqlQuery As String)
        ' With Nothing as the transaction the call takes the non-transactional branch below, where
        ' the Database opens and closes its own connection.
        FillDataTable(sysArgs, Nothing, table, sqlQuery)
    End Sub
    Public Shared Sub FillDataTable(sysArgs As ISystemArguments, transaction As DbTransaction, table As DataTable, sqlQuery As String)

        Dim ds As DataSet = New DataSet
        ' A DataTable can belong to only one DataSet, so Tables.Add throws if the table is already
        ' in one, including a table still attached from an earlier call here; once added, the
        ' loaded rows land in the caller's own table object.
        ds.Tables.Add(table)

        If transaction Is Nothing Then
            ' The single-element name array maps the query's first result set onto the caller's
            ' table by its TableName.
            sysArgs.Db.LoadDataSet(CommandType.Text, sqlQuery, ds, {table.TableName})
        Else
            ' With a transaction the query runs on the transaction's connection, so it sees
            ' changes not yet committed in that transaction.
            sysArgs.Db.LoadDataSet(transaction, CommandType.Text, sqlQuery, ds, {table.TableName})
        End If

    End Sub

    Public Shared Sub FillDataTable(sysArgs As ISystemArguments, table As DataTable, command As DbCommand)
        FillDataTable(sysArgs, Nothing, table, command)
    End Sub
    Public Shared Sub FillDataTable(sysArgs As ISystemArguments, transaction As DbTransaction, table As DataTable, command As DbCommand)

        Dim ds As DataSet = New DataSet
        ' Same ownership rule as the text form: the table must not already belong to a DataSet.
        ds.Tables.Add(table)

        ' The DbCommand overloads of LoadDataSet take the transaction last, whereas the text
        ' overloads above take it first.
        If Not transaction Is Nothing Then
            sysArgs.Db.LoadDataSet(command, ds, table.TableName, transaction)
        Else
            sysArgs.Db.LoadDataSet(command, ds, table.TableName)
        End If

    End Sub
    Public Shared Sub FillDataSet(sysArgs As ISystemArguments, ds As DataSet, transaction As DbTransaction, command As DbCommand, tableNames As String())
        ' Result sets are loaded in order into the tables named at the same positions in
        ' tableNames; the transaction is passed through as given, Nothing included.
        sysArgs.Db.LoadDataSet(command, ds, tableNames, transaction)
    End Sub

    Public Shared Sub FillDataSet(sysArgs As ISystemArguments,
                                  ds As DataSet,
                                  command As DbCommand,
                                  tableNames As String())
        ' Forwards with Nothing as the transaction to the overload above, which hands it straight
        ' to LoadDataSet.
        Data.FillDataSet(sysArgs, ds, Nothing, command, tableNames)
    End Sub

    Public Shared Sub FillDataSet(ByVal sysArgs As ISystemArguments,
                                  ByVal ds As DataSet,
                                  ByVal sqlQuery As String,
                                  ByVal tableNames As String())

        ' In the text forms the transaction comes before the DataSet, the reverse of the DbCommand
        ' forms above.
        Data.FillDataSet(sysArgs,
                         Nothing,
                         ds,
                         sqlQuery,
                         tableNames)
    End Sub

    Public Shared Sub FillDataSet(ByVal sysArgs As ISystemArguments,
                                 ByVal transaction As DbTransaction,
                                 ByVal ds As DataSet,
                                 ByVal sqlQuery As String,
                                 ByVal tableNames As String())

        ' tableNames maps onto the query's result sets in order, as in the command overload.
        If transaction Is Nothing Then
            sysArgs.Db.LoadDataSet(CommandType.Text, sqlQuery, ds, tableNames)
        Else
            sysArgs.Db.LoadDataSet(transaction, CommandType.Text, sqlQuery, ds, tableNames)
        End If

    End Sub

    ''' <summary>
    ''' Returns a new DataSet built by the Database from a text query, one table per result set; a
    ''' given transaction selects the overload that runs on its connection.
    ''' </summary>
    Public Shared Function ExecuteDataSet(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal sqlQuery As String) As DataSet

        Dim ds As DataSet

        If transaction Is Nothing Then
            ds = sysArgs.Db.ExecuteDataSet(CommandType.Text, sqlQuery)
        Else
            ds = sysArgs.Db.ExecuteDataSet(transaction, CommandType.Text, sqlQuery)
        End If

        Return ds

    End Function

    Public Shared Function ExecuteDataSet(sysArgs As ISystemArguments, dbCommand As DbCommand) As DataSet
        ' Resolves to the DbCommand overload below, since dbCommand is typed DbCommand, with no
        ' transaction.
        Return ExecuteDataSet(sysArgs, Nothing, dbCommand)
    End Function
    Public Shared Function ExecuteDataSet(sysArgs As ISystemArguments, transaction As DbTransaction, dbCommand As DbCommand) As DataSet

        Dim ds As DataSet

        If transaction Is Nothing Then
            ds = sysArgs.Db.ExecuteDataSet(dbCommand)
        Else
            ds = sysArgs.Db.ExecuteDataSet(dbCommand, transaction)
        End If

        Return ds

    End Function

    ''' <summary>
    ''' Same as the overload above but takes a Database directly, for callers that hold no
    ''' ISystemArguments.
    ''' </summary>
    Public Shared Function ExecuteDataSet(ByVal db As Database, ByVal transaction As DbTransaction, ByVal dbCommand As DbCommand) As DataSet

        Dim ds As DataSet

        If transaction Is Nothing Then
            ds = db.ExecuteDataSet(dbCommand)
        Else
            ds = db.ExecuteDataSet(dbCommand, transaction)
        End If

        Return ds

    End Function

    ''' <summary>
    ''' Runs the text query into a DataSet and returns only its first table.
    ''' </summary>
    Public Shared Function ExecuteDataTable(ByVal sysArgs As ISystemArguments,
                       ByVal transaction As DbTransaction,
                       ByVal sqlQuery As String) As DataTable

        Dim ds As DataSet
        Dim dt As DataTable

        If transaction Is Nothing Then
            ds = sysArgs.Db.ExecuteDataSet(CommandType.Text, sqlQuery)
        Else
            ds = sysArgs.Db.ExecuteDataSet(transaction, CommandType.Text, sqlQuery)
        End If

        ' Nothing, or a DataSet with no tables, gives Nothing rather than an empty table, so
        ' callers must test for Nothing; with several result sets every table after the first is
        ' discarded.
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            dt = Nothing
        Else
            dt = ds.Tables(0)
        End If

        Return dt

    End Function


    Public Shared Function ExecuteDataTable(ByVal sysArgs As ISystemArguments,
                           ByVal dbCommand As DbCommand) As DataTable

        ' Goes to the ISystemArguments, DbTransaction, DbCommand overload further down, with no
        ' transaction.
        Return ExecuteDataTable(sysArgs, Nothing, dbCommand)

    End Function
    ''' <summary>
    ''' Database-based twin of the DbCommand form, with the same first-table and Nothing rules.
    ''' </summary>
    Public Shared Function ExecuteDataTable(ByVal db As Database,
                                            ByVal transaction As DbTransaction,
                                            ByVal dbCommand As DbCommand) As DataTable

        Dim ds As DataSet
        Dim dt As DataTable

        If transaction Is Nothing Then
            ds = db.ExecuteDataSet(dbCommand)
        Else
            ds = db.ExecuteDataSet(dbCommand, transaction)
        End If

        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            dt = Nothing
        Else
            dt = ds.Tables(0)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Database-based twin of the text form, with the same first-table and Nothing rules.
    ''' </summary>
    Public Shared Function ExecuteDataTable(ByVal db As Database,
                                            ByVal transaction As DbTransaction,
                                            ByVal commandText As String) As DataTable

        Dim ds As DataSet
        Dim dt As DataTable

        If transaction Is Nothing Then
            ds = db.ExecuteDataSet(CommandType.Text, commandText)
        Else
            ds = db.ExecuteDataSet(transaction, CommandType.Text, commandText)
        End If

        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            dt = Nothing
        Else
            dt = ds.Tables(0)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Target of the two-argument DbCommand overload above; same first-table and Nothing rules.
    ''' </summary>
    Public Shared Function ExecuteDataTable(ByVal sysArgs As ISystemArguments,
                       ByVal transaction As DbTransaction,
                       ByVal dbCommand As DbCommand) As DataTable

        Dim ds As DataSet
        Dim dt As DataTable

        If transaction Is Nothing Then
            ds = sysArgs.Db.ExecuteDataSet(dbCommand)
        Else
            ds = sysArgs.Db.ExecuteDataSet(dbCommand,
                                               transaction)
        End If

        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            dt = Nothing
        Else
            dt = ds.Tables(0)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Returns an open reader that nothing here closes, so the caller must close or dispose it.
    ''' </summary>
    Public Shared Function ExecuteReader(sysArgs As ISystemArguments, transaction As DbTransaction, commandText As String) As DbDataReader
        Dim dr As DbDataReader
        If transaction Is Nothing Then
            dr = sysArgs.Db.ExecuteReader(CommandType.Text, commandText)
        Else
            dr = sysArgs.Db.ExecuteReader(transaction, CommandType.Text, commandText)
        End If
        Return dr
    End Function


    Public Shared Function ExecuteReader(sysArgs As ISystemArguments, dbCommand As DbCommand) As DbDataReader
        Return ExecuteReader(sysArgs, Nothing, dbCommand)
    End Function
    ''' <summary>
    ''' The no-transaction path does not go through the Database: it opens a fresh connection itself
    ''' and binds it to the command, replacing any connection already set on dbCommand.
    ''' </summary>
    Public Shared Function ExecuteReader(sysArgs As ISystemArguments, transaction As DbTransaction, dbCommand As DbCommand) As DbDataReader

        Dim dr As DbDataReader
        If transaction Is Nothing Then
            Dim conn As DbConnection = sysArgs.Db.CreateConnection
            conn.Open()
            dbCommand.Connection = conn
            Try
                ' CloseConnection ties the connection to the reader, so closing or disposing the
                ' returned reader is what closes this connection.
                dr = dbCommand.ExecuteReader(System.Data.CommandBehavior.CloseConnection)
            Catch
                ' If ExecuteReader fails, no reader owns the connection, so it is disposed here
                ' before the bare Throw rethrows the original exception.
                conn.Dispose()
                Throw
            End Try
        Else
            ' With a transaction the command runs on the transaction's connection, which belongs
            ' to whoever began the transaction.
            dr = sysArgs.Db.ExecuteReader(dbCommand, transaction)
        End If
        Return dr

    End Function

    ''' <summary>
    ''' Database-based text form; the returned reader is open and must be closed by the caller.
    ''' </summary>
    Public Shared Function ExecuteReader(db As Database, transaction As DbTransaction, commandText As String) As DbDataReader
        Dim dr As DbDataReader
        If transaction Is Nothing Then
            dr = db.ExecuteReader(CommandType.Text, commandText)
        Else
            dr = db.ExecuteReader(transaction, CommandType.Text, commandText)
        End If
        Return dr
    End Function


    ''' <summary>
    ''' Database-based command form; unlike the ISystemArguments one, both branches go through the
    ''' Database.
    ''' </summary>
    Public Shared Function ExecuteReader(ByVal db As Database,
                                         ByVal transaction As DbTransaction,
                                         ByVal dbCommand As DbCommand) As DbDataReader

        Dim dr As DbDataReader
        If transaction Is Nothing Then
            dr = db.ExecuteReader(dbCommand)
        Else
            dr = db.ExecuteReader(dbCommand, transaction)
        End If
        Return dr

    End Function

    ''' <summary>
    ''' The value is whatever ExecuteNonQuery reports, commonly the number of rows affected; it is
    ''' not an identity value from an insert, despite the variable name.
    ''' </summary>
    Public Shared Function ExecuteNonQuery(sysArgs As ISystemArguments, transaction As DbTransaction, commandText As String) As Integer
        Dim resultId As Integer
        If transaction Is Nothing Then
            resultId = sysArgs.Db.ExecuteNonQuery(CommandType.Text, commandText)
        Else
            resultId = sysArgs.Db.ExecuteNonQuery(transaction, CommandType.Text, commandText)
        End If
        Return resultId
    End Function


    ''' <summary>
    ''' Command form of the above; the command runs with whatever parameters the caller set on it.
    ''' </summary>
    Public Shared Function ExecuteNonQuery(ByVal sysArgs As ISystemArguments,
                                           ByVal transaction As DbTransaction,
                                           ByVal dbCommand As DbCommand) As Int32

        Dim resultId As Integer
        If transaction Is Nothing Then
            resultId = sysArgs.Db.ExecuteNonQuery(dbCommand)
        Else
            resultId = sysArgs.Db.ExecuteNonQuery(dbCommand,
                                                      transaction)
        End If
        Return resultId

    End Function
    ''' <summary>
    ''' Database-based twin of the command form, returning the same ExecuteNonQuery count.
    ''' </summary>
    Public Shared Function ExecuteNonQuery(ByVal db As Database,
                                           ByVal transaction As DbTransaction,
                                           ByVal dbCommand As DbCommand) As Int32

        Dim resultId As Integer
        If transaction Is Nothing Then
            resultId = db.ExecuteNonQuery(dbCommand)
        Else
            resultId = db.ExecuteNonQuery(dbCommand,
                                          transaction)
        End If
        Return resultId

    End Function

    ''' <summary>
    ''' Database-based twin of the text form, returning the same ExecuteNonQuery count.
    ''' </summary>
    Public Shared Function ExecuteNonQuery(ByVal db As Database,
                                           ByVal transaction As DbTransaction,
                                           ByVal commandText As String) As Int32

        Dim resultId As Integer

        If transaction Is Nothing Then
            resultId = db.ExecuteNonQuery(CommandType.Text, commandText)
        Else
            resultId = db.ExecuteNonQuery(transaction, CommandType.Text, commandText)
        End If
        Return resultId

    End Function

    ''' <summary>
    ''' Runs without a transaction; the call resolves to the String overload below because sqlQuery
    ''' is a String.
    ''' </summary>
    Public Shared Function ExecuteScalar(Of T)(sysArgs As ISystemArguments, sqlQuery As String, ifNull As T) As T
        Return ExecuteScalar(sysArgs, Nothing, sqlQuery, ifNull)
    End Function
    ''' <summary>
    ''' Executes the query, and returns the first column of the first row in
    ''' the result set returned by the query. All other columns and rows are ignored.
    ''' </summary>
    ''' <param name="sysArgs">My standard sysArgs</param>
    ''' <param name="sqlQuery">sql statment to run against database.</param>
    ''' <param name="ifNull">If the result is null, then this value is returned instead.</param>
    Public Shared Function ExecuteScalar(Of T)(sysArgs As ISystemArguments, transaction As DbTransaction, sqlQuery As String, ifNull As T) As T

        ' The raw first-column value passes through Nz, so an empty result, for which
        ' ExecuteScalar gives Nothing, and a database NULL both give ifNull. For example, a COUNT
        ' returning 5 with T as Integer gives 5, while a MAX over no rows gives ifNull.
        If transaction Is Nothing Then
            Return Nz(sysArgs.Db.ExecuteScalar(CommandType.Text, sqlQuery), ifNull)
        Else
            Return Nz(sysArgs.Db.ExecuteScalar(transaction, CommandType.Text, sqlQuery), ifNull)
        End If

    End Function

    Public Shared Function ExecuteScalar(Of T)(sysArgs As Database, dbTransaction As DbTransaction, command As DbCommand) As T
        ' Nothing as ifNull means a missing result returns T's default, for example 0 when T is
        ' Integer, so for value types a stored 0 and a NULL look the same.
        Return ExecuteScalar(Of T)(sysArgs, dbTransaction, command, Nothing)
    End Function

    ''' <summary>
    ''' Executes the query, and returns the first column of the first row in
    ''' the result set returned by the query. All other columns and rows are ignored.
    ''' </summary>
    ''' <param name="sysArgs">My standard sysArgs</param>
    ''' <param name="command">sql statment to run against database.</param>
    ''' <param name="ifNull">If the result is null, then this value is returned instead.</param>
    Public Shared Function ExecuteScalar(Of T)(sysArgs As ISystemArguments, command As DbCommand, ifNull As T) As T
        ' Resolves to the DbCommand overload with a transaction below, passing Nothing for it.
        Return ExecuteScalar(sysArgs, Nothing, command, ifNull)
    End Function


    ''' <summary>
    ''' Executes the query, and returns the first column of the first row in
    ''' the result set returned by the query. All other columns and rows are ignored.
    ''' </summary>
    ''' <param name="sysArgs">My standard sysArgs</param>
    ''' <param name="transaction">Can be null. If used, and the transaction does not include the db, you will not get results.</param>
    ''' <param name="command">sql statment to run against database.</param>
    ''' <param name="ifNull">If the result is null, then this value is returned instead.</param>
    Public Shared Function ExecuteScalar(Of T)(sysArgs As ISystemArguments, transaction As DbTransaction, command As DbCommand, ifNull As T) As T

        ' Same Nz mapping as the text form; the command keeps any parameters the caller added.
        If transaction Is Nothing Then
            Return Nz(sysArgs.Db.ExecuteScalar(command), ifNull)
        Else
            Return Nz(sysArgs.Db.ExecuteScalar(command, transaction), ifNull)
        End If

    End Function
    ''' <summary>
    ''' Runs without a transaction, on a connection the Database manages.
    ''' </summary>
    Public Shared Function ExecuteScalar(Of T)(db As Database, command As DbCommand, ifNull As T) As T

        Return Nz(db.ExecuteScalar(command), ifNull)

    End Function

    ''' <summary>
    ''' Database-based form that chooses the transactional call only when transaction is not
    ''' Nothing.
    ''' </summary>
    Public Shared Function ExecuteScalar(Of T)(db As Database, transaction As DbTransaction, command As DbCommand, ifNull As T) As T

        If transaction Is Nothing Then
            Return Nz(db.ExecuteScalar(command), ifNull)
        Else
            Return Nz(db.ExecuteScalar(command, transaction), ifNull)
        End If

    End Function

    Public Shared Function ExecuteScalar(Of T)(db As Database, commandText As String, ifNull As T) As T
        ' Resolves to the String overload below, not the DbCommand one, because commandText is a
        ' String.
        Return ExecuteScalar(db, Nothing, commandText, ifNull)
    End Function

    ''' <summary>
    ''' Executes the query, and returns the first column of the first row in
    ''' the result set returned by the query. All other columns and rows are ignored.
    ''' </summary>
    Public Shared Function ExecuteScalar(Of T)(db As Database, transaction As DbTransaction, commandText As String, ifNull As T) As T

        If transaction Is Nothing Then
            Return Nz(db.ExecuteScalar(CommandType.Text, commandText), ifNull)
        Else
            Return Nz(db.ExecuteScalar(transaction, CommandType.Text, commandText), ifNull)
        End If

    End Function

    ''' <summary>
    ''' Reads szSql with no transaction, going through the String overload and then the DbCommand
    ''' one.
    ''' </summary>
    Public Shared Function ExecuteSqlAsIntegerList(sysArgs As ISystemArguments, ByVal szSql As String) As List(Of Integer)


        Return ExecuteSqlAsIntegerList(sysArgs, Nothing, szSql)


    End Function

    Public Shared Function ExecuteSqlAsIntegerList(sysArgs As ISystemArguments,
                                                   command As DbCommand) As List(Of Integer)

        Return ExecuteSqlAsIntegerList(sysArgs, Nothing, command)

    End Function

    Public Shared Function ExecuteSqlAsIntegerList(sysArgs As ISystemArguments,
                                                   transaction As DbTransaction,
                                                   ByVal szSql As String) As List(Of Integer)

        ' GetSqlStringCommand builds a text command from szSql with no parameters, and the
        ' overload below reads it.
        Return ExecuteSqlAsIntegerList(sysArgs,
                                       transaction,
                                       sysArgs.Db.GetSqlStringCommand(szSql))

    End Function

    ''' <summary>
    ''' Executes a query and returns all of the integer values found in the first column returned as a list(of integer).
    ''' </summary>
    Public Shared Function ExecuteSqlAsIntegerList(sysArgs As ISystemArguments,
                                                   transaction As DbTransaction,
                                                   command As DbCommand) As List(Of Integer)

        ' Each row contributes its first column as a 32-bit integer, in reader order with
        ' duplicates kept; a query with no rows gives an empty list, not Nothing.
        Dim retList As List(Of Integer) = New List(Of Integer)
        Dim dr As IDataReader = Nothing
        Try
            If transaction Is Nothing Then
                dr = sysArgs.Db.ExecuteReader(command)
            Else
                dr = sysArgs.Db.ExecuteReader(command, transaction)
            End If

            While dr.Read
                ' GetInt32 does not convert, so a first column that is NULL or of another type,
                ' such as bigint or decimal, throws, and the Finally block still closes the
                ' reader.
                retList.Add(dr.GetInt32(0))
            End While

            ' Closing before Return means the Finally block finds IsClosed true and only disposes
            ' the reader.
            dr.Close()

            Return retList

        Finally
            ' Runs on success and on failure; dr is still Nothing if ExecuteReader itself threw,
            ' and this check covers that case.
            If dr IsNot Nothing Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr.Dispose()
                dr = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Uses where, orderBy and groupBy exactly as given instead of building where from filterArgs,
    ''' while the filter parameters of filterArgs are still attached to the command.
    ''' </summary>
    Public Shared Function CreateCommand(ByVal sysArgs As ISystemArguments,
                                         ByVal dbTrans As DbTransaction,
                                         ByVal filterArgs As IFilterArguments,
                                         ByVal selectCommand As String,
                                         ByVal where As String,
                                         ByVal orderBy As String,
                                         ByVal groupBy As String) As DbCommand


        Return CreateCommand(sysArgs.Db,
                             dbTrans,
                             filterArgs,
                             selectCommand,
                             where,
                             orderBy,
                             groupBy)

    End Function

    Public Shared Function CreateCommand(ByVal sysArgs As ISystemArguments,
                                         ByVal dbTrans As DbTransaction,
                                         ByVal filterArgs As IFilterArguments,
                                         ByVal selectCommand As String,
                                         ByVal orderBy As String) As DbCommand


        ' The where text is built from filterArgs, and the same filterArgs is passed on, so the
        ' clause text and the attached parameters come from one source.
        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Return CreateCommand(sysArgs.Db,
                             dbTrans,
                             filterArgs,
                             selectCommand,
                             where,
                             orderBy,
                             "")

    End Function

    ''' <summary>
    ''' Same as the overload above, but with no ORDER BY or GROUP BY text.
    ''' </summary>
    Public Shared Function CreateCommand(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal filterArgs As IFilterArguments, ByVal selectCommand As String) As DbCommand

        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Return CreateCommand(sysArgs.Db,
                             dbTrans,
                             filterArgs,
                             selectCommand,
                             where,
                             "",
                             "")

    End Function

    ''' <summary>
    ''' Attaches the parameters from filterArgs but adds no where, order or group text, so
    ''' selectCommand alone forms the SQL.
    ''' </summary>
    Public Shared Function CreateCommandIgnoreCreatingWhere(ByVal db As Database, ByVal dbTrans As DbTransaction, ByVal filterArgs As IFilterArguments, ByVal selectCommand As String) As DbCommand

        Return CreateCommand(db, dbTrans, filterArgs, selectCommand, String.Empty, String.Empty, String.Empty)

    End Function

    ''' <summary>
    ''' Database-based form that builds the where text from filterArgs.
    ''' </summary>
    Public Shared Function CreateCommand(ByVal db As Database,
                                         ByVal dbTrans As DbTransaction,
                                         ByVal filterArgs As IFilterArguments,
                                         ByVal selectCommand As String) As DbCommand

        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Return CreateCommand(db,
                             dbTrans,
                             filterArgs,
                             selectCommand,
                             where,
                             "",
                             "")

    End Function

    Public Shared Function CreateCommand(ByVal db As Database,
                                         ByVal dbTrans As DbTransaction,
                                         ByVal filterArgs As IFilterArguments,
                                         ByVal selectCommand As String,
                                         ByVal orderBy As String) As DbCommand

        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Return CreateCommand(db,
                             dbTrans,
                             filterArgs,
                             selectCommand,
                             where,
                             orderBy,
                             "")

    End Function

    ''' <summary>
    ''' Passes empty where, order and group text, so the parameters are attached but no clause is
    ''' built from them.
    ''' </summary>
    Public Shared Function CreateCommand(sysArgs As ISystemArguments, dbTrans As DbTransaction, filterParameters As List(Of IFilterParameter), selectCommand As String) As DbCommand
        Return CreateCommand(sysArgs, dbTrans, filterParameters, selectCommand, String.Empty, String.Empty, String.Empty)
    End Function
    Public Shared Function CreateCommand(sysArgs As ISystemArguments, dbTrans As DbTransaction, filterParameters As List(Of IFilterParameter), selectCommand As String, where As String, orderBy As String) As DbCommand
        Return CreateCommand(sysArgs, dbTrans, filterParameters, selectCommand, where, orderBy, String.Empty)
    End Function

    Public Shared Function CreateCommand(ByVal sysArgs As ISystemArguments,
                                  ByVal dbTrans As DbTransaction,
                                  ByVal filterParameters As List(Of IFilterParameter),
                                  ByVal selectCommand As String,
                                  ByVal where As String,
                                  ByVal orderBy As String,
                                  ByVal groupBy As String) As DbCommand

        ' Routes to the eight-argument builder with numbered parameters off; where is used as
        ' passed and is not built from filterParameters.
        If filterParameters Is Nothing Then
            Return Torvovia.Core.Data.CreateCommand(sysArgs.Db,
                                              dbTrans,
                                              Nothing,
                                              selectCommand,
                                              where,
                                              orderBy,
                                              groupBy,
                                              False)
        Else
            Return Torvovia.Core.Data.CreateCommand(sysArgs.Db,
                                              dbTrans,
                                              filterParameters,
                                              selectCommand,
                                              where,
                                              orderBy,
                                              groupBy,
                                              False)
        End If

    End Function

    Public Shared Function CreateCommand(ByVal db As Database,
                                         ByVal dbTrans As DbTransaction,
                                         ByVal filterArgs As IFilterArguments,
                                         ByVal selectCommand As String,
                                         ByVal where As String,
                                         ByVal orderBy As String,
                                         ByVal groupBy As String) As DbCommand

        ' A missing filterArgs means no parameters; otherwise its FilterParameters list supplies
        ' them, and the where text is used as passed, not rebuilt.
        If filterArgs Is Nothing Then

            Return Torvovia.Core.Data.CreateCommand(db,
                                                dbTrans,
                                                Nothing,
                                                selectCommand,
                                                where,
                                                orderBy,
                                                groupBy,
                                                False)
        Else

            Return Torvovia.Core.Data.CreateCommand(db,
                                                dbTrans,
                                                filterArgs.FilterParameters,
                                                selectCommand,
                                                where,
                                                orderBy,
                                                groupBy,
                                                False)

        End If

    End Function
    ''' <summary>
    ''' Private shorthand with no ORDER BY, going through the overload below that builds the where
    ''' text.
    ''' </summary>
    Private Shared Function CreateCommand(db As Database, dbTrans As DbTransaction, filterParameters As List(Of IFilterParameter), selectCommand As String) As DbCommand
        Return CreateCommand(db, dbTrans, filterParameters, selectCommand, "")
    End Function

    Private Shared Function CreateCommand(db As Database, dbTrans As DbTransaction, filterParameters As List(Of IFilterParameter), selectCommand As String, orderBy As String) As DbCommand

        ' The where text comes from the same list whose parameters are then attached, using the
        ' one-argument form of CreateWhereFromArrayList.
        Dim where As String = CreateWhereFromArrayList(filterParameters)

        Return CreateCommand(db,
                             dbTrans,
                             filterParameters,
                             selectCommand,
                             where,
                             orderBy,
                             "")

    End Function

    Public Shared Function CreateCommandWithNumberedParameters(db As Database,
                                                                dbTrans As DbTransaction,
                                                                ByVal filterParameters As List(Of IFilterParameter),
                                                                selectCommand As String,
                                                                orderBy As String) As DbCommand

        ' The numbered flag goes to both the where builder and the final builder, so the clause
        ' text and the attached parameters are produced in the same mode; AND is passed as the
        ' operator.
        Dim where As String = CreateWhereFromArrayList(filterParameters, "AND", True)

        Return CreateCommand(db,
                             dbTrans,
                             filterParameters,
                             selectCommand,
                             where,
                             orderBy,
                             "",
                             True)

    End Function

    ''' <summary>
    ''' Seven-argument private form that fixes numbered parameters off.
    ''' </summary>
    Private Shared Function CreateCommand(db As Database,
                                          dbTrans As DbTransaction,
                                          filterParameters As List(Of IFilterParameter),
                                          selectCommand As String,
                                          where As String,
                                          orderBy As String,
                                          groupBy As String) As DbCommand


        Return CreateCommand(db,
                             dbTrans,
                             filterParameters,
                             selectCommand,
                             where,
                             orderBy,
                             groupBy,
                             False)

    End Function
    ''' <summary>
    ''' Final builder reached by every filter-based overload; it turns the SQL pieces into a text
    ''' command and attaches the parameters.
    ''' </summary>
    Private Shared Function CreateCommand(db As Database,
                                          dbTrans As DbTransaction,
                                          filterParameters As List(Of IFilterParameter),
                                          selectCommand As String,
                                          where As String,
                                          orderBy As String,
                                          groupBy As String,
                                          useNumberedParameters As Boolean) As DbCommand

        ' The pieces are joined with one space each and nothing added. For example, "SELECT * FROM
        ' T", "WHERE A = @A", an empty groupBy and "ORDER BY A" give "SELECT * FROM T WHERE A = @A
        ' ORDER BY A", the double space coming from the empty groupBy. Any keyword must therefore
        ' already be in the piece that needs it.
        Dim cmd As DbCommand = db.GetSqlStringCommand(selectCommand & " " & where & " " & groupBy & " " & orderBy)

        ' Parameters are appended only for a non-empty list; Nothing and an empty list both leave
        ' the command without added parameters, and dbTrans is used only by the appender.
        If Not (filterParameters Is Nothing) AndAlso filterParameters.Count > 0 Then
            Data.AppendFilterParameters(db, dbTrans, cmd, filterParameters, useNumberedParameters)
        End If

        Return cmd

    End Function

    ''' <summary>
    ''' Wraps commandText as a text command; no filter parameters or clauses are added.
    ''' </summary>
    Public Shared Function CreateCommand(db As Database,
                                         dbTrans As DbTransaction,
                                         commandText As String) As DbCommand
        Return db.GetSqlStringCommand(commandText)
    End Function


    ''' <summary>
    ''' Defaults to no GROUP BY text.
    ''' </summary>
    Public Shared Function CreateCommandWithLogicalOperator(db As Database,
                                                            dbTrans As DbTransaction,
                                                            filterParameters As List(Of IFilterParameter),
                                                            selectCommand As String,
                                                            orderBy As String,
                                                            logicalOperator As String) As DbCommand

        Return CreateCommandWithLogicalOperator(db, dbTrans, filterParameters, selectCommand, orderBy, "", logicalOperator)

    End Function

    Public Shared Function CreateCommandWithLogicalOperator(db As Database,
                                                            dbTrans As DbTransaction,
                                                            filterParameters As List(Of IFilterParameter),
                                                            selectCommand As String,
                                                            orderBy As String,
                                                            groupByText As String,
                                                            logicalOperator As String) As DbCommand

        ' The caller's logicalOperator is handed to the where builder, and the parameters are
        ' attached in unnumbered mode through the seven-argument form.
        Dim where As String = CreateWhereFromArrayList(filterParameters, logicalOperator)

        Return CreateCommand(db,
                             dbTrans,
                             filterParameters,
                             selectCommand,
                             where,
                             orderBy,
                             groupByText)

    End Function

    Public Shared Function CreateCommandWithLogicalOperator(db As Database,
                                                            dbTrans As DbTransaction,
                                                            filterParameters As List(Of IFilterParameter),
                                                            selectCommand As String,
                                                            orderBy As String,
                                                            logicalOperator As String,
                                                            useNumberedParameters As Boolean) As DbCommand


        ' The same flag goes to the where builder and the final builder, as in
        ' CreateCommandWithNumberedParameters, but with a caller-chosen operator and no GROUP BY.
        Dim where As String = CreateWhereFromArrayList(filterParameters, logicalOperator, useNumberedParameters)

        Return CreateCommand(db,
                              dbTrans,
                              filterParameters,
                              selectCommand,
                              where,
                              orderBy,
                              "",
                              useNumberedParameters)

    End Function

    Public Shared Sub AppendFilterParameters(db As Database, dbTrans As DbTransaction, cmd As DbCommand, filterParameters As List(Of IFilterParameter))
        ' Defaults to unnumbered parameters, the mode every builder here uses except the numbered
        ' variants.
        AppendFilterParameters(db, dbTrans, cmd, filterParameters, False)
    End Sub



End Class
