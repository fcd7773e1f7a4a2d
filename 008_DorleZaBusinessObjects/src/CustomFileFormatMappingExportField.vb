Imports System.ComponentModel
Imports System.Linq
Imports System.Text
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Z.BulkOperations
Imports DorleZa.Models.Common

''' <summary>
''' BusinessObject file for Custom File Format Mapping Export Field tables/views
''' <para>Assuming table name has already been defined and exists in the database</para>
''' </summary>
''' <remarks>
''' In order to move this object to your application, 
''' remove the line "Namespace DorleZa.BusinessObjects" above (and the End Namespace below ;-)
''' but ensure you import the BusinessObjects being used below..
''' <example><code>
''' Imports DorleZa.BusinessObjects
''' </code></example>
''' </remarks>
<DataContract()>
Public Class CustomFileFormatMappingExportField
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is used as the column name, the filter key and the SQL parameter name, so
    ''' it must stay equal to the database column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "CustomFileFormatMappingExportFieldDescription"
    Public Const ClassNameToText = "Custom File Format Mapping Export Field"
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatMappingExportField]"

    ' Define any other "Child" Classes that may be populated as part of this object

    Private _customFileFormatExportSource As CustomFileFormatExportSource
    Private _customFileFormatSecondaryExportSource As CustomFileFormatSecondaryExportSource

    ''' <summary>
    ''' This only affects new records. Updates are always checked for uniqueness in
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Public SkipDbUniquesness As Boolean ' If set to True will skip the Database uniqueness check

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The alias holds spaces, so callers read that column as [Custom File Format Mapping
    ''' Export Field Description].
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatMappingExportFieldId, CustomFileFormatMappingExportFieldDescription As [Custom File Format Mapping Export Field Description] FROM [dbo].[CustomFileFormatMappingExportField]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatMappingExportFieldDescription"

