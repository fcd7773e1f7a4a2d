' Keeps one picker record of the Picker table in a single DataRow (mDataRow) that every property
' reads and writes, and persists it. Saves, deletes and list fetches either run SQL built here and
' in the base class, or are handed to mSysArgs.DalvaVanProvider when the client type is Service or
' MobileDevice. Before a save, ValidateRecord and ValidateRecordUsingDatabase run. The UPDATE
' matches on OldId plus ConcurTimeStamp, so OldId must hold the key the row was loaded or last
' saved under. The nested FilterArguments class supplies the WHERE conditions for every fetch,
' count, existence check and delete. Extra helpers produce field pack label numbers and move packs
' to another picker inside one transaction.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports Z.BulkOperations
Imports DorleZa.RegistryWrappers
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' DataContract marks the class for data-contract serialization. The record's values themselves
''' live in mDataRow and are also exposed through the RecordData dictionary.
''' </summary>
<DataContract()>
Public Class Picker
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Column whose value is shown to users. DisplayMember returns it, the FirstName property and
    ''' its DataTable column use it, and the FirstName filter uses it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FirstName"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it becomes the class name that appears in
    ''' messages such as "Unable to open ... record" and the delete-blocking text.
    ''' </summary>
    Public Const ClassNameToText As String = "Picker"

    ''' <summary>
    ''' Bracketed, schema-qualified table name. It is passed to every RadPropertyKey attribute and
    ''' to every FilterArguments SetFilter call, so each filter column is qualified with this exact
    ''' text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Picker]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp field when IsTimeStampCurrent
    ''' reports that the stored timestamp no longer matches this object's copy.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Lets base-class code create a filter object of the picker-specific type. That instance
    ''' already carries the defaults added in the nested constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New Picker.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property, by its member name, to its database column. Only ID is renamed, to
    ''' "PickerId"; every other supported name maps to itself. The NotSupportedException text shows
    ''' the mapping serves filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PickerId"
            Case "PickerCode"
                Return "PickerCode"

            Case "FirstName"
                Return "FirstName"
            Case "LastName"
                Return "LastName"
            Case "PayrollCode"
                Return "PayrollCode"
            Case "MachineryCode"
                Return "MachineryCode"
            Case "Contractor"
                Return "Contractor"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "LastFieldPackNumber"
                Return "LastFieldPackNumber"
            Case "Disabled"
                Return "Disabled"
            Case "PayrollSeasonId"
                Return "PayrollSeasonId"
            Case "PickerGroupId"
                Return "PickerGroupId"
            Case Else
                ' Any property not listed, such as PayrollSeason, PickerGroup or Packs, cannot be
                ' turned into a column name and ends here.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False switches off the base class's generic UI for pickers.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region " Property Access Methods "

#Region "Special Access Methods"

    ''' <summary>
    ''' Names MachineryCode as the column the base class's find feature uses for this class.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "MachineryCode"
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription, so a picker shown in a bound control or in a
    ''' message appears as its PickerCode.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from PickerCode alone, so a picker with code "105" is described as
    ''' "105".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim str As New System.Text.StringBuilder()
            If str.Length > 0 Then
                str.Append(", ")
            End If
            str.Append(PickerCode)
            Return str.ToString()
        End Get
    End Property

    ''' <summary>
    ''' PickerId is the identity key. CreateInsertDbCommand reads it back through SCOPE_IDENTITY,
    ''' and the UPDATE and delete filters match on it.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PickerId"
        End Get
    End Property

    ''' <summary>
    ''' Bound lists get their value from PickerId and their text from DisplayMember (FirstName).
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PickerId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ' /// <summary>
    ' /// Gets the name of the database table that data is read/written from.
    ' /// </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Only forwards to the base value. Nothing picker-specific adds to what counts as updated.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Maps the primary key columns value of the current record
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            ' A new row has the column default 0, so DBNull only appears if the value is cleared
            ' on purpose. Callers then get 0, the value that OpenRecord and DeleteRecord treat as
            ' "no record".
            If IsDBNull(mDataRow("PickerId")) Then
                Return 0
            Else
                Return mDataRow("PickerId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull store DBNull. Any other value is stored as given and must
            ' convert to the Integer column type, or the DataRow raises an exception.
            If Value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PickerId") = DBNull.Value
            Else
                mDataRow("PickerId") = value
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Maps to database field PickerCode, nvarchar(50), not null
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, "PickerCode"), StringLength(50), Required(ErrorMessage:="Code is required")>
    Public Property PickerCode() As String
        Get
            ' The getter casts the stored column value straight to String. New rows get "" from
            ' the column default.
            Return CType(mDataRow("PickerCode"), String)
        End Get
        Set
            ' Leading and trailing spaces are removed before storing, so " 105 " is saved as
            ' "105". The uniqueness checks in ValidateRecordUsingDatabase then compare the trimmed
            ' value. Assigning Nothing stores "" because Microsoft.VisualBasic.Trim returns an
            ' empty string for Nothing.
            mDataRow("PickerCode") = Microsoft.VisualBasic.Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field FirstName, nvarchar(50), not null
    ''' </summary>
    <DisplayName("First Name"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), StringLength(50), Required(ErrorMessage:="First Name is required")>
    Public Property FirstName() As String
        Get
            ' Reads the column named by DISPLAY_FIELDNAME, which is FirstName.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set
            ' Trimmed like the other text fields, so a name made only of spaces becomes "" and
            ' fails the "First Name must be specified" check.
            mDataRow(DISPLAY_FIELDNAME) = Microsoft.VisualBasic.Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field LastName, nvarchar(50), not null
    ''' </summary>
    <DisplayName("Last Name"), RadPropertyKey(TABLE_NAME, "LastName"), StringLength(50), Required(ErrorMessage:="Last Name is required")>
    Public Property LastName() As String
        Get
            Return CType(mDataRow("LastName"), String)
        End Get
        Set
            ' Trimmed before storing, so a blank last name is caught by ValidateRecord as empty.
            mDataRow("LastName") = Microsoft.VisualBasic.Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field PayrollCode, nvarchar(4), not null
    ''' </summary>
    <DisplayName("Payroll Code"), RadPropertyKey(TABLE_NAME, "PayrollCode"), StringLength(4), Required(ErrorMessage:="Payroll Code is required")>
    Public Property PayrollCode() As String
        Get
            ' Read as text, but ValidateRecord also requires it to be numeric and exactly the
            ' length set in the registry.
            Return CType(mDataRow("PayrollCode"), String)
        End Get
        Set
            ' Trimming matters for the length rule. With a registry length of 4, " 1234" is stored
            ' as "1234" and passes.
            mDataRow("PayrollCode") = Microsoft.VisualBasic.Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field MachineryCode, nvarchar(50), nullable
    ''' </summary>
    <DisplayName("Machinery Code"), RadPropertyKey(TABLE_NAME, "MachineryCode"), StringLength(50)>
    Public Property MachineryCode() As String
        Get
            ' Returns the column as text.
            Return CType(mDataRow("MachineryCode"), String)
        End Get
        Set
            ' Trimmed like the other codes.
            mDataRow("MachineryCode") = Microsoft.VisualBasic.Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field Contractor, bit, not null
    ''' </summary>
    <DisplayName("Contractor"), RadPropertyKey(TABLE_NAME, "Contractor"), UIHint("CheckBox")>
    Public Property Contractor() As Boolean
        Get
            ' New rows default to False through the DataTable column default.
            Return CType(mDataRow("Contractor"), Boolean)
        End Get
        Set
            mDataRow("Contractor") = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field DeletedDate, datetime, not null
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate of the stored value. New rows hold Constants.EmptyDateValue from both the
            ' column default and AddNew.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal [Value] As Date)
            ' A Date of Nothing (Date.MinValue) is turned into Constants.EmptyDateValue, so
            ' callers can clear the deletion by assigning Nothing.
            If [Value] = Nothing Then
                [Value] = Constants.EmptyDateValue
            End If

            ' Keeps the in-memory RecordIsDeleted flag in step with the date. Any value other than
            ' EmptyDateValue marks the record deleted. ReActivateRecord relies on this when it
            ' assigns EmptyDateValue.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)

            ' Stores the date, after any change from Nothing to EmptyDateValue, so the column
            ' never holds Date.MinValue through this setter.
            mDataRow("DeletedDate") = [Value]
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field CreatedDateTime, datetime, nullable
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit. It stays DBNull until AddNew stamps
            ' Date.Now or a loaded row supplies it, and in that case the getter returns
            ' Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If

            ' Returned as it is stored. Packs and DuplicatePacks pass this value to the child list
            ' queries.
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Maps to database field ConcurTimeStamp, timestamp, nullable
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new record has no timestamp yet. The insert command fills it from its output
            ' parameter after the first save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If

            ' The byte array is compared by the UPDATE WHERE clause and by IsTimeStampCurrent.
            ' Assigning a different array makes the next save report a concurrency conflict.
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field LastFieldPackNumber, int, not null
    ''' </summary>
    <DisplayName("Last Field Pack Number"), RadPropertyKey(TABLE_NAME, "LastFieldPackNumber")>
    Public Property LastFieldPackNumber() As Integer
        Get
            ' Highest sequence already handed out for this picker's field pack labels.
            ' GenerateFieldPackNumbers starts numbering from here and then raises it by the number
            ' of labels made.
            Return CInt(mDataRow("LastFieldPackNumber"))
        End Get
        Set
            mDataRow("LastFieldPackNumber") = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field Disabled, bit, not null
    ''' </summary>
    <DisplayName("Disabled"), RadPropertyKey(TABLE_NAME, "Disabled"), UIHint("CheckBox")>
    Public Property Disabled() As Boolean
        Get
            ' The Disabled = False filter in the DeletedDate combo fetches leaves disabled pickers
            ' out of those drop-downs.
            Return CType(mDataRow("Disabled"), Boolean)
        End Get
        Set
            mDataRow("Disabled") = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to database field PayrollSeasonId, int, not null
    ''' </summary>
    <DisplayName("Payroll Season"), RadPropertyKey(TABLE_NAME, "PayrollSeasonId"), Required(ErrorMessage:="Payroll Season is required"), UIHint("DDLPayrollSeasons"), RadListFilterAttribute(True, 0)>
    Public Property PayrollSeasonId() As Integer
        Get
            ' The column defaults to -1 for new rows. The PayrollSeason property treats -1 as "no
            ' season" and gives a blank object.
            Return CInt(mDataRow("PayrollSeasonId"))
        End Get
        Set
            mDataRow("PayrollSeasonId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Lazily loads the related season and caches it in _payrollSeason. The cache is reloaded only
    ''' when its ID differs from PayrollSeasonId, so repeated reads for the same season cost no
    ''' query.
    ''' </summary>
    Public ReadOnly Property PayrollSeason() As PayrollSeason
        Get
            ' The first access creates a blank season that shares this object's system arguments
            ' and transaction. AddNew gives it ID 0, so the comparison below starts a load for any
            ' non-zero PayrollSeasonId.
            If _payrollSeason Is Nothing Then
                _payrollSeason = New PayrollSeason(mSysArgs, mDbTransaction)
                _payrollSeason.AddNew()
            End If
            With _payrollSeason
                ' For example, if PayrollSeasonId is 5 and the cached object holds season 0 or 3,
                ' season 5 is opened. If it already holds 5, nothing is queried.
                If CInt(.ID) <> PayrollSeasonId Then
                    ' Need to instantiate a PayrollSeason object with properties set to the
                    ' corresponding database record for the Key Value
                    If PayrollSeasonId = -1 Then
                        ' -1 is the column default for a new picker. The cached object is reset to
                        ' a blank season instead of querying for a key that is never stored.
                        .AddNew()
                    Else
                        ' Any other value, including 0, is opened through the season's OpenRecord.
                        Dim oResult As IMethodResult = .OpenRecord(PayrollSeasonId)
                        If oResult.Result <> MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read retries the
                            ' load instead of returning a half-loaded object.
                            _payrollSeason = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' The caller gets the cached instance itself, so changes made to it stay visible to
            ' later reads until PayrollSeasonId changes.
            Return _payrollSeason
        End Get
    End Property

    ''' <summary>
    ''' Maps to database field PickerGroupId, int, not null
    ''' </summary>
    <DisplayName("Group"), RadPropertyKey(TABLE_NAME, "PickerGroupId"), Required(ErrorMessage:="Group is required"), UIHint("DDLPickerGroups"), RadListFilterAttribute(True, 0)>
    Public Property PickerGroupId() As Integer
        Get
            Return CInt(mDataRow("PickerGroupId"))
        End Get
        Set
            mDataRow("PickerGroupId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Same lazy-load-and-cache pattern as PayrollSeason, using _pickerGroup and PickerGroupId. -1
    ''' gives a blank group, a mismatch reopens, and a failure clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property PickerGroup() As PickerGroup
        Get
            If _pickerGroup Is Nothing Then
                _pickerGroup = New PickerGroup(mSysArgs, mDbTransaction)
                _pickerGroup.AddNew()
            End If
            With _pickerGroup
                If CInt(.ID) <> PickerGroupId Then
                    ' Need to instantiate a PickerGroup object with properties set to the
                    ' corresponding database record for the Key Value
                    If PickerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(PickerGroupId)
                        If oResult.Result <> MethodResultStatus.Successful Then
                            _pickerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pickerGroup
        End Get
    End Property

    ''' <summary>
    ''' Runs a fresh query on every read, with no caching. It passes this picker's ID and its
    ''' CreatedDateTime as the date argument of the DuplicatePack list method.
    ''' </summary>
    Public ReadOnly Property DuplicatePacks() As List(Of DuplicatePack)
        Get
            Dim duplicatePackObject As New DuplicatePack(mSysArgs, mDbTransaction)
            Return duplicatePackObject.ListAsDuplicatePacksByOriginalPickerId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Also runs a new query on each read, passing the ID and CreatedDateTime to
    ''' Pack.ListAsPacksByPickerId. Reading it inside a loop repeats the database call every time.
    ''' </summary>
    Public ReadOnly Property Packs() As List(Of Pack)
        Get
            Dim packObject As New Pack(mSysArgs, mDbTransaction)
            Return packObject.ListAsPacksByPickerId(CInt(ID), CreatedDateTime)
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Resets the object to an unsaved record. mbIsNew makes the next save INSERT, and OldId 0
    ''' means no stored row is tied to it yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        '' Reset DataRow. Fields that need to be set to a default value can be specified in the
        '' DataTable creation in mDataTableInit
        mDataRow = CreateDataRow()

        ' CreatedDateTime has no column default and no insert parameter, so this in-memory value
        ' is only what the object reports before it is reloaded.
        mDataRow("CreatedDateTime") = Date.Now
        ' Sets EmptyDateValue explicitly so the new record is not deleted. This matches the column
        ' default and RecordIsDeleted = False above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but turns the object into a new record. PickerId 0 and mbIsNew make
    ''' the next save INSERT a copy. The clone keeps the same PickerCode and PayrollCode, so it
    ''' fails the season uniqueness checks unless they are changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PickerId") = 0
    End Sub

    ''' <seealso cref="Torvovia.Interfaces.IDataObject.RecordExists(IFilterArguments)"/>
    ''' <param name="filterArgs"></param>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Delegates to the base existence check. The filter object carries whatever conditions the
        ' caller set, plus its constructor defaults.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for a record by primary key.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull counts as "does not exist" without querying. Other values must convert with CInt,
        ' so a non-numeric string throws.
        If IsDBNull(value) Then
            Return False
        End If

        ' A new FilterArguments already excludes PickerId -1 and applies the default deleted-date
        ' condition, so the key match below is added on top of those.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Fills the given row from a freshly built Picker row, so the caller gets this class's column
    ''' defaults, such as -1 for PayrollSeasonId, for the listed field names.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' The throwaway object exists only for its DataTable, whose NewRow carries the defaults
        ' set in mDataTableInit.
        Dim dummyObject = New Picker(mSysArgs, mDbTransaction)
        Dim dummyRow = dummyObject.mDataTable.NewRow
        ' FieldNames.ToArray lists each of the fourteen columns once, in table order, so every
        ' column is considered.
        InitDataRow(dataRow, dummyRow, FieldNames.ToArray)
    End Sub


    ''' <summary>
    ''' Looks up a picker key from a code through the base helper and returns it typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same fourteen column names that InitDataRow uses.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <seealso cref="Torvovia.Interfaces.IDataObject.OpenRecord(Object)"/>
    ''' <param name="value"></param>
    ''' <remarks>This is the primary key for the object. For joined primary keys, an array of values can be used</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so both a missing key and a zero key give an
        ' InvalidRequest result without any query.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.InvalidRequest, "Unable to open record where Id has not been specified.")
        End If

        ' The FilterArguments constructor adds the default deleted-date condition and PickerId <>
        ' -1, and the key match is added to those. Whether a soft-deleted picker opens therefore
        ' depends on that default.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Plain pass-through to the base loader, which fills mDataRow from the first matching record.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <seealso cref="Torvovia.Interfaces.IDataObject.SaveRecord"/>
    Public Overrides Function SaveRecord() As IMethodResult
        ' The base overload decides the broadcast setting and ends up in SaveRecord(Boolean)
        ' below.
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves through one of two paths. Service and MobileDevice clients hand the object to the
    ''' provider. Other clients validate, build an INSERT or UPDATE, and run it. Each outcome comes
    ''' back as an IMethodResult: validation errors, a concurrency conflict, or an exception turned
    ''' into a result. Only a validation call that throws can escape.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim oResult As IMethodResult = New MethodResult()
        Dim saveAction As IObjectEvents.zalbeRexAction
        ' The action is captured before saving because mbIsNew is cleared after a successful
        ' insert, yet the audit and broadcast must still say Add.
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.Add
        Else
            saveAction = IObjectEvents.zalbeRexAction.Edit
        End If

        ' Service and MobileDevice clients never reach the local validation or SQL below. The
        ' provider does the save and fills the error message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                Dim oMethodResult = New MethodResult()
                ' The provider gets ErrorMessage by reference to report failure text, and the
                ' returned Boolean picks the result status.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        'Broadcast the change
                        Broadcast(saveAction, ID)
                    End If
                    ' Broadcasting only happens after the provider reports success, so listeners
                    ' never hear about a failed remote save.
                    oMethodResult.Result = MethodResultStatus.Successful
                Else
                    oMethodResult.Result = MethodResultStatus.FailWithException
                End If


                Return oMethodResult

            ' Local database path.
            Case Else
                ' Cleared first so a flag left by an earlier conflict does not linger. It is set
                ' again only if this UPDATE matches no row.
                ReOpenRequired = False
                ' Field rules first, then database rules. ValidateRecordUsingDatabase appends to
                ' the same list: duplicate PickerCode or PayrollCode in the season, and a stale
                ' timestamp.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                ' Any error stops the save before SQL runs, and the whole list goes back to the
                ' caller.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    ' An unchanged record returns success without touching the database, so no
                    ' audit or broadcast happens either.
                    Return New MethodResult(MethodResultStatus.Successful)
                End If

                Try
                    ' Builds INSERT or UPDATE text from mbIsNew and adds every column parameter
                    ' plus the ReturnId and ConcurTimeStamp outputs.
                    Dim oDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the UPDATE's key and timestamp match failed,
                    ' because another save changed the row or the key is gone. ReOpenRequired
                    ' tells the caller to reload before retrying.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.RecordAlreadyUpdatedByAnotherUser)
                    End If

                    ' ReturnId carries the SCOPE_IDENTITY value from the INSERT batch. Storing it
                    ' gives the in-memory record its new key before the audit and broadcast use
                    ' ID.
                    If mbIsNew Then mDataRow("PickerId") = CInt(mDb.GetParameterValue(oDbCommand, "ReturnId"))
                    ' Both INSERT and UPDATE batches select the row's current timestamp into the
                    ' output parameter. Copying it back lets the next UPDATE match on the new
                    ' value instead of conflicting.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(oDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs after the key and timestamp are refreshed but before
                    ' AcceptChanges, so it can still see the pending changes on mDataRow.
                    SaveRecordAudit(saveAction)

                    'Update record as being unchanged since last save
                    mDataRow.AcceptChanges()

                    ' Broadcasting after AcceptChanges means listeners that read this object see
                    ' it as saved.
                    If broadCastEvents Then
                        'Broadcast the change
                        Broadcast(saveAction, ID)
                    End If

                    ' save old Id value so we know where the record can be found if oId is ever changed
                    OldId = ID

                    ' Clearing mbIsNew makes the next save an UPDATE keyed on the OldId just
                    ' stored.
                    mbIsNew = False
                    oResult.Result = MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception, including a failed parameter cast, becomes a failed result.
                    ' mbIsNew and OldId keep their earlier values, so a retry runs the same kind
                    ' of command.
                    oResult = New MethodResult("Error Saving Picker", ex)
                End Try

                Return oResult
        End Select
    End Function

    ' /// <summary>
    ' /// Specialized SaveCheckedListData method
    ' /// </summary>
    ' /// <param name="datObject">IDataObject that must implement a relationship to the parent object</param>
    ' /// <param name="parentObjectTypeName">Name of the parent object type that will be used to specify
    ' ///   which field in the iDataObject references the parent object</param>
    ' /// <param name="parentId">Id of the parent object</param>
    ' /// <param name="checkedValues">Array of String values to be saved</param>
    ' /// <returns></returns>
    ' /// <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' For Service and MobileDevice clients the provider saves the checked and unchecked
        ' values. Locally, values are added first and unchecked ones are deleted after, and the
        ' method stops at the first failing save or delete.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                Dim oMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oMethodResult.ErrorMessage) Then
                    oMethodResult.Result = MethodResultStatus.Successful
                Else
                    oMethodResult.Result = MethodResultStatus.FailWithException
                End If

                Return oMethodResult

            Case Else
                ' Implicit Object-to-Integer conversion. The value is not used further in the
                ' local path below.
                Dim iParentId As Integer = parentId
                Dim filterArgs As New FilterArguments

                With filterArgs
                    ' /// Add new values
                    For i As Integer = 0 To checkedValues.Length - 1
                        ' Each checked value must convert with CInt, so a non-numeric entry throws
                        ' out of the method.
                        Dim valueId As Integer = CInt(checkedValues(i))
                        With filterArgs
                            .ClearFilterParameters()
                        End With

                        ' New records are created only when the existence check on the current
                        ' filter finds nothing.
                        If Not RecordExists(filterArgs) Then
                            AddNew()

                            ' Broadcasting is off for each row so one bulk change does not raise
                            ' an event per value.
                            Dim iResult As IMethodResult = SaveRecord(False)
                            If iResult.Result <> MethodResultStatus.Successful Then
                                Return iResult
                            End If
                        End If
                    Next

                    ' /// Delete existing values if required
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        ' Unchecked values are treated as picker keys.
                        Dim valueId As Integer = CInt(unCheckedValues(i))
                        With filterArgs
                            .ClearFilterParameters()
                            ' Replaces any earlier conditions, so each pass checks and deletes
                            ' exactly one key.
                            .Id("=") = valueId
                        End With

                        If RecordExists(filterArgs) Then
                            ' Setting EnforceDelete here stays set on the object after the loop,
                            ' so later deletes from this same instance are also enforced.
                            EnforceDelete = True
                            ' Broadcast off, ignore warnings on, so a warning alone never stops
                            ' removing an unchecked value.
                            Dim iResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If iResult.Result <> MethodResultStatus.Successful Then
                                Return iResult
                            End If
                        End If
                    Next
                End With
                ' Reached only when every add and delete succeeded. Empty checked and unchecked
                ' arrays also end here with success.
                Return New MethodResult(MethodResultStatus.Successful)
        End Select
    End Function

    ''' <summary>
    ''' Forwards to the base change check. SaveRecord uses it to skip saving a record that has no
    ''' changes.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The command type is chosen by mbIsNew, while bIsInsert only picks the timestamp parameter
    ''' direction. SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim oDbCommand As DbCommand

        If mbIsNew Then
            oDbCommand = CreateInsertDbCommand(myDb)
        Else
            oDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' Parameters are added after the SQL text is built, so the names in both builders must
        ' match the @ names used here.
        SaveRecordDbCommandCreateAddParameters(myDb, oDbCommand, bIsInsert)
        Return oDbCommand
    End Function

    ''' <summary>
    ''' Lists the eleven editable columns. PickerId is an identity column, and CreatedDateTime and
    ''' ConcurTimeStamp are not inserted.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim str As New System.Text.StringBuilder()
        str.Append("INSERT INTO [dbo].[Picker](")
        str.Append("PickerCode")
        str.Append(", FirstName")
        str.Append(", LastName")
        str.Append(", PayrollCode")
        str.Append(", MachineryCode")
        str.Append(", Contractor")
        str.Append(", DeletedDate")
        str.Append(", LastFieldPackNumber")
        str.Append(", Disabled")
        str.Append(", PayrollSeasonId")
        str.Append(", PickerGroupId")
        str.Append(") VALUES(")
        str.Append(" @PickerCode")
        str.Append(", @FirstName")
        str.Append(", @LastName")
        str.Append(", @PayrollCode")
        str.Append(", @MachineryCode")
        str.Append(", @Contractor")
        str.Append(", @DeletedDate")
        str.Append(", @LastFieldPackNumber")
        str.Append(", @Disabled")
        str.Append(", @PayrollSeasonId")
        str.Append(", @PickerGroupId")
        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY returns the key this
        ' INSERT created even if other sessions insert at the same time. It also reads back the
        ' timestamp the database gave the new row.
        str.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Picker] WHERE PickerId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(str.ToString())
    End Function

    ''' <summary>
    ''' UPDATE whose SET list comes from the base class. The matching rules live in the WHERE
    ''' clause.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim str As New System.Text.StringBuilder

        str.Append("UPDATE [dbo].[Picker] SET ")
        str.Append(SaveRecordUpdateSQLGet())
        ' Matching on OldId and the timestamp together gives optimistic concurrency. If another
        ' user saved in between, the timestamp differs, zero rows change, and SaveRecord reports
        ' RecordAlreadyUpdatedByAnotherUser.
        str.Append(" WHERE PickerId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the new timestamp so the next save matches the row as it now stands. ReturnId
        ' is filled from WhereId so the output parameter holds a value on the update path too.
        str.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Picker] WHERE PickerId=@WhereId")

        Dim oDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(str.ToString)
        ' WhereId is OldId, not ID, so the row is found by the key it was loaded or last saved
        ' under.
        myDb.AddInParameter(oDbCommand, "WhereId", DbType.Int32, OldId)

        Return oDbCommand
    End Function

    ''' <summary>
    ''' Adds one input parameter per inserted column, then the two output parameters SaveRecord
    ''' reads back.
    ''' </summary>
    Protected Overloads Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Values come from the property getters, so trimmed strings and the EmptyDateValue
        ' substitution for DeletedDate reach the database as stored.
        myDb.AddInParameter(myDbCommand, "PickerCode", DbType.String, PickerCode)
        myDb.AddInParameter(myDbCommand, "FirstName", DbType.String, FirstName)
        myDb.AddInParameter(myDbCommand, "LastName", DbType.String, LastName)
        myDb.AddInParameter(myDbCommand, "PayrollCode", DbType.String, PayrollCode)
        myDb.AddInParameter(myDbCommand, "MachineryCode", DbType.String, MachineryCode)
        myDb.AddInParameter(myDbCommand, "Contractor", DbType.Boolean, Contractor)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "LastFieldPackNumber", DbType.Int32, LastFieldPackNumber)
        myDb.AddInParameter(myDbCommand, "Disabled", DbType.Boolean, Disabled)
        myDb.AddInParameter(myDbCommand, "PayrollSeasonId", DbType.Int32, PayrollSeasonId)
        myDb.AddInParameter(myDbCommand, "PickerGroupId", DbType.Int32, PickerGroupId)

        ' Implicit cast to the SQL Server client command. The database object must produce
        ' SqlCommand instances, or this line throws InvalidCastException.
        Dim cmd As SqlClient.SqlCommand = myDbCommand

        ' Added through SqlClient directly so its size and direction can be set. The INSERT and
        ' UPDATE SQL both assign @ConcurTimeStamp.
        Dim p As SqlClient.SqlParameter = cmd.Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the parameter only receives the new timestamp. On update it also sends the
        ' current one for the WHERE comparison.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If

        ' Filled by both SQL batches. SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <seealso cref="Torvovia.Interfaces.IDataObject.ValidateRecord"/>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Checks the field rules without any record query, though it does read the payroll code
        ' length from the registry. Every failing rule adds its own entry, so one call can return
        ' several errors, and an empty list means the record passed.
        Dim validationResults As New List(Of IValidateRecordResult)

        ' Make sure at least an Code has been specified
        If String.IsNullOrEmpty(PickerCode) Then
            validationResults.Add(New ValidateRecordResult("PickerCode", "Code must be specified."))
        End If

        ' Same empty-or-Nothing test for first name, last name and payroll code, each reported
        ' under its own column name.
        If String.IsNullOrEmpty(FirstName) Then
            validationResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "First Name must be specified."))
        End If
        If String.IsNullOrEmpty(LastName) Then
            validationResults.Add(New ValidateRecordResult("LastName", "Last Name must be specified."))
        End If
        If String.IsNullOrEmpty(PayrollCode) Then
            validationResults.Add(New ValidateRecordResult("PayrollCode", "Payroll Code must be specified."))
        End If
        ' Rejects a PayrollSeasonId of exactly 0.
        If PayrollSeasonId = 0 Then
            validationResults.Add(New ValidateRecordResult("PayrollSeasonId", "Payroll Season must be specified."))
        End If

        ' Using <= 0 also rejects the -1 column default, so a picker saved without choosing a
        ' group fails here.
        If PickerGroupId <= 0 Then
            validationResults.Add(New ValidateRecordResult("PickerGroupId", "Group must be specified."))
        End If

        ' The required payroll code length is read from the application registry each time
        ' validation runs.
        Dim appReg = Registry.AppReg(mSysArgs)
        Dim pickerPayrollCodeLength = appReg.PickerPayrollCodeLength
        ' IsNumeric(Nothing) is False, so OrElse skips the Length call and Nothing cannot raise an
        ' exception here. With a length of 4, "1234" passes, while "123" and "12A4" fail. An empty
        ' code therefore produces both the "must be specified" error and this digits error.
        If (IsNumeric(PayrollCode) = False OrElse PayrollCode.Length <> pickerPayrollCodeLength) Then
            validationResults.Add(New ValidateRecordResult("PayrollCode", $"Payroll Code must be {pickerPayrollCodeLength } digits."))
        End If

        ' Returned to SaveRecord, which adds the database checks to the same list before deciding.
        Return validationResults
    End Function

    ' /// <seealso cref="Torvovia.Interfaces.IDataObject.IsTimeStampCurrent"/>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' /// Make sure they haven't changed
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        ' Compares against the row at OldId, the key the object was loaded under, using this
        ' object's timestamp copy. The base overload decides from whether such a row still exists.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' CInt(OldId) is 0 for a record that has never been saved.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        ' ValidateRecordUsingDatabase calls this, so a stale timestamp is reported as a validation
        ' error before the UPDATE is tried.
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <seealso cref="Torvovia.Interfaces.IDataObject.DeleteRecord(Object, Boolean, Boolean)"/>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Deletes one picker by key. Remote clients use the provider. Locally it loads the record,
        ' runs the dependency check, clears children, runs the base delete command, audits and
        ' broadcasts. Failures come back as results, not exceptions.
        Dim oResult As IMethodResult

        ' A boxed Integer 0 is refused before anything else, with no query and no broadcast.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.InvalidRequest, "Unable to delete " & ClassNameAsWords & " & record where PickerId has not been specified.")
        End If

        ' Service and MobileDevice clients pass EnforceDelete and ignoreWarnings to the provider.
        ' The result status only says success or failure, and the detail is in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                oResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oResult.ErrorMessage) Then
                    If broadCastEvents Then
                        'Broadcast the change
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    oResult.Result = MethodResultStatus.Successful
                Else
                    oResult.Result = MethodResultStatus.FailWithException
                End If

                Return oResult

            Case Else
                Try
                    ' /// This function may delete the record if it doesn't have any child objects
                    oResult = OpenRecord(value)

                    ' Returns success without deleting when the loaded DeletedDate is earlier than
                    ' the server date and EnforceDelete is off. Setting EnforceDelete forces the
                    ' delete to go ahead anyway.
                    If oResult.Result = MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(MethodResultStatus.Successful)
                    End If

                    ' A failed load, for example a key that does not exist, is returned as is,
                    ' before any dependency check.
                    If oResult.Result <> MethodResultStatus.Successful Then
                        Return oResult
                    End If

                    ' True ignores warnings, so only hard errors from DeleteRecordOK stop the
                    ' delete. For example, packs still assigned to this picker stop it here.
                    oResult = DeleteRecordOK(value, True)
                    If oResult.Result <> MethodResultStatus.Successful Then
                        Return oResult
                    End If

                    ' /// 'DeleteChildren' will be made redundant if any dependencies prevent deletion
                    oResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If oResult.Result <> MethodResultStatus.Successful Then
                        Return oResult
                    End If

                    ' Fresh filter whose only extra condition is the key. The constructor defaults
                    ' are still present because ClearFilterParameters is called before Id is set.
                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        ' /// Set filter arguments to delete record with 'Id' = value
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    'Create the delete database command.
                    Using oDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        'Delete the record.
                        ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)
                    End Using

                    'Update record as deleted in memory
                    RecordIsDeleted = True

                    'Create delete audit
                    DeleteRecordAudit()

                    'Broadcast the change
                    If broadCastEvents Then
                        ' Listeners are told only after the command, the flag and the audit have
                        ' all been done.
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    ' Success is returned without checking how many rows the delete command
                    ' affected.
                    Return New MethodResult(MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Only the SQL Server constraint-conflict error number is turned into the foreign-key
                    ' constraint message. Every other exception is reported with its raw message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        ' The foreign-key message built by CoreApplication replaces the raw SQL
                        ' text for that error.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Picker' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Decides whether a picker may be deleted. Locally it counts DuplicatePack and Pack records
    ''' that still reference the picker, and each kind found adds a line to ErrorMessage. The result
    ''' starts as InvalidRequest and becomes Successful only when no error text was added.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim oResult As New MethodResult(MethodResultStatus.InvalidRequest)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                ' The provider fills the error and warning text by reference, and its Boolean
                ' decides the status.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResult.ErrorMessage, oResult.WarningMessage, ignoreWarnings) Then
                    oResult.Result = MethodResultStatus.Successful
                Else
                    oResult.Result = MethodResultStatus.InvalidRequest
                End If


                Return oResult

            Case Else
                Dim name As String = ClassNameAsWords

                Dim duplicatePackObject As New DuplicatePack(mSysArgs, mDbTransaction)
                ' Counts are taken with Date.Now as the date argument, so the count method's date
                ' rule decides which child records still block deletion.
                Dim count As Integer = duplicatePackObject.RecordCountByOriginalPickerId(CInt(value), Date.Now)
                If count > 0 Then
                    ' For example, 3 duplicate packs add "Picker is currently assigned to 3 "
                    ' followed by the duplicate pack class's ClassNameAsWords and " record(s),
                    ' cannot delete", ending with a line break. A pack count adds a second line
                    ' below.
                    oResult.ErrorMessage &= name & " is currently assigned to " & count & " " & duplicatePackObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim packObject As New Pack(mSysArgs, mDbTransaction)
                count = packObject.RecordCountByPickerId(CInt(value), Date.Now)
                If count > 0 Then
                    oResult.ErrorMessage &= name & " is currently assigned to " & count & " " & packObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If


                ' Any error text keeps the InvalidRequest status.
                If Len(oResult.ErrorMessage) > 0 Then
                    Return oResult
                ElseIf ignoreWarnings Then
                    'Can safely exit
                    Return New MethodResult(MethodResultStatus.Successful)
                Else
                    ' Nothing in this branch writes WarningMessage, so with no errors the local
                    ' check falls through to Successful.
                    If Len(oResult.WarningMessage) > 0 Then
                        Return oResult
                    Else
                        oResult.Result = MethodResultStatus.Successful
                        Return oResult
                    End If
                End If
        End Select
    End Function

    ' /// <seealso cref="Torvovia.Interfaces.IDataObject.DeleteRecordsByIds"/>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a new Picker, built without the current transaction, to the base bulk delete along
        ' with the ids and flags.
        Return DeleteRecordsByIds(New Picker(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <seealso cref="Torvovia.Interfaces.IDataObject.DeleteAllRecords"/>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments still carries the default deleted-date condition and PickerId <>
        ' -1, so the bulk delete covers only the rows those defaults allow.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are cleared for pickers, so the call always succeeds. DeleteRecordOK is what
    ''' stops a delete while packs still point at the picker.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Picker", ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the starting filter for the foreign-key bulk deletes.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' With EnforceDelete set, the default conditions are cleared, so rows they would otherwise
        ' leave out also match the delete.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ' /// Delete method based on foreign key PayrollSeasonId, in table Picker, with field type 'int'
    Public Function DeleteRecordsByPayrollSeasonId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' For example, with EnforceDelete off and value 7, the delete covers season-7 pickers that
        ' pass the default filter conditions. With it on, the defaults are cleared and only the
        ' season match is left.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PayrollSeasonId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ' /// Delete method based on foreign key PickerGroupId, in table Picker, with field type 'int'
    Public Function DeleteRecordsByPickerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Same pattern for the group key.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PickerGroupId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    'Check for duplicatepacks and reactivate where necessary
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Only re-activate classes that store the date deleted
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance does the reactivation, so this object's loaded row and its pending
        ' changes are left alone.
        Dim tmpObject As New Picker(mSysArgs, mDbTransaction)

        'Find the original date deleted 
        Dim result As IMethodResult = tmpObject.OpenRecord(value)
        ' A picker that cannot be opened stops the reactivation with an exception instead of a
        ' result.
        If result.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        ' The cutoff is one minute before the picker's recorded deletion. Child records deleted a
        ' little earlier in the same operation still pass a ">=" date filter. For example, a
        ' deletion at 10:30 gives a cutoff of 10:29.
        Dim oldDeletedDate As DateTime = tmpObject.DeletedDate.AddMinutes(-1)

        'Clear DeletedDate in record
        tmpObject.DeletedDate = Constants.EmptyDateValue

        ' Assigning EmptyDateValue above also cleared RecordIsDeleted, so the save writes the
        ' record back as active. A failed save throws before any child is touched.
        result = tmpObject.SaveRecord()
        If result.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        ' Children are reactivated only after the picker itself is saved as active.
        ReActivateChildRecords(value, oldDeletedDate)
    End Sub

    ''' <seealso cref="Torvovia.Interfaces.IDataObject.ReActivateChildRecords"/>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)
        ' Lists the duplicate packs and packs for the picker that fall after originalDeletedDate,
        ' and reactivates each one by its own ID. A failure in any child reactivation propagates
        ' and leaves later children untouched.
        Dim duplicatePackObject As New DuplicatePack(mSysArgs, mDbTransaction)
        Dim duplicatePackList = duplicatePackObject.ListAsDuplicatePacksByOriginalPickerId(CInt(value), originalDeletedDate)
        For Each tmpDuplicatePack In duplicatePackList
            tmpDuplicatePack.ReActivateRecord(tmpDuplicatePack.ID)
        Next
        Dim packObject As New Pack(mSysArgs, mDbTransaction)
        Dim packList = packObject.ListAsPacksByPickerId(CInt(value), originalDeletedDate)
        For Each tmpPack In packList
            tmpPack.ReActivateRecord(tmpPack.ID)
        Next
    End Sub

    ''' <summary>
    ''' Fetch method returning a queryable list of Picker
    ''' </summary>
    ''' <returns></returns>
    Public Function Pickers() As IQueryable(Of Picker)

        ' A new FilterArguments is passed, so the defaults apply: no PickerId -1 and the default
        ' deleted-date condition.
        Return Pickers(New FilterArguments)

    End Function

    ''' <summary>
    ''' Fetch method returning a queryable list of Picker
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Private Function Pickers(ByVal filterArgs As IFilterArguments) As IQueryable(Of Picker)
        ' Runs one SELECT of every column and wraps each row in its own Picker sharing this
        ' object's system arguments and transaction. The IQueryable is built over an in-memory
        ' array, so LINQ applied to it runs in memory, not as SQL.
        Dim oList As New List(Of Picker)
        Dim valueDataTable As DataTable
        Dim tmpObject As Picker

        ' Same column list as GetOpenRecordSelect, so OpenRecordByDataRow finds every column it
        ' expects.
        Dim selectSql As String = "SELECT  PickerId, PickerCode, FirstName, LastName, PayrollCode, MachineryCode, Contractor, DeletedDate, CreatedDateTime, ConcurTimeStamp, LastFieldPackNumber, Disabled, PayrollSeasonId, PickerGroupId FROM [dbo].[Picker]"
        Dim oSqlString As String = String.Empty

        ' The WHERE text comes from the filter arguments inside CreateCommand, and oSqlString is
        ' passed in empty.
        Using oDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, oSqlString)
            valueDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        ' One object per row, each loaded from its row, so changing one picker in the list does
        ' not affect the others.
        For Each row As DataRow In valueDataTable.Rows
            tmpObject = New Picker(mSysArgs, mDbTransaction)
            tmpObject.OpenRecordByDataRow(row)
            oList.Add(tmpObject)
        Next

        ' ToArray copies the list before AsQueryable, so the result does not change if the list is
        ' changed later.
        Return oList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        ' Runs the list query with the default filter conditions only.
        Return ListAsDataTable(New FilterArguments)
    End Function



#Region " Constant values used for the fetch procedures "

    ''' <summary>
    ''' Short list layout: key, MachineryCode and FirstName with display captions, ordered by
    ''' FirstName through LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL = "SELECT PickerId" & _
                                    ", MachineryCode As [Machinery Code]" & _
                                    ", FirstName As [First Name]" & _
                                    " FROM [dbo].[Picker]"

    Private Const LIST_SQL_ORDER_BY = " ORDER BY FirstName"

#End Region

    ''' <summary>
    ''' Remote clients use the provider. Locally only the default layout, an empty
    ''' OptionalStringArgument, is supported.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        ' Any named layout throws SystemException, so callers must leave
                        ' OptionalStringArgument empty here.
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE clause is built from the filter's parameter list and passed with the
                ' select, order and group fragments to the base command builder.
                Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
                Using oDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
                End Using
        End Select
    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Checks a row for a duplicate PickerCode within a DataTable. The property name is first
    ''' mapped to its column name, so the check follows the table's column naming.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim colNames() As String = {"PickerCode"}
        colNames = GetMappedFieldNames(colNames)
        Return IsRecordUniqueInDataTable(datTable, row, colNames)
    End Function

    ''' <summary>
    ''' The empty ORDER BY is replaced inside the overload, so both overloads sort the same way.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, so a caller passing Nothing still gets the
    ''' default conditions.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim selectSql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs mean a picker whose season or group row is missing does not appear
                ' in this list. The season and group keys are returned without captions so later
                ' code can read them as raw IDs.
                selectSql = "SELECT " & _
                                "[dbo].[Picker].PickerId AS [ID]" & _
                                ", [dbo].[Picker].PickerCode AS [Code]" & _
                                ", [dbo].[Picker].FirstName AS [First Name]" & _
                                ", [dbo].[Picker].LastName AS [Last Name]" & _
                                ", [dbo].[Picker].PayrollCode AS [Payroll Code]" & _
                                ", [dbo].[Picker].MachineryCode AS [Machinery Code]" & _
                                ", [dbo].[Picker].Contractor AS [Contractor]" & _
                                ", [dbo].[Picker].DeletedDate AS [Deleted Date]" & _
                                ", [dbo].[Picker].ConcurTimeStamp AS [Concur Time Stamp]" & _
                                ", [dbo].[Picker].LastFieldPackNumber AS [Last Field Pack Number]" & _
                                ", [dbo].[Picker].Disabled AS [Disabled]" & _
                                ", [dbo].[PayrollSeason].PayrollSeasonId" & _
                                ", [dbo].[PayrollSeason].PayrollSeasonCode AS [Payroll Season]" & _
                                ", [dbo].[PickerGroup].PickerGroupId" & _
                                ", [dbo].[PickerGroup].PickerGroupDescription AS [Group]" & _
                               " FROM [dbo].[Picker] " & _
                               " INNER JOIN dbo.[PayrollSeason] ON [dbo].[Picker].[PayrollSeasonId] = dbo.[PayrollSeason].[PayrollSeasonId]" & _
                               " INNER JOIN dbo.[PickerGroup] ON [dbo].[Picker].[PickerGroupId] = dbo.[PickerGroup].[PickerGroupId]"
                groupBySql = ""
                ' Any orderBySql passed in is overwritten. Rows always sort by season code, then
                ' picker code.
                orderBySql = " ORDER BY [dbo].[PayrollSeason].PayrollSeasonCode, [dbo].[Picker].PickerCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built from the filter after the layout is chosen and goes into the
        ' base FetchList with the fragments above.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function


    ''' <summary>
    ''' Remote clients get the data set from the provider. No fetch names are defined locally, so
    ''' every local call throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' The message names the runtime type, so a subclass is named correctly in
                        ' it.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Remote clients run the named operation through the provider. Locally no operation name is
    ''' recognised, so the method sets errmsg and returns False without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: provider for remote clients, False with an error
    ''' message locally.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.MobileDevice
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Fetch method returning a generic list of Picker
    ''' </summary>
    ''' <returns></returns>
    Public Function ListAsPickers() As List(Of Picker)

        ' Passes Nothing as the filter, so the default FilterArguments conditions are not added
        ' here, unlike Pickers().
        Return ListAsPickers(Nothing)

    End Function

    ''' <summary>
    ''' Fetch method returning a generic list of Picker
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Private Function ListAsPickers(ByVal filterArgs As IFilterArguments) As List(Of Picker)
        ' Builds a List of loaded Picker objects. This works like Pickers but returns a plain
        ' list, and its filter may be Nothing.
        Dim oList As New List(Of Picker)
        Dim valueDataTable As DataTable
        Dim tmpObject As Picker

        ' Must keep the same columns as GetOpenRecordSelect, because each row is loaded through
        ' OpenRecordByDataRow.
        Dim selectSql As String = "SELECT " & _
                                        " PickerId" & _
                                        ", PickerCode" & _
                                        ", FirstName" & _
                                        ", LastName" & _
                                        ", PayrollCode" & _
                                        ", MachineryCode" & _
                                        ", Contractor" & _
                                        ", DeletedDate" & _
                                        ", CreatedDateTime" & _
                                        ", ConcurTimeStamp" & _
                                        ", LastFieldPackNumber" & _
                                        ", Disabled" & _
                                        ", PayrollSeasonId" & _
                                        ", PickerGroupId" & _
                                        " FROM [dbo].[Picker]"
        Dim oSqlString As String = String.Empty

        Using oDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, oSqlString)
            valueDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        ' Each row becomes a separate Picker sharing this transaction. A long list means many
        ' objects each holding its own DataRow.
        For Each row As DataRow In valueDataTable.Rows
            tmpObject = New Picker(mSysArgs, mDbTransaction)
            tmpObject.OpenRecordByDataRow(row)
            oList.Add(tmpObject)
        Next

        Return oList
    End Function

    ''' <summary>
    ''' Fetch method returning a generic list of Picker. Returns all records filtered
    ''' by value of 'DeletedDate'
    ''' </summary>
    ''' <param name="value">Value to filter list results by</param>
    ''' <returns></returns>
    Public Function PickersByDeletedDate(ByVal value As DateTime) As IQueryable(Of Picker)

        ' ">=" keeps pickers whose DeletedDate is on or after value. This is combined with the
        ' constructor's default deleted-date condition.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return Pickers(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a DataTable of Pickers filtered by DeletedDate
    ''' </summary>
    ''' <param name="value">Value to filter dataTable results by</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        ' Same DeletedDate ">=" condition, returned in the short LIST_SQL layout.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a generic list of Picker. Returns all records filtered
    ''' by value of 'DeletedDate'
    ''' </summary>
    ''' <param name="value">Value to filter list results by</param>
    ''' <returns></returns>
    Public Function ListAsPickersByDeletedDate(ByVal value As DateTime) As List(Of Picker)

        ' Same filter as PickersByDeletedDate, returned as a List instead of an IQueryable.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsPickers(filterArgs)
    End Function

    ' /// Fetch method based on foreign key PayrollSeasonId, in table Picker, with field type 'int'
    Public Function PickersByPayrollSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Picker)

        ' Season match plus a DeletedDate ">=" cutoff, so a caller can include pickers deleted
        ' since a given moment. The default conditions still apply as well.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PayrollSeasonId("=") = value
        End With

        Return Pickers(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a DataTable of Pickers filtered by PayrollSeasonId
    ''' </summary>
    ''' <param name="value">Value to filter dataTable results by</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByPayrollSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        ' The season and deleted-date filter, in the short DataTable layout.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PayrollSeasonId("=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    ' /// Fetch method based on foreign key PayrollSeasonId, in table Picker, with field type 'int'
    Public Function ListAsPickersByPayrollSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Picker)

        ' The season and deleted-date filter, returned as loaded objects.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PayrollSeasonId("=") = value
        End With

        Return ListAsPickers(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a DataTable of Pickers filtered by PayrollSeasonId
    ''' for use in the generation of combo boxes
    ''' </summary>
    ''' <param name="value">Value to filter dataTable results by</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByPayrollSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        ' Routed through the combo override to FetchListForComboControlPickerDetails. Unless
        ' OverrideSeasonFilterForCombo is set, that method replaces this season value with the
        ' current payroll season.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PayrollSeasonId("=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    ' /// Fetch method based on foreign key PickerGroupId, in table Picker, with field type 'int'
    Public Function PickersByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Picker)

        ' Group match plus the DeletedDate cutoff, returned as an in-memory queryable.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With

        Return Pickers(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a DataTable of Pickers filtered by PickerGroupId
    ''' </summary>
    ''' <param name="value">Value to filter dataTable results by</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        ' Group filter in the short DataTable layout.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    ' /// Fetch method based on foreign key PickerGroupId, in table Picker, with field type 'int'
    Public Function ListAsPickersByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Picker)

        ' Group filter, returned as a List of loaded pickers.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With

        Return ListAsPickers(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a DataTable of Pickers filtered by PickerGroupId
    ''' for use in the generation of combo boxes
    ''' </summary>
    ''' <param name="value">Value to filter dataTable results by</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        ' Combo list by group. The details combo also adds a current-season condition unless
        ' OverrideSeasonFilterForCombo is True.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a count of the number of Pickers filtered by
    ''' by value of 'DeletedDate'
    ''' </summary>
    ''' <param name="value">Value to filter results by</param>
    ''' <returns></returns>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        ' Counts with the same filter that the DeletedDate fetches use, so a count matches the row
        ' count of those fetches.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a count of the number of Pickers filtered by
    ''' by value of 'PayrollSeasonId'
    ''' </summary>
    ''' <param name="value">Value to filter results by</param>
    ''' <returns></returns>
    Public Function RecordCountByPayrollSeasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        ' Season count with the DeletedDate cutoff.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PayrollSeasonId("=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch method returning a count of the number of Pickers filtered by
    ''' by value of 'PickerGroupId'
    ''' </summary>
    ''' <param name="value">Value to filter results by</param>
    ''' <returns></returns>
    Public Function RecordCountByPickerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        ' Group count with the DeletedDate cutoff.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PickerGroupId("=") = value
        End With

        Return RecordCount(filterArgs)
    End Function


#Region " Constructors "

    ''' <summary>
    ''' Constructs a new instance of the Picker object
    ''' </summary>
    Public Sub New()

        ' Parameterless constructor. System arguments and transaction setup are left to the base
        ' class.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the Picker object using the specified system arguments
    ''' </summary>
    ''' <param name="sysArgs">System arguments to be used by the object</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' Works with the given system arguments and no caller-supplied transaction.
        MyBase.new(sysArgs)
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the Picker object using the specified transaction
    ''' </summary>
    ''' <param name="transaction">Database transaction to be used by the object</param>
    Public Sub New(ByVal transaction As DbTransaction)

        ' Works within the given transaction, with no system arguments passed in.
        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Constructs a new instance of the Picker object using the specified system arguments and database transaction
    ''' </summary>
    ''' <param name="sysArgs">System arguments to be used by the object</param>
    ''' <param name="transaction">Database transaction to be used by the object</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        ' The form used by the lazy properties and list builders, so related objects run inside
        ' the same transaction as this one.
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Shared setup for the base constructors.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Gives messages and audits the text "Picker".
        ClassNameAsWords = ClassNameToText
        ' Tells the base class this table keeps a deletion date, the soft-delete column that
        ' ReActivateRecord clears.
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Open Record Method "

    ''' <summary>
    ''' Column list used when opening a single record. It must match the columns in mDataTableInit
    ''' for the loaded row to map.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PickerId, PickerCode, FirstName, LastName, PayrollCode, MachineryCode, Contractor, DeletedDate, CreatedDateTime, ConcurTimeStamp, LastFieldPackNumber, Disabled, PayrollSeasonId, PickerGroupId FROM [dbo].[Picker]"
    End Function

#End Region

#Region " Convert To/From iDataObjects "

#Region " Convert An object to iDataObjects "

    ''' <summary>
    ''' Dictionary view of the whole row, used to move record data to and from the object.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As Dictionary(Of Object, Object))
            ' A dictionary can arrive before any row exists, so one is created first.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)

            ' save old Id value so we know where the record can be found if primary key field is ever changed
            OldId = ID
            ' Restores the new or existing state from the key. A dictionary with PickerId 0 saves
            ' as an INSERT, and any other key saves as an UPDATE against that key.
            mbIsNew = CInt(mDataRow("PickerId")) = 0

            ' The deleted flag is worked out from the incoming date, the same rule the DeletedDate
            ' setter uses.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Defines the in-memory schema that mDataRow uses. The column defaults are the values every
    ''' new record starts with.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' A fresh table each time, so rows from an earlier init are not shared.
        mDataTable = New DataTable

        '' Add data columns
        Dim col As DataColumn

        ' Key default 0 marks a record with no key, which OpenRecord and DeleteRecord refuse and
        ' RecordData treats as new.
        col = New DataColumn("PickerId", GetType(Integer))
        col.DefaultValue = 0
        mDataTable.Columns.Add(col)

        col = New DataColumn("PickerCode", GetType(String))
        col.DefaultValue = ""
        mDataTable.Columns.Add(col)

        col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
        col.DefaultValue = ""
        mDataTable.Columns.Add(col)

        col = New DataColumn("LastName", GetType(String))
        col.DefaultValue = ""
        mDataTable.Columns.Add(col)

        col = New DataColumn("PayrollCode", GetType(String))
        col.DefaultValue = ""
        mDataTable.Columns.Add(col)

        col = New DataColumn("MachineryCode", GetType(String))
        col.DefaultValue = ""
        mDataTable.Columns.Add(col)

        col = New DataColumn("Contractor", GetType(Boolean))
        col.DefaultValue = False
        mDataTable.Columns.Add(col)

        ' Defaults to EmptyDateValue, so new rows start as not deleted.
        col = New DataColumn("DeletedDate", GetType(DateTime))
        col.DefaultValue = Constants.EmptyDateValue
        mDataTable.Columns.Add(col)

        ' No default: stays DBNull until AddNew sets the time or a load supplies it.
        col = New DataColumn("CreatedDateTime", GetType(DateTime))
        mDataTable.Columns.Add(col)

        ' Holds the database timestamp bytes. It stays empty until the first save or load fills
        ' it.
        col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
        col.DefaultValue = Nothing
        mDataTable.Columns.Add(col)

        col = New DataColumn("LastFieldPackNumber", GetType(Integer))
        col.DefaultValue = 0
        mDataTable.Columns.Add(col)

        col = New DataColumn("Disabled", GetType(Boolean))
        col.DefaultValue = False
        mDataTable.Columns.Add(col)

        ' -1 means "none chosen". The lazy PayrollSeason property returns a blank object for it.
        col = New DataColumn("PayrollSeasonId", GetType(Integer))
        col.DefaultValue = -1
        mDataTable.Columns.Add(col)

        ' -1 default fails ValidateRecord's PickerGroupId <= 0 rule, so a group must be chosen
        ' before saving.
        col = New DataColumn("PickerGroupId", GetType(Integer))
        col.DefaultValue = -1
        mDataTable.Columns.Add(col)

    End Sub

    ''' <summary>
    ''' For each picker it opens the record, builds numLabels label rows, raises LastFieldPackNumber
    ''' by numLabels and saves. It works by opening each picker into this object, so the object ends
    ''' up holding the last picker. An open or save failure throws, and saves already made for
    ''' earlier pickers stay.
    ''' </summary>
    Public Function GenerateFieldPackNumbers(pickerIds As IEnumerable(Of Object), numLabels As Integer) As IEnumerable(Of List(Of String))
        ' Each inner list holds the label number, PickerCode, FirstName, LastName and PayrollCode,
        ' in that order.
        Dim result As New List(Of List(Of String))
        ' Read once, so every picker in the batch gets the same season code prefix.
        Dim currentPayrollSeasonCode = PayrollSeason.GetCurrentPayrollSeasonCode(mSysArgs, mDbTransaction)

        For Each pickerId In pickerIds 'Pickercode
            ' Loads the picker into this object, replacing whatever it held before, so the
            ' properties below belong to the current pickerId.
            Dim openResult As IMethodResult = Me.OpenRecord(pickerId)
            If openResult.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(openResult.ErrorMessage)

            Dim payrollCodeValue As String = PayrollCode  'Payroll code
            ' The prefix is season code followed by payroll code, for example "24" and "1234" give
            ' "241234".
            Dim baseString As String = currentPayrollSeasonCode & payrollCodeValue
            Dim leadingZeros As Integer = 5 'end with 5 digits sequence number
            ' The sequence width fills the label to ten characters. A six-character prefix leaves
            ' width 4. A prefix longer than ten gives a negative width, and PadLeft throws
            ' ArgumentOutOfRangeException.
            leadingZeros = 10 - baseString.Length
            For labelNum = 0 To numLabels - 1
                ' Numbering starts at the stored LastFieldPackNumber. With a stored 7, three
                ' labels and width 4, the suffixes are "0007", "0008" and "0009". A number wider
                ' than the padding is not cut, so the label grows longer than ten characters.
                Dim suffix As String = (LastFieldPackNumber + labelNum).ToString().PadLeft(leadingZeros, "0")

                Dim labelInfo As New List(Of String)
                labelInfo.Add(baseString & suffix)
                labelInfo.Add(PickerCode)
                labelInfo.Add(FirstName)
                labelInfo.Add(LastName)
                labelInfo.Add(PayrollCode)

                result.Add(labelInfo)
            Next

            ' With a stored 7 and 3 labels this becomes 10, so the next run starts at "0010".
            LastFieldPackNumber += numLabels
            ' The raised counter is saved through the normal save path, with validation and the
            ' concurrency check. A validation error stops the batch with an exception.
            Dim saveResult As IMethodResult = Me.SaveRecord()
            If saveResult.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(saveResult.ErrorMessage)
        Next

        ' Labels are returned in picker order, with each picker's labels in ascending sequence.
        Return result
    End Function


    ''' <summary>
    ''' Fetch method returning a DataTable of Pickers filtered by DeletedDate
    ''' for use in the generation of combo boxes
    ''' </summary>
    ''' <param name="value">Value to filter dataTable results by</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        ' Active drop-down filter: deletion cutoff, Id greater than -1, and only pickers not
        ' disabled.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            ' Id > -1 repeats the constructor's exclusion of the -1 row as an explicit condition.
            .Id(">") = -1
            .Disabled("=") = False
        End With

        ' Uses the details layout, with payroll code, full name and season. The current-season
        ' filter is added unless OverrideSeasonFilterForCombo is set.
        Return FetchListForComboControlPickerDetails(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter and same details layout as FetchListForComboControlByDeletedDate.
    ''' </summary>
    Public Function FetchListForComboControlPickerDetailsByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            .Id(">") = -1
            .Disabled("=") = False
        End With

        Return FetchListForComboControlPickerDetails(filterArgs)
    End Function

    ''' <summary>
    ''' Same active-picker filter, but the result uses the simple layout: ID, code and full name
    ''' ordered by first name, with no season join or season filter.
    ''' </summary>
    Public Function FetchPickersListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            .Id(">") = -1
            .Disabled("=") = False
        End With

        Return FetchPickerListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Here to process pick list changes to pickers
    ''' The data table contains PickerId and the primary ids of the records to change.
    ''' The records may or may not be for the same PickerId
    ''' </summary>
    ''' <param name="dataTable"></param>
    ''' <remarks></remarks>
    Public Shared Function ProcessPickerUpdate(parentForm As Object, sysArgs As ISystemArguments, dataTable As DataTable, pickerId As Integer) As IMethodResult
        ' Moves the listed packs to pickerId inside one transaction, then recalculates the
        ' affected pallets. Each row needs InternalPickers, Id, PackId, PackNumber, PickerId,
        ' InwardsReceiptId and PalletNumber columns. The method returns a result, and any
        ' exception is caught and returned as a failed result.
        Dim rThis As IMethodResult


        '
        'NOTE: Pickers are not part of the warehouse. Change to Pick List here means only the PickList table (TransPallet) is changed and the PickerId.
        'ChangePicker is not called.
        'Also for re-sequencing, only the affected shifts/sequences are changed in the Pack Table.  The trigger will cause the Pallet table to be
        'updated.
        '
        Dim connection As DbConnection = Nothing
        Dim transaction As DbTransaction = Nothing
        ' Counts rows left out because InternalPickers is False. The count is reported to the user
        ' but does not fail the call.
        Dim cantUpdateCount As Integer = 0
        Try
            ' A dedicated connection and transaction, separate from any transaction this object
            ' holds, so the change commits or rolls back as one unit.
            connection = sysArgs.Db.CreateConnection
            connection.Open()
            transaction = connection.BeginTransaction()

            'Here to do the transactions
            Dim pmTrans = New TransactionManager(sysArgs, transaction)
            ' One header of the ChangeInternalPicker type groups every pack change made in this
            ' call.
            Dim pmTransHeader As TransHeader = pmTrans.CreateTransHeader(DorleZaConstants.TransTypeIndex.ChangeInternalPicker, "")

            ' Only change the internal pickers
            'NOTE: This uses internal pickers. External pickers just have numbers. Their Ids are below 0 (they are bought in)
            'The database is built on internal pickers, so there should be no change for these, external pickers and buy ins
            Dim newDataTable = New DataTable
            ' Clone copies only the schema, so newDataTable starts empty and is filled with the
            ' rows that pass the filter below.
            newDataTable = dataTable.Clone

            For Each row As DataRow In dataTable.Rows
                ' Each row must have a non-null InternalPickers value, because CBool of DBNull
                ' throws InvalidCastException.
                If CBool(row("InternalPickers")) Then
                    newDataTable.Rows.Add(row.ItemArray)
                Else
                    ' For example, with 5 rows of which 2 are not internal, 3 rows are copied,
                    ' this count is 2, and the message reports 2 refused and 3 updated.
                    cantUpdateCount += 1
                End If
            Next

            ' The message is shown through the system arguments before any update is made, with
            ' parentForm as its owner.
            If cantUpdateCount > 0 Then
                sysArgs.ShowErr(parentForm, "Picker cannot be updated on " & cantUpdateCount & " packs. The Supplier is not set to use Internal Pickers. " & newDataTable.Rows.Count & " packs have been updated.")
            End If

            ' When nothing qualifies, the method returns success without creating any transaction
            ' lines.
            If newDataTable.Rows.Count = 0 Then Return New MethodResult(MethodResultStatus.Successful)


            'Create the new transactions to change the pickers
            For Each row As DataRow In newDataTable.Rows
                Dim pmTransPack As TransPack

                ' One transaction line per pack. It holds the pallet, pack, pack number as lookup,
                ' the new picker, the old picker and the inwards receipt.
                pmTransPack = pmTransHeader.CreateTransPack()
                pmTransPack.PalletId = row.NzInt("Id")
                pmTransPack.PackId = row.NzInt("PackId")
                pmTransPack.LookupField = row.NzStr("PackNumber")
                ' Every line gets the same target picker. OldPickerId keeps each row's previous
                ' picker so the change can be recorded against it.
                pmTransPack.PickerId = New Nullable(Of Integer)(pickerId)
                pmTransPack.OldPickerId = New Nullable(Of Integer)(row.NzInt("PickerId"))
                pmTransPack.InwardsReceiptId = row.NzInt("InwardsReceiptId")
            Next

            'New way, with update TransactionManagerProcessObjects.ProcessTransPacks
            Dim tmpo = New TransactionManagerProcessObjects(sysArgs, transaction, pmTransHeader)
            ' The transaction manager applies every pack line within the open transaction before
            ' the commit.
            pmTrans.Process(tmpo)

            ' Nothing is committed if processing throws; the catch rolls back instead.
            transaction.Commit()

            ' Distinct pallet numbers, so a pallet holding several moved packs is recalculated
            ' once. Rows on pallets A, A and B give two recalculations.
            Dim rec = (From dr As DataRow In newDataTable Select dr.NzStr("PalletNumber")).Distinct

            ' This Pallet object is built without the transaction because the work now runs after
            ' the commit, as the note below says.
            With New Pallet(sysArgs)
                'Note - this must be done AFTER the transaction has been committed
                Dim palletFilterArgs As New Pallet.FilterArguments
                ' One filter condition matches the whole list of pallet numbers.
                palletFilterArgs.PalletNumbers("=") = rec.ToList
                For Each tPallet In .ListAsPalletsWithProperties(palletFilterArgs, Nothing)
                    ' Each matching pallet's lines are recalculated by its ID, with no
                    ' transaction.
                    .RecalculatePalletLines(CInt(tPallet.ID), Nothing)
                Next
            End With


            rThis = New MethodResult(MethodResultStatus.Successful)

        Catch ex As Exception
            ' Rolls back only when a transaction was started, so a failure while opening the
            ' connection skips the rollback.
            If Not (transaction Is Nothing) Then transaction.Rollback()
            rThis = New MethodResult(ex)
        Finally
            ' The connection is closed on every path, including the early return when no rows
            ' qualify.
            If Not (connection Is Nothing) Then connection.Close()
        End Try

        Return rThis
    End Function

    ''' <summary>
    ''' Returns one more than the highest PickerCode read as an integer, across all seasons. For
    ''' example, codes 101 and 205 give "206", and no pickers at all give "1". Any failure returns "",
    ''' for example a code that SQL Server cannot cast to INT.
    ''' </summary>
    Public Function GetNextPickerCode() As String
        Dim NextCode As Integer

        ' MAX with CAST runs in SQL Server, so any stored PickerCode that is not a whole number
        ' makes the query throw. The catch turns that into "".
        Dim selectSql As String = "SELECT MAX(CAST(PickerCode AS INT)) AS PickerCode FROM Picker"
        Dim groupBySql As String = ""
        Dim orderBySql As String = ""

        Try
            Dim filterArgs As FilterArguments = New Picker.FilterArguments
            ' Id > 0 is added to the constructor's defaults, so the MAX covers every row with a
            ' positive key that also passes the default deleted-date condition.
            filterArgs.Id(">") = 0

            Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
            Using oDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, groupBySql, orderBySql)
                ' NzInt turns the NULL that MAX returns on an empty set into 0, and adding one
                ' gives "1" in that case.
                NextCode = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand).Rows(0).NzInt("PickerCode") + 1
                Return NextCode.ToString
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Payroll codes are looked up within the current payroll season only. The same code in an
    ''' older season is not matched.
    ''' </summary>
    Public Function OpenRecordByPayrollCode(payrollCode As String) As IMethodResult
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PayrollCode("=") = payrollCode
            ' The current season is read when the filter is built, so a season change takes effect
            ' on the next call.
            .PayrollSeasonId("=") = PayrollSeason.GetCurrentPayrollSeasonId(mSysArgs, mDbTransaction)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Picker codes are also unique only per season, and ValidateRecordUsingDatabase enforces that,
    ''' so the lookup is scoped the same way.
    ''' </summary>
    Public Function OpenRecordByPickerCode(pickerCode As String) As IMethodResult
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PickerCode("=") = pickerCode
            .PayrollSeasonId("=") = PayrollSeason.GetCurrentPayrollSeasonId(mSysArgs, mDbTransaction)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' True when a picker in the current season already has this code, within the default filter
    ''' conditions.
    ''' </summary>
    Public Function RecordExistsForPickerCode(pickerCode As String) As Boolean
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PickerCode("=") = pickerCode
            .PayrollSeasonId("=") = PayrollSeason.GetCurrentPayrollSeasonId(mSysArgs, mDbTransaction)
        End With

        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Cache for the PickerGroup property. It is reloaded only when PickerGroupId no longer matches
    ''' its ID.
    ''' </summary>
    Dim _pickerGroup As PickerGroup
    ''' <summary>
    ''' Cache for the PayrollSeason property, kept with the same rule as _pickerGroup.
    ''' </summary>
    Dim _payrollSeason As PayrollSeason


    ''' <summary>
    ''' Every generic combo request for pickers is routed to the details layout, which normally
    ''' restricts it to the current season.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Return FetchListForComboControlPickerDetails(filterArgs)
    End Function
    ''' <summary>
    ''' When True, the details combo keeps whatever season filter the caller gave and adds none.
    ''' </summary>
    Public Property OverrideSeasonFilterForCombo As Boolean


    ''' <summary>
    ''' Combo layout with ID, code, payroll code, full name and season code, sorted by season then
    ''' code. It adds a current-season condition unless OverrideSeasonFilterForCombo is set, and
    ''' other OptionalStringArgument values throw.
    ''' </summary>
    Public Function FetchListForComboControlPickerDetails(filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String


        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' FirstName + ' ' + LastName is joined in SQL to produce the single [Picker Name]
                ' column.
                selectSql = "SELECT " &
                                "[dbo].[Picker].PickerId AS [ID]" &
                                ", [dbo].[Picker].PickerCode AS [Code]" &
                                ", [dbo].[Picker].PayrollCode AS [Payroll Code]" &
                                ", [dbo].[Picker].FirstName + ' ' + [dbo].[Picker].LastName AS [Picker Name]" &
                                ", [dbo].[PayrollSeason].PayrollSeasonCode AS [Season]" &
                                " FROM [dbo].[Picker]" &
                                " INNER JOIN  [dbo].[PayrollSeason]" &
                                " ON [dbo].[PayrollSeason].PayrollSeasonId = [dbo].[Picker].PayrollSeasonId"
                ' The empty orderBySql set above is replaced here, so the combo is always sorted.
                orderBySql = " ORDER BY [dbo].[PayrollSeason].PayrollSeasonCode, [dbo].[Picker].PickerCode ASC"

                ' With the default False, the caller's filter is forced to the current season.
                If OverrideSeasonFilterForCombo = False Then
                    If filterArgs Is Nothing Then
                        filterArgs = New FilterArguments()
                    End If

                    ' This writes into the caller's own filter object, so reusing it afterwards
                    ' keeps the current-season condition.
                    CType(filterArgs, FilterArguments).PayrollSeasonId("=") = PayrollSeason.GetCurrentPayrollSeasonId(mSysArgs, mDbTransaction)
                End If
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built after the season condition may have been added, so that
        ' condition is included.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        ' The assembled fragments go to the base combo fetch.
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list ValidateRecord started: duplicate PickerCode in the
    ''' season, stale timestamp, and duplicate PayrollCode in the season.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' One filter object is reused for both uniqueness queries. ClearFilterParameters before
        ' each keeps the first query's conditions out of the second.
        Dim filterArgs As FilterArguments = New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .PickerCode("=") = PickerCode
            .PayrollSeasonId("=") = PayrollSeasonId
            ' Excluding the record's own ID keeps an edit from clashing with itself. A new record
            ' has ID 0, which no stored picker has, so every match counts as a duplicate.
            .Id("<>") = ID  'so if updating a record, it does not check itself
        End With

        ' Any matching row blocks the save.
        If RecordCount(filterArgs) > 0 Then
            errors.add(New ValidateRecordResult("PickerCode", "A record with this Code and Payroll Season already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


        ' Checks the timestamp before the UPDATE runs, so a stale copy is reported as a validation
        ' error.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

        ' The payroll code check uses the same season scope and self-exclusion, and reports under
        ' the PickerCode field.
        With filterArgs
            .ClearFilterParameters()
            .PayrollCode("=") = PayrollCode
            .PayrollSeasonId("=") = PayrollSeasonId
            .Id("<>") = ID  'so if updating a record, it does not check itself
        End With

        ' For example, in season 3, a second picker with PayrollCode "1234" is refused even if its
        ' PickerCode differs.
        If RecordCount(filterArgs) > 0 Then
            errors.add(New ValidateRecordResult("PickerCode", "A record with this Payroll Code and Payroll Season already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


    End Sub

    ''' <summary>
    ''' Fetch method returning a DataTable of Pickers
    ''' for use in the generation of combo boxes
    ''' </summary>
    ''' <param name="filterArgs">Arguments to filter dataTable results by</param>
    ''' <returns></returns>
    Public Function FetchPickerListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Pass-through to FetchPickersForComboControl.
        Return FetchPickersForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Simple combo with ID, code and full name from the Picker table alone. It adds no season
    ''' condition, so pickers from every season can appear unless the caller filters by season.
    ''' </summary>
    Public Function FetchPickersForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                selectSql = "SELECT " &
                                "[dbo].[Picker].PickerId AS [ID]" &
                                ", [dbo].[Picker].PickerCode AS [Code]" &
                                ", [dbo].[Picker].FirstName + ' ' + [dbo].[Picker].LastName AS [Picker Name]" &
                                " FROM [dbo].[Picker]"
                ' Replaces the empty order set above, so names are listed alphabetically by first
                ' name.
                orderBySql = " ORDER BY [dbo].[Picker].FirstName ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Same joins and ordering as FetchList, but the [Code] column carries PayrollCode, not
    ''' PickerCode. A Nothing filter is replaced by a new one.
    ''' </summary>
    Function FetchListForMobile(filterArgs As IFilterArguments) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim selectSql As String
        Dim groupBySql As String
        Dim orderBySql As String

        selectSql = "SELECT " &
                        "[dbo].[Picker].PickerId AS [ID]" &
                        ", [dbo].[Picker].PayrollCode AS [Code]" &
                        ", [dbo].[Picker].FirstName AS [First Name]" &
                        ", [dbo].[Picker].LastName AS [Last Name]" &
                        ", [dbo].[Picker].PayrollCode AS [Payroll Code]" &
                        ", [dbo].[Picker].MachineryCode AS [Machinery Code]" &
                        ", [dbo].[Picker].Contractor AS [Contractor]" &
                        ", [dbo].[Picker].DeletedDate AS [Deleted Date]" &
                        ", [dbo].[Picker].ConcurTimeStamp AS [Concur Time Stamp]" &
                        ", [dbo].[Picker].LastFieldPackNumber AS [Last Field Pack Number]" &
                        ", [dbo].[Picker].Disabled AS [Disabled]" &
                        ", [dbo].[PayrollSeason].PayrollSeasonId" &
                        ", [dbo].[PayrollSeason].PayrollSeasonCode AS [Payroll Season]" &
                        ", [dbo].[PickerGroup].PickerGroupId" &
                        ", [dbo].[PickerGroup].PickerGroupDescription AS [Group]" &
                        " FROM [dbo].[Picker] " &
                        " INNER JOIN dbo.[PayrollSeason] ON [dbo].[Picker].[PayrollSeasonId] = dbo.[PayrollSeason].[PayrollSeasonId]" &
                        " INNER JOIN dbo.[PickerGroup] ON [dbo].[Picker].[PickerGroupId] = dbo.[PickerGroup].[PickerGroupId]"
        groupBySql = ""
        ' Sorted by season code and then picker code, even though the displayed code is the
        ' payroll code.
        orderBySql = " ORDER BY [dbo].[PayrollSeason].PayrollSeasonCode, [dbo].[Picker].PickerCode ASC"

        ' The WHERE clause is built from the filter and sent through the base FetchList with these
        ' fragments.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function


    Public Enum PickerIntegrationType
        RFID = 1
        QR = 2
    End Enum

#Region "    FilterArguments - for Picker "

    ''' <summary>
    ''' Filter builder for pickers. Each property stores a condition on one column of TABLE_NAME
    ''' with the given operator, and its getter reads back the stored value or a type default. The
    ''' constructor's defaults apply to every instance.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region "Filter Properties"

        ''' <summary>
        ''' The operator goes with the value, for example Id("&gt;") = 0 produces a "greater than 0"
        ''' condition on PickerId. The getter returns 0 when no Id condition is stored.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads the stored filter value by table and column, returning 0I when
                ' none is set.
                Return GetFilterValue(TABLE_NAME, "PickerId", 0I)
            End Get
            Set(ByVal value As Integer)
                ' Each assignment records a condition through SetFilter. Assigning again with the
                ' same column and operator depends on the base's handling of repeated conditions.
                SetFilter(TABLE_NAME, "PickerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

	    ''' <summary>
	    ''' Exact code matches are the usual use here, in the season-scoped lookups and the
	    ''' uniqueness check.
	    ''' </summary>
	    Public Property PickerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PickerCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickerCode", DbType.String, value, arithOperator)
            End Set
        End Property

	    Public Property FirstName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

	    Public Property LastName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "LastName", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LastName", DbType.String, value, arithOperator)
            End Set
        End Property

	    Public Property PayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PayrollCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PayrollCode", DbType.String, value, arithOperator)
            End Set
        End Property

	    Public Property MachineryCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "MachineryCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MachineryCode", DbType.String, value, arithOperator)
            End Set
        End Property

	    Public Property Contractor(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Contractor", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Contractor", DbType.Boolean, value, arithOperator)
            End Set
        End Property

	    ''' <summary>
	    ''' Used with "&gt;=" throughout this class as a deletion cutoff. The getter returns
	    ''' DateTime.MinValue when no condition is set.
	    ''' </summary>
	    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
		   
        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime) 
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

	    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
		   
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime) 
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

	    ''' <summary>
	    ''' Binary comparison used by IsTimeStampCurrent to match this object's timestamp bytes.
	    ''' </summary>
	    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

	    Public Property LastFieldPackNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "LastFieldPackNumber", 0I)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LastFieldPackNumber", DbType.Int32, value, arithOperator)
            End Set
        End Property

	    Public Property Disabled(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Disabled", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Disabled", DbType.Boolean, value, arithOperator)
            End Set
        End Property

	    Public Property PayrollSeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PayrollSeasonId", 0I)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PayrollSeasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property

	    Public Property PickerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PickerGroupId", 0I)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property


#End Region


        ''' <summary>
        ''' Constructs a new instance of FilterArguments for Picker
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first, then the two defaults below are added to every new
            ' filter.
            MyBase.New()
            ' Adds the base default condition on DeletedDate. ClearFilterParameters is called
            ' where a caller needs to remove it.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
            ' PickerId <> -1 keeps the row with key -1 out of every query built from a new filter,
            ' including counts, existence checks and bulk deletes.
            Me.FilterParameters.Add(New FilterParameter(TABLE_NAME, "PickerId", DbType.Int32, -1, "<>"))
      End Sub

    End Class

#End Region

#Region "    FieldNames - for Picker "

    ''' <summary>
    ''' Contains field name constants for the fields in the Picker object
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and PickerId hold the same column name. Id is left out of ToArray so the column is
        ''' listed once.
        ''' </summary>
        Public Const Id As String = "PickerId"

        ''' <summary>
        ''' The remaining constants spell out the actual column names, so code can refer to columns
        ''' without literal strings.
        ''' </summary>
        Public Const PickerId As String = "PickerId"
        Public Const PickerCode As String = "PickerCode"
        Public Const FirstName As String = "FirstName"
        Public Const LastName As String = "LastName"
        Public Const PayrollCode As String = "PayrollCode"
        Public Const MachineryCode As String = "MachineryCode"
        Public Const Contractor As String = "Contractor"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const LastFieldPackNumber As String = "LastFieldPackNumber"
        Public Const Disabled As String = "Disabled"
        Public Const PayrollSeasonId As String = "PayrollSeasonId"
        Public Const PickerGroupId As String = "PickerGroupId"

        ''' <summary>
        ''' Same select text as GetOpenRecordSelect, available without an instance.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PickerId, PickerCode, FirstName, LastName, PayrollCode, MachineryCode, Contractor, DeletedDate, CreatedDateTime, ConcurTimeStamp, LastFieldPackNumber, Disabled, PayrollSeasonId, PickerGroupId FROM [dbo].[Picker]"

        ''' <summary>
        ''' Returns the fourteen column names in table order. GetFieldNames and InitDataRow rely on
        ''' this list, so a new column must be added here too.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
                                 PickerId, _
                                 PickerCode, _
                                 FirstName, _
                                 LastName, _
                                 PayrollCode, _
                                 MachineryCode, _
                                 Contractor, _
                                 DeletedDate, _
                                 CreatedDateTime, _
                                 ConcurTimeStamp, _
                                 LastFieldPackNumber, _
                                 Disabled, _
                                 PayrollSeasonId, _
                                 PickerGroupId _
                                   }
        End Function
    End Class

#End Region


End Class
