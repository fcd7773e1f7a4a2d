' Reads the seven columns of the dbo.vw_TippedSummaryReceiptPackruns view into a DataTable,
' narrowed by values a caller sets on the nested FilterArguments. The constructor keeps system
' arguments and a transaction, and ListAsDataTable passes both to every command it builds and
' runs. ListAsDataTable turns the filter arguments into a WHERE string and joins it with a fixed
' SELECT. FieldNames holds the column names, which GetPropertysFieldName returns for matching
' member names. ListAsDataTableColumnIndex gives the column positions in the returned table.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization



<DataContract>
Public Class vw_TippedSummaryReceiptPackruns

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable, so
    ''' every query from this instance runs under the same transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    Private mSysArgs As ISystemArguments

    Public Const TABLE_NAME = "vw_TippedSummaryReceiptPackruns"

    ''' <summary>
    ''' Maps a member's name to its column name through FieldNames. For example, a member named
    ''' "GradeId" gives "GradeId". Any name outside the seven columns, such as "TableName", throws
    ''' NotSupportedException, so only these seven members can be used in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Dim s As String

        Select Case (m.Name)

            Case "PackrunId" : s = FieldNames.PackrunId
            Case "SupplierId" : s = FieldNames.SupplierId
            Case "MarketerId" : s = FieldNames.MarketerId
            Case "VarietyId" : s = FieldNames.VarietyId
            Case "GradeId" : s = FieldNames.GradeId
            Case "InwardsReceiptId" : s = FieldNames.InwardsReceiptId
            Case "ExportedOverApi" : s = FieldNames.ExportedOverApi
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return s
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so a subclass instance reports the subclass name and not this
    ''' class's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Members take the default values 0 to 6 in the same order as the SELECT in ListAsDataTable.
    ''' For example, GradeId = 4 indexes the fifth column of the returned table. Reordering either
    ''' list without the other breaks indexed reads.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId
        SupplierId
        MarketerId
        VarietyId
        GradeId
        InwardsReceiptId
        ExportedOverApi
    End Enum
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Order-by and group-by are passed as empty strings, so this method asks for no sorting or
        ' grouping of its own.
        Dim strOrderBy As String = String.Empty
        Dim strGroupBy As String = String.Empty
        ' Columns are qualified with the schema and view name. The order here must match
        ' ListAsDataTableColumnIndex and FieldNames.ToArray.
        Dim strSelect = "SELECT " &
            " dbo.vw_TippedSummaryReceiptPackruns.PackrunId, dbo.vw_TippedSummaryReceiptPackruns.SupplierId, dbo.vw_TippedSummaryReceiptPackruns.MarketerId, dbo.vw_TippedSummaryReceiptPackruns.VarietyId, dbo.vw_TippedSummaryReceiptPackruns.GradeId, dbo.vw_TippedSummaryReceiptPackruns.InwardsReceiptId, dbo.vw_TippedSummaryReceiptPackruns.ExportedOverApi" &
            " FROM dbo.vw_TippedSummaryReceiptPackruns"

        ' Built from the filter entries that the FilterArguments setters have recorded. The same
        ' filterArgs is also passed to CreateCommand below.
        Dim strWhere = CreateWhereFromArrayList(filterArgs)

        Try
            ' Using disposes the command once ExecuteDataTable returns, including when it throws.
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' The rethrow keeps only the message text. Callers receive a plain Exception with no
            ' inner exception and a new stack trace, whatever the original exception type was.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)

        MyBase.New()

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub
    ''' <summary>
    ''' Each setter records a filter for one view column through SetFilter, keyed by TABLE_NAME and
    ''' the column name. The arithOperator argument defaults to "=" and is stored with the value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_TippedSummaryReceiptPackruns", "PackrunId")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the value stored under the same table and column key that the setter
                ' uses. Nothing is passed as the fallback argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only. It stores a list of values for the PackrunId column and passes the extra
        ''' "PackrunIds" names to SetFilter. Nothing here can read the list back.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Follows the same list pattern as PackrunIds, for the SupplierId column.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MarketerId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Follows the same list pattern, for the MarketerId column.
        ''' </summary>
        Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Follows the same list pattern, for the VarietyId column.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Follows the same list pattern, for the GradeId column.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Follows the same list pattern, for the InwardsReceiptId column.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        ''' <summary>
        ''' The only filter typed as DbType.Boolean, and the only column without a list form.
        ''' </summary>
        Public Property ExportedOverApi(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ExportedOverApi", Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ExportedOverApi", DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Each constant equals its column name in the view. GetPropertysFieldName returns these
    ''' values, so renaming a constant changes the column used in filters.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId = "PackrunId"
        Public Const SupplierId = "SupplierId"
        Public Const MarketerId = "MarketerId"
        Public Const VarietyId = "VarietyId"
        Public Const GradeId = "GradeId"
        Public Const InwardsReceiptId = "InwardsReceiptId"
        Public Const ExportedOverApi = "ExportedOverApi"
        ''' <summary>
        ''' Selects the same seven columns in the same order as ListAsDataTable, but without the
        ''' view prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackrunId, SupplierId, MarketerId, VarietyId, GradeId, InwardsReceiptId, ExportedOverApi FROM dbo.vw_TippedSummaryReceiptPackruns"

        ''' <summary>
        ''' Builds a new array on each call. Its order matches ListAsDataTableColumnIndex, so index
        ''' 4 is GradeId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, SupplierId, MarketerId, VarietyId, GradeId, InwardsReceiptId, ExportedOverApi}
        End Function
    End Class

End Class