#Region " FilterArguments Class defined inheriting from BaseFilterArguments Class"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Each property reads or writes one filter entry keyed by table and column. The optional
    ''' operator defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Default property is defined here
        ''' </summary>
        ''' <remarks>Should always classname & ID</remarks>
        Public Property Id(
            Optional ByVal arithOperator As String = "=") As Integer
            ' returns property value
            Get
                Return GetFilterValue(TABLE_NAME, "CustomFileFormatMappingExportFieldId", 0)
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatMappingExportFieldId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatMappingExportFieldDescription(
             Optional ByVal arithOperator As String = "=") As String
            ' returns property value
            Get
                Return GetFilterValue(TABLE_NAME, CustomFileFormatMappingExportField.DISPLAY_FIELDNAME, "")
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, CustomFileFormatMappingExportField.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(
           Optional ByVal arithOperator As String = "=") As Date ' DateTime, Date
            ' returns property value
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As Date) ' DateTime, Date
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(
           Optional ByVal arithOperator As String = "=") As Date ' DateTime, Date
            ' returns property value
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As Date) ' DateTime, Date
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(
             Optional ByVal arithOperator As String = "=") As Byte()
            ' returns property value
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(
           Optional ByVal arithOperator As String = "=") As Integer
            ' returns property value
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder", Nothing)
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatExportSourceId(
           Optional ByVal arithOperator As String = "=") As Integer
            ' returns property value
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatExportSourceId", Nothing)
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatExportSourceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatSecondaryExportSourceId(
           Optional ByVal arithOperator As String = "=") As Integer
            ' returns property value
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatSecondaryExportSourceId", Nothing)
            End Get
            ' Assigns property if no index is passed
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatSecondaryExportSourceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            Call MyBase.New()
            ' Every new FilterArguments carries this default DeletedDate parameter. Methods
            ' that call ClearFilterParameters before setting their own filter remove it.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region " Define the Field Names here"

    Public Class FieldNames

        ' Declare the names of all the database fields on this object here.
        Public Const Id As String = "CustomFileFormatMappingExportFieldId"
        Public Const CustomFileFormatMappingExportFieldId As String = "CustomFileFormatMappingExportFieldId"
        Public Const CustomFileFormatMappingExportFieldDescription As String = "CustomFileFormatMappingExportFieldDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SortOrder As String = "SortOrder"
        Public Const CustomFileFormatExportSourceId As String = "CustomFileFormatExportSourceId"
        Public Const CustomFileFormatSecondaryExportSourceId As String = "CustomFileFormatSecondaryExportSourceId"


        ' Declare the query for Open record here
        Public Const OpenRecordSelect = "SELECT  CustomFileFormatMappingExportFieldId, CustomFileFormatMappingExportFieldDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, CustomFileFormatExportSourceId, CustomFileFormatSecondaryExportSourceId FROM [dbo].[CustomFileFormatMappingExportField]"

        Public Shared Function ToArray() As String()
            ' Create an array of all the Names above
            Return New String() {CustomFileFormatMappingExportFieldId, CustomFileFormatMappingExportFieldDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, CustomFileFormatExportSourceId, CustomFileFormatSecondaryExportSourceId}
        End Function
    End Class

    ''' <summary>
    ''' Only the listed property names map to a column. Any other name throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.CustomFileFormatMappingExportFieldId
            Case CustomFileFormatMappingExportField.DISPLAY_FIELDNAME : Return CustomFileFormatMappingExportField.DISPLAY_FIELDNAME
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "SortOrder" : Return FieldNames.SortOrder
            Case "CustomFileFormatExportSourceId" : Return FieldNames.CustomFileFormatExportSourceId
            Case "CustomFileFormatSecondaryExportSourceId" : Return FieldNames.CustomFileFormatSecondaryExportSourceId


            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Any other Class Level Declaration here "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Enum CustomFileFormatMappingExportFieldIndex
        'This assumes the SortOrderField exists on the Database
        ' Loaded from System_ApplicationListItem Table depends on ListItemType
        ' ListItemTable is also contained in the ClientApplyChanges DataSet
        Undefined = 0
        NotApplicable = -1
    End Enum

#End Region

#Region " Object Properties "

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        ' Intended to be overridden as required.
        Get
            Dim sbDescription As New StringBuilder

            If sbDescription.Length > 0 Then sbDescription.Append(", ")
            sbDescription.Append(Me.CustomFileFormatMappingExportFieldDescription)
            If sbDescription.Length > 0 Then sbDescription.Append(", ")
            ' Reading CustomFileFormatExportSource can open a record or throw, so ToString can
            ' reach the database. If the description is empty, no comma is added and only the
            ' source's UniqueDescription is returned.
            sbDescription.Append(Me.CustomFileFormatExportSource.UniqueDescription)
            Return sbDescription.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return CustomFileFormatMappingExportField.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CustomFileFormatMappingExportFieldId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CustomFileFormatMappingExportFieldId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return CustomFileFormatMappingExportField.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return CustomFileFormatMappingExportField.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        ' Intended to be overridden as required.
        ' Overridden to broadcast events
        Get
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Custom over-ride to Return ID in right data context
    ''' Synonymous to Table.ID.Value property.
    ''' Assumes a single field with a simple unique index
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull ID reads as 0, which is the value used elsewhere to mean not yet saved.
            If IsDBNull(mDataRow(FieldNames.CustomFileFormatMappingExportFieldId)) Then
                ID = 0
            Else
                ID = mDataRow(FieldNames.CustomFileFormatMappingExportFieldId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.CustomFileFormatMappingExportFieldId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomFileFormatMappingExportFieldId) = value
            End If
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[CustomFileFormatMappingExportField]", "CustomFileFormatMappingExportFieldDescription")> _
    <Required(ErrorMessage:="Description is required")> _
    <StringLength(50)> _
    Public Property CustomFileFormatMappingExportFieldDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' The description is stored trimmed, so "  Net Weight " becomes "Net Weight". The
            ' uniqueness check and the 50-character limit both see the trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[CustomFileFormatMappingExportField]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date ' DateTime, Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal value As Date) ' DateTime, Date
            ' Nothing becomes EmptyDateValue, and RecordIsDeleted is derived from whether the
            ' date differs from that value.
            If value = Nothing Then value = EmptyDateValue
            Me.RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[CustomFileFormatMappingExportField]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date ' DateTime, Date
        ' Created Dates/Times are only Ever Set by the system (or the cached dataset in this instance)
        Get
            ' This column has no default in mDataTableInit, so until AddNew runs or a row is
            ' loaded it is DBNull and reads as Nothing.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[CustomFileFormatMappingExportField]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <DisplayName("Sort Order")>
    <RadPropertyKey("[dbo].[CustomFileFormatMappingExportField]", "SortOrder")> _
    <Required(ErrorMessage:="Sort Order is required")> _
    Public Property SortOrder() As Integer
        Get
            Return mDataRow(FieldNames.SortOrder)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SortOrder) = value
        End Set
    End Property


    <DisplayName("Custom File Format Export Source")>
    <RadPropertyKey("[dbo].[CustomFileFormatMappingExportField]", "CustomFileFormatExportSourceId")> _
    <Required(ErrorMessage:="Custom File Format Export Source is required")> _
    <UIHint("DDLCustomFileFormatExportSources")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property CustomFileFormatExportSourceId() As Integer
        Get
            Return mDataRow(FieldNames.CustomFileFormatExportSourceId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.CustomFileFormatExportSourceId) = value
        End Set
    End Property

    ''' <summary>
    ''' The child object is created once and cached. On each read it is re-synced to
    ''' CustomFileFormatExportSourceId, so changing the ID property makes the next read load the
    ''' matching record.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatExportSource() As CustomFileFormatExportSource
        Get

            ' Create a Child record
            If _customFileFormatExportSource Is Nothing Then
                _customFileFormatExportSource = New CustomFileFormatExportSource(mSysArgs, mDbTransaction)

                ' Create a new Row in the Datatable
                _customFileFormatExportSource.AddNew()
            End If

            With _customFileFormatExportSource
                ' Check if Concur Record ID has been Changed
                If CInt(.ID) <> Me.CustomFileFormatExportSourceId Then
                    ' -1 is the column default for an unset source, so the child gets a blank
                    ' new row instead of a database lookup.
                    If Me.CustomFileFormatExportSourceId = -1 Then
                        .AddNew()
                    Else
                        ' ID has been changed, Open record with new Concur ID
                        Dim result As IMethodResult = .OpenRecord(CustomFileFormatExportSourceId)
                        ' check if record was opened, else create new data set based table
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts
                            ' with a fresh child object rather than one left in a failed
                            ' state.
                            _customFileFormatExportSource = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatExportSource
        End Get
    End Property


    <DisplayName("Custom File Format Secondary Export Source")>
    <RadPropertyKey("[dbo].[CustomFileFormatMappingExportField]", "CustomFileFormatSecondaryExportSourceId")> _
    <Required(ErrorMessage:="Custom File Format Secondary Export Source is required")> _
    <UIHint("DDLCustomFileFormatSecondaryExportSources")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property CustomFileFormatSecondaryExportSourceId() As Integer
        Get
            Return mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId) = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy load, -1 and reset rules as CustomFileFormatExportSource, keyed on
    ''' CustomFileFormatSecondaryExportSourceId.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatSecondaryExportSource() As CustomFileFormatSecondaryExportSource
        Get

            ' Create a Child record
            If _customFileFormatSecondaryExportSource Is Nothing Then
                _customFileFormatSecondaryExportSource = New CustomFileFormatSecondaryExportSource(mSysArgs, mDbTransaction)

                ' Create a new Row in the Datatable
                _customFileFormatSecondaryExportSource.AddNew()
            End If

            With _customFileFormatSecondaryExportSource
                ' Check if Concur Record ID has been Changed
                If CInt(.ID) <> Me.CustomFileFormatSecondaryExportSourceId Then
                    If Me.CustomFileFormatSecondaryExportSourceId = -1 Then
                        .AddNew()
                    Else
                        ' ID has been changed, Open record with new Concur ID
                        Dim result As IMethodResult = .OpenRecord(CustomFileFormatSecondaryExportSourceId)
                        ' check if record was opened, else create new data set based table
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormatSecondaryExportSource = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatSecondaryExportSource
        End Get
    End Property


    Public ReadOnly Property CustomFileFormatMappings() As List(Of CustomFileFormatMapping)
        ' Create a List of Child records

        ' Get Child Lists as Children
        Get
            Dim records As New CustomFileFormatMapping(mSysArgs, mDbTransaction)
            ' The list is queried fresh on every read and is not cached. CreatedDateTime is
            ' passed as the deleted-date argument.
            Return records.ListAsCustomFileFormatMappingsByCustomFileFormatMappingExportFieldId(ID, CreatedDateTime)
        End Get
    End Property

