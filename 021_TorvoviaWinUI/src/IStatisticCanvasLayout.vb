' UI-facing contract for a saved canvas layout record: a layout string tied to a user through
' AppUserId and exposed as an IRadUser through AppUser. It carries the same record lifecycle as
' the other data objects here. A record opens from an id or a DataRow, is validated, saved with
' optional broadcasts, listed as a DataTable, an Object or a typed list, counted and deleted. Each
' list, count and delete has a per-user variant keyed by an Int32 user id.
Imports Torvovia.Interfaces

''' <summary>
''' UI Interface for this data object
''' </summary>
''' <remarks>Wrapper for UI</remarks>
Public Interface IStatisticCanvasLayout
	''' <summary>
	''' Saved canvas layout for a user. Layout is a string, and AppUserId links it to an
	''' IRadUser.
	''' </summary>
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

	Property Layout As String
	''' <summary>
	''' AppUserId is the settable key and AppUser is read-only, so relinking a layout to another
	''' user goes through AppUserId.
	''' </summary>
	Property AppUserId As Integer
	ReadOnly Property AppUser As IRadUser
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
	Function GetStatisticCanvasLayoutIdByCode(
	 StatisticCanvasLayoutCode As String) As Integer
	Function ValidateRecord() As List(Of IValidateRecordResult)
	Function RecordIsValid() As Boolean
	Function SaveRecord(ByRef errMsg As String) As Boolean
	Function SaveRecord(ByRef errMsg As String, broadCastEvents As Boolean) As Boolean
	Sub DataRowMapReset()
	Sub DataRowMapAdd(ClassFieldName As String, DataRowFieldName As String)
	Function GetDataRowMapFieldName(BusinessClassFieldName As String) As String
	''' <summary>
	''' DataRowMapReset, DataRowMapAdd and GetDataRowMapFieldName all work on mappings from class
	''' field names to DataRow field names, exposed here as a VB Collection.
	''' </summary>
	ReadOnly Property DataRowMap As Collection
	Function ListAsDataTable() As DataTable
	Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
	Function FetchList() As Object
	Function FetchList(filterArgs As IFilterArguments) As Object
	Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
	Function ListAsStatisticCanvasLayouts() As List(Of IStatisticCanvasLayout)
	Function FetchListForComboControl() As DataTable
	Function FetchListForComboControl(
	 filterArgs As IFilterArguments) As DataTable
	Function ListAsDataTableByAppUserId(
	 value As Int32) As DataTable
	Function ListAsStatisticCanvasLayoutsByAppUserId(
	 Value As Int32) As List(Of IStatisticCanvasLayout)
	Function FetchListForComboControlByAppUserId(
	 value As Int32) As DataTable
	Function RecordCount() As Int32
	Function RecordCountByAppUserId(
	 Value As Int32) As Int32
	Property EnforceDelete As Boolean
	Property UsesDeletedDate As Boolean
	''' <summary>
	''' ignoreWarnings defaults to False, and warnings come back in warnMsg apart from errors in
	''' errMsg.
	''' </summary>
	Function DeleteRecordOK(value As Object, ByRef errMsg As String, ByRef warnMsg As String, Optional ignoreWarnings As Boolean = False) As Boolean
	Function DeleteRecord(Value As Object, ByRef errMsg As String) As Boolean
	Function DeleteRecord(Value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, ByRef errMsg As String) As Boolean
	''' <summary>
	''' Unlike the filtered and per-user deletes, this takes no broadcast or ignore-warnings flags,
	''' only the ByRef errMsg.
	''' </summary>
	Function DeleteAllRecords(ByRef errMsg As String) As Boolean
	Function DeleteRecordsByFilterArguments(filterArgs As IFilterArguments, broadCastEvents As Boolean, ignoreWarnings As Boolean, ByRef errMsg As String) As Boolean
	''' <summary>
	''' Deletes every layout for one user id; the two flags come before the ByRef errMsg, as in the
	''' filtered delete.
	''' </summary>
	Function DeleteRecordsByAppUserId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
End Interface
