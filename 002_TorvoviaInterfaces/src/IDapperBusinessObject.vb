' Declares the contract for a Dapper-based business object. The object carries an optional
' DbTransaction and system arguments, creates the filter arguments that its fetch, count,
' existence and delete methods accept, and opens, validates, saves and deletes records. Records
' travel as IDapperEntityModel instances, and query models (IDapperQueryModel) can be copied into
' a new entity model or into the current one. Flags such as UsesDeletedDate, EnforceDelete,
' SkipDbUniquenessCheck and BroadcastEvents are settable on each instance, so callers can change
' them before calling the data methods. Their effect lies in the implementing class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient

Public Interface IDapperBusinessObject

  Property DbTransaction As DbTransaction

  Property SysArgs() As ISystemArguments

  ReadOnly Property PrimaryKeyFieldName() As String

  ReadOnly Property TableName As String


  ReadOnly Property ClassNameToText As String

  Function CreateFilterArguments() As IDapperFilterArguments

  Function FetchListForComboControl As IEnumerable(Of Object)
  ''' <summary>
  ''' Filtered overload; it takes the same argument type that CreateFilterArguments returns.
  ''' </summary>
  Function FetchListForComboControl(fargs As IDapperFilterArguments) As IEnumerable(Of Object)


  ''' <summary>
  ''' Returns Object, so callers must cast to whatever list type the implementation yields. Leaving
  ''' args out passes Nothing.
  ''' </summary>
  Function FetchList(Optional args As IDapperFilterArguments = Nothing) As Object

  Function FetchListForListControl(Optional ByVal fargs As IDapperFilterArguments = Nothing) As IBindingList

  ''' <summary>
  ''' One overload takes field names to restrict the properties fetched; the other takes only filter
  ''' arguments.
  ''' </summary>
  Function FetchListWithProperties(fieldNames() As String, args As IDapperFilterArguments) As IEnumerable(Of IDapperEntityModel)
  Function FetchListWithProperties(args As IDapperFilterArguments) As IEnumerable(Of IDapperEntityModel)


  Function OpenRecord(ByVal id As Object) As IMethodResult


  Function SaveRecord() As IMethodResult


  Sub AddNew()

  Sub Clone()

  ''' <summary>
  ''' overload created that reloads SetDefaults of the model on the UI
  ''' </summary>
  Sub SetDefaults()
  ''' <summary>
  ''' ByRef lets the implementation replace the caller's model reference, not just set its
  ''' properties.
  ''' </summary>
  Sub SetDefaults(ByRef model As IDapperEntityModel)

  Function ValidateRecord() As List(Of IValidateRecordResult)

  ''' <summary>
  ''' Takes the same list type that ValidateRecord returns, so database-side checks can add to an
  ''' existing list rather than return a new one.
  ''' </summary>
  Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))


  Function ListIsUnique(models As IEnumerable(Of IDapperQueryModel), model As IDapperQueryModel) As Boolean


  Function PopulateModelFromQueryModel(qm As IDapperQueryModel) As IDapperEntityModel
  Sub PopulateCurrentModelFromQueryModel(qm As IDapperQueryModel)

  ''' <summary>
  ''' Overload without a count; the overload below documents that a returnCount of 0 means all.
  ''' </summary>
  Function GetLikeList(searchValue As String, findMember As String) As String()
  ''' <param name="returnCount">set as 0 to get all</param>  
  Function GetLikeList(searchValue As String, findMember As String, returnCount As Integer) As String()

  ''' <summary>
  ''' Takes the same value-plus-member-name pair as GetLikeList but returns an IMethodResult instead
  ''' of strings.
  ''' </summary>
  Function FindRecord(searchValue As String, findMember As String) As IMethodResult

  ReadOnly Property UniqueDescription As String

  Function GetValue(ByVal propertyName As String) As Object

  Function GetAssemblyQualifiedNameOfModel() As String

  Sub SetDbTransaction(ByVal dbTrans As DbTransaction)

  Property UsesDeletedDate As Boolean
  Property EnforceDelete As Boolean
  Property SkipDbUniquenessCheck As Boolean
  Property BroadcastEvents As Boolean
  Property CacheOldModel As Boolean
  ''' <summary>
  ''' A nullable Integer, so callers must handle Nothing as well as a number.
  ''' </summary>
  Property DefaultCommandTimeout As Integer?
  ReadOnly Property ConcurrencyErrorMessage As String

  ''' <summary>
  ''' A property here, whereas IDapperEntityModel exposes IsNew as a function.
  ''' </summary>
  ReadOnly Property IsNew As Boolean
  Function HasChanges() As Boolean
  Function IsTimeStampCurrent() As Boolean

  Function PopulatePropertiesFromDataRow(ByVal row As DataRow) As IMethodResult
  Function UpdateItem(ByVal item As IDapperEntityModel) As Integer

  ''' <summary>
  ''' Count and existence checks take the same filter argument type as the fetch methods;
  ''' RecordExists also has an id overload.
  ''' </summary>
  Function RecordCount(ByVal args As IDapperFilterArguments) As Integer
  Function RecordExists(ByVal id As Object) As Boolean
  Function RecordExists(ByVal args As IDapperFilterArguments) As Boolean

  ''' <summary>
  ''' DeleteRecordOk and DeleteRecord share one signature, and both report through IMethodResult.
  ''' </summary>
  Function DeleteRecordOk(ByVal id As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
  Function DeleteRecord(ByVal id As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
  ''' <summary>
  ''' Bulk form that takes an array of ids with the same ignoreWarnings flag.
  ''' </summary>
  Function DeleteRecordsByIds(ByVal ids As Object(), ByVal ignoreWarnings As Boolean) As IMethodResult
  Function DeleteChildren(ByVal id As Object) As IMethodResult
  Function ReActivateRecord(ByVal id As Object) As IMethodResult
  Function ReActivateChildren(ByVal id As Object, ByVal deletedDate As Date) As IMethodResult

  ''' <summary>
  ''' Takes an action from the IObjectEvents enum and an untyped payload; IDataObject declares the
  ''' same signature.
  ''' </summary>
  Sub Broadcast(ByVal eAction As IObjectEvents.zalbeRexAction, ByVal values As Object)

End Interface
