' Maps one row of the StatisticBaseFilter table onto typed properties that read and write a single
' DataRow, mDataRow, held by the base class. mDataTableInit builds the column layout and defaults
' that those getters and setters rely on, so a column name has to match in the property, in the
' AddColumns call and in the default list. The list and count methods all delegate to the base
' ListByField and RecordCountByField with a field name and a value. The nested FilterArguments
' class builds query filters against the same TABLE_NAME.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' A column of a statistic's query that users may filter on: its table and field, its SQL data type and a description.
''' </summary>
Partial Public Class StatisticBaseFilter
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "Statistic Base Filter"
    Public Const TABLE_NAME As String = "[Core].[StatisticBaseFilter]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "StatisticBaseFilterId"
    Public Const DISPLAY_FIELDNAME As String = "Description"
#End Region

#Region "Names"
    ''' <summary>
    ''' The three overrides return the constants above, so the base class sees the same names that
    ''' the rest of this class uses.
    ''' </summary>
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
            ' Every getter passes Data.Nz a fallback of the property's own type (0, String.Empty,
            ' False or a date), so the value handed back matches the declared type.
            Return Data.Nz(mDataRow("StatisticId"), 0)
        End Get
        Set(value As Integer)
            ' Setters write straight into mDataRow with no check, so any value is stored as given,
            ' including 0 for an unset statistic.
            mDataRow("StatisticId") = value
        End Set
    End Property
    Public Property Description As String
        Get
            Return Data.Nz(mDataRow("Description"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("Description") = value
        End Set
    End Property
    Public Property FullTableName As String
        Get
            ' FullTableName maps the TableName column; it needs a different name because TableName
            ' is already the overridden property that returns this class's own table.
            Return Data.Nz(mDataRow("TableName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("TableName") = value
        End Set
    End Property
    Public Property FieldName As String
        Get
            Return Data.Nz(mDataRow("FieldName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("FieldName") = value
        End Set
    End Property
    Public Property FilterSQLDataTypeId As Integer
        Get
            Return Data.Nz(mDataRow("FilterSQLDataTypeId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("FilterSQLDataTypeId") = value
        End Set
    End Property
    Public Property UserCanSpecify As Boolean
        Get
            Return Data.Nz(mDataRow("UserCanSpecify"), False)
        End Get
        Set(value As Boolean)
            mDataRow("UserCanSpecify") = value
        End Set
    End Property
    Public Property LookUpTableName As String
        Get
            Return Data.Nz(mDataRow("LookUpTableName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("LookUpTableName") = value
        End Set
    End Property
    Public Property LookUpValueFieldName As String
        Get
            Return Data.Nz(mDataRow("LookUpValueFieldName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("LookUpValueFieldName") = value
        End Set
    End Property
    Public Property LookUpDisplayFieldName As String
        Get
            Return Data.Nz(mDataRow("LookUpDisplayFieldName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("LookUpDisplayFieldName") = value
        End Set
    End Property
    Public Property DeletedDate As Date
        Get
            ' The fallback is EmptyDateValue, the same value the column gets as its default in
            ' mDataTableInit, so a new row and a DBNull row read alike.
            Return Data.Nz(mDataRow("DeletedDate"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    ''' There is no setter, and mDataTableInit gives this column no default, so on a row added
    ''' locally it reads through the Date.MinValue fallback.
    ''' </summary>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Lists"
    Public Function ListAsStatisticBaseFiltersByFilterSQLDataTypeId(ByVal filterSQLDataTypeId As Integer, ByVal deletedAfter As Date) As List(Of StatisticBaseFilter)
        ' deletedAfter is forwarded unchanged to ListByField; the field name string must match the
        ' column name used in mDataTableInit.
        Return ListByField(Of StatisticBaseFilter)("FilterSQLDataTypeId", filterSQLDataTypeId, deletedAfter)
    End Function
    Public Function ListAsStatisticBaseFiltersByStatisticIdAndUserCanSpecify(ByVal statisticId As Integer, ByVal userCanSpecify As Boolean) As List(Of StatisticBaseFilter)
        ' Queries by StatisticId only, passing Now as the date argument, then keeps the rows whose
        ' UserCanSpecify equals the flag, in memory. For example, three rows for statistic 4 with
        ' one marked UserCanSpecify True return one row when the flag is True and two when it is
        ' False.
        Return ListByField(Of StatisticBaseFilter)("StatisticId", statisticId, Now).Where(Function(f) f.UserCanSpecify = userCanSpecify).ToList
    End Function
    Public Function RecordCountByFilterSQLDataTypeId(ByVal filterSQLDataTypeId As Integer, ByVal deletedAfter As Date) As Integer
        Return RecordCountByField("FilterSQLDataTypeId", filterSQLDataTypeId, deletedAfter)
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' After the key come name and type pairs, and their order is the column order of
        ' mDataTable. ConcurTimeStamp gets a column here but has no property above.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "StatisticId", GetType(Integer), "Description", GetType(String), "TableName", GetType(String), "FieldName", GetType(String), "FilterSQLDataTypeId", GetType(Integer), "UserCanSpecify", GetType(Boolean), "LookUpTableName", GetType(String), "LookUpValueFieldName", GetType(String), "LookUpDisplayFieldName", GetType(String), "DeletedDate", GetType(Date), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        ' These defaults fill every column except CreatedDateTime and ConcurTimeStamp on a new
        ' row, so the getters return them before any setter runs.
        mDataTable.Columns("StatisticBaseFilterId").DefaultValue = 0
        mDataTable.Columns("StatisticId").DefaultValue = 0
        mDataTable.Columns("Description").DefaultValue = String.Empty
        mDataTable.Columns("TableName").DefaultValue = String.Empty
        mDataTable.Columns("FieldName").DefaultValue = String.Empty
        mDataTable.Columns("FilterSQLDataTypeId").DefaultValue = 0
        mDataTable.Columns("UserCanSpecify").DefaultValue = False
        mDataTable.Columns("LookUpTableName").DefaultValue = String.Empty
        mDataTable.Columns("LookUpValueFieldName").DefaultValue = String.Empty
        mDataTable.Columns("LookUpDisplayFieldName").DefaultValue = String.Empty
        mDataTable.Columns("DeletedDate").DefaultValue = EmptyDateValue
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' Passes Nothing for the transaction; the second overload hands a caller's DbTransaction
        ' on to the base class instead.
        MyBase.New(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Builds filter conditions on this table's columns. In each property the optional
    ''' arithOperator defaults to "=", is used only by the setter and is ignored by the getter.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property StatisticId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticId", 0)
            End Get
            Set(value As Integer)
                ' For example, args.StatisticId(">") = 5 passes 5 to SetFilter with the ">"
                ' operator and DbType.Int32 for the StatisticId column of TABLE_NAME.
                SetFilter(TABLE_NAME, "StatisticId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FilterSQLDataTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FilterSQLDataTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FilterSQLDataTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property UserCanSpecify(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "UserCanSpecify", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "UserCanSpecify", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing is Date's default here, 1 January of year 1, not the EmptyDateValue that
                ' the entity property falls back to.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