#End Region

#Region " Object Methods "

    Public Overrides Sub AddNew()
        ' UI must set owner ID after saved

        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        ' The new row takes the column defaults from mDataTableInit: ID 0, empty description,
        ' SortOrder 0 and both source IDs -1.
        mDataRow = CreateDataRow()
        ' Assign Any Default Values Required to the New Record here
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' CreatedDateTime is set just before this from the client clock. The INSERT does not
        ' include that column, so this value is only local until the record is reopened.
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Ensures the object is saved as a New record when then Save method is called.
    ''' </summary>
    ''' <remarks>
    ''' Overridden to clear specific fields and set as a new record to save
    ''' </remarks>
    Public Overrides Sub Clone()
        ' All other field values are kept. Because ID and OldId are 0, the next save inserts.
        ' An unchanged Description and source pair fails the uniqueness check unless
        ' SkipDbUniquesness is set.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.CustomFileFormatMappingExportFieldId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without running a query.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        'Create a temporary DataTable to init the DataRow required.
        'Will work with SAME DB/Transaction object as current object.
        Dim datRowTemplate As DataRow = New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, datRowTemplate, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CType(Nothing, Integer) is 0, so Nothing is refused here as well. A value that
        ' cannot convert to Integer throws InvalidCastException.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
        End If

        Dim methodParams As New FilterArguments
        With methodParams
            .ClearFilterParameters()
            ' ClearFilterParameters above removed the default DeletedDate parameter, so a
            ' record can be opened by ID whatever its deleted date.
            .Id("=") = CType(value, Integer)  ' The Argument type Defined for the OpenRecord Method - Single Argument 
        End With
        Return OpenRecordByFilterArguments(methodParams)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens record by:
    ''' CustomFileFormatMappingExportFieldDescription, CustomFileFormatExportSourceId
    ''' </summary>
    ''' <param name="customFileFormatMappingExportFieldDescription"></param>
    ''' <param name="customFileFormatExportSourceId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByCustomFileFormatMappingExportFieldDescriptionCustomFileFormatExportSourceId(ByVal customFileFormatMappingExportFieldDescription As String, ByVal customFileFormatExportSourceId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingExportFieldDescription("=") = customFileFormatMappingExportFieldDescription
            .CustomFileFormatExportSourceId("=") = customFileFormatExportSourceId

            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Determines if a record exists by
    ''' CustomFileFormatMappingExportFieldDescription, CustomFileFormatExportSourceId
    ''' </summary>
    ''' <param name="customFileFormatMappingExportFieldDescription"></param>
    ''' <param name="customFileFormatExportSourceId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForCustomFileFormatMappingExportFieldDescriptionCustomFileFormatExportSourceId(ByVal customFileFormatMappingExportFieldDescription As String, ByVal customFileFormatExportSourceId As Integer) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingExportFieldDescription("=") = customFileFormatMappingExportFieldDescription
            .CustomFileFormatExportSourceId("=") = customFileFormatExportSourceId

            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Perform Validation Checks
        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole save to DalvaVanProvider. None of the validation,
            ' uniqueness or timestamp checks below run in this process for them.
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                'Perform DB Processing for Remote DAL
                Dim methodResult As New MethodResult
                With methodResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then

                        If broadCastEvents Then
                            Broadcast(zalbeRexAction, Me.ID)
                        End If

                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                Return methodResult
        End Select

        ' ReOpen Record Required after Save has been called
        ReOpenRequired = False
        ' Field rules come first and the database checks are added to the same list, so the
        ' caller gets every problem in one result.
        Dim validationResults As List(Of IValidateRecordResult) = Me.ValidateRecord()

        ' then Validate the record by DB Check
        Me.ValidateRecordUsingDatabase(validationResults)

        ' Any validation error stops the save before a command is built.
        If Not validationResults.Count = 0 Then
            Return New MethodResult(validationResults)
        End If
        ' With nothing changed, Success is returned without running a command, and the ID,
        ' timestamp and mbIsNew stay as they were.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        ' If an exception is caught, mbIsNew and OldId are left unchanged, so a retry builds
        ' the same kind of command again.
        Try
            'Get the SqlCommand object used to Save the record
            '===========================================
            Dim sqlCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Execute the Save Command
            If ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) = 0 Then
                ' No records affected
                ReOpenRequired = True  ' Record could have been deleted, set to read only ?
                ' No row was affected, which on update means the ID or timestamp no longer
                ' matches. ReOpenRequired tells the caller to reload before trying again.
                Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsWereUpdated)
            End If

            ' Set the Return ID Parameter 
            '=====================================
            If mbIsNew Then
                ' Only an insert reads ReturnId back. On update the ID is already known.
                mDataRow(FieldNames.CustomFileFormatMappingExportFieldId) = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
            End If

            'Save ConcurTimeStamp if used.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The new timestamp is stored so the next UPDATE's WHERE clause matches this
                ' save rather than the old one.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
            End If

            'Insert Audit Record for Insert/Update
            SaveRecordAudit(zalbeRexAction)

            'Ensure the changes are accepted so when we check for changes, dataset will return nothing.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                'Broadcast to any objects that Registration has changed.
                Broadcast(zalbeRexAction, Me.ID)
            End If

            'Store the savedId
            OldId = Me.ID
            ' OldId now holds the saved ID. With mbIsNew cleared, the next save builds an
            ' UPDATE whose WHERE clause uses it.
            mbIsNew = False

            'Set the result
            result.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            'Handle the exception and set Result Status
            result = New MethodResult("Error Saving Custom File Format Mapping Export Field", ex)
        End Try
        Return result
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                'Perform DB Processing for Remote DAL
                Dim methodResult As New MethodResult
                With methodResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                Return methodResult
        End Select
        'perform server processing

        Dim result As IMethodResult

        Dim intParentId As Integer = parentId

        Dim args As New FilterArguments
        With args
            ' Insert the New Child Records
            For loop1 As Integer = 0 To (checkedValues.Length - 1)
                Dim intValue As Integer = checkedValues(loop1)
                .ClearFilterParameters()

                ' Check if already exists
                If Not Me.RecordExists(args) Then
                    ' Add Record New Value
                    AddNew()
                    result = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            ' Remove unwanted Child records
            For loop1 As Integer = 0 To (unCheckedValues.Length - 1)
                Dim intValue As Integer = unCheckedValues(loop1)
                .ClearFilterParameters()
                .Id("=") = intValue

                If Me.RecordExists(args) Then
                    ' Need to enforce this delete to its locked
                    Me.EnforceDelete = True  ' Failure to do this causes Infinite Loop
                    result = DeleteRecordsByFilterArguments(args, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Overrides the HasChanges method so if any related child classes are dirty, then so is the parent.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            HasChanges = MyBase.HasChanges
        End Get
    End Property

#Region " Save Table Data Methods (Insert & Update)"

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim sqlCommand As DbCommand

        ' The choice between INSERT and UPDATE comes from mbIsNew. bIsInsert only affects the
        ' parameter setup.
        If mbIsNew Then
            sqlCommand = CreateInsertDbCommand(myDb)
        Else
            sqlCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)

        'Return the Command for processing.
        Return sqlCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        ' ** AUTO Generated Fields and Fields that CANNOT be Edited by Users are excluded from this query **

        'Create the Insert SQL statement.
        Dim sqlString As New StringBuilder

        'Build Insert SQL Statement
        sqlString.Append("INSERT INTO [dbo].[CustomFileFormatMappingExportField](")

        'Declare all FieldNames Here
        sqlString.Append(CustomFileFormatMappingExportField.DISPLAY_FIELDNAME)
        ' The column list and the @ list must stay in the same order. Each name also needs a
        ' matching parameter in SaveRecordDbCommandCreateAddParameters. The ID,
        ' CreatedDateTime and ConcurTimeStamp are left to the database.
        sqlString.Append(", " & FieldNames.DeletedDate)
        sqlString.Append(", " & FieldNames.SortOrder)
        sqlString.Append(", " & FieldNames.CustomFileFormatExportSourceId)
        sqlString.Append(", " & FieldNames.CustomFileFormatSecondaryExportSourceId)
        sqlString.Append(") VALUES(")

        'Declare all Variable Names Here
        sqlString.Append(" @" & CustomFileFormatMappingExportField.DISPLAY_FIELDNAME)
        sqlString.Append(", @" & FieldNames.DeletedDate)
        sqlString.Append(", @" & FieldNames.SortOrder)
        sqlString.Append(", @" & FieldNames.CustomFileFormatExportSourceId)
        sqlString.Append(", @" & FieldNames.CustomFileFormatSecondaryExportSourceId)
        ' The INSERT and a SELECT run as one batch, so SCOPE_IDENTITY() gives the identity
        ' made by this INSERT and not one made elsewhere on the connection. The same SELECT
        ' reads the new row's ConcurTimeStamp into the output parameter, which the next UPDATE
        ' must match.
        sqlString.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingExportField] WHERE " & FieldNames.CustomFileFormatMappingExportFieldId & "= SCOPE_IDENTITY()")

        ' Always return the command 
        Return myDb.GetSqlStringCommand(sqlString.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        ' ** AUTO Generated Fields and Fields that CANNOT be Edited by Users are excluded from this query **

        'Create the Update SQL statement.
        '===========================================
        Dim sqlString As New StringBuilder

        'Build UPDATE Sql Statement
        sqlString.Append("UPDATE [dbo].[CustomFileFormatMappingExportField] SET ")
        'Declare all SET variables here
        sqlString.Append(SaveRecordUpdateSQLGet)
        'Declare the WHERE clause here
        sqlString.Append(" WHERE " & FieldNames.CustomFileFormatMappingExportFieldId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' The WHERE clause matches on both the ID and the ConcurTimeStamp the record was
        ' loaded with. If another user or process saved the row in the meantime, the UPDATE
        ' matches no row and SaveRecord returns NoRecordsWereUpdated. The SELECT that follows
        ' reads the row's current timestamp back, and @WhereId is bound from OldId, not from
        ' the current ID.
        sqlString.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingExportField] WHERE " & FieldNames.CustomFileFormatMappingExportFieldId & "=@WhereId")

        'Create the Actual SQLCommand
        Dim sqlCommand = myDb.GetSqlStringCommand(sqlString.ToString)

        'Add the WHERE Parameter.
        myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, OldId)

        Return sqlCommand

    End Function

    ''' <summary>
    ''' Add the Db Parameters used by the Insert or the Update Commands.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    ''' <remarks>
    ''' Declare all parameters here.
    ''' </remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
                                                                   ByVal myDbCommand As DbCommand, _
                                                                   ByVal bIsInsert As Boolean)

        ' Add all UPDATE fields here.
        '=====================================
        myDb.AddInParameter(myDbCommand, CustomFileFormatMappingExportField.DISPLAY_FIELDNAME, DbType.String, CustomFileFormatMappingExportFieldDescription)
        ' Parameter names must equal the @ names in the INSERT text and in
        ' SaveRecordUpdateSQLGet.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatExportSourceId", DbType.Int32, CustomFileFormatExportSourceId)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatSecondaryExportSourceId", DbType.Int32, CustomFileFormatSecondaryExportSourceId)

        ' The command is cast straight to SqlCommand, so this method only works with the SQL
        ' Server provider. The parameter is added directly because its direction differs
        ' between insert and update. Its size has to hold the ConcurTimeStamp value the SELECT
        ' returns.
        Dim param As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no timestamp to send, so the parameter is output only. An update sends
        ' the loaded timestamp for the WHERE clause and gets the new one back.
        ' SaveRecordDbCommandCreate chooses INSERT or UPDATE from mbIsNew but sets directions
        ' from bIsInsert, so callers must pass mbIsNew as bIsInsert, as SaveRecord does.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            ' This is the timestamp loaded with the record. A Nothing value here would not
            ' match any row in the UPDATE's WHERE clause.
            param.Value = ConcurTimeStamp
        End If

        'Add a special parameter to return the ID of the record inserted/updated.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' builds an array of errors.
        Dim errors As New List(Of IValidateRecordResult)

        ' Perform validation checks.

        ' Example of a some mandatory field checking
        If String.IsNullOrEmpty(CustomFileFormatMappingExportFieldDescription) Then
            ' Name is mandatory.
            errors.Add(New ValidateRecordResult(CustomFileFormatMappingExportField.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        ' Sort Order is mandatory
        If Me.SortOrder = 0 Then
            ' Zero counts as not specified, so a SortOrder of 0 can never be saved. The column
            ' default is 0, so a new record fails here until SortOrder is set. Negative values
            ' pass.
            errors.Add(New ValidateRecordResult(FieldNames.SortOrder, "Sort Order must be specified."))
        End If


        ' Custom File Format Export Source is mandatory
        If Me.CustomFileFormatExportSourceId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatExportSourceId, "Custom File Format Export Source must be specified."))
        End If


        ' Custom File Format Secondary Export Source is mandatory
        If Me.CustomFileFormatSecondaryExportSourceId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatSecondaryExportSourceId, "Custom File Format Secondary Export Source must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' The uniqueness query is skipped only when SkipDbUniquesness is set and the record is
        ' new. Updates are always checked, whatever the flag says.
        If Not (SkipDbUniquesness And IsNew) Then

            Dim filterArgs As New FilterArguments
            With filterArgs
                .CustomFileFormatMappingExportFieldDescription("=") = CustomFileFormatMappingExportFieldDescription
                .CustomFileFormatExportSourceId("=") = CustomFileFormatExportSourceId
                ' This excludes the record's own row so an update does not clash with itself.
                ' For a new record ID is 0, so every matching row counts.
                ' ClearFilterParameters is not called here, so the default DeletedDate
                ' parameter added by the FilterArguments constructor stays in the filter.
                .Id("<>") = ID

                ' Check if CustomFileFormatMappingExportFieldDescription, CustomFileFormatExportSourceId already Exists
                Dim intRecordCount As Integer
                ' This counts existing rows with the same Description and
                ' CustomFileFormatExportSourceId. The secondary source is not part of the
                ' uniqueness key.
                Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, _
                    "SELECT COUNT(" & FieldNames.CustomFileFormatMappingExportFieldId & ") AS Tally FROM " & CustomFileFormatMappingExportField.TABLE_NAME & " ")
                    ' Returns 0 when the scalar is empty, which counts as unique.
                    intRecordCount = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
                End Using

                If intRecordCount > 0 Then
                    ' Custom File Format Mapping Export Field already exists
                    errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatMappingExportFieldId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If

        ' validate records concur-TimeStamp to ensure record has not been updated/deleted by another user/process.
        If Not IsTimeStampCurrent() Then
            ' This runs even when the uniqueness check was skipped, so a stale record always
            ' fails validation.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return never
        ' happens here.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Uses OldId, the ID the record was loaded or last saved with, matching the
            ' @WhereId that the UPDATE will use.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Check to ensure this method is valid.

        ' Validate Object Parameters
        If value.Equals(0) Then
            ' value.Equals(0) matches only a boxed Integer zero. A zero of another numeric
            ' type or the string "0" goes on to OpenRecord.
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & Me.ClassNameAsWords & " & record where CustomFileFormatMappingExportFieldId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                'Perform DB Processing for Remote DAL
                Dim methodResult As New MethodResult
                With methodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                Return methodResult
        End Select


        Dim result As IMethodResult
        Try
            result = OpenRecord(value)
            ' Unless EnforceDelete is set, a DeletedDate earlier than the server's current
            ' date returns Success without deleting again.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' Already Deleted
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            ' ignoreWarnings is passed as True here, so only blocking errors from
            ' DeleteRecordOK stop the delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            ' Delete Children
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            Dim filterArgs As New FilterArguments
            With filterArgs

                .ClearFilterParameters()

                .Id("=") = value

                ' The delete is built from a filter holding only the ID, because
                ' ClearFilterParameters removed the default DeletedDate parameter first.
                Using cmd = CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using

                Me.RecordIsDeleted = True
                DeleteRecordAudit()

                If broadCastEvents Then
                    ' The local path broadcasts the ID that was passed in, as does the remote
                    ' path.
                    Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End With
        Catch ex As Exception
            ' Check if match on Foreign Key Constraint
            If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
            End If
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as InvalidData, so a blocking message returned at 1059 or 1063
        ' carries that status.
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                'Perform DB Processing for Remote DAL
                With methodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        methodResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        methodResult.Result = IMethodResult.MethodResultStatus.InvalidData
                    End If
                End With
                Return methodResult
        End Select

        'Check if still Used in Custom File Format Mapping
        Dim strXIsCurrentlyAssignedToY As String = ClassNameAsWords
        Dim objY As BusinessObjects.CustomFileFormatMapping = New CustomFileFormatMapping(mSysArgs, mDbTransaction)
        ' Counts CustomFileFormatMapping rows that refer to this field, with Date.Now as the
        ' deleted-date argument. Any count above zero is an error, not a warning, so
        ' ignoreWarnings cannot let the delete through.
        Dim intRecordCount As Integer = objY.RecordCountByCustomFileFormatMappingExportFieldId(CType(value, Integer), Date.Now)
        If intRecordCount > 0 Then
            ' Example: with 3 referencing mappings the message reads "Custom File Format
            ' Mapping Export Field is currently assigned to 3 " followed by the mapping
            ' class's words and " record(s), cannot delete". Messages are appended, each
            ' ending with a new line.
            methodResult.ErrorMessage &= strXIsCurrentlyAssignedToY & " is currently assigned to " & intRecordCount & " " & objY.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' Errors always block. ignoreWarnings only skips the warning check. With neither
        ' present the result is Success.
        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If

        methodResult.Result = IMethodResult.MethodResultStatus.Success
        Return methodResult
    End Function


    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The instance passed on is built with mSysArgs only, so it does not receive this
        ' object's mDbTransaction.
        Return DeleteRecordsByIds(New CustomFileFormatMappingExportField(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' This filter holds only the default DeletedDate parameter. Events are not broadcast
        ' and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete child records before Parent Table Delete
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child rows are deleted here. Referencing mappings are already refused by
        ' DeleteRecordOK before this is called.
        Try
            '==========================================
            ' Perform any child record deletions here

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' ClearFilterParameters drops the default DeletedDate parameter that the constructor
        ' added. With EnforceDelete set, rows are matched whatever their deleted date.
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


    Public Function DeleteRecordsByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Allow delete event if already deleted if EnforceDelete Set
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Any other filter entries left by GetDeleteFilterArguments stay in place alongside
        ' this one.
        filterArgs.CustomFileFormatExportSourceId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Allow delete event if already deleted if EnforceDelete Set
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomFileFormatSecondaryExportSourceId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reactivates the current record by setting DeletedDate equal to null
    ''' and then calls ReActivateChildRecords.
    ''' </summary>
    ''' <param name="value">The <see cref="Integer" /> ID value.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length <> 0 Then

            ' A separate instance is opened, so the caller's own data row and its change state
            ' are left as they were.
            Dim objPrimaryKeyOwner As New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = objPrimaryKeyOwner.OpenRecord(value)

            If result.Result = IMethodResult.MethodResultStatus.Success Then
                ' This is the parent's deleted date moved back one minute. It is passed as the
                ' deleted-date argument when listing the child mappings to reactivate.
                ' Example: a parent deleted at 10:30 gives 10:29 as the value passed.
                Dim originalDeletedDate As DateTime = objPrimaryKeyOwner.DeletedDate.AddMinutes(-1) ' -1 Minute

                ' Setting EmptyDateValue through the DeletedDate property also sets
                ' RecordIsDeleted to False on objPrimaryKeyOwner.
                objPrimaryKeyOwner.DeletedDate = EmptyDateValue ' False
                result = objPrimaryKeyOwner.SaveRecord()
                If result.Result = IMethodResult.MethodResultStatus.Success Then

                    ' Children are reactivated only after the parent's save succeeds. A failed
                    ' save throws before any child is touched.
                    ReActivateChildRecords(value, originalDeletedDate)

                Else
                    ' ReActivateRecord Error
                    Throw New ApplicationException(result.ErrorMessage)
                End If
            Else
                ' Open Record Error
                Throw New ApplicationException(result.ErrorMessage)
            End If

        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


        Dim filterArgs As New CustomFileFormatMapping(mSysArgs, mDbTransaction)
        ' Only mappings returned for originalDeletedDate are reactivated. Each one then
        ' reactivates its own children through its ReActivateRecord.
        Dim records As List(Of CustomFileFormatMapping) = filterArgs.ListAsCustomFileFormatMappingsByCustomFileFormatMappingExportFieldId(value, originalDeletedDate)
        For Each record As CustomFileFormatMapping In records
            record.ReActivateRecord(record.ID)
        Next

    End Sub

