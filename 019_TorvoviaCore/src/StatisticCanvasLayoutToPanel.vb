' Links a statistic to a canvas layout as a named panel with a Pinned flag, one row per placement,
' read and written through typed properties over the base class's mDataRow. Unlike the other
' statistic tables it has no DeletedDate column, so its list methods call ListByField without a
' date argument. Rows can be listed or deleted in bulk, by layout or by statistic, and in both
' cases the work is delegated to base methods keyed on a column name.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' A statistic placed as a panel on a canvas layout, with its drill-down statistic and whether it is pinned.
''' </summary>
Partial Public Class StatisticCanvasLayoutToPanel
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "Statistic Canvas Layout To Panel"
    Public Const TABLE_NAME As String = "[Core].[StatisticCanvasLayoutToPanel]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "StatisticCanvasLayoutToPanelId"
    ''' <summary>
    ''' The display field is the key itself, so PanelName is not what lists show for this type.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "StatisticCanvasLayoutToPanelId"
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
    ''' <summary>
    ''' Holds the key of a StatisticCanvasLayout row; nothing here checks that such a row exists.
    ''' </summary>
    Public Property StatisticCanvasLayoutId As Integer
        Get
            Return Data.Nz(mDataRow("StatisticCanvasLayoutId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("StatisticCanvasLayoutId") = value
        End Set
    End Property
    Public Property StatisticId As Integer
        Get
            Return Data.Nz(mDataRow("StatisticId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("StatisticId") = value
        End Set
    End Property
    Public Property PanelName As String
        Get
            Return Data.Nz(mDataRow("PanelName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("PanelName") = value
        End Set
    End Property
    ''' <summary>
    ''' Reads with a False fallback, which matches the column default set in mDataTableInit.
    ''' </summary>
    Public Property Pinned As Boolean
        Get
            Return Data.Nz(mDataRow("Pinned"), False)
        End Get
        Set(value As Boolean)
            mDataRow("Pinned") = value
        End Set
    End Property
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Lists"
    Public Function ListAsStatisticCanvasLayoutToPanelsByStatisticId(ByVal statisticId As Integer) As List(Of StatisticCanvasLayoutToPanel)
        ' Uses the ListByField overload that takes no date, because this table has no DeletedDate.
        Return ListByField(Of StatisticCanvasLayoutToPanel)("StatisticId", statisticId)
    End Function
    Public Function ListAsStatisticCanvasLayoutToPanelsByStatisticCanvasLayoutId(ByVal statisticCanvasLayoutId As Integer) As List(Of StatisticCanvasLayoutToPanel)
        Return ListByField(Of StatisticCanvasLayoutToPanel)("StatisticCanvasLayoutId", statisticCanvasLayoutId)
    End Function
    Public Function DeleteRecordsByStatisticCanvasLayoutId(ByVal statisticCanvasLayoutId As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' broadCastEvents and ignoreWarnings are passed unchanged to DeleteRecordsByField, and its
        ' IMethodResult is returned as it is.
        Return DeleteRecordsByField("StatisticCanvasLayoutId", statisticCanvasLayoutId, broadCastEvents, ignoreWarnings)
    End Function
    Public Function DeleteRecordsByStatisticId(ByVal statisticId As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return DeleteRecordsByField("StatisticId", statisticId, broadCastEvents, ignoreWarnings)
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' No DeletedDate column is created, so this type has no deletion date to read or to filter
        ' on.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "StatisticCanvasLayoutId", GetType(Integer), "StatisticId", GetType(Integer), "PanelName", GetType(String), "Pinned", GetType(Boolean), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        mDataTable.Columns("StatisticCanvasLayoutToPanelId").DefaultValue = 0
        mDataTable.Columns("StatisticCanvasLayoutId").DefaultValue = 0
        mDataTable.Columns("StatisticId").DefaultValue = 0
        mDataTable.Columns("PanelName").DefaultValue = String.Empty
        mDataTable.Columns("Pinned").DefaultValue = False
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
    ''' Offers filters on the two key columns only. The setters use arithOperator; for example,
    ''' StatisticCanvasLayoutId("&lt;&gt;") = 3 passes "&lt;&gt;" and 3.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property StatisticCanvasLayoutId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticCanvasLayoutId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "StatisticCanvasLayoutId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property StatisticId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "StatisticId", DbType.Int32, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
