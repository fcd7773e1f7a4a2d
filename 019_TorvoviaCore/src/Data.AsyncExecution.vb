' Runs ADO.NET commands asynchronously, joining a caller's transaction when one is passed. With a
' transaction, each method borrows the transaction's connection and leaves it open. Without one,
' it opens its own connection. The reader method hands that connection's lifetime to the returned
' reader, while the non-query and scalar methods dispose it once the command finishes.
Imports System.Data.Common
Imports System.Linq.Expressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

Partial Public NotInheritable Class Data

    Public Shared Async Function ExecuteReaderAsync(ByVal sysArgs As ISystemArguments, ByVal dbCommand As DbCommand) As Task(Of DbDataReader)
        ' Passing Nothing as the transaction makes the reader own a fresh connection, so the
        ' caller must dispose the reader.
        Return Await ExecuteReaderAsync(sysArgs, Nothing, dbCommand)
    End Function

    ''' <summary>
    ''' Mimic the EnterpriseLibrary ExecuteReader but async
    ''' eg, resultsetReader = database.ExecuteReader( dbCommand )
    ''' </summary>
    Public Shared Async Function ExecuteReaderAsync(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal dbCommand As DbCommand) As Task(Of DbDataReader)
        Dim dataReader As DbDataReader

        If transaction Is Nothing Then
            dbCommand.Connection = sysArgs.Db.CreateConnection()
            dbCommand.Connection.Open()
        Else
            dbCommand.Connection = transaction.Connection
            dbCommand.Transaction = transaction
        End If
        ' Without a transaction, CloseConnection ties the connection's lifetime to the returned
        ' reader, so the caller must close or dispose the reader to release the connection.
        Dim behavior As CommandBehavior = If(transaction Is Nothing, CommandBehavior.CloseConnection, CommandBehavior.Default)
        Try
            dataReader = Await dbCommand.ExecuteReaderAsync(behavior)
        Catch
            ' On failure no reader exists to close the connection, so a connection opened here is
            ' disposed before rethrowing, while a transaction's connection is left open.
            If transaction Is Nothing Then dbCommand.Connection.Dispose()
            Throw
        End Try

        Return dataReader
    End Function


    ''' <summary>
    ''' Mimic the EnterpriseLibrary doesn't have async so we create one (with a transaction)
    ''' </summary>
    Public Shared Async Function ExecuteNonQueryAsync(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal dbCommand As DbCommand) As Task(Of Integer)
        Dim result As Integer

        If transaction IsNot Nothing Then
            dbCommand.Connection = transaction.Connection
            dbCommand.Transaction = transaction
            ' Returns early so the Using block below never disposes the transaction's connection,
            ' which later commands in the same transaction still need.
            Return Await dbCommand.ExecuteNonQueryAsync()
        End If

        Using connection = sysArgs.Db.CreateConnection()
            Await connection.OpenAsync()
            dbCommand.Connection = connection
            dbCommand.Transaction = transaction
            result = Await dbCommand.ExecuteNonQueryAsync()
        End Using

        Return result
    End Function

    Public Shared Async Function ExecuteScalarAsync(Of T)(ByVal sysArgs As Database, ByVal dbTransaction As DbTransaction, ByVal command As DbCommand, ByVal ifNull As T) As Task(Of T)
        Dim result As Object = Nothing

        If dbTransaction IsNot Nothing Then
            command.Connection = dbTransaction.Connection
            command.Transaction = dbTransaction
            result = Await command.ExecuteScalarAsync().ConfigureAwait(False)
            ' ExecuteScalar yields Nothing when no row comes back and DBNull for a null column,
            ' and either value is passed to Nz together with ifNull.
            Return Nz(result, ifNull)
        End If

        Using connection = sysArgs.CreateConnection()
            Await connection.OpenAsync().ConfigureAwait(False)
            command.Connection = connection
            command.Transaction = dbTransaction

            ' Awaited inside the Using so the connection stays open until the scalar has been
            ' read.
            result = Await command.ExecuteScalarAsync().ConfigureAwait(False)
        End Using

        Return Nz(result, ifNull)
    End Function


    ''' <summary>
    ''' The members take the default values No = 0, Yes = 1 and Any = 2.
    ''' </summary>
    Public Enum YesNoAnyState
        No
        Yes
        Any
    End Enum

End Class
