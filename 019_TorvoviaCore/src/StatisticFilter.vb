' Stores a filter that a user has saved on a statistic: the base filter it applies to, the
' operator, the compared Value and the owning AppUserId, all read and written through typed
' properties over the base class's mDataRow. UniqueDescription builds readable text by opening the
' linked StatisticBaseFilter and FilterOperator records with this object's own system arguments
' and transaction. The list and count methods delegate to the base ListByField and
' RecordCountByField, and one of them narrows the database result by user in memory.
' FilterArguments offers filters on each key column and on DeletedDate.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' A filter that a user has set on a statistic: a base filter of the statistic, an operator and a value.
''' </summary>
Partial Public Class StatisticFilter
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "Statistic Filter"
    Public Const TABLE_NAME As String = "[Core].[StatisticFilter]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "StatisticFilterId"
    ''' <summary>
    ''' Value is the display field, so lists show the compared value and not the full text built by
    ''' UniqueDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "Value"
#End Region

#Region "Names"
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "Properties"
    Public Property StatisticId As Integer
        Get
            Return Data.Nz(mDataRow("StatisticId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("StatisticId") = value
        End Set
    End Property
    ''' <summary>
    ''' Key of the StatisticBaseFilter this filter applies to; UniqueDescription opens that record
    ''' by this ID.
    ''' </summary>
    Public Property StatisticBaseFilterId As Integer
        Get
            Return Data.Nz(mDataRow("StatisticBaseFilterId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("StatisticBaseFilterId") = value
        End Set
    End Property
    Public Property FilterOperatorId As Integer
        Get
            Return Data.Nz(mDataRow("FilterOperatorId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("FilterOperatorId") = value
        End Set
    End Property
    Public Property AppUserId As Integer
        Get
            Return Data.Nz(mDataRow("AppUserId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("AppUserId") = value
        End Set
    End Property
    ''' <summary>
    ''' Value is kept as text whatever the base filter's FilterSQLDataTypeId is, and no conversion
    ''' happens here.
    ''' </summary>
    Public Property Value As String
        Get
            Return Data.Nz(mDataRow("Value"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("Value") = value
        End Set
    End Property
    ''' <summary>
    ''' A stored column, separate from UniqueDescription, which is computed anew on each read.
    ''' </summary>
    Public Property Description As String
        Get
            Return Data.Nz(mDataRow("Description"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("Description") = value
        End Set
    End Property
    Public Property DeletedDate As Date
        Get
            Return Data.Nz(mDataRow("DeletedDate"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Description"
    ''' <summary>
    ''' Base filter, operator and value, e.g. "Customer equals ACME".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Both helper objects get this object's mSysArgs and mDbTransaction, so their reads
            ' use the same arguments and transaction that this object was built with.
            Dim baseFilter As New StatisticBaseFilter(mSysArgs, mDbTransaction)
            Dim filterOperator As New FilterOperator(mSysArgs, mDbTransaction)
            ' Each read of the property opens two records, so reading it for every row of a long
            ' list costs two lookups per row.
            baseFilter.OpenRecord(StatisticBaseFilterId)
            filterOperator.OpenRecord(FilterOperatorId)
            ' Trim strips only the outer spaces. With an empty Value the text ends at the operator
            ' with no trailing space, but an empty operator description still leaves two spaces in
            ' the middle.
            Return $"{baseFilter.UniqueDescription} {filterOperator.UniqueDescription} {Value}".Trim
        End Get
    End Property
#End Region

#Region "Lists"
    Public Function ListAsStatisticFiltersByStatisticId(ByVal statisticId As Integer, ByVal deletedAfter As Date) As List(Of StatisticFilter)
        ' deletedAfter goes straight to ListByField, unchanged.
        Return ListByField(Of StatisticFilter)("StatisticId", statisticId, deletedAfter)
    End Function
    Public Function ListAsStatisticFiltersByFilterOperatorId(ByVal filterOperatorId As Integer, ByVal deletedAfter As Date) As List(Of StatisticFilter)
        Return ListByField(Of StatisticFilter)("FilterOperatorId", filterOperatorId, deletedAfter)
    End Function
    Public Function RecordCountByStatisticId(ByVal statisticId As Integer, ByVal deletedAfter As Date) As Integer
        ' Counts through RecordCountByField with the same field and date arguments that the
        ' matching list method uses.
        Return RecordCountByField("StatisticId", statisticId, deletedAfter)
    End Function
    Public Function RecordCountByFilterOperatorId(ByVal filterOperatorId As Integer, ByVal deletedAfter As Date) As Integer
        Return RecordCountByField("FilterOperatorId", filterOperatorId, deletedAfter)
    End Function
    ''' <summary>
    ''' The filters, not deleted, that the user has set on the statistic.
    ''' </summary>
    Public Function ListAsStatisticFiltersByStatisticBaseFilterIdAndAppUserId(ByVal statisticId As Integer, ByVal appUserId As Integer) As List(Of StatisticFilter)
        ' Queries by StatisticId only, passing Now as the date argument, then keeps the rows for
        ' the given user in memory. The first parameter is compared with StatisticId, so
        ' statisticId 7 with appUserId 3 returns user 3's filters on statistic 7.
        Return ListByField(Of StatisticFilter)("StatisticId", statisticId, Now).Where(Function(f) f.AppUserId = appUserId).ToList
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' The name and type pairs after the key set the column order. ConcurTimeStamp has a column
        ' but no property, and CreatedDateTime gets no default below.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "StatisticId", GetType(Integer), "StatisticBaseFilterId", GetType(Integer), "FilterOperatorId", GetType(Integer), "AppUserId", GetType(Integer), "Value", GetType(String), "Description", GetType(String), "DeletedDate", GetType(Date), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        mDataTable.Columns("StatisticFilterId").DefaultValue = 0
        mDataTable.Columns("StatisticId").DefaultValue = 0
        mDataTable.Columns("StatisticBaseFilterId").DefaultValue = 0
        mDataTable.Columns("FilterOperatorId").DefaultValue = 0
        mDataTable.Columns("AppUserId").DefaultValue = 0
        mDataTable.Columns("Value").DefaultValue = String.Empty
        mDataTable.Columns("Description").DefaultValue = String.Empty
        mDataTable.Columns("DeletedDate").DefaultValue = EmptyDateValue
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Offers a filter on each key column and on DeletedDate. The getters ignore arithOperator and
    ''' return the stored filter value or their fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property StatisticId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "StatisticId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property StatisticBaseFilterId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticBaseFilterId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "StatisticBaseFilterId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FilterOperatorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FilterOperatorId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FilterOperatorId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The fallback Nothing is Date's default value, not EmptyDateValue.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
