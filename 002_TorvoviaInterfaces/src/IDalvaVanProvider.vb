Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Most members take the IDataObject they act on as their first argument. The Execute overloads
''' without one take only command text, filter arguments and ordering.
''' </summary>
Public Interface IDalvaVanProvider

    Sub SetLogger(ByVal logger As IRadLogger)

    ''' <summary>
    ''' Logon returns the settings object rather than a Boolean.
    ''' </summary>
    Function Logon(ByVal loginName As String, ByVal password As String) As ISeltaRenAppSettings
    Sub LogOff()

    ''' <summary>
    ''' Both keys and values are Object, so callers cast every entry they read.
    ''' </summary>
    Function GetRecordData(ByVal dataObject As IDataObject, ByVal filterArgs As IFilterArguments) As Dictionary(Of Object, Object)

    ''' <summary>
    ''' Responsible for both adding and editing a record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Verify whether to insert or update a record. If inserting a record, updates 
    ''' the object Id. If the object contains a child object then ValidateRecord first,
    ''' if OK, then save the parent record first which will populate the child’s reference
    ''' Id.
    ''' </remarks>
    Function SaveRecordData(ByRef dataObject As IDataObject, ByRef ErrorMessage As String) As Boolean

    ''' <summary>
    ''' Every layer in the concrete provider typically uses the arguments coming in
    ''' to create the arguments on the way out (following down to the database). This
    ''' is the same with this and controls on GenericUI.vb. We refer to Property Arguments.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SaveCheckedListData(ByVal dataObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal uncheckedValues As Object(), ByRef errMsg As String) As Boolean

    ''' <summary>
    ''' Adds OptionalArgument to the overload above. It is an ordinary parameter, not Optional,
    ''' so every call must pass it. Object() and checkedValues() As Object declare the same
    ''' array type.
    ''' </summary>
    Function SaveCheckedListData(ByVal dataObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal uncheckedValues() As Object, ByVal OptionalArgument As Object, ByRef ErrorMessage As String) As Boolean

    '----------------------------------------------------------------------------------------
    ' Purpose: Returns True if OK to delete the record. The warnMsg will contain the text
    '              to display to the user. 
    ' Tests performed: 
    '     valid object? not found 
    '     timestamp different from what was filed ... Edit next will also cause (this is it) 
    ' Test on specific objects should be done within IDataObject
    ' if notifications are marked as required within the IDataObject 
    '----------------------------------------------------------------------------------------
    Function DeleteRecordOK(ByVal dataObject As IDataObject, ByVal value As Object, ByRef errMsg As String, ByRef warnMsg As String, ByVal ignoreWarnings As Boolean) As Boolean

    '----------------------------------------------------------------------------------------
    ' Purpose: Delete a group of records in the database table. If no 'filter' then 
    '               delete all records otherwise delete those records that match the filter. Because delete
    '               all is possible DOT NOT call the DeleteRecord(valueLong as Long) function
    '               otherwise we would end up not passing the filter which would delete all the
    '               records in the database table. Because the where statement includes the delete_date
    '               we can just delete all marked for deletion by calling with a new IFilterArguments object.
    '               However, we also need to consider the non marked for deletion. Therefore we would
    '               need to process the deletes manually. If the table is delete_date marked. Can be
    '               other criteria that makes the deletion not possible or require confirmation.
    ' Input: filter
    ' Returns: Number of records deleted from file.
    ' Tests performed: filter, OK to delete? Return true if OK new condition.
    '----------------------------------------------------------------------------------------
    Function DeleteRecordsByFilters(ByVal dataObject As IDataObject, ByVal ignoreWarnings As Boolean, ByVal filterArgs As IFilterArguments, ByVal enforceDelete As Boolean, ByRef errMsg As String) As Boolean

    '----------------------------------------------------------------------------------------
    ' Purpose: Delete records in the database table wit passed Ids.
    '----------------------------------------------------------------------------------------
    Function DeleteRecordsByIds(ByVal dataObject As IDataObject, ByVal ignoreWarnings As Boolean, ByVal ids() As Object, ByVal enforceDelete As Boolean, ByRef errMsg As String) As Boolean

    '----------------------------------------------------------------------------------------
    ' Purpose: Delete a record in the database table if allowed.
    ' Field Note: Any business logic determining whether the record can be 
    '               deleted should be done here.
    '               If we have done a DeleteRecordOK before we do not need to do it again.
    ' Input: valueLong
    ' Returns: Boolean = True if deleted else false.
    ' Tests performed: OK to delete? Return True if OK.
    '----------------------------------------------------------------------------------------
    Function DeleteRecord(ByVal dataObject As IDataObject, ByVal value As Object, ByVal ignoreWarnings As Boolean, ByVal enforceDelete As Boolean, ByRef errMsg As String) As Boolean

    Function FetchList(ByVal dataObject As IDataObject, ByVal filterArgs As IFilterArguments) As DataTable

    Function FetchListForComboControl(ByVal dataObject As IDataObject, ByVal filterArgs As IFilterArguments) As DataTable

    Function ListAsDataTable(ByVal dataObject As IDataObject, ByVal filterArgs As IFilterArguments) As DataTable

    Function FetchDataSet(ByVal dataObject As IDataObject, ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Function RecordCount(ByVal dataObject As IDataObject, ByVal filterArgs As IFilterArguments) As Int32

    Function RecordExists(ByVal dataObject As IDataObject, ByVal filterArgs As IFilterArguments) As Boolean

    ''' <summary>
    ''' GetIdByCode returns Object, so the caller decides the key type by cast.
    ''' </summary>
    Function GetIdByCode(ByVal dataObject As IDataObject, ByVal value As String) As Object
    Function IDsLoad(ByVal dataObject As IDataObject, ByVal filterArgs As IFilterArguments) As List(Of Object)

    Function ReActivateRecord(ByVal dataObject As IDataObject, ByVal id As Object) As Boolean

    ''' <summary>
    ''' GetDbKey produces the String key that GetDb turns into an Enterprise Library Database.
    ''' The two overloads differ only in taking the object or its type name.
    ''' </summary>
    Function GetDbKey(ByVal dataObject As IDataObject) As String
    Function GetDbKey(ByVal dataObjectTypeName As String) As String

    Function GetDb(ByVal databaseKey As String) As Microsoft.Practices.EnterpriseLibrary.Data.Database

    ''' <summary>
    ''' Paired calls: ClearDbTransaction takes the same dataObject and transaction that
    ''' SetDbTransaction was given.
    ''' </summary>
    Sub SetDbTransaction(ByVal dataObject As IDataObject, ByVal dbTrans As DbTransaction)
    Sub ClearDbTransaction(ByVal dataObject As IDataObject, ByVal dbTrans As DbTransaction)

    ''' <summary>
    ''' ifNull also fixes T by inference. ExecuteScalar(sql, 0) yields Integer,
    ''' ExecuteScalar(sql, 0D) yields Decimal and ExecuteScalar(sql, "") yields String, so pass
    ''' a literal of the wanted type.
    ''' </summary>
    Function ExecuteScalar(Of T)(ByVal commandText As String, ByVal filterArgs As IFilterArguments, ByVal ifNull As T) As T
    Function ExecuteScalar(Of T)(ByVal commandText As String, ByVal ifNull As T) As T
    Function ExecuteScalar(Of T)(ByVal dataObject As IDataObject, ByVal commandText As String, ByVal filterArgs As IFilterArguments, ByVal ifNull As T) As T
    Function ExecuteNonQuery(ByVal dataObject As IDataObject, ByVal commandText As String, ByVal filterArgs As IFilterArguments) As Integer
    Function ExecuteNonQuery(ByVal commandText As String) As Integer
    Function ExecuteNonQuery(ByVal commandText As String, ByVal filterArgs As IFilterArguments) As Integer

    ''' <summary>
    ''' orderBy and groupBy are passed as plain Strings beside commandText rather than inside
    ''' filterArgs.
    ''' </summary>
    Function ExecuteDataTable(ByVal commandText As String, ByVal filterArgs As IFilterArguments, ByVal orderBy As String) As DataTable
    Function ExecuteDataTable(ByVal commandText As String, ByVal filterArgs As IFilterArguments, ByVal orderBy As String, ByVal groupBy As String) As DataTable
    Function ExecuteDataTable(ByVal commandText As String) As DataTable
    Function ExecuteDataTable(ByVal dataObject As IDataObject, ByVal commandText As String, ByVal filterArgs As IFilterArguments, ByVal orderBy As String) As DataTable

    Function ExecuteDataSet(ByVal commandText As String, ByVal filterArgs As IFilterArguments, ByVal orderBy As String) As DataSet
    Function ExecuteDataSet(ByVal commandText As String) As DataSet
    Function ExecuteDataSet(ByVal dataObject As IDataObject, ByVal commandText As String, ByVal filterArgs As IFilterArguments, ByVal orderBy As String) As DataSet

    ''' <summary>
    ''' The two overloads differ only in whether the payload is a DataSet or a String; errmsg
    ''' returns any failure text by reference.
    ''' </summary>
    Function PerformGenericOperation(ByVal dataObject As IDataObject, ByVal methodName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
    Function PerformGenericOperation(ByVal dataObject As IDataObject, ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

End Interface
