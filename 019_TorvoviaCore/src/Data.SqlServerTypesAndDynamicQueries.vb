' Reads SQL Server query results into per-row objects in three shapes: dictionaries wrapped in
' DynamicDictionary, lazily streamed ExpandoObjects, or instances of a type generated at runtime
' from the first row. It can also build a runtime table type from a schema-only query, and it
' loads command results into a DataTable asynchronously. Each query method opens and disposes its
' own connection. Column names are read once from the reader and reused for every row. The async
' DataTable overloads all end in the one that takes a DbCommand, which attaches a new connection
' from sysArgs.Db.
Imports System.Data.Common
Imports Dapper.Contrib.Extensions
Imports Dapper.Contrib
Imports System.Data.SqlClient
Imports System.DirectoryServices.AccountManagement
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Management
Imports SendGrid
Imports SendGrid.Helpers.Mail
Imports System.Net.Mail
Imports System.Data.SqlTypes
Imports System.Dynamic
Imports Torvovia.Interfaces
Imports Newtonsoft.Json
Imports System.Reflection
Imports Torvovia.Core.Dynamics

Partial Public NotInheritable Class Data
    
    Partial Public Class SQLServerClient
        Public Enum SQLExceptionErrorCode
            ForeignKeyConstraintError = -2146232060
        End Enum
        Public Class TableInfo
            Public TableSchema As String
            Public TableName As String
            Public Sub New()

            End Sub
            ''' <summary>
            ''' Splits a schema-qualified name at its first dot and strips square brackets from both
            ''' parts. For example, "[dbo].[Orders]" gives schema "dbo" and table "Orders". For
            ''' "a.b.c", the table name keeps everything after the first dot, giving "b.c".
            ''' </summary>
            Public Sub New(fullTableName As String)
                Dim fullNameArray As String() = Split(fullTableName, ".")

                ' A name with no dot splits into one element, so an unqualified table name is
                ' rejected here.
                If fullNameArray.Length < 2 Then Throw New ArgumentException($"Unable To separate schema name And tablename from {fullTableName}.")

                TableSchema = fullNameArray(0).Replace("[", "").Replace("]", "")
                TableName = fullTableName.Substring(fullNameArray(0).Length + 1).Replace("[", "").Replace("]", "")
            End Sub
        End Class

        Private Class RestoreFileListNames
            Public PrimaryRestoreLogicalName As String
            Public LogRestoreLogicalName As String
        End Class

        Private Class OperatingSystemFileNameParameters
            Public PrimaryOperatingSystemFileName As String
            Public LogOperatingSystemFileName As String
        End Class

        Public Class DatabaseBackupArguments
            Public ConnectStringWithOutDatabaseName As String
            Public DatabaseName As String
            Public CommandTimeOut As Integer
            Public BackUpPath As String
        End Class

        Public Class DatabaseRestoreArguments
            Public ConnectStringWithOutDatabaseName As String
            Public DatabaseName As String
            Public CommandTimeOut As Integer
            Public RestorePath As String
            Public RestoreLogEnabled As Boolean
        End Class

        ''' <summary>
        '''  Returns a dictionary of column names => values for each row for the results of the query in proc 
        ''' </summary>
        Public Overloads Shared Function SelectDynamicDictionary(connectionString As String, commandText As String) As List(Of DynamicDictionary)
            Dim returnedList As New List(Of DynamicDictionary)
            Using conn As SqlConnection = New SqlConnection(connectionString)
                Dim cmd As New SqlCommand(commandText, conn)
                conn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' Names come from the reader's column metadata before any row is read, so a
                    ' result with no rows still reads its columns but adds nothing.
                    Dim columnNames As List(Of String) = Enumerable.Range(0, reader.FieldCount).Select(Function(n) reader.GetName(n)).ToList()
                    ' Enumerating the SqlDataReader yields the reader itself as an IDataRecord
                    ' positioned on each row in turn.
                    For Each record As IDataRecord In reader
                        Dim newRecord As New Dictionary(Of String, Object)
                        For Each col As String In columnNames
                            ' Lookup is by name. If two columns share a name, both writes use the
                            ' same key and the value of the first column with that name. Database
                            ' nulls are stored as DBNull.Value, not Nothing.
                            newRecord(col) = record(col)
                        Next
                        Dim dynamicObject As DynamicDictionary = New DynamicDictionary(newRecord)
                        returnedList.Add(dynamicObject)
                    Next
                End Using
            End Using
            Return returnedList
        End Function

        ''' <summary>
        '''  Returns a list of ExpandoObject(s) representing "dapper's" idea of dynamic
        ''' </summary>
        Public Shared Iterator Function SelectDynamic(connectionString As String, commandText As String) As IEnumerable(Of Object)
            ' Because this is an iterator, the connection is opened only when enumeration begins.
            ' It stays open until enumeration ends or the enumerator is disposed, so callers must
            ' finish or dispose the sequence.
            Using conn As SqlConnection = New SqlConnection(connectionString)
                Dim cmd As New SqlCommand(commandText, conn)
                conn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    Dim columnNames As List(Of String) = Enumerable.Range(0, reader.FieldCount).Select(Function(n) reader.GetName(n)).ToList()
                    For Each record As IDataRecord In reader
                        ' Casting the ExpandoObject to IDictionary lets members be added by
                        ' runtime column name, and they can then be read as properties through
                        ' late binding.
                        Dim expandoRecord As IDictionary(Of String, Object) = New ExpandoObject()
                        For Each col As String In columnNames
                            expandoRecord(col) = record(col)
                        Next
                        Yield expandoRecord
                    Next
                End Using
            End Using
        End Function

        ''' <summary>
        '''  Returns a dynamic list (each with properties based on command text) of reflected derived NotDynamic
        '''  Note: Need to find a way to return a list of a derived type instead of 'object'
        ''' </summary>
        Public Overloads Shared Function SelectNotDynamicDictionary(connectionString As String, commandText As String) As List(Of Object)
            Dim returnedList As New List(Of Object)
            Dim foundType As Boolean = False
            Dim dynamicType As Type
            Dim newNotDynamicObject As Object
            Using conn As SqlConnection = New SqlConnection(connectionString)
                Dim cmd As New SqlCommand(commandText, conn)
                conn.Open()
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    Dim columnNames As List(Of String) = Enumerable.Range(0, reader.FieldCount).Select(Function(n) reader.GetName(n)).ToList()
                    For Each record As IDataRecord In reader
                        ' The runtime type is built once, from the first row's names and values,
                        ' and reused for every later row. An empty result returns an empty list
                        ' without building a type.
                        If Not foundType Then
                            Dim newRecord As New Dictionary(Of String, Object)
                            For Each col As String In columnNames
                                newRecord(col) = record(col)
                            Next
                            dynamicType = DynamicFactory.GetDynamicType("MyDynamicType", newRecord)
                            Dim firstConstructor As ConstructorInfo = dynamicType.GetConstructors().First
                            foundType = True
                        End If

                        ' Creates the instance without running any constructor, so its fields hold
                        ' default values until the column values are written below.
                        newNotDynamicObject = Runtime.Serialization.FormatterServices.GetUninitializedObject(dynamicType)

                        ' CType throws InvalidCastException if the generated type cannot be
                        ' converted to NotDynamic.
                        Dim nd As NotDynamic = CType(newNotDynamicObject, NotDynamic)
                        For Each col As String In columnNames
                            ' Each column value is written by column name onto the new instance.
                            newNotDynamicObject.SetPropertyValue(col, record(col))
                        Next
                        returnedList.Add(newNotDynamicObject)
                    Next
                End Using
            End Using
            Return returnedList
        End Function

        Public Shared Function GetDynamicLinqTable(connectionString As String, fullTableName As String) As Object
            ' Delegates with an empty exclusion list.
            Dim excludeFieldNames As New List(Of String)
            Return GetDynamicLinqTable(connectionString, fullTableName, excludeFieldNames)
        End Function

        Public Shared Function GetDynamicLinqTable(connectionString As String, fullTableName As String, excludeFieldNames As List(Of String)) As Object
            Dim dynamicLinqTable As Object = Nothing
            Using conn As SqlConnection = New SqlConnection(connectionString)
                ' With FMTONLY on, the server returns only the result's column metadata and no
                ' rows. The Fill below therefore yields a DataTable with columns and zero rows.
                Dim cmd As New SqlCommand($"SET FMTONLY ON;SELECT * FROM {fullTableName};SET FMTONLY OFF;", conn)
                conn.Open()
                Dim tempDataTable As New DataTable
                Dim tempSqlDataAdapter As New SqlDataAdapter
                tempSqlDataAdapter.SelectCommand = cmd
                tempSqlDataAdapter.Fill(tempDataTable)
                ' Activator.CreateInstance needs a public parameterless constructor on the
                ' generated type.
                dynamicLinqTable = Activator.CreateInstance(DynamicFactory.GetDynamicType("MyDynamicType", tempDataTable, fullTableName, excludeFieldNames))
            End Using
            Return dynamicLinqTable
        End Function

        Public Shared Function GetDynamicLinqTable(sysArgs As ISystemArguments, fullTableName As String) As Object
            Dim excludeFieldNames As New List(Of String)
            Return GetDynamicLinqTable(sysArgs, fullTableName, excludeFieldNames)
        End Function
        Public Shared Function GetDynamicLinqTable(sysArgs As ISystemArguments, fullTableName As String, excludeFieldNames As List(Of String)) As Object
            ' Passes the connection string from sysArgs.Db, rather than a filled DataTable, to
            ' DynamicFactory.GetDynamicType.
            Return Activator.CreateInstance(DynamicFactory.GetDynamicType("MyDynamicType", sysArgs.Db.ConnectionString, fullTableName, excludeFieldNames))
        End Function

    End Class

    ''' <summary>
    '''  Transaction Async is not supported.
    '''  Add a non-transaction qualified version if you must or convert SysArgs into Transaction sysargs
    ''' </summary>
    Public Shared Async Function ExecuteDataTableAsync(sysArgs As ISystemArguments, transaction As DbTransaction, sqlQuery As String) As Task(Of DataTable)
        ' Builds a text command through sysArgs.Db and hands it to the DbCommand overload.
        Using connection As DbConnection = sysArgs.Db.CreateConnection()
            Await connection.OpenAsync().ConfigureAwait(False)
            Using cmd As DbCommand = sysArgs.Db.GetSqlStringCommand(sqlQuery)
                ' Return inside Using awaits the result first, so the command and connection are
                ' disposed only after the table is loaded.
                Return Await ExecuteDataTableAsync(sysArgs, transaction, cmd).ConfigureAwait(False)
            End Using
        End Using
    End Function

    ''' <summary>
    '''  Primary use is to retreive a dataset
    ''' </summary>
    Public Shared Async Function ExecuteDataTableAsync(sysArgs As ISystemArguments, cmd As DbCommand) As Task(Of DataTable)
        ' Passing Nothing means no transaction is attached to the command.
        Return Await ExecuteDataTableAsync(sysArgs, Nothing, cmd).ConfigureAwait(False)
    End Function

    Public Shared Async Function ExecuteDataTableAsync(sysArgs As ISystemArguments, transaction As DbTransaction, cmd As DbCommand) As Task(Of DataTable)
        Using connection As DbConnection = sysArgs.Db.CreateConnection()
            Await connection.OpenAsync().ConfigureAwait(False)
            ' Any connection already on the command is replaced by this newly opened one.
            cmd.Connection = connection
            ' The transaction is assigned only when one is supplied; otherwise whatever
            ' cmd.Transaction already holds is left unchanged.
            If transaction IsNot Nothing Then cmd.Transaction = transaction
            Using reader = Await cmd.ExecuteReaderAsync().ConfigureAwait(False)
                Dim t = New DataTable()
                ' DataTable.Load reads every remaining row into memory before the reader is
                ' closed. ConfigureAwait(False) lets each continuation resume off the captured
                ' synchronization context.
                t.Load(reader)
                reader.Close()
                Return t
            End Using
        End Using
    End Function

End Class
