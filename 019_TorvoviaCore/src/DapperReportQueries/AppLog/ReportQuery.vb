Imports System.ComponentModel
Imports System.Data.Common
Imports Dapper
Imports Torvovia.Core.DapperQueries
Imports Torvovia.Interfaces

Namespace DapperReportQueries.AppLog

	''' <summary>
	''' Report over the application log view, joined to the user table for the user name. The inner
	''' join leaves out log rows whose AppUserId has no matching AppUser row.
	''' </summary>
	Public Class ReportQuery
		Inherits BaseQuery

		''' <summary>
		''' One row of the report. Properties are filled by column name, so each select column or
		''' alias must match a property name here.
		''' </summary>
		Public Class Model
			Inherits BaseQueryModel

			''' <summary>
			''' View Column: CreatedDateTime
			''' </summary>
			''' <returns></returns>
			<ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:G}")>
			<DisplayName("Created Date Time")>
			Public Property CreatedDateTime As DateTime

			''' <summary>
			''' View Column: AppLogType
			''' </summary>
			''' <returns></returns>
			<DisplayName("App Log Type")>
			Public Property AppLogType As String

			''' <summary>
			''' View Column: AppLogKey
			''' </summary>
			''' <returns></returns>
			<DisplayName("App Log Key")>
			Public Property AppLogKey As String

			''' <summary>
			''' View Column: AppUserId
			''' </summary>
			''' <returns></returns>
			<DisplayName("App User")>
			Public Property AppUserId As Integer

			''' <summary>
			''' Lookup Table / Column: [Core].[AppUser].[AppUserName]
			''' </summary>
			''' <returns></returns>
			<DisplayName("App User Name")>
			Public Property AppUserName As String

			''' <summary>
			''' View Column: AppUserName
			''' </summary>
			''' <returns></returns>
			<DisplayName("App User Name")>
			Public Property AppUserName1 As String

			''' <summary>
			''' View Column: ExecutionTimeSeconds
			''' </summary>
			''' <returns></returns>
			<DisplayName("Execution Time Seconds")>
			Public Property ExecutionTimeSeconds As Decimal

			''' <summary>
			''' View Column: IsFlagged
			''' </summary>
			''' <returns></returns>
			<DisplayName("Is Flagged")>
			Public Property IsFlagged As Boolean

			''' <summary>
			''' View Column: AppLogMessage
			''' </summary>
			''' <returns></returns>
			<DisplayName("App Log Message")>
			Public Property AppLogMessage As String

		End Class

		Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
			MyBase.New(sysArgs, dbTrans)
		End Sub

		''' <summary>
		''' The where text comes from the filter arguments. The other two query parts are always
		''' passed empty here.
		''' </summary>
		Public Function Execute(fargs As IDapperFilterArguments) As BindingList(Of Model)
			Dim qb As String =
			"SELECT
Core.vw_AppLog.[CreatedDateTime],
Core.vw_AppLog.[AppLogType],
Core.vw_AppLog.[AppLogKey],
Core.vw_AppLog.[AppUserId],
[Core].[AppUser].[AppUserName],
Core.vw_AppLog.[AppUserName] AS AppUserName1,
Core.vw_AppLog.[ExecutionTimeSeconds],
Core.vw_AppLog.[IsFlagged],
Core.vw_AppLog.[AppLogMessage]
FROM
Core.vw_AppLog 
INNER JOIN [Core].[AppUser] ON [Core].[AppUser].AppUserId = Core.vw_AppLog.AppUserId 
"

			Dim whereText As String = fargs.AsWhereText
			Dim orderByText = String.Empty
			Dim groupByText = String.Empty

			Dim list = Dap.ExecuteToArray(Of Model)(qb, fargs, whereText, groupByText, orderByText)
			Return New BindingList(Of Model)(list.AsList)

		End Function

	End Class

End Namespace
