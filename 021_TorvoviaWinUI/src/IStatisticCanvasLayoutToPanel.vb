' UI-facing contract for a link record that places a statistic on a named panel of a canvas
' layout, with a Pinned flag. It holds two foreign keys, StatisticId and StatisticCanvasLayoutId,
' each paired with a read-only property for the linked object. Its list, count and delete
' operations each have a variant keyed by either id. The record lifecycle of open, validate, save,
' list, count and delete matches the other data object interfaces here, with Boolean results
' paired with ByRef error messages.
Imports Torvovia.Interfaces

''' <summary>
''' UI Interface for this data object
''' </summary>
''' <remarks>Wrapper for UI</remarks>
Public Interface IStatisticCanvasLayoutToPanel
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

	Property PanelName As String
	''' <summary>
	''' StatisticId and StatisticCanvasLayoutId are settable Integers while Statistic and
	''' StatisticCanvasLayout are read-only, so moving a panel to another statistic or layout means
	''' setting the id.
	''' </summary>
	Property StatisticId As Integer
	ReadOnly Property Statistic As IStatistic
	Property StatisticCanvasLayoutId As Integer
	ReadOnly Property StatisticCanvasLayout As IStatisticCanvasLayout
	Property Pinned As Boolean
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
	Function GetStatisticCanvasLayoutToPanelIdByCode(
	 StatisticCanvasLayoutToPanelCode As String) As Integer
	Function ValidateRecord() As List(Of IValidateRecordResult)
	Function RecordIsValid() As Boolean
	Function SaveRecord(ByRef errMsg As String) As Boolean
	Function SaveRecord(ByRef errMsg As String, broadCastEvents As Boolean) As Boolean
	Sub DataRowMapReset()
	Sub DataRowMapAdd(ClassFieldName As String, DataRowFieldName As String)
	Function GetDataRowMapFieldName(BusinessClassFieldName As String) As String
	''' <summary>
	''' DataRowMapReset, DataRowMapAdd and GetDataRowMapFieldName work on the class-to-DataRow field
	''' name mappings held in this VB Collection.
	''' </summary>
	ReadOnly Property DataRowMap As Collection
	Function ListAsDataTable() As DataTable
	Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
	Function FetchList() As Object
	Function FetchList(filterArgs As IFilterArguments) As Object
	Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
	Function ListAsStatisticCanvasLayoutToPanels() As List(Of IStatisticCanvasLayoutToPanel)
	Function FetchListForComboControl() As DataTable
	Function FetchListForComboControl(
	 filterArgs As IFilterArguments) As DataTable
	Function ListAsDataTableByStatisticId(
	 value As Int32) As DataTable
	Function ListAsStatisticCanvasLayoutToPanelsByStatisticId(
	 Value As Int32) As List(Of IStatisticCanvasLayoutToPanel)
	Function FetchListForComboControlByStatisticId(
	 value As Int32) As DataTable
	Function ListAsDataTableByStatisticCanvasLayoutId(
	 value As Int32) As DataTable
	Function ListAsStatisticCanvasLayoutToPanelsByStatisticCanvasLayoutId(
	 Value As Int32) As List(Of IStatisticCanvasLayoutToPanel)
	Function FetchListForComboControlByStatisticCanvasLayoutId(
	 value As Int32) As DataTable
	Function RecordCount() As Int32
	Function RecordCountByStatisticId(
	 Value As Int32) As Int32
	Function RecordCountByStatisticCanvasLayoutId(
	 Value As Int32) As Int32
	Property EnforceDelete As Boolean
	Property UsesDeletedDate As Boolean
	''' <summary>
	''' ignoreWarnings defaults to False, and warnings come back in warnMsg apart from errors in
	''' errMsg, so a caller can ask first and then delete with warnings ignored.
	''' </summary>
	Function DeleteRecordOK(value As Object, ByRef errMsg As String, ByRef warnMsg As String, Optional ignoreWarnings As Boolean = False) As Boolean
	Function DeleteRecord(Value As Object, ByRef errMsg As String) As Boolean
	Function DeleteRecord(Value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, ByRef errMsg As String) As Boolean
	''' <summary>
	''' Takes only the ByRef errMsg, with no broadcast or ignore-warnings flags, unlike the keyed
	''' and filtered deletes.
	''' </summary>
	Function DeleteAllRecords(ByRef errMsg As String) As Boolean
	Function DeleteRecordsByFilterArguments(filterArgs As IFilterArguments, broadCastEvents As Boolean, ignoreWarnings As Boolean, ByRef errMsg As String) As Boolean
	Function DeleteRecordsByStatisticId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
	''' <summary>
	''' Both keyed deletes take the same flags in the same order, so removing all panels of a layout
	''' and removing all panels showing one statistic are called alike.
	''' </summary>
	Function DeleteRecordsByStatisticCanvasLayoutId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
End Interface
