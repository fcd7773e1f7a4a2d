' Declares the main data-object contract and combines the auditable, data-table-holder and
' concurrency-timestamp interfaces it inherits. An implementation holds system arguments and an
' optional DbTransaction, which are set together through SetSysArgs or, for the transaction alone,
' through SetDbTransaction, so several objects can share one transaction. Lists and records are
' reached through IFilterArguments, and records can also be opened from a DataRow, a DbCommand or
' a DbDataReader row. The interface also exposes a DataTable, a DataRow and a map from class field
' names to data row field names. Save, delete and reactivate calls report through IMethodResult or
' a Boolean.
Imports System.Collections.Generic
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data

Public Interface IDataObject
  Inherits IRadAuditableBusinessObject, IDataTableHolderBusinessClass, IRadConcurTimeStamp

#Region "Properties"

  Property ClassNameAsWords As String
  Function CreateInstanceOfFilterArguments() As IFilterArguments
  ''' <summary>
  ''' Shadows hides any IsNew inherited from the base interfaces, so a caller typed as a base
  ''' interface reaches that member instead of this one.
  ''' </summary>
  Shadows ReadOnly Property IsNew() As Boolean

  ReadOnly Property SysArgs As ISystemArguments

  ''' <summary>
  ''' SysArgs and DbTransaction are read-only here, so this method and SetDbTransaction are the only
  ''' setters the interface offers.
  ''' </summary>
  Sub SetSysArgs(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

  ReadOnly Property DbTransaction As System.Data.Common.DbTransaction

  ''' <summary>
  ''' Used to specified a DB transaction so that multiple chained objects can be updated in a single transaction
  ''' This procedure would typically be called from the overriden ISApplication.CreateDatabaseConnection
  ''' EXAMPLE :  DatabaseTraining -> Info -> Objects -> TrainingService
  ''' </summary>
  Sub SetDbTransaction(ByVal dbTrans As System.Data.Common.DbTransaction)


#End Region

#Region "Methods"

  ''' <summary>
  ''' The FetchList overloads return Object, so callers cast to the concrete list type. Later
  ''' overloads add filter arguments and then ORDER BY SQL text.
  ''' </summary>
  Function FetchList() As Object

  Function FetchList(ByVal filterArgs As IFilterArguments) As Object

  Function FetchList(ByVal filterArgs As IFilterArguments, orderBySQL As String) As Object

  ''' <summary>
  ''' Combo lists come back as a DataTable, unlike the Object returned by FetchList.
  ''' </summary>
  Function FetchListForComboControl() As DataTable
  Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable


  ''' <summary>
  ''' The filtered overload comes from IDataTableHolderBusinessClass.
  ''' </summary>
  Overloads Function ListAsDataTable() As DataTable

  Function FetchListForGrid(ByVal filterArgs As IFilterArguments) As Object
  Function FetchListForGrid(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

  Function FetchListWithProperties(ByVal filterArgs As IFilterArguments) As Object
  Function FetchListWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As Object

  ''' <summary>
  ''' Named fetch returning a DataSet; the same fetchName-plus-DataSet pair appears in
  ''' PerformGenericOperation.
  ''' </summary>
  Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

  Function RecordCount() As Integer
  Function RecordCount(filterArguments As IFilterArguments) As Integer

#Region "Open Record Methods"
  ''' <summary>
  ''' Every open variant here returns IMethodResult except OpenRecordByDataReaderRow, which is a
  ''' Sub.
  ''' </summary>
  Function OpenDataRow(ByVal dataRow As DataRow) As IMethodResult

  Function OpenRecord(ByVal value As Object) As IMethodResult

  Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

  Function OpenRecordByCommand(ByVal dbCommand As System.Data.Common.DbCommand) As IMethodResult

  Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)

  Function OpenRecordWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As IMethodResult

  Function GetOpenRecordSelect() As String
#End Region

  ''' <summary>
  ''' initialises the data object instance so as to create a new record
  ''' </summary>
  Sub AddNew()

  Sub Clone()

  ''' <summary>
  ''' Must also call SetDefaults() or SetDefaultsFromDataTable
  ''' </summary>
  Sub NewData()



  ''' <summary>
  ''' Keyed by Object rather than String, so lookups depend on each key's own Equals and
  ''' GetHashCode.
  ''' </summary>
  Property RecordData() As Dictionary(Of Object, Object)


  ''' <summary>
  ''' ByRef lets the implementation replace the caller's DataRow reference, not just fill it.
  ''' </summary>
  Sub InitDataRow(ByRef dataRow As DataRow)

  Sub OpenRecordByDataRow(ByVal dataRow As DataRow)

  Function RecordExists(ByVal Value As Object) As Boolean
  Function RecordExists(filterArgs As IFilterArguments) As Boolean

  Sub ReActivateRecord(ByVal value As Object)

  Sub ReActivateChildRecords(ByVal value As Object)
  ''' <summary>
  ''' Overload that adds a deletedDate to the value.
  ''' </summary>
  Sub ReActivateChildRecords(ByVal value As Object, ByVal deletedDate As Date)

  ''' <summary>
  ''' Returns a Boolean, unlike SaveRecord and the delete methods, which return IMethodResult.
  ''' </summary>
  Function RecordIsValid() As Boolean

  ''' <summary>
  ''' Called just before a SaveRecord call.
  ''' Compares object's internal timestamp value with the value current in the database.
  ''' Used to detect cases where the database has been updated by another user
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function IsTimeStampCurrent() As Boolean
  ''' <summary>
  ''' Overload of the timestamp check that also takes filter arguments.
  ''' </summary>
  Function IsTimeStampCurrent(ByVal filterArgs As IFilterArguments) As Boolean


  Function SaveRecord() As IMethodResult
  ''' <summary>
  ''' Overload with an explicit broadCastEvents flag; the parameterless form leaves that choice to
  ''' the implementation.
  ''' </summary>
  Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult


#Region "DeleteRecordOK - Group"
  Function DeleteRecordOK(ByVal value As Object) As IMethodResult
  Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
#End Region

#Region "Delete Record - Group"

  Function DeleteRecord(ByVal value As Object) As IMethodResult


  ''' <summary>
  ''' The broadcast flag comes before ignoreWarnings, and both are Booleans, so positional calls
  ''' must keep that order.
  ''' </summary>
  Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

#End Region

#Region "DeleteRecordsByIds"
  ''' <summary>
  ''' allowEnforcedDelete is a fourth Boolean after broadCastEvents and ignoreWarnings, so
  ''' positional calls must keep that order.
  ''' </summary>
  Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

  Function DeleteRecordsByFilterArguments(filterArgs As IFilterArguments, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

#End Region

#Region "Delete all records "
  Function DeleteAllRecords() As IMethodResult
#End Region

  ''' <summary>
  ''' The overloads differ only in the second parameter, a DataSet or a String. errmsg is ByRef, so
  ''' a message comes back through it alongside the Boolean result.
  ''' </summary>
  Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
  Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

#End Region

#Region "Not Always Implemented Properites"

  Property EnforceDelete As Boolean
#End Region

#Region "Properties"
  Property UsesDeletedDate As Boolean

  Property RecordIsDeleted As Boolean

  Property ReOpenRequired As Boolean

  Property OldId As Object

  Property ID As Object

  ReadOnly Property HasChanges As Boolean

  ReadOnly Property ValueMember As String

  ReadOnly Property DisplayMember As String

  ReadOnly Property FindMember As String

  ReadOnly Property TableName As String
  ReadOnly Property UniqueDescription As String

  Function GetTypeName() As String


  ''' <summary>
  ''' Only implemented for IDataObjects used for replication 
  ''' Returned values from SQL Server
  ''' </summary>
  Shadows Property ConcurTimeStamp() As Byte()

  ''' <summary>
  ''' Single key name; PrimaryKeyFieldNames and HasMultiplePrimaryKeys give the array form for
  ''' several keys.
  ''' </summary>
  ReadOnly Property PrimaryKeyFieldName As String
  ReadOnly Property PrimaryKeyFieldNames As String()
  Function HasMultiplePrimaryKeys() As Boolean

  Property DeletedDateFieldName As String

  ''' <summary>
  ''' For a business object whose table extends another table (the inherited table).
  ''' </summary>
  ReadOnly Property IsInheritedBusinessObject As Boolean
  ReadOnly Property InheritedTableName As String
  Function GetTableNameAsInnerJoin() As String
  Function GetTableNameFromFieldName(ByVal fieldName As String) As String

#End Region

#Region "Data table and field mapping"

  ''' <summary>
  ''' DataTable and DataRow are functions, not properties, so each access is a call into the
  ''' implementation.
  ''' </summary>
  Sub DataTableInit()
  Function DataTable() As DataTable
  Function DataRow() As DataRow

  ''' <summary>
  ''' The property is read-only, but the Microsoft.VisualBasic.Collection it returns is not, so
  ''' callers can still change its contents.
  ''' </summary>
  ReadOnly Property DataRowMap As Collection
  Sub DataRowMapReset()
  Sub DataRowMapAdd(ByVal classFieldName As String, ByVal dataRowFieldName As String)
  Function GetDataRowMapFieldName(ByVal businessClassFieldName As String) As String
  Function GetMappedFieldNames(ByVal dataFieldNames() As String) As String()
  Sub DataRowCopyValuesExceptPrimaryKey(ByVal dataRow As DataRow, ByVal dataRowPrimaryKeyFieldName As String, ByVal fieldNames As String())

  Function GetListOfChangedFields() As List(Of String)
  Function GetNonUpdateableColumns() As String()

  Function ValueAlreadyExists(ByVal fieldName As String, ByVal value As Object, ByVal excludeKeyValue As Object) As Boolean

  ''' <summary>
  ''' T is constrained to IDataObject, so it can be any implementation of this same interface.
  ''' </summary>
  Function LateLoadBusinessObject(Of T As IDataObject)(ByVal oID As Object) As T

  Sub Broadcast(ByVal eAction As IObjectEvents.zalbeRexAction, ByVal values As Object)

  Function DeleteChildRequest(ByVal id As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

  ''' <summary>
  ''' Deletes all the data in the table that this object represents.
  ''' </summary>
  Sub ClearData()

#End Region

  Function GetFieldNames() As String()

  ReadOnly Property GenericUIEnabled As Boolean


End Interface
