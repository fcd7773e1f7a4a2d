Imports System.Collections.ObjectModel
Imports System.Collections.Generic
Imports System.Data
Imports System.ComponentModel.DataAnnotations

Namespace WelteLix

    ''' <summary>
    ''' Record access, validation, saving, deletion and UI schema all go through this contract. Most
    ''' members report through IMethodResult, while SaveCheckedListData, SetPropertyValue,
    ''' PopulateRecordValues and SaveDataTableChanges return a Boolean plus a ByRef errMsg.
    ''' </summary>
    Public Interface IRGDataObject

        ''' <summary>
        ''' System Arguments used to create the object.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property SysArgs() As ISystemArguments

        ''' <summary>
        ''' The events control at the core system level
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property ObjEvents() As IObjectEvents

        Function ObjectType() As String
        ''' <summary>
        ''' Id is Object, so this contract does not fix the key type. IdExists and OpenRecord take
        ''' Object for the same reason.
        ''' </summary>
        Property Id() As Object

        ''' <summary>
        ''' Number and AssignedNumber data objects do not have auto increment Ids.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property PrimaryKeyAutoIncrements() As Boolean

        '----------------------------------------------------------------------------------------
        ' Purpose: Add additional columns to the dataTable for user-defined
        '               additional results columns.
        '----------------------------------------------------------------------------------------
        Sub DataTableInit()


        ''' <summary>
        ''' HasChanges is read-only, so it can be cleared only from inside the implementation.
        ''' </summary>
        ReadOnly Property HasChanges() As Boolean

        '----------------------------------------------------------------------------------------
        ' Purpose: Handles the actions outside of updating the basic datObject record. Assumes
        '              that the db connection and transaction already exists.
        ' Key fields: Handles 0-n remove and insert
        '----------------------------------------------------------------------------------------
        Function SaveCheckedListData(ByVal datObject As IRGDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByRef errMsg As String) As Boolean

        ''' <summary>
        ''' Display only, string of caps, numbers and '_'
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function ClassNameAsWords() As String

        Function CreateInstanceOfFilterArguments() As IFilterArguments

        '----------------------------------------------------------------------------------------
        ' Purpose: List method returns the object data as a collection not containing the object array.
        ' Note: All the arguments are provided within the IDataObject. This frequently means that the
        ' IDataObject can optionally or must contain some filter items. These values when defined are
        ' automatically added to the IFilterArguments when calling.
        '----------------------------------------------------------------------------------------
        Function FetchList(ByVal filterArgs As IFilterArguments, ByVal showDeletedRecords As Boolean) As Object
        ''' <summary>
        ''' The Boolean here is named hideDeletedRecords, the opposite of showDeletedRecords in the
        ''' overload above, so a True argument reads differently in each.
        ''' </summary>
        Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
        ''' <summary>
        ''' Looks up another data object by table name and returns it as the same interface type.
        ''' </summary>
        Function FetchListDataObjectByTableName(ByVal tableName As String) As IRGDataObject
        Sub FetchListMasterRowExpanding(ByVal datRow As DataRow)
        Function FetchListForComboControl() As DataTable
        Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Function OpenRecord(ByVal value As Object) As IMethodResult
        ''' <summary>
        ''' RecordExists takes a key value here, while IDalvaVanProvider.RecordExists takes filter
        ''' arguments.
        ''' </summary>
        Function RecordExists(ByVal value As Object) As Boolean

        Sub AddNew()

        Function RecordCountByFilterArguments(ByVal args As IFilterArguments) As Int32

        '----------------------------------------------------------------------------------------
        ' purpose: Return the checkedValues texts and codes.
        '----------------------------------------------------------------------------------------
        Function GetCheckedListData(ByVal args As IFilterArguments) As DataTable

        ''' <summary>
        ''' Unlike IWelteLix.GetPropertyValue, this GetPropertyValue takes no default.
        ''' SetPropertyValue returns failure text through errMsg.
        ''' </summary>
        Function SetPropertyValue(ByVal propertyName As String, ByVal value As Object, ByRef errMsg As String) As Boolean
        Function GetPropertyValue(ByVal propertyName As String) As Object
        Function PopulateRecordValues(ByVal cps As List(Of PropertyControl), ByRef errMsg As String) As Boolean

        ''' <summary>
        ''' Any item in the returned list can format the whole list through
        ''' ValidateRecordResultsToString.
        ''' </summary>
        Function ValidateRecord() As List(Of IValidateRecordResult)

        ''' <summary>
        ''' Compare the timestamp of the record being saved with the current timestamp.
        ''' </summary>
        ''' <returns>True if these are the same.</returns>
        ''' <remarks></remarks>
        Function IsTimeStampCurrent() As Boolean

        '----------------------------------------------------------------------------------------
        ' Field Notes: Called internally from the Validate and Save interface.
        ' Perform any edit checks here that do not need to hit the database.
        ' If inserting then here is also the place to create information that is created by the program
        ' rather than by the users such as dates and datatimes.
        '----------------------------------------------------------------------------------------
        Function SaveRecord() As IMethodResult
        Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ReadOnly Property UniqueDescription() As String

        ''' <summary>
        ''' Across these delete members the Boolean arguments come in the order broadcast, then
        ''' ignore warnings. Because they are adjacent, swapping them still compiles, so named
        ''' arguments avoid silent mix-ups.
        ''' </summary>
        Function DeleteRecordsByFilterArguments(ByVal args As IFilterArguments, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ''' <summary>
        ''' bIgnoreWarnings defaults to False when omitted. Optional defaults are compiled into each
        ''' call site, so changing the default takes effect only after callers are rebuilt.
        ''' </summary>
        Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult
        Function DeleteRecord(ByVal value As Object) As IMethodResult
        Function DeleteRecord(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        ''' <summary>
        ''' allowEnforcedDelete is passed per call here, while EnforceDelete below is set on the
        ''' object.
        ''' </summary>
        Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ''' <summary>
        ''' Sets the datObject's filterArgument's EnforceDelete value 
        ''' prior to calling the provider's Delete functions.
        ''' If enforceDeletes is true then the record avialble
        ''' marked for deletion should be deleted that is past
        ''' the deletion time allowance.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property EnforceDelete() As Boolean

        ''' <summary>
        ''' Finds the named property and if found calls DeReferenceRecord with the resetValue
        ''' </summary>
        ''' <param name="fieldName"></param>
        ''' <param name="resetValue"></param>
        ''' <remarks></remarks>
        Sub DeReferenceByFieldName(ByVal fieldName As String, ByVal resetValue As Object)

        '----------------------------------------------------------------------------------------------------------
        ' Supporting the Torvovia.Interfaces.IWelteLix interfaces
        '----------------------------------------------------------------------------------------------------------
        Enum PropertyGroupIndex
            ''' <summary>
            ''' Edit is 0, so an unset PropertyGroupIndex selects the edit schema.
            ''' </summary>
            Edit
            List
            ReportCriteria
            All = Edit
            Group0 = Edit
            Primary = Edit
            Properties = Edit
            FilterPropertyGroup = List
            Filters = List
            FindPropertyGroup = List
            ListFilters = List
            listview = List
            lookupview = List
        End Enum

        Function GetUISchema(ByVal propertyGroup As PropertyGroupIndex) As List(Of ControlProperties)
        Function GetUIGroupControlProperties() As List(Of ControlGroupProperties)
        Function GetUIDependants() As List(Of BusinessObjectDependant)
        Function GetUIActions() As List(Of UIAction)
        Sub ProcessUIAction(ByVal action As UIAction)

        '----------------------------------------------------------------------------------------
        ' Purpose: Return true if Id is zero (or numeric equivalent)
        '          Return false if not zero (or numeric equivalent)
        '----------------------------------------------------------------------------------------
        Function IdExists(ByVal Value As Object) As Boolean

        ReadOnly Property TableName() As String
        ReadOnly Property PrimaryKeyFieldName() As String
        ReadOnly Property DeletedDateFieldName() As String
        ReadOnly Property TimeStampFieldName() As String

        '----------------------------------------------------------------------------------------
        ' Purpose: 1. Set the metrics recording information
        ' Input: None
        ' Returns: None
        ' Tests performed: None
        '----------------------------------------------------------------------------------------
        Function GetModuleTableData() As ModuleTableDataValues

        ''' <summary>
        ''' Return True if pass all the checks that provide an object that can be deleted.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function IsDeletedRecord() As Boolean
        ''' <summary>
        ''' Returns nothing, unlike IDalvaVanProvider.ReActivateRecord, which returns a Boolean.
        ''' </summary>
        Sub ReactivateDeletedRecord(ByVal value As Object)

        ReadOnly Property MenuAttribs() As MenuAttributes

        '----------------------------------------------------------------------------------------------------------
        ' Purpose: If stored in database configuration table 
        '   Allows the reading of the settings at start time.
        '   Not supported by Torvovia. 
        ' Input: None
        ' Returns: None
        '----------------------------------------------------------------------------------------------------------
        Sub AfterDefaultPropertyValuesSet(ByVal genUi As Torvovia.Interfaces.IGenericUI)

        ''' <summary>
        ''' Applies the changes of the datatable to the database.
        ''' </summary>
        ''' <param name="datTable"></param>
        ''' <param name="broadCastEvents"></param>
        ''' <param name="errMsg"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function SaveDataTableChanges(ByVal datTable As System.Data.DataTable, ByVal broadCastEvents As Boolean, ByRef errMsg As String) As Boolean

        ''' <summary>
        ''' Used by the end user when reviewing reports to find the appropriate filter
        ''' argument that is being used for this object. 
        ''' When defining this filter argument the Name, Description, Code and
        ''' PropertyName will be set and Getter/Setter Function will be defined for
        ''' the GetPropertyName.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function FindFilterArgumentPropertyName() As String

    End Interface

End Namespace