#End Region

#Region " Fetch Record(s) by Field overrides"
    ' these overrides do not take into account filters.

    ''' <summary>
    ''' Lists all records using the default filter arguments.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function CustomFileFormatMappingExportFields() As IQueryable(Of CustomFileFormatMappingExportField)
        Return CustomFileFormatMappingExportFields(New CustomFileFormatMappingExportField.FilterArguments)
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <returns>
    ''' Returns the Queryable version to support Linq Statement usage.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Private Function CustomFileFormatMappingExportFields(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatMappingExportField)

        ' Each row becomes its own object sharing this object's mSysArgs and transaction.
        Dim root As New List(Of CustomFileFormatMappingExportField)

        ' Create a Command and Execute to get data
        Dim sqlString As String = _
                "SELECT " & _
                " CustomFileFormatMappingExportFieldId" & _
                ", " & CustomFileFormatMappingExportField.DISPLAY_FIELDNAME & _
                ", DeletedDate" & _
                ", CreatedDateTime" & _
                ", ConcurTimeStamp" & _
                ", SortOrder" & _
                ", CustomFileFormatExportSourceId" & _
                ", CustomFileFormatSecondaryExportSourceId" & _
                " FROM " & CustomFileFormatMappingExportField.TABLE_NAME
        ' The order is left empty, so rows come back in whatever order the database returns
        ' them.
        Dim sqlOrderBy As String = String.Empty
        Dim dt As DataTable
        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, sqlOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim rec As CustomFileFormatMappingExportField

        ' Read the rows into the Data Table
        For Each dr As DataRow In dt.Rows
            rec = New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(dr)
            root.Add(rec)
        Next

        ' The rows are already loaded into memory, so LINQ on the result runs over objects and
        ' not in SQL.
        Return root.ToArray.AsQueryable
    End Function


#Region " Fetch Table Data in DataTable Format "

    ''' <summary>
    ''' List records as a <see cref="System.Data.DataTable" />
    ''' </summary>
    ''' <returns>A <see cref="System.Data.DataTable" /></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        ' Create a Command and Execute to get data
        Return ListAsDataTable(New CustomFileFormatMappingExportField.FilterArguments)
    End Function

    ''' <summary>
    ''' List records as a <see cref="System.Data.DataTable" />
    ''' </summary>
    ''' <param name="filterArgs">Object Arguments to create a FilterExpression need to fetch DataTable</param>
    ''' <returns>A <see cref="System.Data.DataTable" /></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                ' Remote clients get the provider's table, and OptionalStringArgument is not
                ' checked on that path.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sqlString As String
        Dim orderBy As String
        Dim groupBy As String
        ' Only an empty OptionalStringArgument is supported. Any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlString = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Define Default Filter and Order By for this Table
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

        ' Then Create the Command and Data Table
        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, whereClause, orderBy, groupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CustomFileFormatMappingExportField.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sqlString As String
        Dim orderBy As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                sqlString = _
                    "SELECT " & _
                    " " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.CustomFileFormatMappingExportFieldId & " As [ID]" & _
                    ", " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.CustomFileFormatMappingExportFieldDescription & " AS [Description]" & _
                    " FROM " & CustomFileFormatMappingExportField.TABLE_NAME
                ' Combo rows sort by description and then by SortOrder, so duplicate
                ' descriptions across sources keep a stable order.
                Dim strOrderBy As String = " ORDER BY " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.CustomFileFormatMappingExportFieldDescription & " ASC"
                strOrderBy &= ", " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.SortOrder & " ASC"
                orderBy = strOrderBy

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Define Default Filter and Order By for this Table
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

        ' Then Create the Command and Data Table
        Return FetchListForComboControl(filterArgs, sqlString, whereClause, orderBy, groupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' set _fields.CustomFileFormatMappingExportField   = The Primary and Unique Keys for the CustomFileFormatMappingExportField table in the datatable
        Dim fields As String() = New String() {CustomFileFormatMappingExportField.DISPLAY_FIELDNAME, FieldNames.CustomFileFormatExportSourceId}
        fields = GetMappedFieldNames(fields)

        Return IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

#End Region

#Region " Fetch Table(s) via LINQ Lambda format "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        '  Standard way of listing records to use on a grid or to populate a List.
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            ' A Nothing filter is replaced by a new FilterArguments, which carries the default
            ' DeletedDate parameter.
            filterArgs = New CustomFileFormatMappingExportField.FilterArguments
        End If

        Dim sqlString As String
        Dim orderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so a row whose source ID or secondary source ID has no
                ' matching row in its table is left out of the list.
                sqlString = _
                    "SELECT " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.CustomFileFormatMappingExportFieldId & " AS [ID]" & _
                    ", " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.CustomFileFormatMappingExportFieldDescription & " AS [Description]" & _
                    ", " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" & _
                    ", " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" & _
                    ", " & CustomFileFormatMappingExportField.TABLE_NAME & "." & FieldNames.SortOrder & " AS [Sort Order]" & _
                    ", [dbo].[CustomFileFormatExportSource]." & FieldNames.CustomFileFormatExportSourceId & _
                    ", [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceDescription AS [Custom File Format Export Source]" & _
                    ", [dbo].[CustomFileFormatSecondaryExportSource]." & FieldNames.CustomFileFormatSecondaryExportSourceId & _
                    ", [dbo].[CustomFileFormatSecondaryExportSource].ViewDescription AS [Custom File Format Secondary Export Source]" & _
                    " FROM " & CustomFileFormatMappingExportField.TABLE_NAME & " " & _
                    " INNER JOIN dbo.[CustomFileFormatExportSource] ON " & CustomFileFormatMappingExportField.TABLE_NAME & ".[" & FieldNames.CustomFileFormatExportSourceId & "] = dbo.[CustomFileFormatExportSource].[" & FieldNames.CustomFileFormatExportSourceId & "]" & _
                    " INNER JOIN dbo.[CustomFileFormatSecondaryExportSource] ON " & CustomFileFormatMappingExportField.TABLE_NAME & ".[" & FieldNames.CustomFileFormatSecondaryExportSourceId & "] = dbo.[CustomFileFormatSecondaryExportSource].[" & FieldNames.CustomFileFormatSecondaryExportSourceId & "]"
                orderBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Define Default Filter and Order By for this Table
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql is passed alongside the empty local orderBy.
        Return FetchList(filterArgs, sqlString, whereClause, orderBySql, orderBy)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Fetch a DataSet using the FetchName, may use Stored Procedures or other methods to fill.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        ' No fetch names are handled locally, so every name throws on the server path.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select
    End Function

#End Region

#End Region

#Region " Generic Operations "

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Perform a generic method
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        ' No method names are handled locally, so every call returns False with errmsg set.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' Perform a generic method
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DotNetClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function

#End Region

#Region " Fetch Record(s) as Classes formatted List "

    Public Function ListAsCustomFileFormatMappingExportFields() As List(Of CustomFileFormatMappingExportField)
        ' No FilterArguments is created here, unlike CustomFileFormatMappingExportFields(), so
        ' this class adds no default DeletedDate parameter.
        Return ListAsCustomFileFormatMappingExportFields(Nothing)
    End Function

    Private Function ListAsCustomFileFormatMappingExportFields(ByVal filterArgs As IFilterArguments) As List(Of CustomFileFormatMappingExportField)

        Dim root As New List(Of CustomFileFormatMappingExportField)

        ' Create a Command and Execute to get data
        Dim sqlString As String = _
                "SELECT " & _
                " CustomFileFormatMappingExportFieldId" & _
                ", " & CustomFileFormatMappingExportField.DISPLAY_FIELDNAME & _
                ", DeletedDate" & _
                ", CreatedDateTime" & _
                ", ConcurTimeStamp" & _
                ", SortOrder" & _
                ", CustomFileFormatExportSourceId" & _
                ", CustomFileFormatSecondaryExportSourceId" & _
                " FROM " & CustomFileFormatMappingExportField.TABLE_NAME
        Dim sqlOrderBy As String = String.Empty
        Dim dt As DataTable
        Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, sqlOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim rec As CustomFileFormatMappingExportField

        ' Read the rows into the Data Table
        For Each dr As DataRow In dt.Rows
            rec = New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(dr)
            root.Add(rec)
        Next

        Return root

    End Function

    Public Function ListAsCustomFileFormatMappingExportFieldsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CustomFileFormatMappingExportField)

        Dim records As New List(Of CustomFileFormatMappingExportField)
        Dim listTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim currentItem As CustomFileFormatMappingExportField

        For Each dr As DataRow In listTable.Rows
            currentItem = New CustomFileFormatMappingExportField(mSysArgs, mDbTransaction)
            currentItem.OpenRecordByDataRow(dr)
            records.Add(currentItem)
        Next

        Return records
    End Function

