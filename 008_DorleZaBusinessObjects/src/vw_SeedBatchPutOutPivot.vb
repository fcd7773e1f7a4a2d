' Reads rows of the database view vw_SeedBatchPutOutPivot into a DataTable, narrowed by conditions
' that callers collect in the nested FilterArguments class. The constructor stores system
' arguments and a transaction, and ListAsDataTable hands both to the Torvovia.Core.Data helpers,
' which build the WHERE text, create the command and execute it. FilterArguments properties record
' a column, a DbType, a value and an operator under the view's table name, and can read single
' values back. FieldNames, ListAsDataTableColumnIndex and the SELECT list name the same 24 columns
' in the same order, so callers can reach result columns by name or by position.
' GetPropertysFieldName accepts only those 24 member names and throws for any other.
Imports Torvovia.Core
Imports Torvovia.Interfaces
<System.Runtime.Serialization.DataContract()> _
Public Partial Class vw_SeedBatchPutOutPivot

  ''' <summary>
  ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
  ''' every ListAsDataTable call.
  ''' </summary>
  Private mSysArgs As Torvovia.Interfaces.ISystemArguments
  ''' <summary>
  ''' Passed to both data helpers together with mSysArgs, so the read runs on whatever transaction
  ''' the caller supplied when constructing this object.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

  ''' <summary>
  ''' Used as the key for every filter the FilterArguments properties set or read, and returned by
  ''' TableName, so renaming it changes which entries those filters address.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_SeedBatchPutOutPivot"

  ''' <summary>
  ''' Maps a member's name to the column name used in filter expressions; for the 24 view columns
  ''' this returns the name unchanged. Adding a column means adding a Case here as well as to the
  ''' SELECT text, FieldNames and the enum, or filtering on it throws.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "SeedBatchId" : Return "SeedBatchId"
      Case "SeedBatchCode" : Return "SeedBatchCode"
      Case "SeedingDate" : Return "SeedingDate"
      Case "QuantitySeeded" : Return "QuantitySeeded"
      Case "PlantsLost" : Return "PlantsLost"
      Case "QuantityPutOut" : Return "QuantityPutOut"
      Case "PutOutBy" : Return "PutOutBy"
      Case "GerminationDate" : Return "GerminationDate"
      Case "PlantingId" : Return "PlantingId"
      Case "PlantingCode" : Return "PlantingCode"
      Case "PlantedDate" : Return "PlantedDate"
      Case "EndDate" : Return "EndDate"
      Case "EstimatedYield" : Return "EstimatedYield"
      Case "PlantingStatusId" : Return "PlantingStatusId"
      Case "PlantingStatusDescription" : Return "PlantingStatusDescription"
      Case "PlantingTableId" : Return "PlantingTableId"
      Case "PlantingTableCode" : Return "PlantingTableCode"
      Case "SupplierModuleId" : Return "SupplierModuleId"
      Case "SupplierModuleCode" : Return "SupplierModuleCode"
      Case "SupplierModuleDescription" : Return "SupplierModuleDescription"
      Case "VarietyCode" : Return "VarietyCode"
      Case "VarietyDescription" : Return "VarietyDescription"
      Case "SubVarietyCode" : Return "SubVarietyCode"
      Case "SubVarietyDescription" : Return "SubVarietyDescription"
      ' Any other name, for example TableName or OpenRecordSelect, raises NotSupportedException
      ' with the member name in the message instead of returning a guess.
      Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
  ''' <summary>
  ''' Returns the type name "vw_SeedBatchPutOutPivot", not any row data or filter state.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

  Public ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Builds a SELECT over all 24 view columns, appends the WHERE text derived from filterArgs, and
  ''' returns the rows that ExecuteDataTable fills. Column order in the result follows the SELECT
  ''' list, which ListAsDataTableColumnIndex relies on.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    ' Both stay empty, so no ORDER BY or GROUP BY is passed on and this method does not fix the
    ' order of the returned rows.
    Dim sOrderBy As String = String.Empty
    Dim sGroupBy As String = String.Empty
    ' Columns are fully qualified with dbo.vw_SeedBatchPutOutPivot and listed in the same order as
    ' FieldNames.ToArray and the enum; reordering them here without the others makes index-based
    ' lookups read the wrong column.
    Dim sQuery As String = "SELECT  dbo.vw_SeedBatchPutOutPivot.SeedBatchId, dbo.vw_SeedBatchPutOutPivot.SeedBatchCode, dbo.vw_SeedBatchPutOutPivot.SeedingDate, dbo.vw_SeedBatchPutOutPivot.QuantitySeeded, dbo.vw_SeedBatchPutOutPivot.PlantsLost, dbo.vw_SeedBatchPutOutPivot.QuantityPutOut, dbo.vw_SeedBatchPutOutPivot.PutOutBy, dbo.vw_SeedBatchPutOutPivot.GerminationDate, dbo.vw_SeedBatchPutOutPivot.PlantingId, dbo.vw_SeedBatchPutOutPivot.PlantingCode, dbo.vw_SeedBatchPutOutPivot.PlantedDate, dbo.vw_SeedBatchPutOutPivot.EndDate, dbo.vw_SeedBatchPutOutPivot.EstimatedYield, dbo.vw_SeedBatchPutOutPivot.PlantingStatusId, dbo.vw_SeedBatchPutOutPivot.PlantingStatusDescription, dbo.vw_SeedBatchPutOutPivot.PlantingTableId, dbo.vw_SeedBatchPutOutPivot.PlantingTableCode, dbo.vw_SeedBatchPutOutPivot.SupplierModuleId, dbo.vw_SeedBatchPutOutPivot.SupplierModuleCode, dbo.vw_SeedBatchPutOutPivot.SupplierModuleDescription, dbo.vw_SeedBatchPutOutPivot.VarietyCode, dbo.vw_SeedBatchPutOutPivot.VarietyDescription, dbo.vw_SeedBatchPutOutPivot.SubVarietyCode, dbo.vw_SeedBatchPutOutPivot.SubVarietyDescription FROM dbo.vw_SeedBatchPutOutPivot"
    ' The WHERE text is built from filterArgs before the command exists; filterArgs is then also
    ' given to CreateCommand alongside that text.
    Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Try
      ' The command is disposed when the Using block ends, after ExecuteDataTable has already
      ' returned the filled table.
      Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sQuery, sWhere, sOrderBy, sGroupBy)
        Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
      End Using
    Catch ex As Exception
      ' Callers receive a plain System.Exception that carries only the message, so they cannot
      ' catch the failure by its original exception type or see its inner exception or stack
      ' trace.
      Throw New System.Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Both arguments are stored as given, and ListAsDataTable uses them on every call.
  ''' </summary>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  Partial Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' Each property here follows one pattern: the getter reads back the value stored under
    ''' TABLE_NAME and the column name, or a default when none is set, and the setter records
    ''' column, DbType, value and operator. The operator defaults to "=", so f.SeedBatchId("&gt;") =
    ''' 5 records SeedBatchId &gt; 5, while f.SeedBatchId = 5 records an equality filter.
    ''' </summary>
    <System.ComponentModel.DisplayName("False")> _
    <RadPropertyKey("vw_SeedBatchPutOutPivot", "SeedBatchId")> _
    Public Property SeedBatchId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedBatchId", 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedBatchId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Write-only list form that targets the same SeedBatchId column as the single-value property,
    ''' passing "SeedBatchIds" as two extra arguments; there is no getter, so the list cannot be
    ''' read back through this class.
    ''' </summary>
    Public WriteOnly Property SeedBatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedBatchId", System.Data.DbType.Int32, value, arithOperator, "SeedBatchIds", "SeedBatchIds")
      End Set
    End Property
    Public Property SeedBatchCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String filters read back as "" when no value has been set for the column.
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedBatchCode", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedBatchCode", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property SeedingDate(Optional ByVal arithOperator As String = "=") As System.DateTime
      Get
        ' For a DateTime, Nothing is DateTime.MinValue, so an unset SeedingDate reads back as that
        ' value rather than failing.
        Return Me.GetFilterValue(Of System.DateTime)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedingDate", Nothing)
      End Get
      Set(value As System.DateTime)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedingDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Records a from/to pair for SeedingDate through SetDateRange rather than through SetFilter,
    ''' so no operator argument is involved.
    ''' </summary>
    Public Sub SeedingDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
      SetDateRange(vw_SeedBatchPutOutPivot.TABLE_NAME, "SeedingDate", fromDate, toDate)
    End Sub
    Public Property QuantitySeeded(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Nothing converts to 0 for an Integer, so this default behaves like the explicit 0 used
        ' by the other integer getters.
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "QuantitySeeded", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "QuantitySeeded", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PlantsLost(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantsLost", 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantsLost", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property QuantityPutOut(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "QuantityPutOut", 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "QuantityPutOut", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PutOutBy(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PutOutBy", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PutOutBy", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Same DateTime pattern as SeedingDate, with a separate range setter below.
    ''' </summary>
    Public Property GerminationDate(Optional ByVal arithOperator As String = "=") As System.DateTime
      Get
        Return Me.GetFilterValue(Of System.DateTime)(vw_SeedBatchPutOutPivot.TABLE_NAME, "GerminationDate", Nothing)
      End Get
      Set(value As System.DateTime)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "GerminationDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub GerminationDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
      SetDateRange(vw_SeedBatchPutOutPivot.TABLE_NAME, "GerminationDate", fromDate, toDate)
    End Sub
    Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingId", 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' List form for PlantingId, sharing that column with the single-value property and passing
    ''' "PlantingIds" as both extra arguments.
    ''' </summary>
    Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingId", System.Data.DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
      End Set
    End Property
    Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingCode", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingCode", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property PlantedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
      Get
        Return Me.GetFilterValue(Of System.DateTime)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantedDate", Nothing)
      End Get
      Set(value As System.DateTime)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantedDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub PlantedDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
      SetDateRange(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantedDate", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' An unset EndDate also reads back as DateTime.MinValue, because its default is Nothing.
    ''' </summary>
    Public Property EndDate(Optional ByVal arithOperator As String = "=") As System.DateTime
      Get
        Return Me.GetFilterValue(Of System.DateTime)(vw_SeedBatchPutOutPivot.TABLE_NAME, "EndDate", Nothing)
      End Get
      Set(value As System.DateTime)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "EndDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub EndDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
      SetDateRange(vw_SeedBatchPutOutPivot.TABLE_NAME, "EndDate", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' The only Decimal filter; it is sent as DbType.Decimal and reads back 0 when unset.
    ''' </summary>
    Public Property EstimatedYield(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_SeedBatchPutOutPivot.TABLE_NAME, "EstimatedYield", 0)
      End Get
      Set(value As Decimal)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "EstimatedYield", System.Data.DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property PlantingStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingStatusId", 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingStatusId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' List form for PlantingStatusId, built the same way as the other list setters.
    ''' </summary>
    Public WriteOnly Property PlantingStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingStatusId", System.Data.DbType.Int32, value, arithOperator, "PlantingStatusIds", "PlantingStatusIds")
      End Set
    End Property
    Public Property PlantingStatusDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingStatusDescription", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingStatusDescription", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property PlantingTableId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingTableId", 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingTableId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' List form for PlantingTableId; like the others it only writes.
    ''' </summary>
    Public WriteOnly Property PlantingTableIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingTableId", System.Data.DbType.Int32, value, arithOperator, "PlantingTableIds", "PlantingTableIds")
      End Set
    End Property
    Public Property PlantingTableCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingTableCode", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "PlantingTableCode", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SupplierModuleId", 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SupplierModuleId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' List form for SupplierModuleId, the last column here that has a list setter.
    ''' </summary>
    Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SupplierModuleId", System.Data.DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
      End Set
    End Property
    Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SupplierModuleCode", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SupplierModuleCode", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SupplierModuleDescription", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SupplierModuleDescription", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The variety and sub-variety properties below are all string filters with a "" default and a
    ''' DbType.String value.
    ''' </summary>
    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "VarietyCode", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "VarietyCode", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "VarietyDescription", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "VarietyDescription", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SubVarietyCode", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SubVarietyCode", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Last filter property; its column name matches the final entry of the SELECT list and of
    ''' FieldNames.
    ''' </summary>
    Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_SeedBatchPutOutPivot.TABLE_NAME, "SubVarietyDescription", "")
      End Get
      Set(value As String)
        SetFilter(vw_SeedBatchPutOutPivot.TABLE_NAME, "SubVarietyDescription", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
  End Class

  Partial Public Class FieldNames
    ''' <summary>
    ''' Each constant equals both the column name in the view and the string used by the matching
    ''' FilterArguments property and GetPropertysFieldName case.
    ''' </summary>
    Public Const SeedBatchId As String = "SeedBatchId"
    Public Const SeedBatchCode As String = "SeedBatchCode"
    Public Const SeedingDate As String = "SeedingDate"
    Public Const QuantitySeeded As String = "QuantitySeeded"
    Public Const PlantsLost As String = "PlantsLost"
    Public Const QuantityPutOut As String = "QuantityPutOut"
    Public Const PutOutBy As String = "PutOutBy"
    Public Const GerminationDate As String = "GerminationDate"
    Public Const PlantingId As String = "PlantingId"
    Public Const PlantingCode As String = "PlantingCode"
    Public Const PlantedDate As String = "PlantedDate"
    Public Const EndDate As String = "EndDate"
    Public Const EstimatedYield As String = "EstimatedYield"
    Public Const PlantingStatusId As String = "PlantingStatusId"
    Public Const PlantingStatusDescription As String = "PlantingStatusDescription"
    Public Const PlantingTableId As String = "PlantingTableId"
    Public Const PlantingTableCode As String = "PlantingTableCode"
    Public Const SupplierModuleId As String = "SupplierModuleId"
    Public Const SupplierModuleCode As String = "SupplierModuleCode"
    Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
    Public Const VarietyCode As String = "VarietyCode"
    Public Const VarietyDescription As String = "VarietyDescription"
    Public Const SubVarietyCode As String = "SubVarietyCode"
    Public Const SubVarietyDescription As String = "SubVarietyDescription"
    ''' <summary>
    ''' Selects the same 24 columns in the same order as ListAsDataTable, but without the
    ''' dbo.vw_SeedBatchPutOutPivot prefix and without a WHERE clause.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  SeedBatchId, SeedBatchCode, SeedingDate, QuantitySeeded, PlantsLost, QuantityPutOut, PutOutBy, GerminationDate, PlantingId, PlantingCode, PlantedDate, EndDate, EstimatedYield, PlantingStatusId, PlantingStatusDescription, PlantingTableId, PlantingTableCode, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, VarietyCode, VarietyDescription, SubVarietyCode, SubVarietyDescription FROM dbo.vw_SeedBatchPutOutPivot"
    ''' <summary>
    ''' Builds a new array on each call, ordered to match ListAsDataTableColumnIndex, so
    ''' ToArray()(i) names the column at index i.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {SeedBatchId, SeedBatchCode, SeedingDate, QuantitySeeded, PlantsLost, QuantityPutOut, PutOutBy, GerminationDate, PlantingId, PlantingCode, PlantedDate, EndDate, EstimatedYield, PlantingStatusId, PlantingStatusDescription, PlantingTableId, PlantingTableCode, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, VarietyCode, VarietyDescription, SubVarietyCode, SubVarietyDescription}
    End Function
  End Class

  ''' <summary>
  ''' Positions of the columns in the DataTable returned by ListAsDataTable, counting from 0; for
  ''' example SupplierModuleId is 17 because it is the 18th column in the SELECT list.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    SeedBatchId
    SeedBatchCode
    SeedingDate
    QuantitySeeded
    PlantsLost
    QuantityPutOut
    PutOutBy
    GerminationDate
    PlantingId
    PlantingCode
    PlantedDate
    EndDate
    EstimatedYield
    PlantingStatusId
    PlantingStatusDescription
    PlantingTableId
    PlantingTableCode
    SupplierModuleId
    SupplierModuleCode
    SupplierModuleDescription
    VarietyCode
    VarietyDescription
    SubVarietyCode
    ''' <summary>
    ''' Value 23, the last of the 24 positions, matching the final column selected.
    ''' </summary>
    SubVarietyDescription
  End Enum

End Class
