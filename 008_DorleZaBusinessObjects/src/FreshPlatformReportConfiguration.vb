' Maps one row of the FreshPlatformReportConfiguration table onto the base class's mDataRow. Each
' row links a report type, a facility, an assessment type, a facility text and a produce item, and
' this class supplies the SQL, parameters, filters and validation that the base class drives.
' Field properties read and write mDataRow directly, while the three parent properties open and
' cache the matching FreshPlatformReportType, Facility and Produce objects on demand. Saving runs
' rule checks, a duplicate and timestamp check, then one insert or timestamp-guarded update that
' copies the new id and row version back. Deletion is refused while FreshPlatformReportFilter rows
' still reference the record. For Service and Web clients, saves, deletes, list tables and generic
' operations go to mSysArgs.DalvaVanProvider instead.
Option Explicit On
Option Strict On
Imports System.Reflection
Imports System.Xml.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.BusinessObjects.FreshPlatformReportConfiguration

''' <summary>
''' Business object for one FreshPlatformReportConfiguration row. Every field property reads or
''' writes the base class's mDataRow, whose columns and defaults are set up in mDataTableInit, and
''' the base class calls back into the overrides here for SQL text, parameters, validation and
''' deletion checks.
''' </summary>
<DataContract()>
Public Class FreshPlatformReportConfiguration
    Inherits BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = "FreshPlatformReportTypeId"
#Region "Class Specific Public Constants"
    ' This section contains data unique to this business class
    ' These particular constants describe the [FreshPlatformReportConfiguration] database table 
    Public Const ClassNameToText As String = "Fresh Platform Report Configuration"
    ''' <summary>
    ''' Bracketed, schema-qualified table name. It is passed as the table key to every SetFilter
    ''' call and RadPropertyKey attribute, and TableName returns it to the base class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FreshPlatformReportConfiguration]"
#End Region
#Region "Child Classes"
    ''' <summary>
    ''' Cached parent objects behind FreshPlatformReportType, Facility and Produce. Each is created
    ''' on first access, reopened whenever its id no longer matches the key column, and reset to
    ''' Nothing when that reopen fails.
    ''' </summary>
    Private _freshPlatformReportType As FreshPlatformReportType
    Private _facility As Facility
    Private _produce As Produce
#End Region
#Region "Class Specific Public Variables"
    ''' <summary>
    ''' When True, a new record skips the duplicate-row query in ValidateRecordUsingDatabase.
    ''' Existing records are still checked, and the timestamp test runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
#End Region
#Region "Class Level Private Variables and Const"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' List query for ListAsDataTable. The [Fresh Platform Report Type] column shows the raw report
    ''' type id, not its description, and LIST_SQL_ORDER_BY sorts by that same id.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreshPlatformReportConfigurationId, FreshPlatformReportTypeId As [Fresh Platform Report Type] FROM [dbo].[FreshPlatformReportConfiguration]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreshPlatformReportTypeId"
#End Region
#Region "CreateInstanceOfFilterArguments() method"
    ''' <summary>
    ''' Gives the base class a filter object that carries this table's column helpers and the
    ''' default DeletedDate parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FreshPlatformReportConfiguration.FilterArguments
    End Function
#End Region
#Region "GetNameFromPropertyInfo Methods"
    ''' <summary>
    ''' Translates a member name from a filter expression into its column name. Only the id, the
    ''' five data columns, DeletedDate, CreatedDateTime and ConcurTimeStamp are accepted, so a
    ''' parent navigation property such as Facility or Produce reaches the Else branch and throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            ' The ID property maps to the identity column, so a filter on ID queries
            ' FreshPlatformReportConfigurationId.
            Case "ID"
                Return "FreshPlatformReportConfigurationId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "Facilityid"
                Return "Facilityid"
            Case "FreshPlatformAssessmentTypeId"
                Return "FreshPlatformAssessmentTypeId"
            Case "FreshPlatformFacility"
                Return "FreshPlatformFacility"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ProduceId"
                Return "ProduceId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region
#Region "Class Specific Constructors"

#End Region
#Region "GenericUIEnabled Property" 'To disable generic User Interface to target specific requirements
    ''' <summary>
    ''' Returning False tells the base framework that this class is not shown through the generic
    ''' user interface.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
#Region "ToString method"
    ''' <summary>
    ''' Delegates to UniqueDescription. Converting the object to text therefore opens the report
    ''' type and facility parents, which can query the database or throw ApplicationException when a
    ''' parent id cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region
#Region "UniqueDescription Property - Allows user definable description"
    ' Test routines use this value to locate a specific record
    'Return the name of the class to use to display the name for this class
    'Return the value in the display field for this instance of FreshPlatformReportConfiguration
    ' This is displayed in headers and breadcrumbs and error messages
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Builds the report type description followed by the facility description, with a
            ' comma only when text has already been appended. A type described as Daily with
            ' facility North gives "Daily, North", while an empty type description gives just
            ' "North".
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(FreshPlatformReportType.UniqueDescription)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Facility.UniqueDescription)
            Return sb.ToString
        End Get
    End Property
#End Region
#Region "Find Member Property"
    ' Used for searching for this bus entity by its key value. 
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region
#Region "Primary Key Property"
    ' Used for searching for this bus entity by its key value, and for update and delete operations. 
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FreshPlatformReportConfigurationId"
        End Get
    End Property
#End Region
#Region "ValueMember Property"
    'Used to find the ID value in a dropdown list
    'The ValueMember is the Field Name of a DropDownList ComboBox value, 
    'Data that has been bound to DropDownList DataSourceID combo box recordset property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FreshPlatformReportConfigurationId"
        End Get
    End Property
