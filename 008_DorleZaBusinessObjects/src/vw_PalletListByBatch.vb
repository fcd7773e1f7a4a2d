' Reads rows from the database view vw_PalletListByBatch into a DataTable with its batch, pallet,
' pallet status, pallet number and planting columns. A caller fills a nested FilterArguments
' object, whose properties record filter values keyed by the view name and column name.
' ListAsDataTable turns those filters into a WHERE clause and runs the query through the shared
' data helpers, using the system arguments and transaction given to the constructor. FieldNames,
' the SELECT text, ToArray and ListAsDataTableColumnIndex all list the same five columns in the
' same order, so a column change must touch each of them.
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
<DataContract>
Public Class vw_PalletListByBatch

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Maps a member used in a filter expression to its column name by matching the member's name.
    ''' Any member other than the five view columns falls through to the NotSupportedException, so a
    ''' new column needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "BatchId"
                Return FieldNames.BatchId
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PalletStatusId"
                Return FieldNames.PalletStatusId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PlantingId"
                Return FieldNames.PlantingId
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public Const TABLE_NAME As String = "vw_PalletListByBatch"
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Builds the SELECT text, asks the data helper for the WHERE clause built from filterArgs, and
    ''' leaves grouping and ordering empty, so row order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim strGroup As String = String.Empty
        Dim strOrder As String = String.Empty
        ' Columns are qualified with the view name and listed in the order of
        ' ListAsDataTableColumnIndex. For example, PalletNumber is the fourth column, index 3.
        Dim sqlSelect As String = "SELECT  dbo." & TABLE_NAME & "." & FieldNames.BatchId & ", " _
                                   & "dbo." & TABLE_NAME & "." & FieldNames.PalletId & ", " _
                                   & "dbo." & TABLE_NAME & "." & FieldNames.PalletStatusId & ", " _
                                   & "dbo." & TABLE_NAME & "." & FieldNames.PalletNumber & ", " _
                                   & "dbo." & TABLE_NAME & "." & FieldNames.PlantingId & " " _
                                  & "FROM dbo." & TABLE_NAME

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The command is created with the stored system arguments and transaction. It is
            ' disposed when the Using block ends, after ExecuteDataTable has returned the filled
            ' table.
            Using sqlCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, strGroup, strOrder)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception that carries only the original message,
            ' so callers cannot catch it by its original exception type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' The constructor is the only place these two fields are set, so every query from this
    ''' instance uses the same system arguments and transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each filter property takes an optional comparison operator that defaults to "=" and stores
    ''' its value under this view's name and the matching FieldNames column.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' ArithmeticOperator comparing BatchId.
        ''' </summary>
        ''' <value>Field filter value.</value>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(vw_PalletListByBatch.TABLE_NAME, FieldNames.BatchId)>
        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the default value, so a caller reading this property gets 0 when
                ' that default is used.
                Return GetFilterValue(Of Integer)(vw_PalletListByBatch.TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list form is write-only. Besides the column, it passes a name built by appending
        ''' "s", so for BatchId both extra arguments are "BatchIds".
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, FieldNames.BatchId & "s", FieldNames.BatchId & "s")
            End Set
        End Property

        ''' <summary>
        ''' ArithmeticOperator comparing PalletId.
        ''' </summary>
        ''' <value>Field filter value.</value>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, FieldNames.PalletId & "s", FieldNames.PalletId & "s")
            End Set
        End Property

        ''' <summary>
        ''' ArithmeticOperator comparing PalletStatusId.
        ''' </summary>
        ''' <value>Field filter value.</value>
        Public Property PalletStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletStatusId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, FieldNames.PalletStatusId & "s", FieldNames.PalletStatusId & "s")
            End Set
        End Property

        ''' <summary>
        ''' ArithmeticOperator comparing PalletNumber.
        ''' </summary>
        ''' <value>Field filter value.</value>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                ' PalletNumber is the only column filtered as a string, with an empty string as
                ' the default value. It has no list form, unlike the four integer columns.
                Return GetFilterValue(Of String)(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ArithmeticOperator comparing PlantingId.
        ''' </summary>
        ''' <value>Field filter value.</value>
        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PalletListByBatch.TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PalletListByBatch.TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, FieldNames.PlantingId & "s", FieldNames.PlantingId & "s")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' These constants match the property names tested in GetPropertysFieldName, and each is used
    ''' as both the member name and the column name.
    ''' </summary>
    Public Class FieldNames
        Public Const BatchId As String = "BatchId"

        Public Const PalletId As String = "PalletId"

        Public Const PalletStatusId As String = "PalletStatusId"

        Public Const PalletNumber As String = "PalletNumber"

        Public Const PlantingId As String = "PlantingId"

        ''' <summary>
        ''' Selects the same five columns, unqualified and in the same order as the query in
        ''' ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  BatchId, PalletId, PalletStatusId, PalletNumber, PlantingId " _
                                  & "FROM dbo." & vw_PalletListByBatch.TABLE_NAME

        ''' <summary>
        ''' Returns the column names in the same order as ListAsDataTableColumnIndex, so position i
        ''' in this array names the column at index i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {BatchId, PalletId, PalletStatusId, PalletNumber, PlantingId}
        End Function

    End Class

    ''' <summary>
    ''' Gives the position of each column in the table returned by ListAsDataTable, so a row can be
    ''' read by position. For example, ListAsDataTableColumnIndex.PlantingId is 4, the last column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        BatchId = 0
        PalletId = 1
        PalletStatusId = 2
        PalletNumber = 3
        PlantingId = 4
    End Enum

End Class
