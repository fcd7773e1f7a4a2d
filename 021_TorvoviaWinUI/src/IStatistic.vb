' UI-facing contract for a statistic record. It holds the current row's fields (title, query, type
' and an optional drill-down statistic id), a byte-array timestamp, and the record's open,
' validate, save, list, count and delete operations. Lists come in three shapes: a DataTable, an
' Object from FetchList, and a typed List(Of IStatistic). Each shape has an unfiltered variant, a
' filter-argument variant and a drill-down-id variant. Failing calls pair a Boolean result with a
' ByRef errMsg, so one call hands back both a success flag and a message.
Imports Torvovia.Interfaces

''' <summary>
''' UI Interface for this data object
''' </summary>
''' <remarks>Wrapper for UI</remarks>
Public Interface IStatistic
	ReadOnly Property UniqueDescription As String
	ReadOnly Property FindMember As String
	ReadOnly Property ValueMember As String
	ReadOnly Property DisplayMember As String
	ReadOnly Property SystemArgumentsSource As Object
	ReadOnly Property TableName As String
	ReadOnly Property IsNew As Boolean
	ReadOnly Property SysArgs As ISystemArguments
	ReadOnly Property ObjectHasBeenUpdated As Boolean
	Property OldId As Object
	Property ID As Object
	ReadOnly Property HasChanges As Boolean
	Property ReOpenRequired As Boolean

	Property Title As String
	Property Description As String
	Property Version As String
	Property StatisticType As Integer
	Property Query As String
	''' <summary>
	''' Nullable, so a statistic may have no drill-down target, while the list, count and delete
	''' methods keyed by drill-down id take a plain Int32.
	''' </summary>
	Property DrillDownStatisticId As Integer?
	ReadOnly Property DrillDownStatistic As IStatistic
	ReadOnly Property CreatedDateTime As DateTime
	Property ConcurTimeStamp As Byte()

	' Methods
	Sub AddNew()
	Sub Clone()
	Function IsTimeStampCurrent() As Boolean
	Function RecordExists(ByVal Value As Object) As Boolean
	Function OpenRecord(ByVal Value As Object,
	  ByRef ErrMsg As String) As Boolean
	Sub InitDataRow(ByRef dataRow As DataRow)
	Function OpenDataRow(ByVal dataRow As DataRow,
	  ByRef errMsg As String) As Boolean
	''' <summary>
	''' Returns an Integer id, although ID itself is typed Object.
	''' </summary>
	Function GetStatisticIdByCode(
	 StatisticCode As String) As Integer
	Function ValidateRecord() As List(Of IValidateRecordResult)
	Function RecordIsValid() As Boolean
	Function SaveRecord(ByRef errMsg As String) As Boolean
	''' <summary>
	''' This overload lets the caller decide whether the save broadcasts events; the single-argument
	''' form leaves that choice to the implementation.
	''' </summary>
	Function SaveRecord(ByRef errMsg As String, broadCastEvents As Boolean) As Boolean
	Sub DataRowMapReset()
	Sub DataRowMapAdd(ClassFieldName As String, DataRowFieldName As String)
	Function GetDataRowMapFieldName(BusinessClassFieldName As String) As String
	ReadOnly Property DataRowMap As Collection
	Function ListAsDataTable() As DataTable
	Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
	Function FetchList() As Object
	Function FetchList(filterArgs As IFilterArguments) As Object
	Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
	Function ListAsStatistics() As List(Of IStatistic)
	Function FetchListForComboControl() As DataTable
	Function FetchListForComboControl(
	 filterArgs As IFilterArguments) As DataTable
	Function ListAsDataTableByDrillDownStatisticId(
	 value As Int32) As DataTable
	Function ListAsStatisticsByDrillDownStatisticId(
	 Value As Int32) As List(Of IStatistic)
	Function FetchListForComboControlByDrillDownStatisticId(
	 value As Int32) As DataTable
	Function RecordCount() As Int32
	Function RecordCountByDrillDownStatisticId(
	 Value As Int32) As Int32
	Property EnforceDelete As Boolean
	Property UsesDeletedDate As Boolean
	''' <summary>
	''' ignoreWarnings defaults to False, and warnings come back in warnMsg apart from errors in
	''' errMsg, so a caller can show or override them separately.
	''' </summary>
	Function DeleteRecordOK(value As Object, ByRef errMsg As String, ByRef warnMsg As String, Optional ignoreWarnings As Boolean = False) As Boolean
	Function DeleteRecord(Value As Object, ByRef errMsg As String) As Boolean
	''' <summary>
	''' errMsg comes last in this overload, after the two flags, unlike the two-argument form where
	''' it follows Value.
	''' </summary>
	Function DeleteRecord(Value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, ByRef errMsg As String) As Boolean
	Function DeleteAllRecords(ByRef errMsg As String) As Boolean
	Function DeleteRecordsByFilterArguments(filterArgs As IFilterArguments, broadCastEvents As Boolean, ignoreWarnings As Boolean, ByRef errMsg As String) As Boolean
	Function DeleteRecordsByDrillDownStatisticId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
End Interface
