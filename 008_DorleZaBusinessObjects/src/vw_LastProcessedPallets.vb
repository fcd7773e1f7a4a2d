' Queries the database view vw_LastProcessedPallets, whose rows carry a pallet's id, number,
' status, product code, computer name, transaction type, pack count and transaction date. Callers
' build a nested FilterArguments, with single-value, list and date-range setters that record
' column conditions through BaseFilterArguments, and pass it to one of two query methods.
' ListAsDataTable returns every view column. ListLastProcessed returns at most ten rows with only
' pallet number, product code and pack count. Both methods turn the filters into a WHERE clause
' with the shared Data helpers and run on the system arguments and transaction held since
' construction.
Imports System.Data.Common
Imports Torvovia
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()> _
Public Class vw_LastProcessedPallets

#Region " Basic "
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As DbTransaction
	Public Const TABLE_NAME As String = "vw_LastProcessedPallets"

    ''' <summary>
    ''' The stored arguments and transaction are reused by both query methods, so every read made
    ''' through one instance is issued with the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Setters use the FieldNames constants and getters the matching string literals, so a stored
    ''' filter is read back under the same column name; the operator argument defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, vw_LastProcessedPallets.FieldNames.PalletId)> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records one condition on PalletId from a list of ids; with no getter, the list cannot be
        ''' read back through this property.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletStatusId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.PalletStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like PalletIds, this setter and TransTypeIds below put a list-valued condition on the
        ''' same column as their single-value counterpart.
        ''' </summary>
        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ComputerName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ComputerName", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.ComputerName, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TransTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "TransTypeId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.TransTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property TransTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.TransTypeId, DbType.Int32, value, arithOperator, "TransTypeIds", "TransTypeIds")
            End Set
        End Property

        Public Property Packs(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "Packs", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.Packs, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter passes DateTime.MinValue to GetFilterValue where the integer and string
        ''' getters pass 0 and an empty string.
        ''' </summary>
        Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "TransactionDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(TABLE_NAME, vw_LastProcessedPallets.FieldNames.TransactionDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from date and a to date on TransactionDate in one call through SetDateRange,
        ''' instead of the single-operator property above.
        ''' </summary>
        Public Sub TransactionDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, vw_LastProcessedPallets.FieldNames.TransactionDate, fromDate, toDate)
        End Sub
    End Class

    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletStatusId As String = "PalletStatusId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ComputerName As String = "ComputerName"
        Public Const TransTypeId As String = "TransTypeId"
        Public Const Packs As String = "Packs"
        Public Const TransactionDate As String = "TransactionDate"
        ''' <summary>
        ''' Lists the eight view columns unqualified, in the same order as ListAsDataTable's SELECT
        ''' and ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, PalletStatusId, ProductCode, ComputerName, TransTypeId, Packs, TransactionDate FROM dbo.vw_LastProcessedPallets"

        Public Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, PalletStatusId, ProductCode, ComputerName, TransTypeId, Packs, TransactionDate}
        End Function
    End Class

    ''' <summary>
    ''' Ordinals follow ListAsDataTable's SELECT, for example TransactionDate = 7 is the eighth
    ''' column; they do not fit ListLastProcessed, whose table has PalletNumber at index 0 and only
    ''' three columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        PalletNumber = 1
        PalletStatusId = 2
        ProductCode = 3
        ComputerName = 4
        TransTypeId = 5
        Packs = 6
        TransactionDate = 7
    End Enum


    ''' <summary>
    ''' Identity mapping from property name to column for the eight filterable columns; any other
    ''' member name raises NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "PalletId"
				Return "PalletId"
			Case "PalletNumber"
				Return "PalletNumber"
			Case "PalletStatusId"
				Return "PalletStatusId"
			Case "ProductCode"
				Return "ProductCode"
			Case "ComputerName"
				Return "ComputerName"
			Case "TransTypeId"
				Return "TransTypeId"
			Case "Packs"
				Return "Packs"
			Case "TransactionDate"
				Return "TransactionDate"

			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the runtime type name, vw_LastProcessedPallets for an instance of this class.
	''' </summary>
	Public Overrides Function ToString() As String
		Return MyBase.GetType.Name
	End Function

	''' <summary>
	''' Gives the unqualified view name, while the query strings address the view as
	''' dbo.vw_LastProcessedPallets.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

    ''' <summary>
    ''' Returns all eight columns in the order given by ListAsDataTableColumnIndex, each qualified
    ''' by schema and view name; colsCsv and sortCsv are left empty, so only the filters shape the
    ''' result.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim colsCsv As String = String.Empty
		Dim sortCsv As String = String.Empty
        Dim sql As String = "SELECT  dbo.vw_LastProcessedPallets.PalletId, dbo.vw_LastProcessedPallets.PalletNumber, dbo.vw_LastProcessedPallets.PalletStatusId, dbo.vw_LastProcessedPallets.ProductCode, dbo.vw_LastProcessedPallets.ComputerName, dbo.vw_LastProcessedPallets.TransTypeId, dbo.vw_LastProcessedPallets.Packs, dbo.vw_LastProcessedPallets.TransactionDate FROM dbo.vw_LastProcessedPallets"
        Dim [where] As String = Data.CreateWhereFromArrayList(filterArgs)
        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, [where], colsCsv, sortCsv)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' As in ListLastProcessed, only ex.Message is carried over; the original exception
            ' type and stack trace do not reach callers.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns up to ten rows with three columns, PalletNumber, ProductCode and Packs, at indices
    ''' 0, 1 and 2; the WHERE built from filters such as ComputerName or TransTypeId is applied
    ''' before the TOP 10 limit.
    ''' </summary>
    Public Function ListLastProcessed(filterArgs As IFilterArguments) As DataTable

        Dim colsCsv As String = String.Empty
        Dim sortCsv As String = String.Empty
        Dim sql As String = "SELECT TOP 10 dbo.vw_LastProcessedPallets.PalletNumber, dbo.vw_LastProcessedPallets.ProductCode, dbo.vw_LastProcessedPallets.Packs FROM dbo.vw_LastProcessedPallets"
        Dim [where] As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The sort text orders by TransactionDate descending; SQL Server accepts an ORDER BY
        ' column that is not in the select list, as here.
        sortCsv = "ORDER BY TransactionDate Desc"
        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, [where], sortCsv, colsCsv)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

End Class
