' Reads rows from the database view vw_InwardsReceiptPacksForPallet, which has three integer
' columns linking a pack, a pallet and an inwards receipt. A caller fills a FilterArguments
' instance, whose setters record conditions keyed by the FieldNames constants, and passes it to
' ListAsDataTable. That method turns the conditions into a WHERE clause and runs the select
' through the shared Data methods, using the system arguments and transaction given to the
' constructor. ListAsDataTableColumnIndex gives each column's position in the returned table,
' matching the order of the select list.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Core.FileIO
Imports Torvovia.Interfaces

#Region " "

<DataContract()>
Public Class vw_InwardsReceiptPacksForPallet

	''' <summary>
	''' Both fields are set only by the constructor, and every query from this instance uses them,
	''' so all reads go through the caller's transaction.
	''' </summary>
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As DbTransaction

	Public Const TABLE_NAME As String = "vw_InwardsReceiptPacksForPallet"

#Region "Accesors"

	''' <summary>
	''' Only the three view columns are mapped, and any other member name throws
	''' NotSupportedException, so a column added to the view needs a new Case here as well.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "PackId"
				Return FieldNames.PackId
			Case "PalletId"
				Return FieldNames.PalletId
			Case "InwardsReceiptId"
				Return FieldNames.InwardsReceiptId

			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Class FilterArguments
		Inherits BaseFilterArguments

		<System.ComponentModel.DisplayName("False")>
		<RadPropertyKey(TABLE_NAME, "PackId")>
		Public Property [PackId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Writes to the same PackId column as the single-value setter, but under the extra
		''' "PackIds" names so that a list of ids becomes one condition. Being write-only, it cannot
		''' read the list back.
		''' </summary>
		Public WriteOnly Property [PackIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "PalletId")>
		Public Property [PalletId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property [PalletIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "InwardsReceiptId")>
		Public Property [InwardsReceiptId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property [InwardsReceiptIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
			End Set
		End Property

	End Class

	Public Class FieldNames
		Public Const PackId As String = "PackId"
		Public Const PalletId As String = "PalletId"
		Public Const InwardsReceiptId As String = "InwardsReceiptId"
		''' <summary>
		''' Lists the same three columns as ListAsDataTable but without the table qualifier.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " & " PackId, PalletId, InwardsReceiptId FROM dbo.vw_InwardsReceiptPacksForPallet"

		Public Shared Function ToArray() As String()
			' The order here matches ListAsDataTableColumnIndex and the select list.
			Return {PackId, PalletId, InwardsReceiptId}
		End Function
	End Class

	''' <summary>
	''' For example, row(ListAsDataTableColumnIndex.PalletId) reads column 1 of a row from
	''' ListAsDataTable.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		[PackId] = 0
		[PalletId] = 1
		[InwardsReceiptId] = 2
	End Enum

#End Region

#Region "Data Methods"

	Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
		' groupBy and orderBy stay empty, so the query has no ORDER BY clause and row order is
		' left to the database.
		Dim orderBy As String = String.Empty
		Dim groupBy As String = String.Empty
		Dim where As String

		Const selectList As String = "SELECT " &
			" dbo.vw_InwardsReceiptPacksForPallet.PackId, dbo.vw_InwardsReceiptPacksForPallet.PalletId, dbo.vw_InwardsReceiptPacksForPallet.InwardsReceiptId" &
			" FROM dbo.vw_InwardsReceiptPacksForPallet"

		' This runs before the Try, so an exception here reaches the caller with its own type.
		where = Data.CreateWhereFromArrayList(filterArgs)
		Try
			Using com As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectList, where, groupBy, orderBy)
				Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, com)
			End Using
		Catch ex As Exception
			' Rethrowing keeps only the message. The original exception type, stack trace and
			' inner exception do not reach the caller.
			Throw New Exception(ex.Message)
		End Try

	End Function

#End Region

#Region "Constructors & Destructors"

	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region

End Class

#End Region
