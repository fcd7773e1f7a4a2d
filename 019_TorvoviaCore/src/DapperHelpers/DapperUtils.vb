' Wraps Dapper and Dapper.Contrib calls so callers can read and write mapped rows on a fresh
' connection per call or inside one shared transaction. Most methods ask GetConnection for a
' connection. With DbTrans set, they reuse the transaction's connection and leave it open;
' otherwise they close the new connection in Finally. The filtered query methods append WHERE,
' group and order text to the query, and the list methods may add a TOP limit from the filter
' arguments.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Threading.Tasks
Imports Dapper
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces

Namespace DapperHelpers
Public Class DapperUtils

    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' This is public so callers can set or clear a transaction after construction. Each method
    ''' reads it at call time to pick the connection and to decide whether to close it.
    ''' </summary>
    Public DbTrans As DbTransaction
     
       
    ''' <summary>
    ''' Passed as the command timeout to every call; it stays 0 unless a caller sets it.
    ''' </summary>
    Public Property DefaultCommandTimeout As Integer

    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal dbTrans As DbTransaction = Nothing)
        Me._sysArgs = sysArgs
        Me.DbTrans = dbTrans
    End Sub

    ''' <summary>
    ''' Looks up one row by key through Dapper.Contrib, which returns Nothing when no row matches.
    ''' </summary>
    Public Function [Get](Of T As Class)(ByVal id As Object) As T
        Dim cnn = GetConnection()
        Try
            Return Dapper.Contrib.Extensions.SqlMapperExtensions.Get(Of T)(cnn, id, Me.DbTrans, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function

   
    Public Function Update(Of T As Class)(ByVal item As T) As Boolean
        Dim cnn = GetConnection()
        Try
            Return Dapper.Contrib.Extensions.SqlMapperExtensions.Update(Of T)(cnn, item, Me.DbTrans, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Dapper.Contrib returns the new row's identity value, and any nonzero value is reported as
    ''' True.
    ''' </summary>
    Public Function Insert(Of T As Class)(ByVal item As T) As Boolean
        Dim cnn = GetConnection()
        Try
            Return Dapper.Contrib.Extensions.SqlMapperExtensions.Insert(Of T)(cnn, item, Me.DbTrans, Me.DefaultCommandTimeout) <> 0
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Passes the whole sequence as one Insert. Dapper.Contrib treats an enumerable as many rows
    ''' and returns how many were inserted.
    ''' </summary>
    Public Function InsertList(Of T As Class)(ByVal item As IEnumerable(Of T)) As Long
        Dim cnn = GetConnection()
        Try
            Return Dapper.Contrib.Extensions.SqlMapperExtensions.Insert(Of IEnumerable(Of T))(cnn, item, Me.DbTrans, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function

    Public Function Delete(Of T As Class)(ByVal item As T) As Boolean
        Dim cnn = GetConnection()
        Try
            Return Dapper.Contrib.Extensions.SqlMapperExtensions.Delete(Of T)(cnn, item, Me.DbTrans, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function
   
    ''' <summary>
    ''' Runs the query as given, without parameters. Unlike the filtered overload, it always creates
    ''' a new connection and disposes it on exit.
    ''' </summary>
    Public Function ExecuteFirstOrDefault(Of T)(ByVal query As String) As T
        Using cnn = Me._sysArgs.Db.CreateConnection()
            Return Dapper.SqlMapper.QueryFirstOrDefault(Of T)(cnn, query, Nothing, Me.DbTrans, Me.DefaultCommandTimeout)
        End Using
    End Function

    ''' <summary>
    ''' Builds the SQL as query, WHERE text, group text and order text joined by single spaces, with
    ''' parameters from args. A specifiedWhereText, even an empty one, replaces args.AsWhereText().
    ''' When both are Nothing, the WHERE part is empty.
    ''' </summary>
    Public Function ExecuteFirstOrDefault(Of T)(ByVal query As String, ByVal args As IDapperFilterArguments, Optional ByVal specifiedWhereText As String = Nothing, Optional ByVal groupText As String = "", Optional ByVal orderText As String = "") As T
        Dim cnn = GetConnection()
        Try
            Dim whereText As String = String.Empty
            If specifiedWhereText Is Nothing Then
                whereText = If(args Is Nothing, Nothing, args.AsWhereText())
            Else
                whereText = specifiedWhereText
            End If
            query = query & " " & whereText & " " & groupText & " " & orderText
            Return Dapper.SqlMapper.QueryFirstOrDefault(Of T)(cnn, query, If(args Is Nothing, Nothing, args.BuildParameters()), Me.DbTrans, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs a buffered query on a connection created and disposed here, so the rows are fully read
    ''' before the connection goes away.
    ''' </summary>
    Public Function ExecuteToArray(Of T)(ByVal query As String) As IEnumerable(Of T)
        Using cnn = Me._sysArgs.Db.CreateConnection()
            Return Dapper.SqlMapper.Query(Of T)(cnn, query, Nothing, Me.DbTrans, True, Me.DefaultCommandTimeout)
        End Using

    End Function

    ''' <summary>
    ''' Assembles the query the same way as the filtered ExecuteFirstOrDefault, plus an optional row
    ''' limit from args.MaxRecordCount.
    ''' </summary>
    Public Function ExecuteToArray(Of T)(ByVal query As String, ByVal args As IDapperFilterArguments, Optional ByVal specifiedWhereText As String = Nothing, Optional ByVal groupText As String = "", Optional ByVal orderText As String = "") As IEnumerable(Of T)
        Dim cnn = GetConnection()
        Try

            ' args may be Nothing, in which case no TOP clause is added.
            If args IsNot Nothing AndAlso args.MaxRecordCount > 0 Then
                query = query.Trim()
                If (query.ToLower().StartsWith("select")) Then
                    ' Example: with MaxRecordCount 50, select Id from T becomes SELECT TOP(50)  Id
                    ' from T. Substring(6) drops the six-letter keyword and keeps the space after
                    ' it.
                    query = String.Format(" SELECT TOP({0}) {1}", args.MaxRecordCount, query.Substring(6))
                End If


            End If
            Dim whereText As String = String.Empty
            If specifiedWhereText Is Nothing Then
                whereText = If(args Is Nothing, Nothing, args.AsWhereText())
            Else
                whereText = specifiedWhereText
            End If
            query = query & " " & whereText & " " & groupText & " " & orderText
            ' The query is buffered, so all rows are read before Finally closes a connection that
            ' has no transaction.
            Return Dapper.SqlMapper.Query(Of T)(cnn, query, If(args Is Nothing, Nothing, args.BuildParameters()), Me.DbTrans, True, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
       
    End Function

    ''' <summary>
    ''' With DbTrans set, returns the transaction's connection, so commands join that transaction
    ''' and its owner keeps the connection open. Otherwise returns a new connection from the
    ''' factory, which the calling method must close.
    ''' </summary>
    Public Function GetConnection() As DbConnection
        If Me.DbTrans IsNot Nothing Then
            Return Me.DbTrans.Connection
        Else
            Return Me._sysArgs.Db.CreateConnection()
        End If
    End Function

    ''' <summary>
    ''' Async form of the filtered ExecuteFirstOrDefault; Finally runs only after the awaited query
    ''' finishes.
    ''' </summary>
    Public Async Function ExecuteFirstOrDefaultAsync(Of T)(ByVal query As String, ByVal args As IDapperFilterArguments, Optional ByVal specifiedWhereText As String = Nothing, Optional ByVal groupText As String = "", Optional ByVal orderText As String = "") As Task(Of T)
        Dim cnn = GetConnection()
        Try
            Dim whereText As String = String.Empty
            If specifiedWhereText Is Nothing Then

                whereText = If(args Is Nothing, Nothing, args.AsWhereText())
            Else
                whereText = specifiedWhereText
            End If
            query = query & " " & whereText & " " & groupText & " " & orderText
            Return Await Dapper.SqlMapper.QueryFirstOrDefaultAsync(Of T)(cnn, query, If(args Is Nothing, Nothing, args.BuildParameters()), Me.DbTrans, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Async form of the filtered ExecuteToArray, with the same WHERE, group and order assembly.
    ''' </summary>
    Public Async Function ExecuteToArrayAsync(Of T)(ByVal query As String, ByVal args As IDapperFilterArguments, Optional ByVal specifiedWhereText As String = Nothing, Optional ByVal groupText As String = "", Optional ByVal orderText As String = "") As Task(Of IEnumerable(Of T))
        Dim cnn = GetConnection()
        Try

            If args IsNot Nothing AndAlso args.MaxRecordCount > 0 Then
                query = query.Trim()
                ' Unlike the sync version, only "SELECT" followed by a space, in any case, gets the
                ' TOP clause. args may be Nothing here too.
                If (query.ToUpper().StartsWith("SELECT ")) Then
                    query = String.Format(" SELECT TOP({0}) {1}", args.MaxRecordCount, query.Substring(6))
                End If


            End If
            Dim whereText As String = String.Empty
            If specifiedWhereText Is Nothing Then
                whereText = If(args Is Nothing, Nothing, args.AsWhereText())
            Else
                whereText = specifiedWhereText
            End If
            query = query & " " & whereText & " " & groupText & " " & orderText
            ' QueryAsync buffers by default, so the rows are read before Finally closes the
            ' connection.
            Return Await Dapper.SqlMapper.QueryAsync(Of T)(cnn, query, If(args Is Nothing, Nothing, args.BuildParameters()), Me.DbTrans, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTrans Is Nothing Then
                cnn.Close()
            End If
        End Try
    End Function
End Class
End Namespace