#End Region


#Region " Fetch Record(s) by Field "
    ' these overrides do take into account filters.

    ''' <summary>
    ''' Lists records with a DeletedDate on or after the given value.
    ''' </summary>
    ''' <param name="value">DeletedDate parameter</param>
    Public Function CustomFileFormatMappingExportFieldsByDeletedDate(ByVal value As Date) As IQueryable(Of CustomFileFormatMappingExportField)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomFileFormatMappingExportFields(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomFileFormatMappingExportFieldsByDeletedDate(ByVal value As Date) As List(Of CustomFileFormatMappingExportField)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomFileFormatMappingExportFields(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomFileFormatMappingExportFieldsByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormatMappingExportField)
        Dim filterArgs As New FilterArguments
        ' Only records whose DeletedDate is on or after deletedDate are included, together
        ' with the source ID match.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatExportSourceId("=") = value
        Return CustomFileFormatMappingExportFields(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatExportSourceId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomFileFormatMappingExportFieldsByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormatMappingExportField)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatExportSourceId("=") = value
        Return ListAsCustomFileFormatMappingExportFields(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatExportSourceId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomFileFormatMappingExportFieldsByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormatMappingExportField)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatSecondaryExportSourceId("=") = value
        Return CustomFileFormatMappingExportFields(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatSecondaryExportSourceId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomFileFormatMappingExportFieldsByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormatMappingExportField)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatSecondaryExportSourceId("=") = value
        Return ListAsCustomFileFormatMappingExportFields(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatSecondaryExportSourceId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Return the count of records with a DeletedDate on or after the given value.
    ''' </summary>
    ''' <param name="value">DeletedDate parameter</param>
    ''' <returns>The number of matching records</returns>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Return the count of records that use this CustomFileFormatExportSourceId by any record(CustomFileFormatMappingExportField).
    ''' </summary>
    ''' <param name="value">CustomFileFormatExportSourceId parameter</param>
    ''' <returns>The number of records that use this CustomFileFormatExportSourceId</returns>
    Public Function RecordCountByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatExportSourceId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Return the count of records that use this CustomFileFormatSecondaryExportSourceId by any record(CustomFileFormatMappingExportField).
    ''' </summary>
    ''' <param name="value">CustomFileFormatSecondaryExportSourceId parameter</param>
    ''' <returns>The number of records that use this CustomFileFormatSecondaryExportSourceId</returns>
    Public Function RecordCountByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomFileFormatSecondaryExportSourceId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Constructors / Destructors"

    Public Sub New()
        Call MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Call MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        Call MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Call MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Initialise the ClassNameAsWords Here
        ClassNameAsWords = ClassNameToText

        ' This marks the class as one that keeps a DeletedDate column, which the AddNew,
        ' RecordData and reactivation logic here rely on.
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region ""

    ''' <summary>
    ''' Returns the SQL String used to Open the Record Set.
    ''' </summary>
    ''' <returns>The SQL String used to Open the Record Set</returns>
    ''' <remarks>
    ''' Use the alias name for the Field names
    ''' </remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)

        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' Creates the row first when no record has been loaded or added yet.
            If mDataRow Is Nothing Then NewData()

            ' Copy over the record data to the dataRow.
            RecordDataToDataRow(value, mDataRow)

            'Store the saved ID
            OldId = Me.ID
            ' A record is treated as new exactly when the copied ID is 0. OldId takes the same
            ' value, so an update targets the loaded row.
            mbIsNew = CType(mDataRow(FieldNames.CustomFileFormatMappingExportFieldId), Integer) = 0
            ' RecordIsDeleted is derived from the copied DeletedDate rather than copied
            ' itself.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

#End Region

    '************************************************************************************************
    ' If this object's DataTable contains any Child Objects DataTable definitions. Set them here.
    '************************************************************************************************
    ' ****  NOTE MUST BE EXACT COPY OF DATABASE TABLES
    ' Columns cannot be modified here, object structure must be upgraded to suit
    '************************************************************************************************
    Protected Overrides Sub mDataTableInit()
        With Me
            mDataTable = New DataTable
            With mDataTable

                .Columns.Add(New DataColumn(FieldNames.CustomFileFormatMappingExportFieldId, GetType(System.Int32)) With {.DefaultValue = 0})
                .Columns.Add(New DataColumn(CustomFileFormatMappingExportField.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
                ' New rows start as not deleted, the same value that DeletedDate and
                ' RecordData compare against.
                .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = EmptyDateValue})
                .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
                ' A new row has no timestamp. It gets one from the INSERT's output parameter.
                .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
                .Columns.Add(New DataColumn(FieldNames.SortOrder, GetType(System.Int32)) With {.DefaultValue = 0})
                ' The -1 default is the value the CustomFileFormatExportSource property treats
                ' as unset, giving a blank child instead of a lookup.
                .Columns.Add(New DataColumn(FieldNames.CustomFileFormatExportSourceId, GetType(System.Int32)) With {.DefaultValue = -1})
                .Columns.Add(New DataColumn(FieldNames.CustomFileFormatSecondaryExportSourceId, GetType(System.Int32)) With {.DefaultValue = -1})

            End With
            '************************************************************************************************
            ' Describe any children Objects DataTable definitions here by calling the object's mDataTableInit
            '************************************************************************************************
        End With
    End Sub

End Class
