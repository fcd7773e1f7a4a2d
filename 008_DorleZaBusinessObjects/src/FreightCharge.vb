' Maps one freight charge row to an object whose field values sit in a single DataRow built by
' mDataTableInit, and reads, saves, deletes, reactivates and lists rows of the FreightCharge
' table. For WebApi and WebService client types most storage calls are handed to
' mSysArgs.DalvaVanProvider; for other client types the class builds SQL itself and runs it
' through the Data helpers with mDbTransaction. A save validates locally and against the database,
' then runs an INSERT or an UPDATE guarded by OldId and ConcurTimeStamp, and reads the new Id and
' timestamp back through output parameters. The nested FilterArguments class builds the conditions
' the queries use, and FieldNames holds the column names in the order OpenRecordSelect reads them.
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.BusinessObjects.FreightCharge

''' <summary>
''' Business object for one row of [dbo].[FreightCharge]. Field values live in mDataRow. Remote
''' client types route storage calls through DalvaVanProvider.
''' </summary>
<CLSCompliant(False)> _
<DataContract(IsReference:=True)> _
Public Class FreightCharge
    Inherits BaseBusinessClass

#Region " Class Constants "

    ''' <summary>
    ''' Column shown in UI lists through DisplayMember. Its text equals
    ''' FieldNames.FreightChargeDescription, which is why the insert parameter and the description
    ''' filter can use it as a field or parameter name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FreightChargeDescription"

    'In the following line state the name of the Object type this classes manages in words
    Public Const ClassNameToText As String = "Freight Charge"

    'Note the classes table name.
    Public Const TABLE_NAME As String = "[dbo].[FreightCharge]"

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored row's timestamp no longer matches this object's.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

    ''' <summary>
    ''' Cache behind the FreightChargeType property; it is reused across reads and reopened only
    ''' when FreightChargeTypeId no longer matches its ID.
    ''' </summary>
    Private _freightChargeType As FreightChargeType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Hands the base class a filter of this class's own type, so the constructor's default
    ''' DeletedDate parameter and the typed properties below apply to it.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FreightCharge.FilterArguments
    End Function

#Region " Shared "

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. Most cases work
    ''' because the FieldNames constant equals the property name; "ID" and "EdiFreightPaymentMethod"
    ''' are spelled out since their columns are FreightChargeId and EDIFreightPaymentMethod. Any
    ''' other property, such as FreightChargeType or Customers, throws NotSupportedException, so a
    ''' newly filterable property needs its own case here.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case FieldNames.FreightChargeCode
                Return FieldNames.FreightChargeCode
            Case FieldNames.FreightChargeDescription
                Return FieldNames.FreightChargeDescription
            Case FieldNames.DeletedDate
                Return FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                Return FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                Return FieldNames.ConcurTimeStamp
            Case FieldNames.FreightChargeTypeId
                Return FieldNames.FreightChargeTypeId
            Case "EdiFreightPaymentMethod"
                Return FieldNames.EdiFreightPaymentMethod
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region 'Shared 

#Region "Generic UI "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Properties "

    ''' <summary>
    ''' Return String to be used as name of object in UI
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' StringBuilder is used instead of String for combining data if required to prevent too many string objects in memory
    ''' Another form of reducing Latency.
    ''' </summary>
    ''' <value>Returns combined data as string for an ID in string form</value>
    ''' <remarks>Ideally a unique description of record will have a combination of four properties</remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The result is only FreightChargeCode: a record with code "EXP" yields "EXP" whatever
            ' its description, and ToString returns the same text.
            Dim strTemp As New StringBuilder
            If strTemp.Length > 0 Then
                strTemp.Append(", ")
            End If
            strTemp.Append(FreightChargeCode)
            Return strTemp.ToString

        End Get
    End Property

    ''' <summary>
    ''' Text searches go against the code column, while ValueMember and DisplayMember below pair the
    ''' Id with the description for list binding.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FreightCharge.FieldNames.FreightChargeCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FreightCharge.FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FreightCharge.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' IgnoreDataMember keeps this flag out of the serialized contract; the value itself still
    ''' comes from the base class.
    ''' </summary>
    <IgnoreDataMember()> _
            <CLSCompliant(False)>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    <DataMember()> _
    Public Overrides Property ID() As Object
        Get
            ' A DBNull Id reads as 0. This is the same value a new row holds, and the value
            ' OpenRecord and DeleteRecord refuse as unspecified. The setter stores DBNull for both
            ' Nothing and DBNull.
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If

        End Set
    End Property


    <DataMember()> _
    <DisplayName("Code")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.FreightChargeCode)> _
    <StringLength(10)> _
    <Required(ErrorMessage:="Code is required")>
    Public Property FreightChargeCode() As String
        Get
            Return mDataRow(FieldNames.FreightChargeCode)
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string, so assigning Nothing stores "", which
            ' ValidateRecord then reports as a missing code. The 10-character limit comes from the
            ' StringLength attribute, not from ValidateRecord.
            mDataRow(FieldNames.FreightChargeCode) = Trim(Value)
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.FreightChargeDescription)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")>
    Public Property FreightChargeDescription() As String
        Get
            Return mDataRow(FieldNames.FreightChargeDescription)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code. StringLength(50) is left to data annotations; ValidateRecord
            ' only rejects an empty description.
            mDataRow(FieldNames.FreightChargeDescription) = Trim(Value)
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' An unset Date (Nothing) becomes Constants.EmptyDateValue, the marker the class
            ' treats as not deleted. RecordIsDeleted is updated on every assignment, so setting
            ' any other date flags the record as soft-deleted and setting EmptyDateValue clears
            ' the flag.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DataMember()> _
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so it can hold DBNull; that reads as
            ' Nothing, which is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <CLSCompliant(False)> _
    <DataMember()> _
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row holds no timestamp, so this reads Nothing until the first insert returns
            ' one through the @ConcurTimeStamp output parameter.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' A new row holds -1, the default from mDataTableInit. ValidateRecord rejects both -1 and 0,
    ''' and the FreightChargeType property treats -1 as no type chosen.
    ''' </summary>
    <DataMember()> _
    <DisplayName("Type")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.FreightChargeTypeId)> _
    <Required(ErrorMessage:="Type is required")>
    <UIHint("DDLFreightChargeTypes")>
    <RadListFilterAttribute(True, 0)>
    Public Property FreightChargeTypeId() As Integer
        Get
            Return mDataRow(FieldNames.FreightChargeTypeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.FreightChargeTypeId) = Value
        End Set
    End Property

    Public ReadOnly Property FreightChargeType() As FreightChargeType
        Get
            ' The cached object is created once and blanked with AddNew, so its ID reads 0 until a
            ' type is opened.
            If _freightChargeType Is Nothing Then
                _freightChargeType = New FreightChargeType(mSysArgs, mDbTransaction)
                _freightChargeType.AddNew()
            End If
            With _freightChargeType

                ' Reopens only when the cached ID differs. Example: with FreightChargeTypeId 5 and
                ' a blank cache (ID 0), record 5 is opened; a second read with 5 returns the cache
                ' without a query; -1 blanks the cache with AddNew; 0 matches the blank ID and
                ' returns it unopened.
                If CType(.ID, Integer) <> FreightChargeTypeId Then
                    If FreightChargeTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(FreightChargeTypeId)
                        ' On failure the cache is dropped before throwing, so the next read builds
                        ' a new object instead of reusing this one.
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _freightChargeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If


            End With
            Return _freightChargeType
        End Get
    End Property

    <DataMember()> _
    <DisplayName("EDIFreight Payment Method")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.EdiFreightPaymentMethod)> _
    <StringLength(50)>
    Public Property EdiFreightPaymentMethod() As String
        Get
            Return mDataRow(FieldNames.EdiFreightPaymentMethod)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the other text fields. The column is spelled EDIFreightPaymentMethod,
            ' which FieldNames and GetPropertysFieldName carry.
            mDataRow(FieldNames.EdiFreightPaymentMethod) = Trim(Value)
        End Set
    End Property


