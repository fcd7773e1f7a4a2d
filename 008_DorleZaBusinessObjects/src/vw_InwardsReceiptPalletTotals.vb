' Reads per-receipt totals from the database view vw_InwardsReceiptPalletTotals, which has an
' InwardsReceiptId column and three count columns. A FilterArguments instance records conditions
' keyed by FieldNames, and ListAsDataTable builds a WHERE clause from them and runs the select
' through the shared Data methods, inside the transaction supplied to the constructor. Three of
' the four column names contain spaces. For this reason the FieldNames constants differ from the
' property names, and the SQL wraps those columns in square brackets.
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
Public Class vw_InwardsReceiptPalletTotals

	Private mSysArgs As ISystemArguments
	Private mdbTransaction As DbTransaction

	Public Const TABLE_NAME As String = "vw_InwardsReceiptPalletTotals"

#Region "Accesors"

	''' <summary>
	''' Maps each property name to its actual column, for example "TotalBins" to "Total Bins". Any
	''' name not listed throws NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "InwardsReceiptId"
				Return FieldNames.InwardsReceiptId
			Case "TotalBins"
				Return FieldNames.TotalBins
			Case "ReceiptedPalletsOrignal"
				Return FieldNames.ReceiptedPalletsOrignal
			Case "ReceiptedPalletsCurrent"
				Return FieldNames.ReceiptedPalletsCurrent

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
		<RadPropertyKey(TABLE_NAME, "InwardsReceiptId")>
		Public Property [InwardsReceiptId](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Of the four filters, only InwardsReceiptId also has a list form. It records the ids
		''' under the "InwardsReceiptIds" names on the same column.
		''' </summary>
		Public WriteOnly Property [InwardsReceiptIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "TotalBins")>
		Public Property [TotalBins](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TotalBins, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.TotalBins, DbType.Int32, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "ReceiptedPalletsOrignal")>
		Public Property [ReceiptedPalletsOrignal](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReceiptedPalletsOrignal, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ReceiptedPalletsOrignal, DbType.Int32, value, arithOperator)
			End Set
		End Property

		<RadPropertyKey(TABLE_NAME, "ReceiptedPalletsCurrent")>
		Public Property [ReceiptedPalletsCurrent](Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReceiptedPalletsCurrent, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ReceiptedPalletsCurrent, DbType.Int32, value, arithOperator)
			End Set
		End Property

	End Class

	Public Class FieldNames
		Public Const InwardsReceiptId As String = "InwardsReceiptId"
		''' <summary>
		''' These values are the real view column names with their spaces. Any SQL that uses them
		''' must put them in brackets, as OpenRecordSelect and ListAsDataTable do.
		''' </summary>
		Public Const TotalBins As String = "Total Bins"
		Public Const ReceiptedPalletsOrignal As String = "Receipted Pallets Orignal"
		Public Const ReceiptedPalletsCurrent As String = "Receipted Pallets Current"
		Public Const OpenRecordSelect As String = "SELECT " & " InwardsReceiptId, [Total Bins], [Receipted Pallets Orignal], [Receipted Pallets Current] FROM dbo.vw_InwardsReceiptPalletTotals"

		Public Shared Function ToArray() As String()
			' Same order as the select list and ListAsDataTableColumnIndex.
			Return {InwardsReceiptId, TotalBins, ReceiptedPalletsOrignal, ReceiptedPalletsCurrent}
		End Function
	End Class

	''' <summary>
	''' ReceiptedPalletsCurrent is column 3, so it is the last column of each returned row.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		[InwardsReceiptId] = 0
		[TotalBins] = 1
		[ReceiptedPalletsOrignal] = 2
		[ReceiptedPalletsCurrent] = 3
	End Enum

#End Region

#Region "Data Methods"

	Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
		Dim orderBy As String = String.Empty
		Dim groupBy As String = String.Empty
		Dim where As String

		' Without the brackets, "Total Bins" would be parsed as a column named Total followed by
		' an alias Bins.
		Const selectList As String = "SELECT " &
			" dbo.vw_InwardsReceiptPalletTotals.InwardsReceiptId, dbo.vw_InwardsReceiptPalletTotals.[Total Bins], dbo.vw_InwardsReceiptPalletTotals.[Receipted Pallets Orignal], dbo.vw_InwardsReceiptPalletTotals.[Receipted Pallets Current]" &
			" FROM dbo.vw_InwardsReceiptPalletTotals"

		' Filters set with other operators are included here, since each condition stores its own
		' arithOperator.
		where = Data.CreateWhereFromArrayList(filterArgs)
		Try
			' The Using block disposes the command whether execution returns normally or throws.
			Using com As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectList, where, groupBy, orderBy)
				Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, com)
			End Using
		Catch ex As Exception
			' Only the message survives this rethrow, so callers cannot catch a specific database
			' exception type.
			Throw New Exception(ex.Message)
		End Try

	End Function

#End Region

#Region "Constructors & Destructors"

	''' <summary>
	''' Both arguments are stored unchanged, with no check for Nothing.
	''' </summary>
	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region

End Class

#End Region
