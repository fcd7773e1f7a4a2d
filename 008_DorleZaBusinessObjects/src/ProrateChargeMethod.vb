' Holds one row of the prorate charge method table in an in-memory DataRow (mDataRow) and exposes
' its columns as properties. It can load, validate, save, soft-delete, reactivate and list these
' records. When mSysArgs.ClientType is ThickClient or ThinClient, saving, deleting, listing,
' data-set fetches and generic operations go to mSysArgs.DalvaVanProvider; for other client types
' the class builds and runs its own SQL. A save runs ValidateRecord and then
' ValidateRecordUsingDatabase, then executes an INSERT or an UPDATE, and copies the new
' ConcurTimeStamp and id back into the row. The nested FilterArguments builds query conditions,
' and the FieldNames constants name the columns that every query, property and DataTable column
' uses.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Field values are kept in mDataRow rather than in fields, so each data property reads or writes a
''' column of that row by its FieldNames constant.
''' </summary>
<DataContract()>
Public Class ProrateChargeMethod
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The description column name serves as the filter field name in GetPropertysFieldName and as
    ''' the RadPropertyKey of ProrateChargeMethodDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProrateChargeMethodDescription"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which appears in the DeleteRecord message
    ''' for a missing id.
    ''' </summary>
    Public Const ClassNameToText As String = "Prorate Charge Method"
    ''' <summary>
    ''' Schema-qualified and bracketed so it can be used directly in SQL. FilterArguments and
    ''' FetchListForComboControl also use it as the table key of their filter parameters.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProrateChargeMethod]"
    ''' <summary>
    ''' Every constructor sets this to False. While it is False, FetchListForComboControl adds a
    ''' condition that hides the NotApplicable row (id -1).
    ''' </summary>
    Private _IncludeNaInCombo As Boolean
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this when OptionalStringArgument is empty. The aliases give
    ''' grid-friendly headers with spaces, and the WHERE text and LIST_SQL_ORDER_BY are passed
    ''' separately to Data.CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProrateChargeMethodId, ProrateChargeMethodCode As [Prorate Charge Method Code], ProrateChargeMethodDescription As [Prorate Charge Method Description] FROM [dbo].[ProrateChargeMethod]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProrateChargeMethodDescription"


    ''' <summary>
    ''' Values are compared directly with ProrateChargeMethodId. FetchListForComboControl, for
    ''' example, casts NotApplicable to -1 and excludes that id. Undefined = 0 is the same value as
    ''' the id default of a new, unsaved row.
    ''' </summary>
    Public Enum ProrateChargeMethodIndex
        Undefined = 0
        NotApplicable = -1
        Perkg = 1
        PerUnit = 2
    End Enum

#Region "Constructors"

    ''' <summary>
    ''' Each of the four constructors passes its arguments to the matching base constructor and then
    ''' clears _IncludeNaInCombo.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _IncludeNaInCombo = False
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        _IncludeNaInCombo = False
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
        _IncludeNaInCombo = False
    End Sub

    ''' <summary>
    ''' Takes both the system arguments and a transaction. Instances created inside this class (for
    ''' lists, reactivation and InitDataRow) are built this way so they share this object's mSysArgs
    ''' and mDbTransaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        _IncludeNaInCombo = False
    End Sub
#End Region

#Region "Constructor for one-time initialization"
    ''' <summary>
    ''' Do all one-time initialization here
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The base setup runs first, so the two assignments below replace whatever values it sets.
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the DeleteRecord failure text and the messageTitle in
        ' DeleteRecordOK.
        ClassNameAsWords = ClassNameToText
        ' Marks the class as using soft deletes through the DeletedDate column. FilterArguments
        ' likewise registers a default deleted-date parameter for this table.
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Command Properties"

#Region "Optional Support for Filterable properties"

    'Support  Filtering by any attached classe's properties.
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested FilterArguments so that generic callers get the TABLE_NAME-scoped
        ' properties and the default deleted-date parameter.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its column name for filter expressions by comparing only the member's
    ''' name. ID maps to ProrateChargeMethodId, and the other listed names map to themselves. Any
    ''' other member, for example IncludeNaInCombo, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "ProrateChargeMethodCode"
                Return "ProrateChargeMethodCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Set this to True before calling FetchListForComboControl to keep the NotApplicable row (id
    ''' -1) in the combo list.
    ''' </summary>
    Public Property IncludeNaInCombo As Boolean
        Get
            Return _IncludeNaInCombo
        End Get
        Set(ByVal value As Boolean)
            _IncludeNaInCombo = value
        End Set
    End Property
#End Region

#Region "Command additional properties"

    ''' <summary>
    ''' Returns False, so this class reports that the generic UI is not enabled for it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns UniqueDescription, so the record prints as its code.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is the code column's text, so code "KG" gives "KG". The builder starts empty, so
    ''' no ", " separator is added before the single value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim strUniqueDescription As New Text.StringBuilder
            If strUniqueDescription.Length > 0 Then strUniqueDescription.Append(", ")
            strUniqueDescription.Append(ProrateChargeMethodCode)
            Return strUniqueDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the code column as the find member. ValueMember is the id and DisplayMember is the
    ''' description, so a list bound with these shows the description and stores the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.ProrateChargeMethodCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return FieldNames.ProrateChargeMethodDescription
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' No override logic of its own; the base class result is returned unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    ''' <summary>
    ''' The getter turns DBNull into 0, and OpenRecord and DeleteRecord treat 0 as "no id
    ''' specified". The setter stores Nothing or DBNull as DBNull, which the getter then reports as
    ''' 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ProrateChargeMethodId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ProrateChargeMethodId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ProrateChargeMethodId) = DBNull.Value
            Else
                mDataRow(FieldNames.ProrateChargeMethodId) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter trims input, so "  KG " is stored as "KG" and whitespace-only input becomes an
    ''' empty string that ValidateRecord rejects. The StringLength and Required attributes serve
    ''' attribute-based validation; ValidateRecord checks emptiness separately.
    ''' </summary>
    <ComponentModel.DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, NameOf(ProrateChargeMethodCode))>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProrateChargeMethodCode() As String
        Get
            Return mDataRow(FieldNames.ProrateChargeMethodCode)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.ProrateChargeMethodCode) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Works like the code property: the setter trims and the getter returns the column value,
    ''' which defaults to "". The 100-character limit here is twice the code's limit.
    ''' </summary>
    <ComponentModel.DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProrateChargeMethodDescription() As String
        Get
            Return mDataRow(FieldNames.ProrateChargeMethodDescription)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.ProrateChargeMethodDescription) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' The setter first replaces Nothing (DateTime.MinValue) with Constants.EmptyDateValue, then
    ''' sets RecordIsDeleted whenever the stored date differs from that empty value. Assigning a
    ''' real date therefore marks the record deleted, and assigning EmptyDateValue clears the flag,
    ''' which is how ReActivateRecord restores a record.
    ''' </summary>
    <ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As DateTime)
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only here. AddNew stamps the local time, but the INSERT statement does not include this
    ''' column, so after a save the row holds the local value until it is reopened. DBNull is
    ''' returned as Nothing, which is DateTime.MinValue.
    ''' </summary>
    <ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. An UPDATE sends this value in its WHERE
    ''' clause, and a successful save replaces it with the value the database returns.
    ''' </summary>
    <ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' The getter flattens the row into a dictionary. The setter creates a row through NewData when
    ''' none exists and copies the dictionary in. Only after that copy does it derive OldId, mbIsNew
    ''' and RecordIsDeleted, because all three read the freshly loaded values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 means the record has not been inserted, so the next SaveRecord takes the
            ' INSERT path.
            mbIsNew = CInt(mDataRow(FieldNames.ProrateChargeMethodId)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region "Command  methods"

    ''' <summary>
    ''' Starts a new record. mbIsNew = True selects the INSERT command, and OldId = 0 keeps the
    ''' UPDATE's WHERE from matching a real row.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The fresh row takes the column defaults from mDataTableInit: id 0, empty strings and a
        ' null ConcurTimeStamp. The two lines below then set the creation time and mark the record
        ' as not deleted.
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but resets the id and the new flag, so the next SaveRecord
    ''' inserts a copy. The copy still has the same code, so ValidateRecordUsingDatabase reports a
    ''' duplicate unless the code is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ProrateChargeMethodId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value becomes an Id = value
    ''' condition, and the check goes to the filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id = value
            End With
            Return RecordExists(args)
        End If

    End Function

    ''' <summary>
    ''' Creates a throwaway instance with the same sysArgs and transaction to get an untouched row
    ''' carrying the column defaults. The base InitDataRow receives that row together with the six
    ''' field names.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim cleanDataRow As DataRow = New ProrateChargeMethod(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, cleanDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    '''    Returns the record id of the record with the specified code
    ''' </summary>
    Public Shadows Function GetIdByCode(ByVal value As String) As Integer
        ' Hides the base generic method behind an Integer-typed version so callers do not have to
        ' supply a type argument.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    '''   Returns a list of field names
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        ' The six column names, in the same order as the columns built in mDataTableInit.
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Builds the in-memory schema that the row properties rely on; column names must match the
    ''' FieldNames constants. Defaults: id 0, so a fresh row counts as new; code and description "";
    ''' DeletedDate EmptyDateValue; ConcurTimeStamp Nothing. CreatedDateTime has no default and so
    ''' stays DBNull until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As New DataColumn(FieldNames.ProrateChargeMethodId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ProrateChargeMethodCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ProrateChargeMethodDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub
#End Region

#Region "Open sub-routines"

    'Warning!!! Optional parameters not supported by the AsmxProxyGenerator
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Rejects an id of 0 before any query. For example, 0 returns Failed, while 2 builds an Id
        ' = 2 filter and opens through OpenRecordByFilterArguments.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id = value
            End With
            Return OpenRecordByFilterArguments(args)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a record by code instead of by id, using an equality condition on the code column
    ''' (sent as AnsiString).
    ''' </summary>
    Public Function OpenRecordByProrateChargeMethodCode(prorateChargeMethodCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .ProrateChargeMethodCode = prorateChargeMethodCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

#End Region

#Region "Implement NON-Generic RecordExists sub-routines for client-side validation only. For some reason MVC 3 can't handle Generic method calls."

    ''' <summary>
    ''' Returns a Boolean through a non-generic method so that a client-side validation caller can
    ''' check whether a code is already in use.
    ''' </summary>
    Public Function RecordExistsForProrateChargeMethodCode(ByVal prorateChargeMethodCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .ProrateChargeMethodCode = prorateChargeMethodCode
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region "Command save sub-routines"

    ''' <summary>
    ''' Defers to the base SaveRecord. ReActivateRecord saves through this overload.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    'Warning!!! Optional parameters not supported by the AsmxProxyGenerator
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action chosen below, Create or Update, is used both for the audit entry and for the
        ' broadcast event.
        Dim result As IMethodResult = New MethodResult()
        Dim eAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Create
        Else
            eAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Thick and thin clients hand the whole save to DalvaVanProvider. Validation, the
        ' duplicate check and the SQL below run only for the other client types.
        Select Case mSysArgs.ClientType
            ' Thick and thin clients let the provider persist the object. A provider failure is
            ' reported as NotImplemented rather than Failed, and the event is broadcast, with the
            ' current ID, only after a successful provider save.
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                Dim methodResult2 As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eAction, ID)
                    methodResult2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult2.Result = IMethodResult.MethodResultStatus.NotImplemented
                End If
                Return methodResult2
        End Select

        ' Cleared at the start so that ReOpenRequired is True only when this call hits a
        ' concurrency miss.
        ReOpenRequired = False

        'Validate record. If the record is not valid then return
        'Validation errors to the form.

        Dim validateErrors As List(Of IValidateRecordResult) = ValidateRecord()

        'Call separate validation sub-routine which requires a database call
        ValidateRecordUsingDatabase(validateErrors)

        ' Validation errors return before any SQL runs. A record with no changes returns
        ' Successful without touching the database, so no audit entry is written and no event is
        ' broadcast.
        If validateErrors.Count > 0 Then
            Return New MethodResult(validateErrors)
        ElseIf HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try

            ' Passing mbIsNew picks INSERT or UPDATE and, with the same flag, decides how the
            ' ConcurTimeStamp parameter is set up.
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rowsaffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            ' The UPDATE matches both the id and the loaded ConcurTimeStamp. If another user saved
            ' the row after it was loaded, the stamps differ, and this method treats a zero count
            ' as a concurrency failure that needs a reopen.
            If rowsaffected = 0 Then
                'Concurrency error
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
            End If

            If mbIsNew Then
                ' After an INSERT, the identity captured into @ReturnId becomes the row's id, so
                ' for example a new row gets id 3 instead of 0.
                mDataRow(FieldNames.ProrateChargeMethodId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' The constant is not empty, so the stamp the database returned is copied into the
            ' row, and the next UPDATE sends that current value.
            Const sConcurTimeStampName As String = FieldNames.ConcurTimeStamp
            If sConcurTimeStampName.Length > 0 Then mDataRow(sConcurTimeStampName) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            'Commit changes to audit archive 
            SaveRecordAudit(eAction)
            ' AcceptChanges turns the row's current values into its original values and marks it
            ' Unchanged, after the audit call above.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(eAction, ID)

            'OK, save complete
            OldId = ID
            ' OldId now holds the saved id, so a later UPDATE targets this row. Clearing mbIsNew
            ' makes the next save an UPDATE rather than a second INSERT.
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful

        Catch pwDataBaseException As Exception
            ' Any exception, including database errors, comes back as a MethodResult carrying the
            ' exception instead of being thrown.
            result = New MethodResult("Error Saving Prorate Charge Method", pwDataBaseException)
        End Try

        Return result


    End Function

    'Warning!!! Optional parameters not supported by the AsmxProxyGenerator
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Thick and thin clients hand the checked-list save to DalvaVanProvider. The code below
        ' runs only for other client types.
        Select Case mSysArgs.ClientType
            ' Thick and thin clients pass all arguments to the provider. A provider failure is
            ' reported as NotImplemented.
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                Dim methodResult2 As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult2.ErrorMessage) Then
                    methodResult2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult2.Result = IMethodResult.MethodResultStatus.NotImplemented
                End If
                Return methodResult2
        End Select

        ' CInt throws if parentId cannot be converted to an Integer.
        Dim intParentId As Integer = CInt(parentId) 'Remember parentId is passed from the interface and can be anything. 

        'Insert all new records
        Dim args As New FilterArguments

        With args
            Dim value As Integer
            ' For each checked value, the filter is cleared and RecordExists is called. When it
            ' returns False, a blank record is created through AddNew and saved with broadcasting
            ' off, and the first save that is not Successful is returned at once. Assigning to the
            ' Integer value throws for entries that cannot be converted.
            For pointer As Integer = 0 To checkedValues.Length - 1
                value = checkedValues(pointer)
                .ClearFilterParameters()

                'Check if record already exists?
                If RecordExists(args) = False Then
                    'Create the record
                    AddNew()


                    'Save the record
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                End If
            Next

            'Delete all unchecked records
            For pointer As Integer = 0 To unCheckedValues.Length - 1
                value = unCheckedValues(pointer)
                .ClearFilterParameters()
                .Id = value
                If RecordExists(args) = True Then
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                End If
            Next

        End With
        ' Reached only when every insert and delete in both loops succeeded.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Delegates to the base HasChanges. SaveRecord relies on it to skip the SQL when nothing
    ''' changed.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' mbIsNew chooses the statement, while bIsInsert sets up the parameters. SaveRecord passes
    ''' mbIsNew as bIsInsert, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Insert ProrateChargeMethod record. 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' Lists only code, description and DeletedDate, because the id and ConcurTimeStamp are
        ' generated by the database and CreatedDateTime is not sent. The same batch then reads the
        ' new identity and row version into the output parameters @ReturnId and @ConcurTimeStamp.
        Dim SQL As New Text.StringBuilder
        SQL.Append("INSERT INTO [dbo].[ProrateChargeMethod](") 'Do not include version id
        'EDIT: Must specify columns as some columns are auto created by SQL Server and cannot be inserted
        SQL.Append(FieldNames.ProrateChargeMethodCode)
        SQL.Append(", " & FieldNames.ProrateChargeMethodDescription)
        SQL.Append(", " & FieldNames.DeletedDate)
        SQL.Append(") VALUES(") 'Do not include version id
        SQL.Append(" @" & FieldNames.ProrateChargeMethodCode)
        SQL.Append(", @" & FieldNames.ProrateChargeMethodDescription)
        SQL.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the last identity value inserted in the current scope, so it
        ' picks up the id of the row this INSERT created.
        SQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProrateChargeMethod] WHERE ProrateChargeMethodId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(SQL.ToString)
    End Function

    ''' <summary>
    ''' Update ProrateChargeMethod record.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause matches the id
        ' the record was loaded with and its loaded timestamp, and the trailing SELECT returns the
        ' new ConcurTimeStamp and echoes @WhereId back as @ReturnId.
        Dim SQL As New Text.StringBuilder
        SQL.Append("UPDATE [dbo].[ProrateChargeMethod] SET ")
        SQL.Append(SaveRecordUpdateSQLGet)
        SQL.Append(" WHERE ProrateChargeMethodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProrateChargeMethod] WHERE ProrateChargeMethodId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(SQL.ToString)
        'Used in the WHERE Clause.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    '''  Add New parameters 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names equal the column names, which gives the @ProrateChargeMethodCode,
        ' @ProrateChargeMethodDescription and @DeletedDate placeholders used in the INSERT.
        myDb.AddInParameter(myDbCommand, FieldNames.ProrateChargeMethodCode, DbType.String, Me.ProrateChargeMethodCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ProrateChargeMethodDescription, DbType.String, Me.ProrateChargeMethodDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The command is cast to SqlCommand to add a sized Binary parameter, so this relies on a
        ' SQL Server command object. On insert the parameter is output-only, so the stale stamp is
        ' not sent; on update it carries the loaded stamp into the WHERE clause and receives the
        ' new one.
        Dim concurTimeStampParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' Declared for both statements. SaveRecord reads it only after an INSERT.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validate Data sub-routines"


    'Warning!!! Optional parameters not supported by the AsmxProxyGenerator
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        'ValidateRecord gathers up all problems with a record and
        'returns them to the caller (a windows from usually).

        Dim errors As New List(Of IValidateRecordResult)

        ' Collects every problem instead of stopping at the first. A whitespace-only code is
        ' already trimmed to "" by the setter, so "   " fails here with "Code must be specified."
        If String.IsNullOrEmpty(ProrateChargeMethodCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.ProrateChargeMethodCode, "Code must be specified."))
        End If

        ' The description gets the same check. When both fields are empty the caller receives two
        ' errors.
        If String.IsNullOrEmpty(ProrateChargeMethodDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.ProrateChargeMethodDescription, "Description must be specified."))
        End If

        Return errors

    End Function

    'Warning!!! Optional parameters not supported by the AsmxProxyGenerator
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Counts other rows with the same code. The Id("<>") = Id condition excludes the record
        ' being saved. For example, saving id 2 with code "KG" while id 1 already has "KG" gives a
        ' count of 1 and a duplicate error. A new record has Id 0, so any existing row with that
        ' code counts.
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .ProrateChargeMethodCode = ProrateChargeMethodCode
            .Id("<>") = Id
        End With

        If RecordCount(args) > 0 Then
            errors.Add(
                New ValidateRecordResult(FieldNames.ProrateChargeMethodCode,
                "A record with this Code already exists." & "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The concurrency check also runs during validation, so a stale stamp is reported as a
        ' validation error before the UPDATE is attempted.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The column name is not empty, so the check builds a filter on OldId plus the in-memory
    ''' ConcurTimeStamp and lets the base overload decide whether the stored stamp still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id = OldId
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(args)
        End If
    End Function

#End Region

#Region "Delete record methods"
    ''' <summary>
    ''' Equals on the boxed value catches an Integer 0. Other zero values, such as a Long, continue
    ''' to OpenRecord, which returns Failed when CInt of the value is 0.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            ' Thick and thin clients delete through the provider, which also receives
            ' EnforceDelete. A provider failure is reported as NotImplemented, and the Delete
            ' event is broadcast only on success.
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                Dim methodResult2 As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    methodResult2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult2.Result = IMethodResult.MethodResultStatus.NotImplemented
                End If
                Return methodResult2
        End Select

        ' Opening first loads the row, so the DeletedDate test below and the audit copy made after
        ' the DELETE both see the record's data.
        Try
            'Call OpenRecord then DeleteRecord to ensure the auditlog gets created.
            Dim result As IMethodResult = OpenRecord(value)

            '######## Enforce  the deleted date logic
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                ' A record whose DeletedDate lies before the server date is reported as deleted
                ' without running DELETE, unless EnforceDelete is set.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' True is passed as ignoreWarnings here whatever the caller supplied, so only errors
            ' stop the delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            'Delete children first 
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            ' Child rows are handled before this row's DELETE so that references to it are gone
            ' first. DeleteChildren in this class does nothing and returns Successful.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            'Create a filter that will work with Generic DeleteRecord
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            ' The base builds the DELETE from an Id = value filter, and Using disposes the command
            ' after it runs.
            Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            ' The row removed from the table is still held in mDataRow, so DeleteRecordAudit can
            ' archive it after the database DELETE.
            RecordIsDeleted = True
            'Even though the data has been deleted by the above DELETE command, 
            'copy the data row to the audit archive
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            If TypeOf (ex) Is SqlClient.SqlException Then
                Dim sqlEx As SqlClient.SqlException = CType(ex, SqlClient.SqlException)
                ' An exception with this Number gets its message built by
                ' CreateForeignKeyConstraintErrorMessage. Any other exception falls through to
                ' the generic message below.
                If sqlEx.Number = 547 Then
                    'This error can only be shown to the user in english so don't bother loading the text from the database.
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            ' Any other failure returns a message prefixed with the record type, with the
            ' exception attached.
            Return New MethodResult("Error Deleting 'Prorate Charge Method' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Thick and thin clients let the provider fill the error and warning messages and decide
    ''' success. Other client types run no checks of their own, so the outcome depends on the
    ''' messages the new MethodResult starts with: an error returns it as Failed; otherwise
    ''' ignoreWarnings returns Successful; otherwise a warning returns it as Failed; otherwise it
    ''' becomes Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim messageTitle As String = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Successful
            Return result
        End If

    End Function

    ''' <summary>
    ''' Hands the base a fresh instance built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProrateChargeMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh FilterArguments adds no conditions beyond its constructor's default deleted-date
    ''' parameter, and that is passed straight to the base delete.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function


    ''' <summary>
    ''' This type has no child records to remove, so the method returns Successful; DeleteRecord
    ''' still calls it before the DELETE runs.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Prorate Charge Method", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function
#End Region

#Region "Recall a deleted record methods"

    ''' <summary>
    ''' Exits early only when the DeletedDate column name is empty, which is not the case here. The
    ''' work is done on a separate instance, so this object's row is left untouched, and open or
    ''' save failures are raised as InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Exit this sub if not implementing the DeleteDate in your code.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        'Open record, set deleted date to null
        Dim record As New ProrateChargeMethod(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = record.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        'Edit: Advanced: By setting the deleted date to null is not always enough,
        'E.g. Should 'Pack House' be recalled if the Company owning the PackHouse is not ReCalled?
        'Therefore  modify the search to include child records deleted on
        'the same date as the parent record being recalled - This code is called from ReActivateChildRecords 
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1.0)

        'Now modify the deleted date
        record.DeletedDate = Constants.EmptyDateValue
        ' Setting DeletedDate to EmptyDateValue above also cleared RecordIsDeleted. The save then
        ' goes through full validation, so a code now used by another record makes it fail and
        ' throw.
        result = record.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Receives a time one minute before the original deletion: a record deleted at 14:05
        ' passes 14:04. ReActivateChildRecords is empty in this class, so no child rows change.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    'Warning!!! Optional parameters not supported by the AsmxProxyGenerator
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "List / Fetch data sub-routines"

#Region "List of objects - Improve performance when the entire object is required"

    ''' <summary>
    ''' Loads every record that matches a fresh FilterArguments. The IQueryable wraps an in-memory
    ''' array, so later LINQ operators run in memory, not in SQL.
    ''' </summary>
    Public Function ProrateChargeMethods() As IQueryable(Of ProrateChargeMethod)
        Return ProrateChargeMethods(New FilterArguments)
    End Function

    ''' <summary>
    ''' Passes the OpenRecordSelect text, an empty WHERE string and filterArgs to
    ''' Data.CreateCommand. Each returned row becomes a separate instance, sharing this object's
    ''' sysArgs and transaction, loaded through OpenRecordByDataRow.
    ''' </summary>
    Private Function ProrateChargeMethods(filterArgs As IFilterArguments) As IQueryable(Of ProrateChargeMethod)

        Dim mydatatable As DataTable
        Dim sSelect As String = FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty
        Using mycommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            mydatatable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, mycommand)
        End Using

        Dim chargeMethods As New List(Of ProrateChargeMethod)
        Dim chargeMethod As ProrateChargeMethod

        For Each myrow As DataRow In mydatatable.Rows
            chargeMethod = New ProrateChargeMethod(mSysArgs, mDbTransaction)
            chargeMethod.OpenRecordByDataRow(myrow)
            chargeMethods.Add(chargeMethod)
        Next
        Return chargeMethods.ToArray().AsQueryable
    End Function

#End Region

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the result has LIST_SQL's aliased columns in description
    ''' order.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Thick and thin clients get the table from the provider. For other clients, an empty
    ''' OptionalStringArgument is the only supported variant, and Nothing also matches because VB
    ''' string comparison treats Nothing as "". Any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim strSelect As String, sWhere As String, sOrderBy As String, sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Builds the WHERE text from the filter's parameters, including any default deleted-date
        ' parameter they carry.
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, sWhere, sOrderBy, sGroupBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID and Description columns in description order. While _IncludeNaInCombo is False
    ''' and the caller has not already filtered on the id, it adds ProrateChargeMethodId &lt;&gt;
    ''' -1, so the NotApplicable row is hidden by default. A caller filter such as Id = -1
    ''' suppresses this exclusion.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        '. Add our custom select query to the base class FetchListForComboControl
        Dim strSelect As String, strWhere As String, strOrderBy As String, strGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSelect = "SELECT  [dbo].[ProrateChargeMethod].ProrateChargeMethodId As [ID], [dbo].[ProrateChargeMethod].ProrateChargeMethodDescription AS [Description] FROM [dbo].[ProrateChargeMethod]"

                strOrderBy = " ORDER BY [dbo].[ProrateChargeMethod].ProrateChargeMethodDescription ASC"

                ' The extra condition is added to the caller's own filterArgs object, and the Any
                ' check keeps repeated calls with the same object from adding it twice. It must be
                ' added before CreateWhereFromArrayList runs below so that it appears in the WHERE
                ' text.
                If _IncludeNaInCombo = False Then
                    If filterArgs.FilterParameters.Any(Function(p) p.FieldName = FieldNames.ProrateChargeMethodId) = False Then
                        filterArgs.FilterParameters.Add(New FilterParameter(TableName, FieldNames.ProrateChargeMethodId, DbType.Int32, CInt(ProrateChargeMethodIndex.NotApplicable), "<>"))
                    End If
                End If

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the query built from these select, where, order and group parts.
        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)

    End Function

    'Warning!!! Optional parameters not supported by the AsmxProxyGenerator
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' The code is the only unique key. The mapped names are checked against the rows already
        ' in datTable, so a second row with code "KG" is reported as not unique.
        Dim uniqueKeys() As String = {
                FieldNames.ProrateChargeMethodCode
                 }

        uniqueKeys = GetMappedFieldNames(uniqueKeys) 'Map the unique key names to their alias names
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueKeys)

    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY string to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        '  Warning!!! Optional parameters not supported 
        Const orderBySql As String = ""
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Accepts Nothing by creating a fresh FilterArguments. The select returns id, code,
    ''' description, deleted date and timestamp under display aliases but leaves out
    ''' CreatedDateTime. orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        '. Add our custom select query to the base class
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim strSelect As String, strWhere As String, strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = "SELECT [dbo].[ProrateChargeMethod].ProrateChargeMethodId AS [ID], [dbo].[ProrateChargeMethod].ProrateChargeMethodCode AS [Code], [dbo].[ProrateChargeMethod].ProrateChargeMethodDescription AS [Description], [dbo].[ProrateChargeMethod].DeletedDate AS [Deleted Date], [dbo].[ProrateChargeMethod].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProrateChargeMethod] "
                strGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' Thick and thin clients fetch from the provider. No fetch names are handled locally, so any
    ''' fetchName throws NotImplementedException naming it and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Thick and thin clients delegate to the provider. For other clients, every methodName returns
    ''' False, with errmsg naming the method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The DataSet variant follows the same rule: the provider handles thick and thin clients, and
    ''' every other call returns False with an explanatory errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThickClient, ISystemArguments.ClientTypeIndex.ThinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

#Region "List as objects - Improve performance by loading specific properties only"
    'Return a list of class
    Public Function ListAsProrateChargeMethods() As List(Of ProrateChargeMethod)
        ' Passes Nothing, so, unlike ProrateChargeMethods(), no FilterArguments object, and none
        ' of its default parameters, is created here.
        Return ListAsProrateChargeMethods(Nothing)
    End Function

    ''' <summary>
    ''' Same query and loading as the private ProrateChargeMethods overload, but the instances are
    ''' returned in a List instead of an IQueryable.
    ''' </summary>
    Private Function ListAsProrateChargeMethods(filterArgs As IFilterArguments) As List(Of ProrateChargeMethod)

        Dim datTable As DataTable
        Dim sSelect As String = FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim col As New List(Of ProrateChargeMethod)

        For Each row As DataRow In datTable.Rows
            Dim item As New ProrateChargeMethod(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            col.Add(item)
        Next

        Return col

    End Function

    ''' <summary>
    ''' The base fetch reads only the listed properties and returns an Object, which is cast to
    ''' DataTable. Each row is then loaded into its own instance through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsProrateChargeMethodsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ProrateChargeMethod)

        Dim col As New List(Of ProrateChargeMethod)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each row As DataRow In datTable.Rows
            Dim item As New ProrateChargeMethod(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            col.Add(item)
        Next

        Return col

    End Function
#End Region


#Region "Sort functions by object other than by name"
#End Region

#Region "Filter By specific field - Multiple examples"

    ''' <summary>
    ''' All five ByDeletedDate helpers set the same DeletedDate &gt;= value condition and differ
    ''' only in the shape of the result. Passing the first day of a month, for example, selects rows
    ''' deleted on or after it.
    ''' </summary>
    Public Function ProrateChargeMethodsByDeletedDate(ByVal value As Date) As IQueryable(Of ProrateChargeMethod)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ProrateChargeMethods(args)
    End Function

    ''' <summary>
    ''' Same deleted-date condition, returned as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Same condition, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsProrateChargeMethodsByDeletedDate(ByVal value As Date) As List(Of ProrateChargeMethod)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsProrateChargeMethods(args)
    End Function

    ''' <summary>
    ''' Same condition, passed through FetchListForComboControl, which also adds the NotApplicable
    ''' exclusion unless IncludeNaInCombo is True.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Same condition, returning only the count of matching rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

#End Region

#End Region

#Region "ApplyFilterArguments - Special Cases not handled by the standard BaseFilterArguments"


#End Region


    ''' <summary>Special class that implements the filter arguments.</summary>
    Public Class FilterArguments : Inherits BaseFilterArguments
        ''' <summary>
        '''   When a table has a deleted date, it is treated specially - automatically.
        '''   1. By default AddDefaultDeletedDateParameter is called by this constructor
        '''   and so  a record will not load if it has a deleted date.
        '''   2. To ignore the deleted date : Before querying the object call .DeleteDateRangeSet
        '''   with Constants.Emptydate as the low range date.
        '''   
        ''' </summary>
        Public Sub New()
            ' Every new filter starts with the default deleted-date parameter for this table, so
            ' callers do not add it themselves.
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The index argument is the comparison operator, "=" by default: args.Id("&lt;&gt;") = 5
        ''' sets an id &lt;&gt; 5 condition. The getter returns the stored filter value or 0 when
        ''' none is set. FieldNames.Id is the same column name FetchListForComboControl checks
        ''' before adding its own id condition.
        ''' </summary>
        Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sent as AnsiString, a non-Unicode type, for the code comparison.
        ''' </summary>
        Public Property ProrateChargeMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProrateChargeMethodCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProrateChargeMethodCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProrateChargeMethodDescription(Optional arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProrateChargeMethodDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProrateChargeMethodDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Used with "&gt;=" by the ByDeletedDate helpers. The getter returns Nothing when no
        ''' deleted-date value has been set.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the creation time with any supported operator.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Sent as Binary. IsTimeStampCurrent sets it with "=" together with an Id condition to
        ''' test whether the stored stamp still matches.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>'''Create constants which are used for field names, used throughout the class.</summary>
    Public Class FieldNames
        ''' <summary>   Supports the default Id column name in outside classes. </summary>
        Public Const Id As String = "ProrateChargeMethodId"
        ''' <summary>
        ''' Id and ProrateChargeMethodId hold the same column name, so code written against either
        ''' constant reaches the key column.
        ''' </summary>
        Public Const ProrateChargeMethodId As String = "ProrateChargeMethodId"
        Public Const ProrateChargeMethodCode As String = "ProrateChargeMethodCode"
        Public Const ProrateChargeMethodDescription As String = "ProrateChargeMethodDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary> The query command used by Open Record </summary>
        Public Const OpenRecordSelect = "SELECT  ProrateChargeMethodId, ProrateChargeMethodCode, ProrateChargeMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProrateChargeMethod]"

        ''' <summary> Returns the text values of this enum as an array</summary>
        Public Shared Function ToArray() As String()
            ' The order matches the columns built in mDataTableInit and the column list of
            ' OpenRecordSelect.
            Return New String() {FieldNames.ProrateChargeMethodId, FieldNames.ProrateChargeMethodCode, FieldNames.ProrateChargeMethodDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

End Class