#End Region
#Region "DisplayMember Property"
    ' Used to find the Description caption in a dropdown list 
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region
#Region "TableName Property"
    ' The Database Table Name is a very important property. The .net reflection is 
    ' used to interogate the database using the table name to find all its fields 
    ' and Primary Key column and type of column. 
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region
#Region "ObjectHasBeenUpdated Property" 'Detects if DB Is an older version than the forms expectation
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region
#Region "Primary Key Get and Set (ID) Property"
    Public Overrides Property ID() As Object
        Get
            ' Reads the identity column and turns DBNull into 0. OpenRecord, RecordExists and the
            ' CInt conversions elsewhere therefore see 0 for a record that has no key yet.
            If IsDBNull(mDataRow("FreshPlatformReportConfigurationId")) Then
                Return 0
            Else
                Return mDataRow("FreshPlatformReportConfigurationId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both store DBNull, which the getter above then reports as 0. Any
            ' other value is stored as given and converted by the Integer column.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("FreshPlatformReportConfigurationId") = DBNull.Value
            Else
                mDataRow("FreshPlatformReportConfigurationId") = value
            End If
        End Set
    End Property
#End Region
#Region "Table Field Get and Set Properties"
#Region "FreshPlatformReportTypeId Property - Child of FreshPlatformReportType"
    ' Category UIHint DDLFreshPlatformReportTypes tells Genie3 to display the value in a dropdown combobox. 
    ' If there is no list control override then the UIHint used to construct a list control or display value
    ' SortOrder can be used to specify a nondefault order for UITabular views. 
    ' ListFilter is used to auto construct a ViewBag filter for list views
    <DisplayName("Fresh Platform Report Type")>
    <RadPropertyKey(TABLE_NAME, "FreshPlatformReportTypeId")>
    <Required(ErrorMessage:="Fresh Platform Report Type is required")>
    <UIHint("DDLFreshPlatformReportTypes")>
    <RadListFilter(True, 0)>
    Public Property FreshPlatformReportTypeId() As Integer
        Get
            ' CInt throws if the column holds DBNull. Rows built from mDataTableInit start this
            ' column at 0, which ValidateRecord rejects as unspecified.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the parent report type for the current key, reusing the cached instance when its ID
    ''' already equals FreshPlatformReportTypeId. Example: the cached parent holds id 4 and the key
    ''' changes to 9, so the next read calls OpenRecord(9) on the same instance. A key of -1 instead
    ''' resets the parent to a blank new record with AddNew. The parent is built with mSysArgs and
    ''' mDbTransaction, so it reads inside the same transaction.
    ''' </summary>
    Public ReadOnly Property FreshPlatformReportType() As FreshPlatformReportType
        Get
            If _freshPlatformReportType Is Nothing Then
                _freshPlatformReportType = New FreshPlatformReportType(mSysArgs, mDbTransaction)
                _freshPlatformReportType.AddNew()
            End If
            With _freshPlatformReportType
                ' The comparison runs on every read, so changing FreshPlatformReportTypeId through
                ' its setter is enough to make the next read reload the parent.
                If CInt(.ID) <> FreshPlatformReportTypeId Then
                    If FreshPlatformReportTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(FreshPlatformReportTypeId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before throwing, so the next read builds a
                            ' fresh parent rather than reusing one left in a failed state.
                            _freshPlatformReportType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freshPlatformReportType
        End Get
    End Property
#End Region
#Region "Facilityid Property - Child of Facility"
    ' Category UIHint DDLFacilitys tells Genie3 to display the value in a dropdown combobox. 
    ' If there is no list control override then the UIHint used to construct a list control or display value
    ' SortOrder can be used to specify a nondefault order for UITabular views. 
    ' ListFilter is used to auto construct a ViewBag filter for list views
    <DisplayName("Facilityid")>
    <RadPropertyKey(TABLE_NAME, "Facilityid")>
    <Required(ErrorMessage:="Facilityid is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilter(True, 0)>
    Public Property Facilityid() As Integer
        Get
            ' mDataTableInit defaults this column to -1. The Facility property treats -1 as no
            ' facility, and ValidateRecord rejects it alongside 0.
            Return CInt(mDataRow("Facilityid"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("Facilityid") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same cache, compare and reopen steps as FreshPlatformReportType, keyed on
    ''' Facilityid. A failed OpenRecord clears _facility and raises ApplicationException with the
    ''' parent's error text.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> Facilityid Then
                    ' -1 is the column default for a facility that has not been chosen, so AddNew
                    ' gives a blank parent instead of querying for that id.
                    If Facilityid = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Facilityid)
                        If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property
#End Region
#Region "FreshPlatformAssessmentTypeId Property"
    ''' <summary>
    ''' Plain integer column with no cached parent object. ValidateRecord only requires it to be
    ''' nonzero, and it is one of the four columns in the duplicate check.
    ''' </summary>
    <DisplayName("Fresh Platform Assessment Type")>
    <RadPropertyKey(TABLE_NAME, "FreshPlatformAssessmentTypeId")>
    <Required(ErrorMessage:="Fresh Platform Assessment Type is required")>
    Public Property FreshPlatformAssessmentTypeId() As Integer
        Get
            Return CInt(mDataRow("FreshPlatformAssessmentTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("FreshPlatformAssessmentTypeId") = value
        End Set
    End Property
#End Region
#Region "FreshPlatformFacility Property"
    <DisplayName("Fresh Platform Facility")>
    <RadPropertyKey(TABLE_NAME, "FreshPlatformFacility")>
    <StringLength(50)>
    <Required(ErrorMessage:="Fresh Platform Facility is required")>
    Public Property FreshPlatformFacility() As String
        Get
            ' CStr of DBNull throws, but the column default of an empty string keeps new rows
            ' readable.
            Return CStr(mDataRow("FreshPlatformFacility"))
        End Get
        Set(ByVal value As String)
            ' Trim removes leading and trailing spaces before storing, so " Depot A " is saved as
            ' "Depot A". An all-space entry becomes empty and then fails ValidateRecord, and Trim
            ' of Nothing also yields an empty string.
            mDataRow("FreshPlatformFacility") = Trim(value)
        End Set
    End Property
#End Region
#Region "DeletedDate Property"
    'If the class has field DeletedDate, then set the Boolean property UsesDeletedDate to True in New procedure. Then, provided that the DeletedDate field is included in all filter arguments 
    'Then Added defaults see MainBaseFilterArguments events
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull. AddNew and the column default both set
            ' Constants.EmptyDateValue, which marks a record that is not deleted.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing is the default Date value, so a cleared date is stored as
            ' Constants.EmptyDateValue rather than as that minimum date.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted stays in step with the stored date. Any date other than
            ' EmptyDateValue marks the record as deleted, and setting EmptyDateValue, as
            ' ReActivateRecord does, clears the flag.
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
#End Region
#Region "CreatedDateTime Property"
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, and AddNew fills it with Date.Now. The
            ' insert command does not write this column and a save copies back only the id and
            ' timestamp, so after a first save the row still holds the local AddNew time.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
#End Region
#Region "ConcurTimeStamp Properties and Variables"
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing until a save has copied the database row version into the column.
            ' This is how a new record appears to SaveRecordDbCommandCreateAddParameters and
            ' IsTimeStampCurrent.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' Stores the array as given. SaveRecord also writes this column directly from the
            ' command's output parameter.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region
#Region "ProduceId Property - Child of Produce"
    ' Category UIHint DDLProduces tells Genie3 to display the value in a dropdown combobox. 
    ' If there is no list control override then the UIHint used to construct a list control or display value
    ' SortOrder can be used to specify a nondefault order for UITabular views. 
    ' ListFilter is used to auto construct a ViewBag filter for list views
    <DisplayName("Produce")>
    <RadPropertyKey(TABLE_NAME, "ProduceId")>
    <Required(ErrorMessage:="Produce is required")>
    <UIHint("DDLProduces")>
    <RadListFilter(True, 0)>
    Public Property ProduceId() As Integer
        Get
            ' Defaults to -1 in mDataTableInit, which the Produce property treats as no produce.
            ' ValidateRecord rejects 0 here.
            Return CInt(mDataRow("ProduceId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProduceId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Produce parent built on the same pattern as Facility, keyed on ProduceId, and sharing
    ''' this object's system arguments and transaction.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CInt(.ID) <> ProduceId Then
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(ProduceId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _produce
        End Get
    End Property
#End Region
#End Region
#Region "ChildLists"
    ''' <summary>
    ''' Runs a fresh query on every read rather than caching, passing this record's id and its
    ''' CreatedDateTime as the child list method's date argument. Each read therefore returns a new
    ''' set of FreshPlatformReportFilter objects.
    ''' </summary>
    Public ReadOnly Property FreshPlatformReportFilters() As List(Of FreshPlatformReportFilter)
        Get
            Dim dotFreshPlatformReportFilter As New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
            Return dotFreshPlatformReportFilter.ListAsFreshPlatformReportFiltersByFreshPlatformReportConfigurationId(CInt(ID), CreatedDateTime)
        End Get
    End Property
#End Region
#Region "Create a New Record in memory"
    'Create a new record in the Dataset
    Public Overrides Sub AddNew()
        ' Add the New Record
        mbIsNew = True
        ' OldId 0 records that no database row stands behind this object yet. The update command's
        ' @WhereId and IsTimeStampCurrent both read OldId.
        OldId = 0
        RecordIsDeleted = False
        ' Replacing the row drops every field value, including the id. The cached parent objects
        ' survive but are compared against the new keys on their next read.
        mDataRow = CreateDataRow()
        ' Set some fields to their default / empty values
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
#End Region
#Region "Create a copy of an existing object values into a new copy in memory"
    ' This created a copy of the data ready to be saved as a new record.
    Public Overrides Sub Clone()
        ' Keeps every field value of the loaded row but marks the object new with id 0 and OldId
        ' 0, so the next SaveRecord issues an insert. The copied ConcurTimeStamp goes only to an
        ' output parameter on insert and is then overwritten.
        mbIsNew = True
        OldId = 0
        mDataRow("FreshPlatformReportConfigurationId") = 0
    End Sub
#End Region
#Region "RecordExists Overrides Method"
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
#End Region
#Region "RecordExists Methods"
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no key, so the method returns False without a query. Any other value is
        ' converted with CInt and matched against the identity column through a fresh filter.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        With filterArgs
            ' Clearing the filter first leaves the id as its only condition.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region
#Region "InitDataRow Methods"
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a template row from a separate instance's DataTable, whose columns carry the
        ' defaults from mDataTableInit. It hands that template and the field name list to the base
        ' overload to initialise the caller's row.
        Dim doFreshPlatformReportConfiguration As New FreshPlatformReportConfiguration(mSysArgs, mDbTransaction)
        Dim template As DataRow = doFreshPlatformReportConfiguration.mDataTable.NewRow
        InitDataRow(dataRow, template, FreshPlatformReportConfiguration.FieldNames.ToArray)
    End Sub
#End Region
#Region "GetIdByCode Method"
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Calls the base generic lookup with Integer as the key type and returns this table's id
        ' for a code value.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region
#Region "Methods for Validation"
    ' Called by the validate methods to return the list of field names that have business rules
    Public Overrides Function GetFieldNames() As String()
        ' The array holds the identity column plus all eight others, in the order mDataTableInit
        ' creates them.
        Return FreshPlatformReportConfiguration.FieldNames.ToArray
    End Function
#End Region
#Region "OpenRecord method (Recommended Control Break Read)"
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0 is refused before any query because 0 is what ID reports for an unsaved row.
        ' CInt throws for values that cannot convert, such as non-numeric text.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region
#Region "OpenRecordByFilterArguments Method - Returns Result of the action "
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region
#Region "OpenRecordByXXX Methods - Returns Result of the action "
    ''' <summary>
    ''' Opens a record by report type alone. Several rows can share a report type, because the
    ''' duplicate check in ValidateRecordUsingDatabase also compares facility, assessment type and
    ''' produce.
    ''' </summary>
    Public Function OpenRecordByFreshPlatformReportTypeId(ByVal freshPlatformReportTypeId As Integer) As IMethodResult
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreshPlatformReportTypeId = freshPlatformReportTypeId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Answers whether any row carries the given report type, using the same cleared filter as the
    ''' open method above.
    ''' </summary>
    Public Function RecordExistsForFreshPlatformReportTypeId(ByVal freshPlatformReportTypeId As Integer) As Boolean
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreshPlatformReportTypeId = freshPlatformReportTypeId
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Narrows the lookup to a report type and facility pair. FetchListTestUnique and
    ''' SaveCheckedListData treat that same pair as the link between the two parents.
    ''' </summary>
    Public Function OpenRecordByFreshPlatformReportTypeIdFacilityId(ByVal freshPlatformReportTypeId As Integer, ByVal facilityId As Integer) As IMethodResult
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreshPlatformReportTypeId = freshPlatformReportTypeId
            .Facilityid = facilityId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Existence test for the same pair; SaveCheckedListData performs the equivalent test through
    ''' its own filter.
    ''' </summary>
    Public Function RecordExistsForFreshPlatformReportTypeIdFacilityId(ByVal freshPlatformReportTypeId As Integer, ByVal facilityId As Integer) As Boolean
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreshPlatformReportTypeId = freshPlatformReportTypeId
            .Facilityid = facilityId
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region
#Region "SaveRecord Methods - Returns Result of the save action"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the row either through the provider or locally. Locally, validation errors return
    ''' early and an unchanged row returns OK without touching the database. Otherwise one command
    ''' inserts or updates and reads back the id and timestamp. Events are broadcast only after a
    ''' successful write, and only when broadCastEvents is True.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methResult As IMethodResult = New MethodResult
        Dim dbAction As IObjectEvents.zalbeRexAction

        ' The action is captured before saving because mbIsNew is reset once the insert succeeds,
        ' while the audit and broadcast must still report rsCreate.
        If mbIsNew Then dbAction = IObjectEvents.zalbeRexAction.rsCreate Else dbAction = IObjectEvents.zalbeRexAction.rsModify

        ' Service and Web clients hand the whole save to DalvaVanProvider. None of the local
        ' validation, duplicate check, concurrency test or audit below runs in that case. Events
        ' are broadcast only when the provider reports success.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Service OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            Dim rtnMethodResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rtnMethodResult.ErrorMessage) Then
                If broadCastEvents Then Broadcast(dbAction, ID)
                rtnMethodResult.Result = IMethodResult.MethodResultStatus.OK
            Else
                rtnMethodResult.Result = IMethodResult.MethodResultStatus.SystemError
            End If
            Return rtnMethodResult
        End If

        ' ReOpenRequired is cleared on each attempt and set again only when the write matches no
        ' row.
        ReOpenRequired = False
        ' Rule checks run first, and the database checks append to the same list. A caller
        ' therefore receives field errors together with duplicate or timestamp errors in one
        ' result.
        Dim listResult As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(listResult)
        ' Cannot save if business rule validation fails
        If listResult.Count > 0 Then
            Return New MethodResult(listResult)
        End If

        ' An unchanged row is reported as saved without issuing a command, so no audit entry or
        ' event is produced.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        ' Time to save to the database using a Transaction so we can rollback if we get a database error
        Try
            ' mbIsNew is passed as the insert flag, so the choice of SQL and the direction of the
            ' timestamp parameter always agree.
            Dim dbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' identifies concurrency error
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            ' Set identity field
            If mbIsNew Then
                ' On insert, the SCOPE_IDENTITY output becomes the new key. Without it, ID would
                ' stay 0 and OldId, set below, would not point at the saved row.
                mDataRow("FreshPlatformReportConfigurationId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
            End If
            ' updates concurTimeStamp
            If "ConcurTimeStamp".Length > 0 Then
                ' The fresh row version from the database is written back, because the next update
                ' and IsTimeStampCurrent compare against this value.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
            End If

            ' Audit log the record
            SaveRecordAudit(dbAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(dbAction, ID)
            ' OldId takes the saved key, so the next update's @WhereId and the timestamp check
            ' address this row; the object then counts as existing.
            OldId = ID
            mbIsNew = False

            methResult.Result = IMethodResult.MethodResultStatus.OK
        Catch ex As Exception
            ' Any exception raised during the write or the steps after it is wrapped into a failed
            ' result rather than rethrown.
            methResult = New MethodResult("Error Saving Fresh Platform Report Configuration", ex)
        End Try

        Return methResult

    End Function
#End Region
#Region "Save Checked List Generic Function"
    ''' <summary>
    ''' Synchronises link rows between one parent and a set of child keys. A row is inserted for
    ''' each checked key that has none, and rows are deleted for each unchecked key that has one.
    ''' For parent type FreshPlatformReportType the children are facility ids; for Facility they are
    ''' report type ids.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Service OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            Dim providerResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                providerResult.Result = IMethodResult.MethodResultStatus.OK
            Else
                providerResult.Result = IMethodResult.MethodResultStatus.SystemError
            End If
            Return providerResult
        End If

        ' parentId and every element of both arrays must convert with CInt, or the conversion
        ' throws before or during the loops.
        Dim parentKey As Integer = CInt(parentId)
        Dim childKey As Integer
        Dim doFilterArgs As New FreshPlatformReportConfiguration.FilterArguments

        With doFilterArgs
            ' Example: parent type FreshPlatformReportType with id 3 and checked values 7 and 8
            ' looks for rows (3, 7) and (3, 8) and inserts whichever is missing.
            For i As Integer = 0 To checkedValues.Length - 1
                childKey = CInt(checkedValues(i))
                .ClearFilterParameters()
                Select Case parentObjectTypeName
                    Case "FreshPlatformReportType"
                        .FreshPlatformReportTypeId = parentKey
                        .Facilityid = childKey
                    Case "Facility"
                        .Facilityid = parentKey
                        .FreshPlatformReportTypeId = childKey
                End Select
                If Not RecordExists(doFilterArgs) Then
                    ' AddNew replaces this object's current row, so after the call the object
                    ' holds the last inserted link rather than what it held before.
                    Me.AddNew()
                    Me.FreshPlatformReportTypeId = .FreshPlatformReportTypeId
                    Me.Facilityid = .Facilityid
                    ' Events are suppressed for each link. The first save that is not OK is
                    ' returned at once, and links already saved in this call stay in place.
                    Dim methResult As IMethodResult = Me.SaveRecord(False)
                    If methResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methResult
                    End If
                End If
            Next i
            ' Unchecked keys build the same pair filter, and matching rows are removed.
            For i As Integer = 0 To unCheckedValues.Length - 1
                childKey = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                Select Case parentObjectTypeName
                    Case "FreshPlatformReportType"
                        .FreshPlatformReportTypeId = parentKey
                        .Facilityid = childKey
                    Case "Facility"
                        .Facilityid = parentKey
                        .FreshPlatformReportTypeId = childKey
                End Select
                If RecordExists(doFilterArgs) Then
                    ' EnforceDelete stays True on this instance after the call. That changes
                    ' GetDeleteFilterArguments and the already-deleted shortcut in DeleteRecord
                    ' for any later use of the object.
                    Me.EnforceDelete = True
                    ' Events are not broadcast and warnings are ignored for these deletions. The
                    ' first failure stops the loop and is returned.
                    Dim iMethRes As IMethodResult = Me.DeleteRecordsByFilterArguments(doFilterArgs, False, True)
                    If iMethRes.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return iMethRes
                    End If
                End If
            Next i
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function


#End Region
#Region "SaveRecordDbCommand Functions"
#Region "HasChanges Property - Combines any changes within the child components to determine "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region
#Region "SaveRecordDbCommandCreate Function - Creates either an Insert or an Update Dbcommand"
    ''' <summary>
    ''' Picks the insert or update SQL from mbIsNew and then adds the field parameters; bIsInsert
    ''' decides only the timestamp parameter's direction.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCmd As DbCommand
        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd
    End Function
    ' Create Insert Command for Saving a new record
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlInsert As New StringBuilder
        ' The identity, CreatedDateTime and ConcurTimeStamp columns are not written by the insert.
        sqlInsert.Append("INSERT INTO [dbo].[FreshPlatformReportConfiguration](")
        sqlInsert.Append(FreshPlatformReportConfiguration.DISPLAY_FIELDNAME)
        sqlInsert.Append(", Facilityid")
        sqlInsert.Append(", FreshPlatformAssessmentTypeId")
        sqlInsert.Append(", FreshPlatformFacility")
        sqlInsert.Append(", DeletedDate")
        sqlInsert.Append(", ProduceId")
        sqlInsert.Append(") VALUES(")
        sqlInsert.Append(" @FreshPlatformReportTypeId")
        sqlInsert.Append(", @Facilityid")
        sqlInsert.Append(", @FreshPlatformAssessmentTypeId")
        sqlInsert.Append(", @FreshPlatformFacility")
        sqlInsert.Append(", @DeletedDate")
        sqlInsert.Append(", @ProduceId")
        ' The trailing SELECT runs in the same batch. It reads the new identity through
        ' SCOPE_IDENTITY and the new row's timestamp into output parameters, so the save needs no
        ' second round trip.
        sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportConfiguration] WHERE FreshPlatformReportConfigurationId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlInsert.ToString)
    End Function
    ' Create Update Command, for updating an existing record in the database
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlUpdate As New StringBuilder
        sqlUpdate.Append("UPDATE [dbo].[FreshPlatformReportConfiguration] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet, and its placeholders must match
        ' the parameter names added in SaveRecordDbCommandCreateAddParameters.
        sqlUpdate.Append(SaveRecordUpdateSQLGet())
        ' Matching on ConcurTimeStamp as well as the id is what makes a stale update affect no
        ' rows. The following SELECT then returns the id and the new timestamp.
        sqlUpdate.Append(" WHERE FreshPlatformReportConfigurationId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportConfiguration] WHERE FreshPlatformReportConfigurationId=@WhereId")
        Dim dbCmd As DbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)
        ' the record id is inserted into the where clause, 
        myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)
        Return dbCmd
    End Function
    ' Called by the previous two Create methods to create the actual parameters and set the values for the parameters
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Note parameters, do not cater for the uniqueidentifier which has a default value, always the same value
        myDb.AddInParameter(myDbCommand, FreshPlatformReportConfiguration.DISPLAY_FIELDNAME, DbType.Int32, FreshPlatformReportTypeId)
        ' Parameter names equal the @ placeholders in both commands. The first parameter uses
        ' DISPLAY_FIELDNAME, whose value is the same text as @FreshPlatformReportTypeId.
        myDb.AddInParameter(myDbCommand, "Facilityid", DbType.Int32, Facilityid)
        myDb.AddInParameter(myDbCommand, "FreshPlatformAssessmentTypeId", DbType.Int32, FreshPlatformAssessmentTypeId)
        myDb.AddInParameter(myDbCommand, "FreshPlatformFacility", DbType.String, FreshPlatformFacility)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ProduceId", DbType.Int32, ProduceId)
        ' Add ConcurTimeStamp field
        Dim par As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no prior version, so the parameter is output only. On update it
        ' carries the loaded version into the WHERE clause and brings back the new one.
        If bIsInsert Then
            par.Direction = ParameterDirection.Output
        Else
            par.Direction = ParameterDirection.InputOutput
            par.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output on both commands: SCOPE_IDENTITY after an insert, and the @WhereId
        ' value after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region
#End Region
#Region "Validate functions"
    ' Validate Record entry
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks only in-memory values and adds one entry per failed field; an empty list means
        ' the rules passed.
        Dim errors As New List(Of IValidateRecordResult)
        If FreshPlatformReportTypeId = 0 Then errors.Add(New ValidateRecordResult(FreshPlatformReportConfiguration.DISPLAY_FIELDNAME, "Fresh Platform Report Type must be specified."))
        ' Both 0 and the column default of -1 count as an unchosen facility.
        If Facilityid = 0 OrElse Facilityid = -1 Then errors.Add(New ValidateRecordResult("Facilityid", "Facility must be specified."))
        If FreshPlatformAssessmentTypeId = 0 Then errors.Add(New ValidateRecordResult("FreshPlatformAssessmentTypeId", "Fresh Platform Assessment Type must be specified."))
        ' Because the setter trims, a value of only spaces is already empty here and is rejected.
        If String.IsNullOrEmpty(FreshPlatformFacility) Then errors.Add(New ValidateRecordResult("FreshPlatformFacility", "Fresh Platform Facility must be specified."))
        If ProduceId = 0 Then errors.Add(New ValidateRecordResult("ProduceId", "Produce must be specified."))
        Return errors
    End Function
#End Region
#Region "Extended Validation Functions that need access to the database"
    ' Validation includes testing the UNIQUE constraints of any non-primary key fields that have been marked as compulsory
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Allow specifically instantiated business objects to autosave without Unique constraint values
        If Not SkipDbUniquesness Or Not IsNew Then
            ' Counts other rows with the same report type, facility, assessment type and produce;
            ' FreshPlatformFacility is not part of this comparison. The filter is not cleared, so
            ' it also carries the default DeletedDate parameter added by the FilterArguments
            ' constructor.
            Dim doFilterArgs As New FreshPlatformReportConfiguration.FilterArguments
            With doFilterArgs
                .FreshPlatformReportTypeId = FreshPlatformReportTypeId
                .Facilityid = Facilityid
                .FreshPlatformAssessmentTypeId = FreshPlatformAssessmentTypeId
                ' The <> operator on Id excludes this row, so an existing record does not count
                ' itself. For a new record ID is 0, so any matching row counts as a duplicate.
                .Id("<>") = CInt(ID)
                .ProduceId = ProduceId
            End With
            Dim iDuplicates As Integer
            ' CreateCommand appends the filter conditions to this COUNT query, and the query runs
            ' inside the current transaction.
            Using dotCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, doFilterArgs, "SELECT COUNT(FreshPlatformReportConfigurationId) AS Tally FROM [dbo].[FreshPlatformReportConfiguration] ")
                iDuplicates = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dotCommand, 0)
            End Using
            If iDuplicates > 0 Then
                errors.Add(New ValidateRecordResult("FreshPlatformReportConfigurationId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' 6. Time stamp. Detects a concurrency error.
        If Not IsTimeStampCurrent() Then
            ' The timestamp test runs even when the duplicate check is skipped, so a stale row is
            ' reported in the error list before any write is attempted.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region
#Region "Time Stamp Check Function"
    ''' <summary>
    ''' Checks that the stored row still has the timestamp this object loaded. The lookup uses
    ''' OldId, so it addresses the row as loaded even if ID changed, and the base overload runs the
    ''' query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim doFilterArgs As New FreshPlatformReportConfiguration.FilterArguments
        With doFilterArgs
            .ClearFilterParameters()
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(doFilterArgs)

    End Function
#End Region
#Region "DeleteRecord Functions"
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' An id of 0 is refused before the provider or the database is involved.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & "FreshPlatformReportConfigurationId" & " has not been specified.")
        End If

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Service OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            Dim providerResult As IMethodResult = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                providerResult.Result = IMethodResult.MethodResultStatus.OK
            Else
                providerResult.Result = IMethodResult.MethodResultStatus.SystemError
            End If
            Return providerResult
        End If

        ' Locally the record is opened first. If it opens and its DeletedDate is before the
        ' server's current date, it is treated as already deleted and OK is returned at once
        ' unless EnforceDelete is set. An open failure is returned as is.
        Try
            ' Open the record from the database so that we know what data we are dealing with, 
            Dim iMethRes As IMethodResult = OpenRecord(value)
            ' Now to delete the record. If the record has already been deleted then quit as success.
            If iMethRes.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

            If iMethRes.Result <> IMethodResult.MethodResultStatus.OK Then Return iMethRes

            ' The child check is called with ignoreWarnings True, so only blocking errors, such as
            ' remaining report filters, stop the delete here.
            iMethRes = DeleteRecordOK(value, True)
            If iMethRes.Result <> IMethodResult.MethodResultStatus.OK Then
                Return iMethRes
            End If
            ' Child removal runs after the checks pass and before the row itself is deleted.
            iMethRes = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If iMethRes.Result <> IMethodResult.MethodResultStatus.OK Then
                Return iMethRes
            End If
            Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
            ' Delete Parent record
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The row is removed by a command that the base CreateDeleteDbCommand builds from a
            ' cleared id-only filter.
            Using dbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            End Using
            ' RecordIsDeleted is set and the audit is written only after the delete command runs
            ' without throwing.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' SQL Server reports constraint conflicts with error 547, and that case gets the
            ' foreign key message. Every other failure becomes a generic error result with the
            ' exception attached.
            If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                ' This exception is because the record is referenced by a foreign key 
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Fresh Platform Report Configuration' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Decides whether the row may be deleted. Locally it counts FreshPlatformReportFilter rows
    ''' that reference this id, and any count above 0 produces an error message and a Failed result.
    ''' With no errors, ignoreWarnings returns OK at once; otherwise a warning message keeps the
    ''' Failed result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Dim classNameText As String
        Dim childCount As Integer
        Dim doFreshPlatformReportFilter As FreshPlatformReportFilter

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Service OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
                methResult.Result = IMethodResult.MethodResultStatus.OK
            Else
                methResult.Result = IMethodResult.MethodResultStatus.Failed
            End If
            Return methResult
        End If

        classNameText = ClassNameAsWords
        ' Check for child records that would prevent the delete
        doFreshPlatformReportFilter = New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
        ' Date.Now is passed as the count method's date argument.
        childCount = doFreshPlatformReportFilter.RecordCountByFreshPlatformReportConfigurationId(CInt(value), Date.Now)
        If childCount > 0 Then
            ' Example: with 3 referencing filters the message reads "Fresh Platform Report
            ' Configuration is currently assigned to 3", then the child's ClassNameAsWords and
            ' "record(s), cannot delete".
            methResult.ErrorMessage = methResult.ErrorMessage & classNameText & " is currently assigned to " & childCount & " " & doFreshPlatformReportFilter.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        If Len(methResult.ErrorMessage) > 0 Then Return methResult
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        If Len(methResult.WarningMessage) > 0 Then Return methResult
        methResult.Result = IMethodResult.MethodResultStatus.OK
        Return methResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base routine a new instance built from mSysArgs to carry out the deletes for
        ' the given ids.
        Return DeleteRecordsByIds(New FreshPlatformReportConfiguration(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Uses a new filter with no column conditions set, so the scope is whatever the
        ' constructor's default DeletedDate parameter allows. Events are not broadcast and
        ' warnings are not ignored.
        Dim Filters As New FreshPlatformReportConfiguration.FilterArguments
        Return DeleteRecordsByFilterArguments(Filters, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        '  Children Delete Action Event

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Fresh Platform Report Configuration", ex)
        End Try

    End Function


#End Region
#Region "DeleteRecord Functions"
    ''' <summary>
    ''' Returns the filter used by the DeleteRecordsBy methods. Only when EnforceDelete is True are
    ''' its parameters cleared before the caller adds its key; otherwise the constructor's default
    ''' DeletedDate parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FreshPlatformReportConfiguration.FilterArguments
        Dim doFilterArgs As New FreshPlatformReportConfiguration.FilterArguments
        ' Only clear the filter parameters if an Enforce Delete is required, 
        ' EnforceDelete is disabled if  a user is created and is subsequently used in another compulsory field of a table
        If EnforceDelete Then doFilterArgs.ClearFilterParameters()
        Return doFilterArgs
    End Function
    ''' <summary>
    ''' Deletes every row for one report type through the base filter delete, with the scope shaped
    ''' by GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByFreshPlatformReportTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim doFilterArgs As FilterArguments = GetDeleteFilterArguments()
        doFilterArgs.FreshPlatformReportTypeId = value
        Return DeleteRecordsByFilterArguments(doFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as the report type variant, filtering on Facilityid.
    ''' </summary>
    Public Function DeleteRecordsByFacilityid(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim doFilterArgs As FilterArguments = GetDeleteFilterArguments()
        doFilterArgs.Facilityid = value
        Return DeleteRecordsByFilterArguments(doFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same again, filtering on ProduceId.
    ''' </summary>
    Public Function DeleteRecordsByProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim doFilterArgs As FilterArguments = GetDeleteFilterArguments()
        doFilterArgs.ProduceId = value
        Return DeleteRecordsByFilterArguments(doFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region
#Region "ReActivateRecord Method - Sets the deleted date to null for a parent object and a set of parents child objects"
    ' Note the following methods will restartable. I.e. If the process is stopped then to restart cut and paste the Activate Record Links from the child record
    Public Overrides Sub ReActivateRecord(value As Object)
        ' This level of reactivate function is optional
        If Not "DeletedDate".Length = 0 Then
            ' Uses a separate instance so this object's own row is not replaced. It opens the
            ' record, saves it with DeletedDate cleared, then reactivates the child filters. A
            ' failed open or save throws InvalidOperationException with the result's message, and
            ' nothing further runs.
            Dim originalDeletedDate As Date
            Dim dotFreshPlatformReportConfiguration As New FreshPlatformReportConfiguration(mSysArgs, mDbTransaction)
            Dim methResult As IMethodResult = dotFreshPlatformReportConfiguration.OpenRecord(value)
            If methResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(methResult.ErrorMessage)
            ' Need to minus one minute from the original date otherwise there is a flicker on the ui description
            originalDeletedDate = dotFreshPlatformReportConfiguration.DeletedDate.AddMinutes(-1)
            dotFreshPlatformReportConfiguration.DeletedDate = Constants.EmptyDateValue
            methResult = dotFreshPlatformReportConfiguration.SaveRecord()
            If methResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(methResult.ErrorMessage)
            ' Example: a record deleted at 10:30 passes 10:29 as originalDeletedDate, so children
            ' are listed from one minute before the parent's delete time.
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub
    ''' <summary>
    ''' Lists the FreshPlatformReportFilter rows of this configuration for the given date and
    ''' reactivates each one through its own ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim doFreshPlatformReportFilter As New FreshPlatformReportFilter(mSysArgs, mDbTransaction)
        Dim listFreshPlatformReportFilter As List(Of FreshPlatformReportFilter) = doFreshPlatformReportFilter.ListAsFreshPlatformReportFiltersByFreshPlatformReportConfigurationId(CInt(value), originalDeletedDate)
        For Each doFreshPlatformReportFilter In listFreshPlatformReportFilter
            doFreshPlatformReportFilter.ReActivateRecord(doFreshPlatformReportFilter.ID)
        Next
    End Sub
#End Region
#Region "Load Collection Functions"
    ''' <summary>
    ''' Runs the full-column SELECT with the caller's filter and no ORDER BY, then loads each result
    ''' row into its own new instance through OpenRecordByDataRow. Each instance shares this
    ''' object's system arguments and transaction.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of FreshPlatformReportConfiguration)
        Dim resultList As New List(Of FreshPlatformReportConfiguration)
        Dim resultTable As DataTable
        Dim dotFreshPlatformReportConfiguration As FreshPlatformReportConfiguration

        Dim sql As String = "SELECT  FreshPlatformReportConfigurationId, FreshPlatformReportTypeId, Facilityid, FreshPlatformAssessmentTypeId, FreshPlatformFacility, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProduceId FROM [dbo].[FreshPlatformReportConfiguration]"
        Dim sqlOrderBy As String = String.Empty

        Using dotCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dotCommand)
        End Using

        For Each oDataRow As DataRow In resultTable.Rows
            dotFreshPlatformReportConfiguration = New FreshPlatformReportConfiguration(mSysArgs, mDbTransaction)
            dotFreshPlatformReportConfiguration.OpenRecordByDataRow(oDataRow)
            resultList.Add(dotFreshPlatformReportConfiguration)
        Next oDataRow

        Return resultList
    End Function

    ''' <summary>
    ''' Uses a new filter, so only the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function FreshPlatformReportConfigurations() As IQueryable(Of FreshPlatformReportConfiguration)
        Return FreshPlatformReportConfigurations(New FreshPlatformReportConfiguration.FilterArguments)
    End Function

    Private Function FreshPlatformReportConfigurations(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreshPlatformReportConfiguration)
        Dim resultList As New List(Of FreshPlatformReportConfiguration)
        Dim resultTable As DataTable
        Dim doFreshPlatformReportConfiguration As FreshPlatformReportConfiguration

        Dim sql As String = "SELECT  FreshPlatformReportConfigurationId, FreshPlatformReportTypeId, Facilityid, FreshPlatformAssessmentTypeId, FreshPlatformFacility, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProduceId FROM [dbo].[FreshPlatformReportConfiguration]"
        Dim sqlOrderBy As String = String.Empty

        Using dotCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dotCommand)
        End Using

        For Each oDataRow As DataRow In resultTable.Rows
            doFreshPlatformReportConfiguration = New FreshPlatformReportConfiguration(mSysArgs, mDbTransaction)
            doFreshPlatformReportConfiguration.OpenRecordByDataRow(oDataRow)
            resultList.Add(doFreshPlatformReportConfiguration)

        Next oDataRow
        ' The list becomes an array-backed IQueryable, so any further LINQ runs in memory over
        ' rows already fetched, not as more SQL.
        Return resultList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FreshPlatformReportConfiguration.FilterArguments)
    End Function

    ''' <summary>
    ''' Service and Web clients get the provider's table. Locally only an empty
    ''' OptionalStringArgument is supported, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Usage for this function
        ' Firstly enables development flexibility, a dynamic list can be constructed
        ' Secondly using the standard version of this functions allows this method to be overriden with a richer list
        ' Thirdly easy to change which columns are returned in the table
        Dim sql, sqlOrderBy, whereClause, sqlGroupBy As String
        If Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Service = mSysArgs.ClientType OrElse Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web = mSysArgs.ClientType Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        Else
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    sql = LIST_SQL
                    sqlOrderBy = LIST_SQL_ORDER_BY
                    sqlGroupBy = ""
                Case Else
                    Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
            End Select
        End If
        ' The WHERE clause is built separately from the filter and passed to CreateCommand with
        ' the SQL, ordering and grouping parts.
        whereClause = Data.CreateWhereFromArrayList(filterArgs)

        Using dotCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, sqlOrderBy, sqlGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dotCommand)
        End Using
    End Function
#End Region
#Region "FetchListForComboControl Methods"
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FreshPlatformReportConfiguration.FilterArguments())
    End Function

    ''' <summary>
    ''' Combo list of id and report type description, sorted by description. The LEFT OUTER JOIN
    ''' keeps configurations whose report type row is missing, showing a null description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim whereClause As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sql = "SELECT  [dbo].[FreshPlatformReportConfiguration].FreshPlatformReportConfigurationId As [ID], [dbo].[FreshPlatformReportType].FreshPlatformReportTypeDescription AS [Fresh Platform Report Type] FROM [dbo].[FreshPlatformReportConfiguration] " & _
                " LEFT OUTER JOIN [dbo].[FreshPlatformReportType] ON [dbo].[FreshPlatformReportConfiguration].FreshPlatformReportTypeId = [dbo].[FreshPlatformReportType].FreshPlatformReportTypeId"
                ' This assignment replaces the empty ordering set above.
                sqlOrderBy = " ORDER BY dbo.FreshPlatformReportType.FreshPlatformReportTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereClause, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Tests whether the row's report type and facility pair is unique within the given table. The
    ''' names pass through GetMappedFieldNames before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldnames() As String = New String() {FreshPlatformReportConfiguration.DISPLAY_FIELDNAME, "FacilityId"}
        fieldnames = GetMappedFieldNames(fieldnames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldnames)
    End Function
#End Region
#Region "FetchList Methods - Enables a user list to be displayed"
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Joins the three parent tables with INNER JOIN, so a configuration whose report type,
    ''' facility or produce row is missing does not appear. The caller's ORDER BY text is passed
    ''' through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sql As String
        Dim whereClause As String
        Dim sqlGroupBy As String
        ' A Nothing filter is replaced with a new one, which carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FreshPlatformReportConfiguration.FilterArguments()
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[FreshPlatformReportConfiguration].FreshPlatformReportConfigurationId AS [ID], dbo.FreshPlatformReportType.FreshPlatformReportTypeId, dbo.FreshPlatformReportType.FreshPlatformReportTypeDescription AS [Fresh Platform Report Type], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], [dbo].[FreshPlatformReportConfiguration].FreshPlatformAssessmentTypeId AS [Fresh Platform Assessment Type], [dbo].[FreshPlatformReportConfiguration].FreshPlatformFacility AS [Fresh Platform Facility], [dbo].[FreshPlatformReportConfiguration].DeletedDate AS [Deleted Date], [dbo].[FreshPlatformReportConfiguration].ConcurTimeStamp AS [Concur Time Stamp], dbo.Produce.ProduceId, dbo.Produce.ProduceCode AS [Produce] FROM [dbo].[FreshPlatformReportConfiguration] " & _
                " INNER JOIN dbo.FreshPlatformReportType ON [dbo].[FreshPlatformReportConfiguration].[FreshPlatformReportTypeId] = dbo.FreshPlatformReportType.[FreshPlatformReportTypeId] INNER JOIN dbo.Facility ON [dbo].[FreshPlatformReportConfiguration].[Facilityid] = dbo.Facility.[FacilityId] INNER JOIN dbo.Produce ON [dbo].[FreshPlatformReportConfiguration].[ProduceId] = dbo.Produce.[ProduceId]"
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereClause, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' No fetch names are handled locally: outside the Service and Web clients every call throws
    ''' NotImplementedException naming the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Enables multiple datasets to be fetched
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Service OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End If

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' No method names are handled locally; the call returns False and explains why in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Allows the user to perform any kind of database operation
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Service OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End If

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same as above for DataSet input: locally every fetchName returns False and sets errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        ' Perform non select multi table or multi - record changes
        ' Processing based on fetchName parameter which indicates different processing for different parameter data
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Service OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End If

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

#End Region
#Region "ListAsListOf Methods - May not be required"
    ''' <summary>
    ''' Unlike FreshPlatformReportConfigurations(), which passes a new filter, this passes Nothing
    ''' as the filter to the private overload.
    ''' </summary>
    Public Function ListAsFreshPlatformReportConfigurations() As List(Of FreshPlatformReportConfiguration)
        Return ListAsFreshPlatformReportConfigurations(Nothing)
    End Function

    ''' <summary>
    ''' Same row-to-object loading as ListByFilterArguments, returned as a List.
    ''' </summary>
    Private Function ListAsFreshPlatformReportConfigurations(ByVal filterArgs As IFilterArguments) As List(Of FreshPlatformReportConfiguration)
        Dim resultList As New List(Of FreshPlatformReportConfiguration)
        Dim resultTable As DataTable
        Dim doFreshPlatformReportConfiguration As FreshPlatformReportConfiguration

        Dim sql As String = "SELECT  FreshPlatformReportConfigurationId, FreshPlatformReportTypeId, Facilityid, FreshPlatformAssessmentTypeId, FreshPlatformFacility, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProduceId FROM [dbo].[FreshPlatformReportConfiguration]"
        Dim sqlOrderBy As String = String.Empty

        Using dotCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dotCommand)
        End Using

        For Each oDataRow As DataRow In resultTable.Rows
            doFreshPlatformReportConfiguration = New FreshPlatformReportConfiguration(mSysArgs, mDbTransaction)
            doFreshPlatformReportConfiguration.OpenRecordByDataRow(oDataRow)
            resultList.Add(doFreshPlatformReportConfiguration)
        Next oDataRow
        Return resultList
    End Function

    ''' <summary>
    ''' Loads objects from FetchListWithProperties, which must return a DataTable or the CType
    ''' throws. The columns present depend on propertyList, and OpenRecordByDataRow fills each new
    ''' instance from them.
    ''' </summary>
    Public Function ListAsFreshPlatformReportConfigurationsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of FreshPlatformReportConfiguration)
        Dim resultList As New List(Of FreshPlatformReportConfiguration)

        Dim resultTable As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each oDataRow As DataRow In resultTable.Rows
            Dim doFreshPlatformReportConfiguration As FreshPlatformReportConfiguration
            doFreshPlatformReportConfiguration = New FreshPlatformReportConfiguration(mSysArgs, mDbTransaction)
            doFreshPlatformReportConfiguration.OpenRecordByDataRow(oDataRow)
            resultList.Add(doFreshPlatformReportConfiguration)
        Next
        Return resultList
    End Function

#End Region
#Region "Datasource Specific Load Collection Functions"
    ''' <summary>
    ''' Each By method sets DeletedDate with the &gt;= operator plus one key column. Example:
    ''' passing today as deletedDate keeps rows whose DeletedDate is today or later and excludes
    ''' rows with an earlier date.
    ''' </summary>
    Public Function FreshPlatformReportConfigurationsByFreshPlatformReportTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportTypeId = value
        Return FreshPlatformReportConfigurations(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so Service and Web clients receive the provider's table for
    ''' the same filter.
    ''' </summary>
    Public Function ListAsDataTableByFreshPlatformReportTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' List form of the same report type filter, loading one object per row.
    ''' </summary>
    Public Function ListAsFreshPlatformReportConfigurationsByFreshPlatformReportTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportTypeId = value
        Return ListAsFreshPlatformReportConfigurations(filterArgs)
    End Function
    ''' <summary>
    ''' Returns the combo list of id and report type description, restricted to one report type.
    ''' </summary>
    Public Function FetchListForComboControlByFreshPlatformReportTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The Facility variants follow the same pattern, combining the &gt;= DeletedDate condition
    ''' with Facilityid.
    ''' </summary>
    Public Function FreshPlatformReportConfigurationsByFacilityid(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.Facilityid = value
        Return FreshPlatformReportConfigurations(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityid(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.Facilityid = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsFreshPlatformReportConfigurationsByFacilityid(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.Facilityid = value
        Return ListAsFreshPlatformReportConfigurations(filterArgs)
    End Function
    Public Function FetchListForComboControlByFacilityid(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.Facilityid = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone, so every row with a DeletedDate on or after value is returned.
    ''' </summary>
    Public Function FreshPlatformReportConfigurationsByDeletedDate(ByVal value As Date) As IQueryable(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FreshPlatformReportConfigurations(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsFreshPlatformReportConfigurationsByDeletedDate(ByVal value As Date) As List(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsFreshPlatformReportConfigurations(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The Produce variants combine the &gt;= DeletedDate condition with ProduceId.
    ''' </summary>
    Public Function FreshPlatformReportConfigurationsByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return FreshPlatformReportConfigurations(filterArgs)
    End Function

    Public Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsFreshPlatformReportConfigurationsByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreshPlatformReportConfiguration)
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return ListAsFreshPlatformReportConfigurations(filterArgs)
    End Function
    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "Datasource Specific Record Count Functions"
    ''' <summary>
    ''' Counts rather than loads: the base RecordCount runs the filter with the &gt;= DeletedDate
    ''' condition and the report type.
    ''' </summary>
    Public Function RecordCountByFreshPlatformReportTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreshPlatformReportTypeId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count for one facility under the same DeletedDate condition.
    ''' </summary>
    Public Function RecordCountByFacilityid(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.Facilityid = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count limited only by the DeletedDate condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count for one produce item under the same DeletedDate condition.
    ''' </summary>
    Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FreshPlatformReportConfiguration.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return RecordCount(filterArgs)
    End Function

#End Region
#Region "Constructors & NewCommon procedure"
    ''' <summary>
    ''' Each constructor passes its arguments straight to the base class. The overload taking both
    ''' system arguments and a transaction is the one used when parent, child and list objects are
    ''' created inside this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    '##############################################################################################################
    ' It is advantageous to review that all applicable and only applicable fields of the table have been included in 
    ' the following procedures. Eliminate fields that are only of interest to external programs. 
    '##############################################################################################################
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        ' After base initialisation, ClassNameAsWords receives the text used in messages such as
        ' DeleteRecordOK's, and UsesDeletedDate enables the DeletedDate handling described on that
        ' property.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region
#Region "GetOpenRecordSelect() used to load  "
    ''' <summary>
    ''' Lists the same nine columns that mDataTableInit creates and FieldNames.OpenRecordSelect
    ''' repeats, so all three must stay in step.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  FreshPlatformReportConfigurationId, FreshPlatformReportTypeId, Facilityid, FreshPlatformAssessmentTypeId, FreshPlatformFacility, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProduceId FROM [dbo].[FreshPlatformReportConfiguration]"
    End Function
#End Region
#Region "RecordData Property, used to set or get a hashtable of the object values"
    ''' <summary>
    ''' This property is used to set or get a hashtable of the object values
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through the Data helper.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' NewData supplies a row when none exists yet, so the dictionary has somewhere to be
            ' copied.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' State is derived from the copied values. Id 0 marks the object new, OldId takes the
            ' copied id for the next update, and any DeletedDate other than EmptyDateValue marks
            ' it deleted.
            mbIsNew = CInt(mDataRow("FreshPlatformReportConfigurationId")) = 0
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region
#Region "mDataTableInit() method initializes mDataTable object"
    ''' <summary>
    ''' This method is used to initialise the class DataTable mDataTable explicitly 
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Defines the nine in-memory columns and their defaults, in the same order as
        ' FieldNames.ToArray and the SELECT lists.
        mDataTable = New DataTable()
        With mDataTable
            ' Create Column Objects
            With .Columns
                Dim column As DataColumn
                column = New DataColumn("FreshPlatformReportConfigurationId", GetType(Integer))
                column.DefaultValue = 0
                .Add(column)
                column = New DataColumn(FreshPlatformReportConfiguration.DISPLAY_FIELDNAME, GetType(Integer))
                column.DefaultValue = 0
                .Add(column)
                column = New DataColumn(FreshPlatformReportConfiguration.FieldNames.Facilityid, GetType(Integer))
                ' -1 marks a facility that has not been chosen, and the Facility property and
                ' ValidateRecord both treat it that way.
                column.DefaultValue = -1
                .Add(column)
                column = New DataColumn("FreshPlatformAssessmentTypeId", GetType(Integer))
                column.DefaultValue = 0
                .Add(column)
                column = New DataColumn("FreshPlatformFacility", GetType(String))
                column.DefaultValue = ""
                .Add(column)
                column = New DataColumn("DeletedDate", GetType(Date))
                column.DefaultValue = Constants.EmptyDateValue
                .Add(column)
                ' No default, so the value stays DBNull until AddNew or a load fills it; the
                ' CreatedDateTime getter turns DBNull into Nothing.
                column = New DataColumn("CreatedDateTime", GetType(Date))
                .Add(column)
                ' Leave as Nullable
                column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
                ' New rows start with an empty timestamp, so the getter returns Nothing until the
                ' first save.
                column.DefaultValue = Nothing
                .Add(column)
                column = New DataColumn(FreshPlatformReportConfiguration.FieldNames.ProduceId, GetType(Integer))
                ' ProduceId also starts at -1, which the Produce property treats as no produce.
                column.DefaultValue = -1
                .Add(column)
            End With
        End With
    End Sub
#End Region

#Region "Filter Arguments Class - Used to define the Filters used in the Load Command "
    ''' <summary>
    ''' Shadows the base FilterArguments with typed properties for each column. Every setter records
    ''' a condition through SetFilter, with the operator defaulting to "=", and each getter reads
    ''' back the stored value or a default.
    ''' </summary>
    Shadows Class FilterArguments
        Inherits BaseFilterArguments

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FreshPlatformReportConfigurationId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: setting Id("<>") to 12 records FreshPlatformReportConfigurationId <>
                ' 12, the form ValidateRecordUsingDatabase uses to exclude the current row.
                SetFilter(TABLE_NAME, "FreshPlatformReportConfigurationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FreshPlatformReportTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FreshPlatformReportConfiguration.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FreshPlatformReportConfiguration.DISPLAY_FIELDNAME, 0)
            End Get
        End Property

        Public Property Facilityid(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Facilityid", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Facilityid", 0)
            End Get
        End Property

        Public Property FreshPlatformAssessmentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FreshPlatformAssessmentTypeId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FreshPlatformAssessmentTypeId", 0)
            End Get
        End Property

        Public Property FreshPlatformFacility(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FreshPlatformFacility", DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreshPlatformFacility", "")
            End Get
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
        End Property
        ''' <summary>
        ''' Sets a from-and-to range on DeletedDate through SetDateRange rather than a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
        End Property
        ''' <summary>
        ''' Same range helper for CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent uses this to match the loaded row version; the getter returns Nothing
        ''' when no timestamp condition is set.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Set(ByVal value() As Byte)
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
        End Property

#Region "New() constructor Adds the default Filter"
        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter. Methods in this class
        ''' that call ClearFilterParameters do so before setting their own conditions.
        ''' </summary>
        Public Sub New()
            Me.AddDefaultDeletedDateParameter(FreshPlatformReportConfiguration.TABLE_NAME, "DeletedDate")
        End Sub
#End Region
    End Class
#End Region
#Region "Named Parameter Class used in methods call used instead of magic strings"
    ''' <summary>
    ''' Column names as constants, for use in place of literal strings. ToArray returns the same
    ''' columns in DataTable order for GetFieldNames and InitDataRow.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "FreshPlatformReportConfigurationId"
        Public Const FreshPlatformReportConfigurationId As String = "FreshPlatformReportConfigurationId"
        Public Const FreshPlatformReportTypeId As String = "FreshPlatformReportTypeId"
        Public Const Facilityid As String = "Facilityid"
        Public Const FreshPlatformAssessmentTypeId As String = "FreshPlatformAssessmentTypeId"
        Public Const FreshPlatformFacility As String = "FreshPlatformFacility"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProduceId As String = "ProduceId"

        ''' <summary>
        ''' Same SELECT text as GetOpenRecordSelect, so a column change must be applied to both.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FreshPlatformReportConfigurationId, FreshPlatformReportTypeId, Facilityid, FreshPlatformAssessmentTypeId, FreshPlatformFacility, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProduceId FROM [dbo].[FreshPlatformReportConfiguration]"

        Public Shared Function ToArray() As String()
            ' The first two entries are literals equal to the FreshPlatformReportConfigurationId
            ' and FreshPlatformReportTypeId constants; the rest use the constants directly.
            Return New String() {"FreshPlatformReportConfigurationId", "FreshPlatformReportTypeId", Facilityid, FreshPlatformAssessmentTypeId, FreshPlatformFacility, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProduceId}
        End Function
    End Class
#End Region

End Class