#Region "Child Objects - Lists "

    ''' <summary>
    ''' Each read builds a new Customer object and runs a fresh query for customers linked to this
    ''' Id, passing CreatedDateTime as the date argument; nothing is cached between reads.
    ''' </summary>
    Public ReadOnly Property Customers As List(Of Customer)
        Get
            Dim ChildObject As New Customer(mSysArgs, mDbTransaction)

            Return ChildObject.ListAsCustomersByFreightChargeId(ID, CreatedDateTime)

        End Get
    End Property

    ''' <summary>
    ''' Works the same way as Customers, for despatches linked to this Id.
    ''' </summary>
    Public ReadOnly Property Despatchs As List(Of Despatch)
        Get
            Dim ChildObject As New Despatch(mSysArgs, mDbTransaction)

            Return ChildObject.ListAsDespatchsByFreightChargeId(ID, CreatedDateTime)

        End Get
    End Property

#End Region

#End Region

#Region "Functions "
    ''' <summary>
    ''' Resets the object to an unsaved record. mbIsNew makes the next SaveRecord insert, and the
    ''' fresh row from CreateDataRow replaces whatever was loaded before.
    ''' </summary>
    Public Overrides Sub AddNew()

        'NOTE: CreateDataRow() calls InitDataRow() in the BasicClass so no need to repeat and potential overwrite values

        MyBase.mbIsNew = True
        MyBase.OldId = 0 'Avoid warning message on FetchList 
        MyBase.RecordIsDeleted = False

        MyBase.mDataRow = CreateDataRow()
        ' The local clock sets CreatedDateTime. The INSERT column list leaves this column out, so
        ' the value is held only in memory.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into a copy: field values stay, while Id 0 and mbIsNew make the next
    ''' save an INSERT with a new Id. Saving a clone whose FreightChargeCode is unchanged fails
    ''' ValidateRecordUsingDatabase, because the original row has the same code and an Id other than
    ''' 0.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        MyBase.OldId = 0 'Avoid warning message on FetchList 
        mDataRow(FieldNames.Id) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        'Check to see if records exists with Id specified. 
        'Note - Specific function for checking Code value in separate function. 

        If IsDBNull(value) Then
            Return False
        End If

        ' Any value other than DBNull goes through CType, so Nothing becomes Id 0 and non-numeric
        ' text throws InvalidCastException. The lookup then uses the filter overload with only the
        ' Id condition.
        Dim myFilterArgs As New FreightCharge.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()

            .ID = CType(value, Integer)

        End With ' myFilterArgs

        Return RecordExists(myFilterArgs)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' A throwaway FreightCharge supplies a blank row from its own mDataTable, so the template
        ' has the column types and defaults set in mDataTableInit. The base call receives it with
        ' the column list from FieldNames.ToArray.
        Dim DataTable As DataTable = New FreightCharge(mSysArgs, mDbTransaction).mDataTable

        Dim NewDataRow As DataRow = DataTable.NewRow

        MyBase.InitDataRow(dataRow, NewDataRow, FreightCharge.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FreightCharge.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Open record from info passed 
        'RECORD MUST BE UNIQUE AND NOT useING DELETED DATE

        If CType(value, Integer) = 0 Then
            ' Id 0 is refused before any query. This covers the value ID reports for a new row or
            ' a DBNull Id; a value that is not numeric throws in the CType above.
            Return New MethodResult(MethodResultStatus.[Error], "Unable to open record where Id has not been specified.")
        End If

        Dim FilterArgs As New FreightCharge.FilterArguments
        With FilterArgs
            .ClearFilterParameters()

            .ID = CType(value, Integer)

        End With

        Return MyBase.OpenRecordByFilterArguments(FilterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByFreightChargeCode(freightChargeCode As String) As IMethodResult
        'Open record from info passed 
        'RECORD MUST BE UNIQUE AND NOT useING DELETED DATE

        Dim FilterArgs As New FreightCharge.FilterArguments
        With FilterArgs
            .ClearFilterParameters()

            ' Opens by code instead of Id. ValidateRecordUsingDatabase refuses to save a second
            ' row with the same code, and that rule is what lets a code identify one record here.
            .FreightChargeCode = freightChargeCode

        End With

        Return MyBase.OpenRecordByFilterArguments(FilterArgs)

    End Function

    Public Function RecordExistsForFreightChargeCode(freightChargeCode As String) As Boolean
        ' Goes through the filter overload of RecordExists, so the check sees exactly the
        ' conditions set on these arguments.
        Dim FilterArgs As New FreightCharge.FilterArguments
        With FilterArgs
            .ClearFilterParameters()

            .FreightChargeCode = freightChargeCode

        End With

        Return RecordExists(FilterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'Saves record, both 'Adding new' and 'Updating existing'.
        'Designed to be customised as needed.

        'Set software action so correct event can be sent out after save (in case required)
        Dim SoftwareAction As IObjectEvents.zalbeRexAction
        Dim Result As New MethodResult()

        ' The action is chosen before saving, while mbIsNew still tells insert from update.
        ' mbIsNew is cleared after a successful save, and the audit and broadcast need the action
        ' as it was.
        If MyBase.mbIsNew Then
            SoftwareAction = IObjectEvents.zalbeRexAction.add_record
        Else
            SoftwareAction = IObjectEvents.zalbeRexAction.update_record
        End If

        Select Case mSysArgs.ClientType
            ' Remote client types hand the whole save to DalvaVanProvider. Local validation,
            ' the concurrency check and auditing are not run on this path.
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService

                Dim rtn As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rtn.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(SoftwareAction, ID)
                    rtn.Result = IMethodResult.MethodResultStatus.success
                Else
                    rtn.Result = IMethodResult.MethodResultStatus.results_error
                End If

                Return rtn

        End Select

        'Set variable to check if to reopen record (e.g. if record already exists or all changes cannot be saved)
        ReOpenRequired = False

        ' Check contents of physical fields and widgets on the UI before doing this Retreive data from the user interface with checks
        ' The validation should enable the production of a list of reasons why the details of the record cannot be saved.
        Dim Errors As List(Of IValidateRecordResult) = ValidateRecord()

        ' Database checks append to the same list as the local checks, so a caller gets every
        ' reason in one result. These queries run even when local validation has already found
        ' errors.
        ValidateRecordUsingDatabase(Errors)

        If Errors.Count > 0 Then
            Return New MethodResult(Errors)

        ElseIf Not HasChanges Then  'Check if any checked changes have occured
            ' When nothing has changed the method reports success without touching the database,
            ' so no audit, broadcast or timestamp refresh happens.
            Return New MethodResult(MethodResultStatus.Success)

        Else

            'Save record using SQL command 
            Try
                ' The command is an INSERT when mbIsNew is set and an UPDATE otherwise. Its
                ' parameters, including the @ConcurTimeStamp and ReturnId outputs, are added by
                ' SaveRecordDbCommandCreateAddParameters.
                Dim myCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                'Call procedure to save data
                Dim AffectedRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                ' Zero affected rows means the UPDATE's WHERE on OldId and ConcurTimeStamp matched
                ' nothing, for example because another session saved the row in between and its
                ' timestamp moved on. ReOpenRequired tells the caller to reload before trying
                ' again.
                If AffectedRows = 0 Then
                    ReOpenRequired = True

                    Return New MethodResult(IMethodResult.MethodResultStatus.concurrency_error)
                End If

                ' Only an insert copies ReturnId, taken from SCOPE_IDENTITY, into the row. The
                ' timestamp output is read for both inserts and updates, so the next save's WHERE
                ' uses the current value.
                If mbIsNew Then mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(myCommand, "ReturnId"), Integer)
                If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCommand, FieldNames.ConcurTimeStamp)

                SaveRecordAudit(SoftwareAction)
                ' AcceptChanges makes the current values the row's original values. It runs after
                ' SaveRecordAudit, so the audit still sees the row before that reset.
                mDataRow.AcceptChanges()

                If broadCastEvents = True Then Broadcast(SoftwareAction, ID)
                ' OldId follows the saved Id so the next UPDATE's WHERE targets this row, and
                ' clearing mbIsNew makes the next save an UPDATE.
                OldId = Me.ID
                mbIsNew = False

                'Return result 
                Result.Result = IMethodResult.MethodResultStatus.success

            Catch Ex As Exception

                ' Any exception, from building the command through the audit, becomes an error
                ' result instead of propagating. If it happened before AcceptChanges, the row
                ' keeps its pending changes.
                Result = New MethodResult("Error Saving Freight Charge", Ex)

            End Try

            Return Result
        End If

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        ' you can check which list is being updated by interrogating the parentObjectTypeName
        ' there may be more than one multi-select list on this id
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService

                Dim rtn As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rtn.ErrorMessage) = True Then
                    rtn.Result = IMethodResult.MethodResultStatus.success
                Else
                    rtn.Result = IMethodResult.MethodResultStatus.results_error
                End If

                Return rtn

        End Select

        Dim myId As Integer = CType(parentId, Integer)

        'Save values checked 
        Dim filterArgs As New FreightCharge.FilterArguments

        With filterArgs

            ' On the local path, each checked Id without a matching record gets a new record saved
            ' without broadcast, and each unchecked Id with one is deleted. The first failing save
            ' or delete ends the method and its result is returned, while changes made earlier
            ' stay in place.
            For lCheckCount As Integer = 0 To checkedValues.Length - 1
                Dim lValue As Integer = CType(checkedValues(lCheckCount), Integer)

                .ClearFilterParameters()
                .Id = lValue


                ' One filter object is reused for every Id. Calling ClearFilterParameters before
                ' setting Id stops the previous Id's condition from carrying into this lookup.
                If Not RecordExists(filterArgs) Then
                    ' AddNew replaces this object's row, so each new record starts blank. The Id
                    ' from the checked list is used only for the lookup and is not copied into the
                    ' new row.
                    AddNew()

                    Dim Result As IMethodResult = SaveRecord(False)
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If

                End If
            Next

            'Delete values not checked 
            For lUnCheckCount As Integer = 0 To unCheckedValues.Length - 1
                Dim lValue As Integer = CType(unCheckedValues(lUnCheckCount), Integer)

                .ClearFilterParameters()
                .Id = lValue

                If RecordExists(filterArgs) Then
                    ' EnforceDelete stays set on this object after the loop, and DeleteRecord and
                    ' GetDeleteFilterArguments read it later.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                End If
            Next

        End With ' filterArgs

        Return New MethodResult(IMethodResult.MethodResultStatus.success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim CommandText As System.Data.Common.DbCommand
        ' The statement is chosen from mbIsNew, while the parameter setup uses bIsInsert.
        ' SaveRecord passes mbIsNew for both, so on that path they agree.
        If MyBase.mbIsNew Then
            CommandText = CreateInsertDbCommand(myDb)
        Else
            CommandText = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, CommandText, bIsInsert)

        Return CommandText
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As Common.DbCommand
        Dim SqlBuilder = New StringBuilder

        'Note - spaces before and after words required for SQL below

        ' Start of insert SQL

        SqlBuilder.Append("INSERT INTO [dbo].[FreightCharge](")
        ' Only the editable columns are listed; FreightChargeId, CreatedDateTime and
        ' ConcurTimeStamp are not written by this statement. The trailing SELECT in the same
        ' command reads the new identity and its timestamp into @ReturnId and @ConcurTimeStamp.
        SqlBuilder.Append(FieldNames.FreightChargeCode)
        SqlBuilder.Append(", " & FieldNames.FreightChargeDescription)
        SqlBuilder.Append(", " & FieldNames.DeletedDate)
        SqlBuilder.Append(", " & FieldNames.FreightChargeTypeId)
        SqlBuilder.Append(", " & FieldNames.EdiFreightPaymentMethod)
        SqlBuilder.Append(") VALUES(")
        ' The parameter names repeat the FieldNames values, so the AddInParameter names in
        ' SaveRecordDbCommandCreateAddParameters have to match them exactly.
        SqlBuilder.Append(" @" & FieldNames.FreightChargeCode)
        SqlBuilder.Append(", @" & FieldNames.FreightChargeDescription)
        SqlBuilder.Append(", @" & FieldNames.DeletedDate)
        SqlBuilder.Append(", @" & FieldNames.FreightChargeTypeId)
        SqlBuilder.Append(", @" & FieldNames.EdiFreightPaymentMethod)

        ' End

        SqlBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightCharge] WHERE FreightChargeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(SqlBuilder.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As Common.DbCommand
        'Note - using OldId in the WHERE clause enables Primary Key to be changed.

        Dim SqlBuilder = New StringBuilder

        ' Start of update SQL 

        SqlBuilder.Append("UPDATE [dbo].[FreightCharge]" & " SET ")
        SqlBuilder.Append(SaveRecordUpdateSQLGet())
        ' Pairing @WhereId with @ConcurTimeStamp means a row changed since it was read is not
        ' overwritten; the UPDATE affects zero rows and SaveRecord reports a concurrency error.
        ' The SELECT that follows returns the row's new timestamp.
        SqlBuilder.Append(" WHERE FreightChargeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' End

        SqlBuilder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightCharge]" & " WHERE FreightChargeId=@WhereId")

        ' Now create DBCommand with appropriate SQL

        Dim sqlCommand As Common.DbCommand = myDb.GetSqlStringCommand(SqlBuilder.ToString)

        ' Many of the WHERE parameters below have the 'lstrOldValue' value as this may have been changed 
        ' by the user and we need to update against the key that was used to retreive the record 

        myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, OldId)

        ' WhereId carries OldId, the key the record was loaded with, so the row is still found
        ' after its Id is edited in memory; the SELECT returns it as ReturnId.
        Return sqlCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Start of parameters

        myDb.AddInParameter(myDbCommand, FieldNames.FreightChargeCode, DbType.String, FreightChargeCode)
        ' DISPLAY_FIELDNAME holds the same text as FieldNames.FreightChargeDescription, so this
        ' parameter binds to @FreightChargeDescription in both statements.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, FreightChargeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.FreightChargeTypeId, DbType.Int32, FreightChargeTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.EdiFreightPaymentMethod, DbType.String, EdiFreightPaymentMethod)

        ' End
        ' There will be no more parameters as additional parameters will prevent concurrency detection.

        Dim TimeStampParameter As Global.System.Data.SqlClient.SqlParameter = CType(myDbCommand, Global.System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", Global.System.Data.SqlDbType.Binary, 14)

        ' The timestamp parameter is added directly on the SqlCommand, and that cast throws
        ' InvalidCastException for any other command type. An insert only reads the value back,
        ' while an update sends the loaded value for the WHERE check and receives the new one in
        ' the same parameter.
        If bIsInsert Then
            TimeStampParameter.Direction = ParameterDirection.Output
        Else
            TimeStampParameter.Direction = ParameterDirection.InputOutput
            TimeStampParameter.Value = ConcurTimeStamp
        End If
        ' The return parameter returns the record ID, it is important that the ReturnId parameter has the same name
        ' as used in the SQL for the relevant class

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Only presence is checked here. Lengths are left to the data annotations and uniqueness
        ' to ValidateRecordUsingDatabase.
        If String.IsNullOrEmpty(FreightChargeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightChargeCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(FreightChargeDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightChargeDescription, "Description must be specified."))
        End If

        If FreightChargeTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightChargeTypeId, "Type must be specified."))
        End If

        ' -1 is the new-row default from mDataTableInit, so an untouched type gets the same
        ' message as 0.
        If FreightChargeTypeId = -1 Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightChargeTypeId, "Type must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim myFilterArgs As New FreightCharge.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()

            .FreightChargeCode = FreightChargeCode

            ' The Id("<>") condition excludes this record from the count. Example: saving Id 7
            ' with code "EXP" while row 3 holds "EXP" gives a count of 1 and an error. A new
            ' record has Id 0, so every row with the same code counts.
            .Id("<>") = CType(ID, Integer)
        End With

        If RecordCount(myFilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FreightChargeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Return false if Time Stamp has been changed, else ok

        If FreightCharge.FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        ' Asks the base class whether the row stored under OldId still carries the timestamp this
        ' object loaded. OldId is used so that a record whose Id was edited in memory is still
        ' matched to its stored row.
        Dim myFilterArgs As New FreightCharge.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()

            .ID = OldId

            .ConcurTimeStamp = ConcurTimeStamp


        End With

        Return MyBase.IsTimeStampCurrent(myFilterArgs)

    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'Deletes the record.
        'Designed to be customised as needed.

        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.[Error], "Unable to delete " & ClassNameAsWords & " & " & "record where " & FieldNames.Id & " has not been specified.")

        Select Case mSysArgs.ClientType
            ' Remote client types pass ignoreWarnings and EnforceDelete to the provider and skip
            ' the local open, checks, child handling and audit below.
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService

                Dim rtn As New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rtn.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete_record, value)
                    rtn.Result = IMethodResult.MethodResultStatus.success
                Else
                    rtn.Result = IMethodResult.MethodResultStatus.results_error
                End If

                Return rtn

        End Select

        Dim Result As IMethodResult

        Try
            ' The record is opened first so that DeletedDate, the audit and the broadcast all
            ' refer to the stored row.
            Result = OpenRecord(value)

            ' A record whose DeletedDate is already earlier than the server's date counts as
            ' deleted and returns success without running the delete, unless EnforceDelete is set.
            ' The server date is used rather than the local clock.
            If Result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(MethodResultStatus.Success)
            End If

            If Result.Result <> IMethodResult.MethodResultStatus.Success Then Return Result

            'Does record meet criteria to be deleted 
            Result = DeleteRecordOK(value, True)
            If Result.Result <> IMethodResult.MethodResultStatus.success Then Return Result

            ' DeleteRecordOK was given True for ignoreWarnings, so only errors such as linked
            ' customers or despatches stop the delete. Child deletion and the delete command run
            ' only after that check passes, and each failing step returns its own result.
            Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Result.Result <> IMethodResult.MethodResultStatus.success Then Return Result

            Dim filterArgs As New FreightCharge.FilterArguments
            With filterArgs
                .ClearFilterParameters()

                .ID = value

            End With

            ' CreateDeleteDbCommand from the base class builds the statement from the Id filter,
            ' and Using disposes the command once it has run.
            Using myCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Dim AffectedRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
            End Using

            RecordIsDeleted = True ' Object is now marked as Deleted, should not be used again 

            ' The audit and the broadcast come after the delete command, so they happen only when
            ' that command did not throw.
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete_record, value)

            Result = New MethodResult(MethodResultStatus.Success)

        Catch Ex As Exception
            ' An SqlException with this Number gets a message built by
            ' CreateForeignKeyConstraintErrorMessage. Every other exception becomes a generic
            ' delete error.
            If TypeOf Ex Is SqlClient.SqlException AndAlso CType(Ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(Ex.Message), Ex)
            Else
                Result = New MethodResult("Error Deleting 'Freight Charge' Record: " & Ex.Message, Ex)
            End If
        End Try

        Return Result
    End Function


    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        'Checks to see if record can be deleted (e.g. not linked to another table)

        Dim Result As New MethodResult(MethodResultStatus.[Error])

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) = True Then
                    Result.Result = IMethodResult.MethodResultStatus.success
                Else
                    Result.Result = IMethodResult.MethodResultStatus.error
                End If

                Return Result

        End Select

        Dim strClass As String = ClassNameAsWords
        Dim i As Integer

        Dim CustomerObject = New Customer(mSysArgs, mDbTransaction)
        ' Customers linked to this Id are counted as of the local clock. Each linked type adds its
        ' own line, so both counts can appear in one message. Example: 3 customers and no
        ' despatches give a single line saying the charge is assigned to 3 records of the customer
        ' type.
        i = CustomerObject.RecordCountByFreightChargeId(value, Date.Now)
        If i > 0 Then
            Result.ErrorMessage &= strClass & " is currently assigned to " & i & " " & CustomerObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If
        Dim DespatchObject = New Despatch(mSysArgs, mDbTransaction)
        i = DespatchObject.RecordCountByFreightChargeId(value, Date.Now)
        If i > 0 Then
            Result.ErrorMessage &= strClass & " is currently assigned to " & i & " " & DespatchObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' Errors always take priority, and ignoreWarnings then returns a fresh success. Nothing on
        ' the local path writes WarningMessage, so without errors the result ends as success
        ' either way.
        If Len(Result.ErrorMessage) > 0 Then
            Return Result
        ElseIf ignoreWarnings Then
            Return New MethodResult(MethodResultStatus.Success)
        ElseIf Len(Result.WarningMessage) > 0 Then
            Return Result
        Else
            'Return result 
            Result.Result = IMethodResult.MethodResultStatus.success

            Return Result
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The base method gets a new FreightCharge built with mSysArgs only, without
        ' mDbTransaction, along with the Ids and flags.
        Return DeleteRecordsByIds(New FreightCharge(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim ArgList = New FreightCharge.FilterArguments
        ' A fresh filter carries only what the FilterArguments constructor adds, so the delete
        ' covers whatever rows that default lets through. Events are not broadcast and warnings
        ' are not ignored.
        Return DeleteRecordsByFilterArguments(ArgList, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try


            ' No child rows are removed for a freight charge. The method always reports success,
            ' so DeleteRecord goes straight on to the delete command.
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Freight Charge", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FreightCharge.FilterArguments
        Dim myFilterArgs As New FreightCharge.FilterArguments

        ' ClearFilterParameters runs only when EnforceDelete is set. Otherwise the arguments keep
        ' what the FilterArguments constructor added for DeletedDate.
        If EnforceDelete Then myFilterArgs.ClearFilterParameters()

        Return myFilterArgs
    End Function


    Public Function DeleteRecordsByFreightChargeTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim myFilterArgs As FreightCharge.FilterArguments

        myFilterArgs = GetDeleteFilterArguments()

        With myFilterArgs

            ' Deletes every freight charge of one type through the base filter delete.
            ' GetDeleteFilterArguments decides the DeletedDate handling.
            .FreightChargeTypeId = value

        End With ' myFilterArgs

        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        'Reactive record and all children (created/modified checked as needed) 
        'Where a soft delete is being used. 

        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        ' A separate instance opens and saves the record, so this object's own row and state are
        ' left as they were.
        Dim Record As New FreightCharge(mSysArgs, mDbTransaction)
        Dim TempResult As IMethodResult = Record.OpenRecord(value)

        'Check if record opened 
        If TempResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(TempResult.ErrorMessage)
        End If

        ' Taken before DeletedDate is cleared below. A parent deleted at 10:30 passes 10:29 to
        ' ReActivateChildRecords.
        Dim originalDeletedDate = Record.DeletedDate.AddMinutes(-1)

        Record.DeletedDate = Constants.EmptyDateValue

        ' A failed save throws, so the children are reactivated only after the parent itself is
        ' active again.
        TempResult = Record.SaveRecord()
        If TempResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(TempResult.ErrorMessage)
        End If


        'Reactivate children. They must check there own status 
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim CustomerObject = New Customer(mSysArgs, mDbTransaction)

        Dim CustomerObjects = CustomerObject.ListAsCustomersByFreightChargeId(value, originalDeletedDate)

        ' Each child reactivates itself through its own ReActivateRecord, so that child's own
        ' children follow in turn. Both list calls receive originalDeletedDate as their date
        ' argument.
        For Each foundObject In CustomerObjects
            foundObject.ReActivateRecord(foundObject.ID)
        Next
        Dim DespatchObject = New Despatch(mSysArgs, mDbTransaction)

        Dim DespatchObjects = DespatchObject.ListAsDespatchsByFreightChargeId(value, originalDeletedDate)

        For Each foundObject In DespatchObjects
            foundObject.ReActivateRecord(foundObject.ID)
        Next

    End Sub


    ''' <summary>
    ''' Returns a queryable list of Freight Charge objects
    ''' </summary>
    Public Function FreightCharges() As IQueryable(Of FreightCharge)

        Dim filterArgs As New FreightCharge.FilterArguments

        Return FreightCharges(filterArgs)

    End Function

    Private Function FreightCharges(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightCharge)

        ' Runs one SELECT with the filter's conditions and loads each row into its own
        ' FreightCharge. The array is wrapped with AsQueryable, so later LINQ operators run in
        ' memory over the loaded objects, not in SQL.
        Dim outList As New List(Of FreightCharge)
        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim record As FreightCharge
        Dim SqlSelect As String

        SqlSelect = "SELECT  FreightChargeId, FreightChargeCode, FreightChargeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightChargeTypeId, EDIFreightPaymentMethod FROM [dbo].[FreightCharge]"
        Dim sqlOrderBy As String = String.Empty

        Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, sqlOrderBy)
            'Get the data set
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each datRow In datTable.Rows
            record = New FreightCharge(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(datRow)
            outList.Add(record)
        Next

        Return outList.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Dim FilterArgs As New FreightCharge.FilterArguments
        ' A fresh FilterArguments is passed, so the list still carries the constructor's default
        ' DeletedDate parameter.
        Return ListAsDataTable(FilterArgs)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService
                dt = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

                Return dt
            Case Else
                ' Database calls need to be handled here and not passed to the Data_Provider
        End Select

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim groupBy As String

        ' Only an empty OptionalStringArgument is supported. VB string comparison treats Nothing
        ' as equal to "", so Nothing also takes this branch, and any other value throws.
        Select Case filterArgs.OptionalStringArgument

            Case ""

                ' LIST_SQL returns the Id, code and description under spaced aliases, ordered by
                ' description.
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                groupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        'Check if there are any filters being used
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The WHERE text from CreateWhereFromArrayList and the filter's own parameters go into one
        ' command run on the current transaction.
        Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, whereClause, sqlOrderBy, groupBy)
            'Get the data table
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using ' myCommand 

        Return dt
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Dim filterArgs As New FreightCharge.FilterArguments

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                groupBy = ""

                sqlOrderBy = ""

                ' Selects only the Id and the code, aliased ID and Code for the combo control,
                ' ordered by code ascending.
                sqlSelect = "SELECT  " & "[dbo].[FreightCharge]" & "." & "FreightChargeId" & " As [ID], " & "[dbo].[FreightCharge]" & "." & FieldNames.FreightChargeCode & " AS [Code] FROM [dbo].[FreightCharge]"

                sqlOrderBy = " ORDER BY [dbo].[FreightCharge]" & "." & FieldNames.FreightChargeCode & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, whereClause, sqlOrderBy, groupBy)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        'List must be in the same sort order as the field names in the Select statement 
        Dim FieldNames() As String = {FreightCharge.FieldNames.FreightChargeCode}

        ' Uniqueness within an already fetched table is judged on the code alone, and the name
        ' list passes through GetMappedFieldNames before the comparison.
        FieldNames = GetMappedFieldNames(FieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, FieldNames)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object

        'FilterArgs are optional in UI
        If filterArgs Is Nothing Then
            ' A missing filter becomes a fresh FilterArguments, so the constructor's DeletedDate
            ' default still applies.
            filterArgs = New FreightCharge.FilterArguments
        End If

        Dim SqlSelect As String
        Dim groupBy As String

        ' Set Select statement and column aliases here 
        Select Case filterArgs.OptionalStringArgument

            Case ""
                SqlSelect = "SELECT " &
                            "[dbo].[FreightCharge]" & "." & "FreightChargeId" & " AS [ID], " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.FreightChargeCode & " AS " & "[Code]" & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.FreightChargeDescription & " AS " & "[Description]" & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.DeletedDate & " AS " & "[Deleted Date]" & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.ConcurTimeStamp & " AS " & "[Concur Time Stamp]" & ", " &
                            "dbo.FreightChargeType" & "." & FieldNames.FreightChargeTypeId & ", " &
                            "dbo.FreightChargeType" & "." & "FreightChargeTypeDescription" & " AS " & "[" & "Type" & "]" & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.EdiFreightPaymentMethod & " AS " & "[" & "EDIFreight Payment Method" & "]" &
                            " FROM [dbo].[FreightCharge] " &
                            " INNER JOIN dbo.FreightChargeType ON [dbo].[FreightCharge].[FreightChargeTypeId] = dbo.FreightChargeType.[FreightChargeTypeId]"

                groupBy = ""

                ' This is the statement sent to the database. The INNER JOIN on
                ' FreightChargeTypeId leaves out any freight charge without a matching type row.
                ' The type's description appears as [Type], and the FreightChargeTypeId column is
                ' read from the type table.
                SqlSelect = "SELECT " &
                            "[dbo].[FreightCharge]" & "." & "FreightChargeId" & " AS [ID], " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.FreightChargeCode & " AS " & "[Code]" & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.FreightChargeDescription & " AS " & "[Description]" & ", " &
                            "dbo.FreightChargeType" & "." & "FreightChargeTypeDescription" & " AS " & "[" & "Type" & "]" & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.DeletedDate & " AS " & "[Deleted Date]" & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.ConcurTimeStamp & " AS " & "[Concur Time Stamp]" & ", " &
                            "dbo.FreightChargeType" & "." & FieldNames.FreightChargeTypeId & ", " &
                            "[dbo].[FreightCharge]" & "." & FieldNames.EdiFreightPaymentMethod & " AS " & "[" & "EDIFreight Payment Method" & "]" &
                            " FROM [dbo].[FreightCharge] " &
                            " INNER JOIN dbo.FreightChargeType ON [dbo].[FreightCharge].[FreightChargeTypeId] = dbo.FreightChargeType.[FreightChargeTypeId]"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql passes through unchanged; the one-argument overload supplies an empty string.
        Return FetchList(filterArgs, SqlSelect, whereClause, orderBySql, groupBy)

    End Function


    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet

        ' Only remote client types can fetch a named DataSet. Every other client type throws
        ' NotImplementedException, whatever fetchName is.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Database calls need to be handled here and not passed to the Data_Provider
        End Select

        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

    End Function


    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Database calls need to be handled here and not passed to the Data_Provider
        End Select

        ' On a local client no operation is handled: errmsg names the method and the type, and
        ' False is returned.
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApi, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Database calls need to be handled here and not passed to the Data_Provider
        End Select

        ' Same rule as the string overload: a local client gets False and a message naming
        ' fetchName.
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False

    End Function


    Public Function ListAsFreightCharges() As List(Of FreightCharge)

        ' Passes Nothing as the filter, unlike FreightCharges(), which passes a fresh
        ' FilterArguments.
        Return ListAsFreightCharges(Nothing)

    End Function

    Private Function ListAsFreightCharges(ByVal filterArgs As IFilterArguments) As List(Of FreightCharge)
        'Return list of Freight Charge objects 
        Dim outPutList As New List(Of FreightCharge)
        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim record As FreightCharge
        Dim SqlSelect As String

        'Will return all rows, including deleted 
        'Define SQL select statement
        SqlSelect = "SELECT  FreightChargeId, FreightChargeCode, FreightChargeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightChargeTypeId, EDIFreightPaymentMethod FROM [dbo].[FreightCharge]"
        Dim sqlOrderBy As String = String.Empty

        ' Each row is loaded through OpenRecordByDataRow into its own FreightCharge, and all of
        ' them share this object's mSysArgs and transaction.
        Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, sqlOrderBy)
            'Get the data set
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each datRow In datTable.Rows
            record = New FreightCharge(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(datRow)
            outPutList.Add(record)
        Next

        Return outPutList
    End Function

    Public Function ListAsFreightChargesWithProperties(filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of FreightCharge)
        'Any Child objects in the property list will NOT be populated if the property list is used. 

        Dim outPutList As New List(Of FreightCharge)

        ' The base FetchListWithProperties result is cast to DataTable; any other return type
        ' throws InvalidCastException.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim record As FreightCharge
        For Each datRow As DataRow In datTable.Rows
            record = New FreightCharge(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(datRow)
            outPutList.Add(record)
        Next

        Return outPutList

    End Function

    ''' <summary>
    ''' Returns a queryable list of Freight Charge objects
    ''' </summary>
    Public Function FreightChargesByDeletedDate(value As DateTime) As IQueryable(Of FreightCharge)
        Dim FilterArgs As New FreightCharge.FilterArguments

        With FilterArgs
            ' The ">=" operator keeps rows whose DeletedDate is on or after value, on top of
            ' whatever the FilterArguments constructor set.
            .DeletedDate(">=") = value
        End With ' FilterArgs

        Return FreightCharges(FilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim FilterArgs As New FreightCharge.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With ' FilterArgs
        Return ListAsDataTable(FilterArgs)
    End Function


    Public Function ListAsFreightChargesByDeletedDate(value As DateTime) As List(Of FreightCharge)
        Dim FilterArgs As New FreightCharge.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With ' FilterArgs
        Return ListAsFreightCharges(FilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim FilterArgs As New FreightCharge.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With ' FilterArgs
        Return FetchListForComboControl(FilterArgs)
    End Function

    ''' <summary>
    ''' Returns a queryable list of Freight Charge objects
    ''' </summary>
    Public Function FreightChargesByFreightChargeTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of FreightCharge)
        Dim FilterArgs As New FreightCharge.FilterArguments

        With FilterArgs
            ' Both conditions apply together: the type equals value and DeletedDate is on or after
            ' deletedDate.
            .DeletedDate(">=") = deletedDate
            .FreightChargeTypeId = value
        End With ' FilterArgs

        Return FreightCharges(FilterArgs)
    End Function

    Public Function ListAsDataTableByFreightChargeTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New FreightCharge.FilterArguments

        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .FreightChargeTypeId = value
        End With ' FilterArgs
        Return ListAsDataTable(FilterArgs)
    End Function


    Public Function ListAsFreightChargesByFreightChargeTypeId(value As Integer, deletedDate As DateTime) As List(Of FreightCharge)
        Dim FilterArgs As New FreightCharge.FilterArguments

        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .FreightChargeTypeId = value
        End With ' FilterArgs
        Return ListAsFreightCharges(FilterArgs)
    End Function

    Public Function FetchListForComboControlByFreightChargeTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New FreightCharge.FilterArguments

        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .FreightChargeTypeId = value
        End With ' FilterArgs
        Return FetchListForComboControl(FilterArgs)
    End Function


    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim FilterArgs As New FreightCharge.FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With ' FilterArgs
        ' Counts through the base RecordCount, using the same DeletedDate condition as the list
        ' methods above.
        Return RecordCount(FilterArgs)
    End Function

    Public Function RecordCountByFreightChargeTypeId(value As Integer, deletedDate As DateTime) As Integer
        Dim FilterArgs As New FreightCharge.FilterArguments

        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .FreightChargeTypeId = value
        End With ' FilterArgs
        Return RecordCount(FilterArgs)
    End Function


#End Region

#Region "Basic FreightCharge Code"

#Region " New "
    ''' <summary>
    '''Creates a new instance of the <see cref="FreightCharge">FreightCharge Object</see> class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    '''Creates a new instance of the <see cref="FreightCharge">FreightCharge Object</see> class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

    ''' <summary>
    ''' Creates a new instance of the <see cref="FreightCharge">FreightCharge Object</see> class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    '''Creates a new instance of the <see cref="FreightCharge">FreightCharge Object</see> class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        ' ClassNameAsWords feeds the messages built in DeleteRecord, DeleteRecordOK and the
        ' FreightChargeType property, and UsesDeletedDate marks the type as soft-deletable.
        MyBase.NewCommon(sysArgs, transaction)

        'Set relevant properties here. e.g. What is the object called in words 
        ClassNameAsWords = ClassNameToText

        'Set UI Whether UI has support for Deleted Date type functionality
        UsesDeletedDate = True

    End Sub
#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        ' The column order in OpenRecordSelect matches FieldNames.ToArray.
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Basic FreightCharge Code required to support deserialization"

#Region "DataSet and DataTable"
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get

            ' The row is turned into a dictionary by the Data helper, and the setter reverses this
            ' for deserialization.
            Return Data.DataRowToRecordData(mDataRow)

        End Get
        Set(value As Generic.Dictionary(Of Object, Object))

            ' A deserialized object may have no row yet, so NewData creates one before the values
            ' are copied in.
            If mDataRow Is Nothing Then
                NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)
            ' State is rebuilt from the copied values. OldId takes the incoming Id so a later
            ' UPDATE targets it, Id 0 marks the record new, and any DeletedDate other than
            ' EmptyDateValue marks it deleted.
            OldId = Me.ID

            mbIsNew = CType(mDataRow(FieldNames.Id), Integer) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        'Create the data table
        mDataTable = New DataTable

        'Add columns to the data table
        With mDataTable
            ' The defaults set here are what a new row holds: Id 0, empty strings, DeletedDate
            ' EmptyDateValue, FreightChargeTypeId -1 and no timestamp. CreatedDateTime has no
            ' default and starts as DBNull.
            Dim NewDataColumn = New DataColumn(FieldNames.Id, GetType(Integer))
            NewDataColumn.DefaultValue = 0
            .Columns.Add(NewDataColumn)

            NewDataColumn = New DataColumn(FieldNames.FreightChargeCode, GetType(String))
            NewDataColumn.DefaultValue = ""
            .Columns.Add(NewDataColumn)

            NewDataColumn = New DataColumn(FieldNames.FreightChargeDescription, GetType(String))
            NewDataColumn.DefaultValue = ""
            .Columns.Add(NewDataColumn)

            NewDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            NewDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(NewDataColumn)

            NewDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(NewDataColumn)

            NewDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            NewDataColumn.DefaultValue = Nothing
            .Columns.Add(NewDataColumn)

            NewDataColumn = New DataColumn(FieldNames.FreightChargeTypeId, GetType(Integer))
            NewDataColumn.DefaultValue = -1
            .Columns.Add(NewDataColumn)

            NewDataColumn = New DataColumn(FieldNames.EdiFreightPaymentMethod, GetType(String))
            NewDataColumn.DefaultValue = ""
            .Columns.Add(NewDataColumn)

        End With

    End Sub

#End Region
#End Region


#Region "Local FilterArguments"

#Region "Support BusinessObjects LIST_SQL"

    ''' <summary>
    ''' Used only by ListAsDataTable. Its aliases contain spaces, so callers read these columns by
    ''' alias and not by field name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreightChargeId, FreightChargeCode As [Freight Charge Code], FreightChargeDescription As [Freight Charge Description] FROM [dbo].[FreightCharge]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreightChargeDescription"

#End Region

#Region "Local FilterArguments"

    ''' <summary>
    ''' Typed wrappers over BaseFilterArguments. Each property passes the table, the column and its
    ''' optional operator to SetFilter; for example Id("&lt;&gt;") = 7 gives the not-equal Id
    ''' condition that ValidateRecordUsingDatabase relies on.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Shadows Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            'Note - common pattern is that functions come from BaseObject, properties come from this generated code

            Get
                ' The getters read back the stored filter value and fall back to 0, "" or Nothing
                ' when none is set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get

            Set(operator_value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, operator_value, arithOperator)
            End Set
        End Property


        Public Property FreightChargeCode(Optional arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FreightChargeCode, "")
            End Get

            Set(ByVal value As String)
                ' Text filters are sent as DbType.AnsiString.
                SetFilter(TABLE_NAME, FieldNames.FreightChargeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeDescription(Optional arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FreightCharge.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FreightCharge.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get


            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Sets a from/to range on DeletedDate through the base SetDateRange.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get


            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        <CLSCompliant(False)> _
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get

            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeTypeId(Optional arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FreightChargeTypeId, 0)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FreightChargeTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property EdiFreightPaymentMethod(Optional arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.EdiFreightPaymentMethod, "")
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EdiFreightPaymentMethod, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ' Note - expansion of FilterArguments is made possible by having concrete implementations of BaseFilterArguments, in UI and here
        Sub New()
            ' Every new instance starts with the base class's default DeletedDate parameter. The
            ' lookups in this class that call ClearFilterParameters right after construction do so
            ' before setting their own conditions.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region "Local Field Names"
    Public Class FieldNames
        ''' <summary>
        ''' Id and FreightChargeId hold the same column name, and Id is the one the class uses for
        ''' the key.
        ''' </summary>
        Public Const Id As String = "FreightChargeId"
        Public Const FreightChargeId As String = "FreightChargeId"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const FreightChargeDescription As String = "FreightChargeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
        ''' <summary>
        ''' Spelled with upper-case EDI, unlike the property name, which is why
        ''' GetPropertysFieldName maps "EdiFreightPaymentMethod" explicitly.
        ''' </summary>
        Public Const EdiFreightPaymentMethod As String = "EDIFreightPaymentMethod"

        Public Const OpenRecordSelect As String = "SELECT  " & _
            FreightChargeId & ", " & _
            FreightChargeCode & ", " & _
            FreightChargeDescription & ", " & _
            DeletedDate & ", " & _
            CreatedDateTime & ", " & _
            ConcurTimeStamp & ", " & _
            FreightChargeTypeId & ", " & _
            EdiFreightPaymentMethod & _
            " FROM [dbo].[FreightCharge]"


        Shared Function ToArray() As String()
            Dim FieldNames() As String

            'Note List must be in same order as fields in Open Select
            ReDim FieldNames(7)
            ' ReDim(7) gives eight slots, indices 0 to 7. Adding a column needs a new entry here,
            ' in OpenRecordSelect, in mDataTableInit and in the SELECT strings of the list
            ' methods.
            FieldNames(0) = FreightChargeId
            FieldNames(1) = FreightChargeCode
            FieldNames(2) = FreightChargeDescription
            FieldNames(3) = DeletedDate
            FieldNames(4) = CreatedDateTime
            FieldNames(5) = ConcurTimeStamp
            FieldNames(6) = FreightChargeTypeId
            FieldNames(7) = EdiFreightPaymentMethod
            Return FieldNames
        End Function

    End Class
#End Region

#End Region

End Class
