Imports System.Collections.Generic
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' A record-level data object: one current record plus list, open, save and delete calls, most of
''' which report through IMethodResult.
''' </summary>
Public Interface IDataObject

#Region "Properties"

  Property ClassNameAsWords As String
  Function CreateInstanceOfFilterArguments() As IFilterArguments
  ReadOnly Property IsNew() As Boolean

  ReadOnly Property SysArgs As ISystemArguments

  ''' <summary>
  ''' Used to specified a DB transaction so that multiple chained objects can be updated in a single transaction
  ''' This procedure would typically be called from the overriden ISApplication.CreateDatabaseConnection
  ''' EXAMPLE :  DatabaseTraining -> Info -> Objects -> TrainingService
  ''' </summary>
  Sub SetDbTransaction(ByVal dbTrans As System.Data.Common.DbTransaction)


#End Region

#Region "Methods"

  ''' <summary>
  ''' All FetchList overloads return Object, so the concrete list type is up to the implementer and
  ''' callers must cast.
  ''' </summary>
  Function FetchList() As Object

  Function FetchList(ByVal filterArgs As IFilterArguments) As Object

  Function FetchList(ByVal filterArgs As IFilterArguments, orderBySQL As String) As Object

  Function FetchListForComboControl() As DataTable
  Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable


  Function ListAsDataTable() As DataTable
  Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

  ''' <summary>
  ''' fetchName selects which DataSet to build. The accepted names are defined by each implementer.
  ''' </summary>
  Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

  Function RecordCount() As Integer
  Function RecordCount(filterArguments As IFilterArguments) As Integer

#Region "Open Record Methods"
  Function OpenDataRow(ByVal dataRow As DataRow) As IMethodResult

  Function OpenRecord(ByVal value As Object) As IMethodResult

  Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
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
  ''' Keys are Object, so lookups use the key's Equals. For example, the boxed Integer 1 and the
  ''' string "1" are different keys.
  ''' </summary>
  Property RecordData() As Dictionary(Of Object, Object)


  ''' <summary>
  ''' The row is passed ByRef, so an implementation may hand back a different DataRow from the one
  ''' passed in.
  ''' </summary>
  Sub InitDataRow(ByRef dataRow As DataRow)

  Sub OpenRecordByDataRow(ByVal dataRow As DataRow)

  Function RecordExists(ByVal Value As Object) As Boolean
  Function RecordExists(filterArgs As IFilterArguments) As Boolean

  Sub ReActivateRecord(ByVal value As Object)

  Function ValidateRecord() As List(Of IValidateRecordResult)

  ''' <summary>
  ''' Gives a single Boolean, while ValidateRecord returns the individual results.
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


  Function SaveRecord() As IMethodResult
  Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

  ''' <summary>
  ''' Updates the data of a checked list control (for GenericUI screen enhancement)
  ''' </summary>
  ''' <param name="parentObjectTypeName">The (child) object type name is the get of the IDataObject containing the checked list control</param>
  ''' <param name="datObject">The object that defines the data (in the above mentioned checked list control)</param>
  Function SaveCheckedListData(ByVal datObject As IDataObject,
                                    parentObjectTypeName As String,
                                    ByVal parentId As Object,
                                    ByVal checkedValues() As Object,
                                    ByVal uncheckedValues() As Object,
                                    ByVal optionalArgument As Object) As IMethodResult

  ReadOnly Property ObjectHasBeenUpdated() As Boolean

#Region "DeleteRecordOK - Group"
  Function DeleteRecordOK(ByVal value As Object) As IMethodResult
  Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
#End Region

#Region "Delete Record - Group"

  Function DeleteRecord(ByVal value As Object) As IMethodResult


  Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

#End Region

#Region "DeleteRecordsByIds"
  ''' <summary>
  ''' This is the only delete call that takes allowEnforcedDelete, and it handles many ids in one
  ''' call.
  ''' </summary>
  Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

  Function DeleteRecordsByFilterArguments(filterArgs As IFilterArguments, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

#End Region

#Region "Delete all records "
  Function DeleteAllRecords() As IMethodResult
#End Region

  ''' <summary>
  ''' Both overloads return a Boolean and pass message text back through ByRef errmsg, instead of
  ''' using IMethodResult.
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

  ''' <summary>
  ''' ID is Object. Compare ids with Equals, not Is, because Is on boxed values compares references.
  ''' </summary>
  Property ID As Object

  ReadOnly Property HasChanges As Boolean

  ''' <summary>
  ''' ValueMember, DisplayMember and FindMember each return a field name, not a value.
  ''' </summary>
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
  Property ConcurTimeStamp() As Byte()


#End Region

  Function GetFieldNames() As String()

  ReadOnly Property GenericUIEnabled As Boolean


End Interface
