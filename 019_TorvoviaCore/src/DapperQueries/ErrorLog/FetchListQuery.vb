' Reads error log entries into Model rows through the base query's Dapper helper, left-joining
' each entry to its application user. Execute builds the SELECT text and widens its column list to
' include the stack trace. It then passes any filter text from the optional arguments to
' ExecuteToArray, with no grouping or sorting.
Imports Torvovia.Interfaces
Imports System.Data.Common


Namespace DapperQueries.ErrorLog


    Public Class FetchListQuery
        Inherits BaseQuery

        Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
            MyBase.New(sysArgs, dbTrans)
        End Sub

        Public Function Execute(Optional fargs As IDapperFilterArguments = Nothing) As IEnumerable(Of Model)

            Dim sql As String = "SELECT [Core].[ErrorLog].ErrorLogId AS [Id], [Core].[ErrorLog].ErrorTime, [AppUser].AppUserId, [AppUser].AppUserName AS [AppUserName], [Core].[ErrorLog].UserName AS [UserName], [Core].[ErrorLog].MachineName AS [MachineName], [Core].[ErrorLog].ApplicationVersion AS [ApplicationVersion], [Core].[ErrorLog].ExceptionType AS [ExceptionType], [Core].[ErrorLog].ErrorMessage AS [ErrorMessage], [Core].[ErrorLog].Submitted AS [Submitted], [Core].[ErrorLog].ConcurTimeStamp AS [ConcurTimeStamp] FROM [Core].[ErrorLog]  LEFT OUTER JOIN Core.[AppUser] ON [Core].[ErrorLog].[AppUserId] = Core.[AppUser].[AppUserId]"
            ' The replace works only while the SELECT text holds this exact ErrorMessage fragment.
            ' It inserts StackTraceText aliased as StackTrace, which is the column that fills
            ' Model.StackTrace.
            sql = sql.Replace(", [Core].[ErrorLog].ErrorMessage AS [ErrorMessage]", ", [Core].[ErrorLog].ErrorMessage AS [ErrorMessage], [Core].[ErrorLog].StackTraceText AS [StackTrace] ")

            ' When no arguments are given, the filter is empty and every row is returned.
            ' Otherwise the filter text comes from the arguments' ToString output.
            Dim filter As String = If(fargs Is Nothing, String.Empty, fargs.ToString())
            Dim groupby As String = String.Empty
            Dim sort As String = String.Empty

            Return Dap.ExecuteToArray(Of Model)(sql, fargs, filter, groupby, sort)

        End Function

        Public Class Model
            Inherits BaseQueryModel

            Public Property Id As Integer
            Public Property ErrorTime As Date
            Public Property AppUserId As Integer
            Public Property AppUserName As String
            Public Property UserName As String
            Public Property MachineName As String
            Public Property ApplicationVersion As String
            Public Property ExceptionType As String
            Public Property ErrorMessage As String
            Public Property StackTrace As String
            Public Property Submitted As String
            Public Property ConcurTimeStamp As Byte()

            Public Sub New()
            End Sub
        End Class

    End Class


End Namespace
