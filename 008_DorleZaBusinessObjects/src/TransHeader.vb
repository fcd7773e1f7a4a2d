' Keeps one [dbo].[TransHeader] row in memory as a business object and moves it to and from SQL
' Server. AddNew, OpenRecord, RecordData or a reader load must run first, so that mDataRow exists
' before any property is read. SaveRecord validates the row, checks the stored ConcurTimeStamp,
' then runs an INSERT or a timestamp-guarded UPDATE whose output parameters write the new key and
' stamp back into the row. The object also lists, counts and deletes headers, lazily loads child
' collections keyed by the header ID, and builds read-only DataTables from views chosen by
' transaction type. The nested FilterArguments and FieldNames classes supply the column names and
' filter conditions that these queries are built from.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.BusinessObjects.Extensions

''' <summary>
''' Header row for one stock transaction: who made it, on which computer and software version,
''' of what type and when. Field values live in mDataRow. Web and web-service clients route
''' reads and writes through DalvaVanProvider; other clients run SQL directly with
''' mDbTransaction.
''' </summary>
<DataContract()>
Public Class TransHeader
    Inherits BaseBusinessClass

#Region "Public Class Object & Database Properties"

    ''' <summary>
    ''' DISPLAY_FIELDNAME and DisplayMember name Description, while FindMember, UniqueDescription
    ''' and ToString use Reference, so dropdowns show the description but lookups and the object's
    ''' text go by the reference.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "Description"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and DeleteRecord and DeleteRecordOK read that
    ''' property to name this class in their messages, e.g. "Trans Header is currently assigned to
    ''' ...".
    ''' </summary>
    Public Const ClassNameToText = "Trans Header"

    '------------------------------------------------------------------------------------------------------------------------
    '	Primary key for [dbo].[TransHeader] is TransHeaderId
    '------------------------------------------------------------------------------------------------------------------------
    Public Const TABLE_NAME = "[dbo].[TransHeader]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this text to the ConcurTimeStamp field when the
    ''' database stamp no longer matches the one loaded with this row, and SaveRecord then stops
    ''' before building any SQL.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column list for the local ListAsDataTable path. Description is aliased to itself, so the
    ''' result column carries exactly the name that DisplayMember returns.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TransHeaderId, Reference, Description As [Description] FROM [dbo].[TransHeader]"
    ''' <summary>
    ''' Appended after the WHERE clause built from the filter, so local lists come back sorted by
    ''' Description, e.g. "Apple" before "Bin".
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

    ''' <summary>
    ''' Gives base-class code a filter object of the nested FilterArguments type, whose properties
    ''' qualify every column with TABLE_NAME, so generic filtering builds conditions for this table.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    'DO NOT DELETE THIS FUNCTION
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Maps a property of this class to its database column for filter expressions, and ID maps
        ' through FieldNames.Id to TransHeaderId. Properties without a case here, such as
        ' DeletedDate, AppUser or TransType, reach Case Else and throw NotSupportedException, so a
        ' new mapped property needs its own Case.
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "Reference"
                Return FieldNames.Reference
            Case "Description"
                Return FieldNames.Description
            Case "AppUserId"
                Return FieldNames.AppUserId
            Case "ComputerName"
                Return FieldNames.ComputerName
            Case "SoftwareVersion"
                Return FieldNames.SoftwareVersion
            Case "TransTypeId"
                Return FieldNames.TransTypeId
            Case "TransactionDate"
                Return FieldNames.TransactionDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Override ToString() to return a meanful string value
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so the text is the Reference value; a header whose
        ' Reference is "BT-1001" prints as "BT-1001".
        Return UniqueDescription
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Should return a string that uniquely identifies the object.
    '	e.g. Name may be the string for a Customer object
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Only Reference is appended, and the builder is still empty when the separator test
            ' runs, so the result is exactly the Reference value with no comma.
            Dim sb As New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Reference)

            Return sb.ToString
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Field name that will be used when someone wants to find this object type in the UI
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' UI searches for this object go by the Reference column, which is the same column
            ' OpenRecordByReference and RecordExistsForReference filter on.
            Return FieldNames.Reference
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Field name of the primary table's primary key as a string
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName and ValueMember both return TransHeaderId, so a value picked
            ' from a dropdown is the key that OpenRecord and RecordExists expect.
            Return FieldNames.TransHeaderId
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Field name for the values to be shown in a dropdown list, when the user wants to select one object type. 
    '	This is normally the field that uniquely identifies the object and is usually the ID.
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.TransHeaderId
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Field name for the values to be displayed in a dropdown list.
    '	This is normally the field that describes the object. e.g. Customer Name.
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.Description
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    'This was Primary keys were string so ID had to be an object rty so that we could get teh mDataRow to be DBNull for the UI
    Public Overrides Property ID() As Object
        Get
            ' Returns the key as an Object. A DBNull key is reported as 0, which OpenRecord
            ' rejects and the lazy child lists treat as an unsaved header; otherwise the stored
            ' Integer is returned boxed.
            If IsDBNull(mDataRow("TransHeaderId")) Then
                Return 0
            Else
                Return mDataRow("TransHeaderId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull both store DBNull, so clearing the key leaves the row without an
            ' ID, and the getter then reports 0. Any other value is handed to the Integer column
            ' as given.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TransHeaderId") = DBNull.Value
            Else
                mDataRow("TransHeaderId") = value
            End If
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  Reference
    '	Database name :  Reference
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Reference")> _
    <RadPropertyKey("[dbo].[TransHeader]", "Reference")> _
    <StringLength(100), Required(ErrorMessage:="Reference is required")> _
    Public Property Reference() As String
        Get
            ' Reads the column with CType. mDataTableInit gives Reference an empty-string default,
            ' so a row fresh from AddNew reads as empty text.
            Return CType(mDataRow.Item("Reference"), String)
        End Get
        Set(ByVal value As String)
            ' The setter trims before storing, so " BT-1 " is kept as "BT-1", and VB Trim turns
            ' Nothing into an empty string. The StringLength(100) and Required attributes are not
            ' enforced by this setter.
            mDataRow.Item("Reference") = Trim(value)
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  Description
    '	Database name :  Description
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Description")> _
    <RadPropertyKey("[dbo].[TransHeader]", "Description")> _
    <StringLength(100), Required(ErrorMessage:="Description is required")> _
    Public Property Description() As String
        Get
            Return CType(mDataRow.Item("Description"), String)
        End Get
        Set(ByVal value As String)
            ' Trimmed like Reference; Description is also the DisplayMember and the sort column
            ' used by LIST_SQL_ORDER_BY.
            mDataRow.Item("Description") = Trim(value)
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  AppUserId
    '	Database name :  AppUserId
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("App User")> _
    <RadPropertyKey("[dbo].[TransHeader]", "AppUserId")> _
    <Required(ErrorMessage:="App User is required"), UIHint("DDLAppUsers"), RadListFilter(True)> _
    Public Property AppUserId() As Integer
        Get
            ' The column default is -1, so a row from AddNew reads -1 here until a user is
            ' assigned, and the AppUser property treats -1 as no user and returns a blank object.
            Return CType(mDataRow.Item("AppUserId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("AppUserId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached AppUser object, reused across reads. It is reopened only when its ID no longer
    ''' matches AppUserId, and cleared when an open fails.
    ''' </summary>
    Private _appUser As AppUser
    Public ReadOnly Property AppUser() As AppUser
        Get
            ' The first access creates the object on this header's sysArgs and transaction and
            ' puts it into new-record state, so the ID comparison below has an object to compare
            ' against.
            If _appUser Is Nothing Then
                _appUser = New AppUser(mSysArgs, mDbTransaction)
                _appUser.AddNew()
            End If
            With _appUser
                ' Reloads only on a mismatch. A cached ID of 7 with AppUserId 9 opens user 9,
                ' while matching IDs return the cached object with no query.
                If CType(.ID, Integer) <> AppUserId Then
                    ' -1 is the column default from mDataTableInit, so an unassigned header yields
                    ' a blank new AppUser instead of a failed OpenRecord call.
                    If AppUserId = -1 Then
                        .AddNew()
                    Else
                        Dim objectResult As IMethodResult = .OpenRecord(AppUserId)
                        ' On failure the cache is dropped before throwing, so the next access
                        ' starts over. The With block keeps its own reference, so
                        ' .ClassNameAsWords still reads the old object after the field is set to
                        ' Nothing.
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _appUser
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  ComputerName
    '	Database name :  ComputerName
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Computer Name")> _
    <RadPropertyKey("[dbo].[TransHeader]", "ComputerName")> _
    <StringLength(100), Required(ErrorMessage:="Computer Name is required")> _
    Public Property ComputerName() As String
        Get
            Return CType(mDataRow.Item("ComputerName"), String)
        End Get
        Set(ByVal value As String)
            ' Trimmed on set, and ValidateRecord rejects an empty value, so a name made only of
            ' spaces becomes "" and fails validation.
            mDataRow.Item("ComputerName") = Trim(value)
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  SoftwareVersion
    '	Database name :  SoftwareVersion
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Software Version")> _
    <RadPropertyKey("[dbo].[TransHeader]", "SoftwareVersion")> _
    <StringLength(13), Required(ErrorMessage:="Software Version is required")> _
    Public Property SoftwareVersion() As String
        Get
            Return CType(mDataRow.Item("SoftwareVersion"), String)
        End Get
        Set(ByVal value As String)
            ' Trimmed on set. StringLength(13) caps the value at 13 characters for attribute-based
            ' validation, and ValidateRecord rejects it when empty.
            mDataRow.Item("SoftwareVersion") = Trim(value)
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  TransactionDate
    '	Database name :  TransactionDate
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Transaction Date")> _
    <RadPropertyKey("[dbo].[TransHeader]", "TransactionDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Transaction Date is required")> _
    Public Property TransactionDate() As Date
        Get
            ' CType needs a date value in the column. AddNew rows hold Constants.EmptyDateValue
            ' from mDataTableInit, and loaded rows hold whatever the reader returned.
            ' DisplayFormat renders day, month and a two-digit year.
            Return CType(mDataRow.Item("TransactionDate"), DateTime)
        End Get
        Set(ByVal value As Date)
            mDataRow.Item("TransactionDate") = value
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  CreatedDateTime
    '	Database name :  CreatedDateTime
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[TransHeader]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Read-only, because neither the INSERT nor the UPDATE lists this column. AddNew and
            ' the loaders set it, and DBNull comes back as Nothing, which for a Date is
            ' Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  ConcurTimeStamp
    '	Database name :  ConcurTimeStamp
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[TransHeader]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing while the column is DBNull. SaveRecordDbCommandCreateAddParameters
            ' sends this array as the input half of the update's timestamp parameter.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' Stored unchanged. SaveRecord overwrites it with the database's new stamp after every
            ' successful insert or update, so the next update compares against the latest version.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Reads return Nothing and assignments are discarded. NewCommon sets UsesDeletedDate to False,
    ''' and GetPropertysFieldName has no case for this property.
    ''' </summary>
    Public Property DeletedDate() As DateTime
        Get
            '   Not supported
            Return Nothing
        End Get
        Set(value As DateTime)
            '   Not supported
        End Set
    End Property

#End Region

#Region "Other Objects"

    ''' <summary>
    ''' Runs a fresh query on every read and returns a new list each time, unlike the cached
    ''' InwardsTrans property further down. It also queries when ID is 0.
    ''' </summary>
    Public ReadOnly Property InwardsTranss() As List(Of InwardsTrans)
        Get
            Dim oInwardsTrans As New InwardsTrans(mSysArgs, mDbTransaction)
            Return oInwardsTrans.ListAsInwardsTranssByTransHeaderId(ID)
        End Get
    End Property

#End Region

#Region "Core Methods and Shared Listing Methods"

    Public Overrides Sub AddNew()

        ' Resets this instance to an unsaved record. mbIsNew makes SaveRecord build an INSERT,
        ' OldId 0 clears the update target, and the row is replaced, which discards any loaded
        ' values. Child lists already cached on this instance are left as they are.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' After the new row exists, CreatedDateTime is stamped with local time. The INSERT does
        ' not send that column, so this value stays only in memory until the record is reloaded.
        mDataRow = CreateDataRow()

        '------------------------------------------------------------------------------------------------------------------------
        '	Set any defaults
        '------------------------------------------------------------------------------------------------------------------------
        mDataRow("CreatedDateTime") = DateTime.Now
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy in place. All field values stay, the key
    ''' becomes 0 and mbIsNew is set, so the next SaveRecord inserts a new row with the same
    ''' Reference, Description and other values. The insert treats the timestamp parameter as output
    ''' only, so the copied stamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        'Cloning
        mbIsNew = True
        OldId = 0
        mDataRow("TransHeaderId") = 0
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '	Determines if a record exists for the specified primary key
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Determines if a record exists for the specified primary key
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means there is no key, so the answer is False without a query. Any other value
        ' goes through CType, so Nothing becomes 0 and a non-numeric string throws.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id(OPERATOR_EQUALS) = CType(value, Integer)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim sourceTable As DataTable
        ' Builds a throwaway TransHeader only to borrow its mDataTable, so the blank row has this
        ' class's columns. The base overload receives the target row, that blank row and the ten
        ' column names from FieldNames.ToArray.
        sourceTable = (New TransHeader(mSysArgs, mDbTransaction)).mDataTable
        Dim dataRowNew As DataRow = sourceTable.NewRow()

        InitDataRow(dataRow, dataRowNew, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Same ten columns, in the same order as mDataTableInit, without the Id alias or
        ' DeletedDate.
        Return FieldNames.ToArray
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Opens a record for the primary key
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' A key of 0 fails at once without a query. CType accepts a string such as "15" and turns
        ' Nothing into 0, which also fails here. Otherwise OpenRecord(15) loads the row whose
        ' TransHeaderId equals 15.
        If CType(value, Integer) = 0 Then Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id(OPERATOR_EQUALS) = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Open a record based on the filterArgs parameters
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Opens a record using the field name and field value
    '	This finder is implemented in the RadProperty attibutes for this field.
    '------------------------------------------------------------------------------------------------------------------------
    Public Function OpenRecordByReference(ByVal reference As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The argument is not trimmed here, unlike values stored through the Reference setter,
            ' so a leading space such as " BT-1" will not match a stored "BT-1".
            .Reference(OPERATOR_EQUALS) = reference
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Determines if a record exists with the specified field value
    '	This finder is implemented in the RadProperty attibutes for this field.
    '------------------------------------------------------------------------------------------------------------------------
    Public Function RecordExistsForReference(ByVal reference As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Reference(OPERATOR_EQUALS) = reference
        End With

        ' Uses the same untrimmed Reference filter as OpenRecordByReference, answered by
        ' RecordExists instead of loading the record.
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the record. Web and web-service clients hand the whole save to DalvaVanProvider and
    ''' skip local validation. Any False from the provider is reported as DBConcurrencyError,
    ''' whatever the cause. Desktop clients validate here and then write through mDbTransaction.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        ' The audit entry and the broadcast need to know insert versus update, so the action is
        ' fixed from mbIsNew here, before a successful save clears that flag.
        If mbIsNew Then zalbeRexAction = IObjectEvents.zalbeRexAction.NewObject Else zalbeRexAction = IObjectEvents.zalbeRexAction.ObjectMaintained

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                Dim objResult As New MethodResult()
                Dim bReturnValue As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, objResult.ErrorMessage)
                If bReturnValue Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.DBConcurrencyError
                End If
                Return objResult
        End Select

        '   Do not attempt saving if the record is not OK
        Dim errors As List(Of IValidateRecordResult)
        ' Cleared first and set again only when the UPDATE matches no row, so after this call it
        ' is True only when the save hit zero rows.
        ReOpenRequired = False
        ' Field rules run first, and then ValidateRecordUsingDatabase adds an error if the stored
        ' ConcurTimeStamp has moved. Both write to one list, and any entry stops the save. The
        ' timestamp query runs even for an unchanged row, because HasChanges is tested afterwards.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        '   Do not attempt saving if no changes have been made
        If Not HasChanges() Then
            ' An unchanged row returns Success without SQL, audit or broadcast, and mbIsNew and
            ' OldId keep their values.
            Return New MethodResult(MethodResultStatus.Success)
        End If

        Try
            Dim bIsInsert As Boolean

            ' Captured once so the same insert-or-update choice drives both the command text and
            ' the direction of the timestamp parameter.
            bIsInsert = mbIsNew

            '------------------------------------------------------------------------------------------------------------------------
            '	Execute the Core SQL for insert or update into dbo.Table
            '------------------------------------------------------------------------------------------------------------------------
            Dim cmdTo As DbCommand = SaveRecordDbCommandCreate(mDb, bIsInsert)

            ' The UPDATE matches only when both the key and the loaded stamp still match. Zero
            ' affected rows means another save or a delete came first, so ReOpenRequired is set
            ' and DBConcurrencyError is returned, with the row still holding its unsaved changes.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdTo) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(MethodResultStatus.DBConcurrencyError)
            End If

            '------------------------------------------------------------------------------------------------------------------------
            '	Set primary key if insert
            '------------------------------------------------------------------------------------------------------------------------
            If mbIsNew Then mDataRow("TransHeaderId") = CType(mDb.GetParameterValue(cmdTo, "ReturnId"), Integer)

            '------------------------------------------------------------------------------------------------------------------------
            '	Always refresh the ConcurTimeStamp value when performing update or insert
            '------------------------------------------------------------------------------------------------------------------------
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdTo, "ConcurTimeStamp")

            ' By now the new key (insert only) and the new stamp have been copied from the output
            ' parameters, so the audit and the broadcast below run with the saved values in the
            ' row.
            SaveRecordAudit(zalbeRexAction)

            ' AcceptChanges marks the row clean, so HasChanges is False until the next edit, and a
            ' repeated SaveRecord returns early.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(zalbeRexAction, ID)

            ' OldId becomes the saved key, so the next UPDATE targets it through @WhereId, and
            ' clearing mbIsNew makes that next save an UPDATE. After inserting key 57, OldId is
            ' 57.
            OldId = ID
            mbIsNew = False
            saveResult.Result = MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception, including a failed cast of ReturnId or a database error, is returned
            ' inside a MethodResult headed "Error Saving Trans Header" instead of being thrown.
            saveResult = New MethodResult("Error Saving Trans Header", ex)
        End Try

        Return saveResult
    End Function

    ''' <summary>
    ''' Web and web-service clients hand the whole checked-list change to DalvaVanProvider, and any
    ''' False is reported as DBConcurrencyError. Local clients run the loops below and return the
    ''' first failing save or delete result unchanged.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                Dim objResult As New MethodResult()
                Dim bReturnValue As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, objResult.ErrorMessage)
                If bReturnValue Then
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.DBConcurrencyError
                End If
                Return objResult
        End Select

        Dim i As Integer
        Dim value As Object
        Dim oResult As IMethodResult
        Dim filterArgs As FilterArguments

        Dim parent_obj_id As Integer = CType(parentId, Integer)
        '   First add
        filterArgs = New FilterArguments
        With filterArgs
            For i = 0 To checkedValues.Length - 1
                value = CType(checkedValues(i), Integer)
                .ClearFilterParameters()

                If Not RecordExists(filterArgs) Then
                    AddNew()
                    oResult = SaveRecord(False)
                    If oResult.Result <> MethodResultStatus.Success Then Return oResult
                End If
            Next

            '   Now delete
            For i = 0 To unCheckedValues.Length - 1
                value = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .Id = value

                ' Each unchecked ID that still exists is deleted through
                ' DeleteRecordsByFilterArguments with no broadcast and with warnings ignored.
                ' EnforceDelete is switched on first and stays True on this instance after the
                ' loop.
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    oResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If oResult.Result <> MethodResultStatus.Success Then Return oResult
                End If
            Next
        End With
        Return New MethodResult(MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    'Overloaded
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand

        ' Chooses INSERT or UPDATE text from mbIsNew, then adds the shared parameters. SaveRecord
        ' passes bIsInsert equal to mbIsNew, so the text and the parameter directions agree there.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Create a SqlCommand to insert a record. 
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQL As New System.Text.StringBuilder()

        ' The column list and the value list are built from FieldNames in the same order. A new
        ' field must be appended to both lists and given a matching parameter in
        ' SaveRecordDbCommandCreateAddParameters.
        sbSQL.Append("INSERT INTO [dbo].[TransHeader](")
        '------------------------------------------------------------------------------------------------------------------------
        '	List all fields except the primary key field, this is because the primary key field is set to auto-increment.
        '------------------------------------------------------------------------------------------------------------------------
        sbSQL.Append(FieldNames.Reference)
        sbSQL.Append(", " & FieldNames.Description)
        sbSQL.Append(", " & FieldNames.AppUserId)
        sbSQL.Append(", " & FieldNames.ComputerName)
        sbSQL.Append(", " & FieldNames.SoftwareVersion)
        sbSQL.Append(", " & FieldNames.TransTypeId)
        sbSQL.Append(", " & FieldNames.TransactionDate)
        ' TransHeaderId, CreatedDateTime and ConcurTimeStamp are not inserted, so the database
        ' sets them. Only the key and the stamp are read back.
        sbSQL.Append(") VALUES(")
        '------------------------------------------------------------------------------------------------------------------------
        '	List all fields except the primary key field, this is because the primary key field is set to auto-increment.
        '------------------------------------------------------------------------------------------------------------------------
        sbSQL.Append(" @" & FieldNames.Reference)
        sbSQL.Append(", @" & FieldNames.Description)
        sbSQL.Append(", @" & FieldNames.AppUserId)
        sbSQL.Append(", @" & FieldNames.ComputerName)
        sbSQL.Append(", @" & FieldNames.SoftwareVersion)
        sbSQL.Append(", @" & FieldNames.TransTypeId)
        sbSQL.Append(", @" & FieldNames.TransactionDate)
        ' In the same batch, SCOPE_IDENTITY returns the identity created in this statement's
        ' scope. It goes into @ReturnId, and that row's ConcurTimeStamp goes into
        ' @ConcurTimeStamp, which SaveRecord copies into mDataRow.
        sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransHeader] WHERE TransHeaderId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSQL.ToString())
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Create a SqlCommand to update a record.
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQL As New System.Text.StringBuilder()

        sbSQL.Append("UPDATE [dbo].[TransHeader] SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet.
        sbSQL.Append(SaveRecordUpdateSQLGet)
        ' Optimistic concurrency: the row changes only if its stamp still equals the one loaded
        ' with this object. If two users load the same header, the first save changes the stored
        ' stamp, so the second UPDATE matches zero rows and SaveRecord reports DBConcurrencyError.
        sbSQL.Append(" WHERE TransHeaderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")


        ' Reads the post-update stamp into @ConcurTimeStamp and echoes @WhereId into @ReturnId, so
        ' the insert and update commands return the same output parameters.
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransHeader]" & " WHERE TransHeaderId=@WhereId")


        Dim updateCommand As DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString())

        ' @WhereId uses OldId, the key as last loaded or saved, not the current ID, so the update
        ' still targets the original row if ID has been changed in memory.
        myDb.AddInParameter(updateCommand, "WhereId", DbType.Int32, OldId)
        Return updateCommand
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Create parameters for a SqlCommand to save a record.
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Seven inputs, one for each column in the INSERT list and named from FieldNames. Values
        ' come from the property getters, so text is sent as held in the row, already trimmed when
        ' it was set through the properties.
        myDb.AddInParameter(myDbCommand, FieldNames.Reference, DbType.String, Reference)
        myDb.AddInParameter(myDbCommand, FieldNames.Description, DbType.String, Description)
        myDb.AddInParameter(myDbCommand, FieldNames.AppUserId, DbType.Int32, AppUserId)
        myDb.AddInParameter(myDbCommand, FieldNames.ComputerName, DbType.String, ComputerName)
        myDb.AddInParameter(myDbCommand, FieldNames.SoftwareVersion, DbType.String, SoftwareVersion)
        myDb.AddInParameter(myDbCommand, FieldNames.TransTypeId, DbType.Int32, TransTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.TransactionDate, DbType.DateTime, TransactionDate)

        Dim timeStamp As SqlClient.SqlParameter
        ' Added through the SqlClient types, so the command must be a SqlCommand, or the CType
        ' throws InvalidCastException.
        timeStamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp to compare, so the parameter is output only. An update sends the
        ' loaded stamp for the WHERE test and receives the new one through the same parameter.
        If bIsInsert Then
            timeStamp.Direction = ParameterDirection.Output
        Else
            timeStamp.Direction = ParameterDirection.InputOutput
            timeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output of both commands, and SaveRecord reads it as the new key only
        ' after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '	Compares the active Record in current dataset with the record in the database to see if it has changed
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so execution continues past this
        ' test and compares OldId and the loaded stamp against the database through the base
        ' overload.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id(OPERATOR_EQUALS) = CType(OldId, Integer)
            .ConcurTimeStamp(OPERATOR_EQUALS) = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Deletes a single record from the database
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' value.Equals(0) is True only for a boxed Integer 0. A zero of another numeric type
        ' passes on to OpenRecord, which converts it and fails with its own message. This test
        ' runs before the client-type branch, so it also stops web callers.
        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where TransHeaderId has not been specified.")

        Select Case mSysArgs.ClientType
            ' Web and web-service clients delete through DalvaVanProvider. Any False is
            ' reported as DBConcurrencyError.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                Dim objResult As IMethodResult = New MethodResult()
                Dim bReturnValue As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, objResult.ErrorMessage)
                If bReturnValue Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.DBConcurrencyError
                End If
                Return objResult
        End Select

        Try
            Dim objResult As IMethodResult
            ' Loads the target row into this instance, replacing whatever record it held, and
            ' returns early if the key cannot be opened.
            objResult = OpenRecord(value)
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

            ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, so
            ' only errors, such as existing InwardsTrans rows, block the delete here.
            objResult = DeleteRecordOK(value, True)
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

            ' Runs before the header's own DELETE, and any result other than Success aborts the
            ' delete.
            objResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id(OPERATOR_EQUALS) = CType(value, Integer)
            End With
            ' The base CreateDeleteDbCommand builds the DELETE from the key filter, and Using
            ' disposes it. RecordIsDeleted, the audit and the broadcast follow only if nothing
            ' threw.
            Using cmdfrom As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdfrom)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)

            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception
            ' A SqlException with this Number gets the foreign-key wording from
            ' CoreApplication. Every other exception gets the generic message with ex.Message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then

                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Trans Header' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Determines if a record can be safely deleted
    'NOTES: Cannot delete if child records exist
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed, so any return below that does not set Success explicitly reports
        ' failure.
        Dim objResult As New MethodResult(MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                ' Web clients get both messages back from DalvaVanProvider. A False result is
                ' reported as Failed here, not DBConcurrencyError.
                Dim bReturnValue As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objResult.ErrorMessage, objResult.WarningMessage, ignoreWarnings)
                If bReturnValue Then
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return objResult
        End Select

        Dim sClassName = ClassNameAsWords
        Dim nCount As Integer
        Dim object_1_Obj As InwardsTrans
        object_1_Obj = New InwardsTrans(mSysArgs, mDbTransaction)
        '   For each child record table do the following...
        nCount = object_1_Obj.RecordCountByTransHeaderId(value)
        ' Any InwardsTrans rows pointing at this header add an error such as "... is currently
        ' assigned to 3 ... record(s), cannot delete". Error text returns the Failed result before
        ' warnings are considered.
        If nCount > 0 Then
            With objResult
                .ErrorMessage &= sClassName & " is currently assigned to " & nCount & " " & object_1_Obj.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
            End With
        End If

        If Len(objResult.ErrorMessage) > 0 Then Return objResult

        ' With no errors, ignoreWarnings returns Success at once. Otherwise warning text returns
        ' the still-Failed result carrying that warning.
        If ignoreWarnings Then Return New MethodResult(MethodResultStatus.Success)
        If Len(objResult.WarningMessage) > 0 Then Return objResult

        objResult.Result = MethodResultStatus.Success
        Return objResult
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Deletes one or more records by calling DeleteRecord() successively
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from sysArgs only, so it does not carry this instance's
        ' mDbTransaction.
        Return DeleteRecordsByIds(New TransHeader(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Deletes entire typed dataset. Use with CAUTION!
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' An empty FilterArguments has no conditions, so every row matches. Events are not
        ' broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Should delete all dependant child records
    '   NOTES: This method will only be called is CanDeleteRecord returns true
    '   This procedure will be called by the parent table when deleting a parent record with child dependants
    '   e.g.  When deleting an invoice - invoice items MUST be deleted
    '------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim childResult As IMethodResult
        Try
            '   For each child table with foreign key, these must be deleted.

            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            childResult = New MethodResult("Error deleting child records for " & "Trans Header", ex)
        End Try
        Return childResult
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Deletes one or more records based on the supplied filterArguments
    '------------------------------------------------------------------------------------------------------------------------
    Private Function GetDeleteFilterArguments() As FilterArguments

        ' Each DeleteRecordsBy... call starts from a new filter object, so conditions from an
        ' earlier call never carry over. EnforceDelete decides whether ClearFilterParameters runs
        ' on it first.
        Dim filterArgDelete As New FilterArguments
        If EnforceDelete Then filterArgDelete.ClearFilterParameters()

        Return filterArgDelete
    End Function
    Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgsDeleteBy = GetDeleteFilterArguments()
        ' Deletes every header whose AppUserId equals the value, passing the broadcast and warning
        ' flags through to the base delete.
        filterArgsDeleteBy.AppUserId(OPERATOR_EQUALS) = value
        Return DeleteRecordsByFilterArguments(filterArgsDeleteBy, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByTransTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgsDeleteBy = GetDeleteFilterArguments()
        ' Same as the AppUserId form, with the condition on TransTypeId instead.
        filterArgsDeleteBy.TransTypeId(OPERATOR_EQUALS) = value
        Return DeleteRecordsByFilterArguments(filterArgsDeleteBy, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(value As Object)
        If "".Length = 0 Then Return

        '   Set deleted date to ? then save record
        Dim tableTo1 As New TransHeader(mSysArgs, mDbTransaction)
        Dim objResult As IMethodResult
        objResult = tableTo1.OpenRecord(value)
        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(objResult.ErrorMessage)

        Dim originalDeletedDate As Date = tableTo1.DeletedDate.AddMinutes(-1)
        tableTo1.DeletedDate = Constants.EmptyDateValue
        objResult = tableTo1.SaveRecord()
        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(objResult.ErrorMessage)

        '   Reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '   Lists a collection of records into a typed dataset based on the filterArgs parameters and note the overloaded call to FillDataRow
    '   NOTES:  Replaces LoadCollection 
    '------------------------------------------------------------------------------------------------------------------------
    Public Function TransHeaders() As IQueryable(Of TransHeader)
        Return TransHeaders(New FilterArguments)
    End Function
    Private Function TransHeaders(ByVal filterArgs As IFilterArguments) As IQueryable(Of TransHeader)
        ' Each matching row becomes its own TransHeader through OpenRecordByDataRow, sharing this
        ' instance's sysArgs and transaction. AsQueryable wraps the array, so further LINQ on the
        ' result runs in memory, not in SQL. Web clients are not routed to DalvaVanProvider here.
        Dim oList As New List(Of TransHeader)

        Dim datTable As DataTable

        Dim oTransHeader As TransHeader
        ' Uses the same column list as GetOpenRecordSelect, so OpenRecordByDataRow finds every
        ' column it reads. With no ORDER BY, rows come back in whatever order the database
        ' returns.
        Dim sFromSQL As String = "SELECT  TransHeaderId, Reference, Description, AppUserId, ComputerName, SoftwareVersion, TransTypeId, TransactionDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransHeader]"
        Dim sFromOrderBy As String = String.Empty

        Using cmdList = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFromSQL, sFromOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdList)
        End Using

        For Each datRow As DataRow In datTable.Rows
            oTransHeader = New TransHeader(mSysArgs, mDbTransaction)
            oTransHeader.OpenRecordByDataRow(datRow)
            oList.Add(oTransHeader)
        Next

        Return oList.ToArray().AsQueryable()
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Replacement for LoadDataView & LoadDataCollection
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Web and web-service clients get the table from DalvaVanProvider with the same filter,
        ' and only local clients run LIST_SQL.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSelectFieldList As String
        Dim sOrderSQL As String
        Dim sGroupBySql As String

        ' Only the standard list, with no OptionalStringArgument, is supported. Any other value
        ' throws SystemException instead of falling back.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '   STANDARD List
                sSelectFieldList = LIST_SQL
                sOrderSQL = LIST_SQL_ORDER_BY
                sGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        ' The WHERE text from the filter is combined with LIST_SQL, the ORDER BY and an empty
        ' GROUP BY. A filter of AppUserId 4 lists only that user's headers, sorted by Description.
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectFieldList, sWhereSQL, sOrderSQL, sGroupBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Return datTable
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   Note if you use the DropdownListField attribute, you can control what combination of fields go into
    '       the displayed dropdownlist.
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sGroupBySql As String, sOrderSQL As String, sSelectFieldList As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '   STANDARD List like Pack Size
                sGroupBySql = ""
                sOrderSQL = ""
                ' The combo source has two columns, ID and Reference, sorted by Reference. This
                ' path has no DalvaVanProvider branch.
                sSelectFieldList = "SELECT  [dbo].[TransHeader].TransHeaderId As [ID], [dbo].[TransHeader].Reference AS [Reference] FROM [dbo].[TransHeader]"
                sOrderSQL = " ORDER BY .[dbo].[TransHeader].Reference ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload receives the SELECT, WHERE, ORDER BY and GROUP BY parts separately and
        ' builds and runs the query.
        Return FetchListForComboControl(filterArgs, sSelectFieldList, sWhereSQL, sOrderSQL, sGroupBySql)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Uniqueness inside an in-memory table is judged on Reference alone, passed through
        ' GetMappedFieldNames before Data.IsRecordUniqueInDataTable compares rows.
        Dim sFields() As String = New String() {FieldNames.Reference}
        sFields = GetMappedFieldNames(sFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Delegates with no ORDER BY text, so the row order is left to the database.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter becomes an empty one, so FetchList(Nothing) lists every header that
        ' survives the joins.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sGroupBySql As String
        Dim sSelectFieldList As String
        ' The standard list INNER JOINs AppUser and TransType, so a header whose AppUserId or
        ' TransTypeId has no matching row is left out. Columns carry display aliases such as [App
        ' User] and [Trans Type].
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '   STANDARD List like Pack Size, Customer
                sSelectFieldList = "SELECT [dbo].[TransHeader].TransHeaderId AS [ID], [dbo].[TransHeader].Reference AS [Reference], [dbo].[TransHeader].Description AS [Description], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [dbo].[TransHeader].ComputerName AS [Computer Name], [dbo].[TransHeader].SoftwareVersion AS [Software Version], [dbo].[TransType].TransTypeId, [dbo].[TransType].TransTypeDescription AS [Trans Type], [dbo].[TransHeader].TransactionDate AS [Transaction Date], [dbo].[TransHeader].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TransHeader] " & _
                        " INNER JOIN Core.[AppUser] ON [dbo].[TransHeader].[AppUserId] = Core.[AppUser].[AppUserId]" & _
                        " INNER JOIN dbo.[TransType] ON [dbo].[TransHeader].[TransTypeId] = dbo.[TransType].[TransTypeId]"
                sGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strAppSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql is passed through unchanged from the caller.
        Return FetchList(filterArgs, sSelectFieldList, strAppSQL, orderBySql, sGroupBySql)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' Locally no fetch names are defined, so every name throws SystemException naming this
        ' class. Only web clients, handled above, can get a DataSet.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' Locally no operation names are handled. errmsg is set and False returned instead of
        ' throwing, unlike FetchDataSet.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.RadWebServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' Same as the string overload: the DataSet is not read locally, errMsg is set and False is
        ' returned.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


    Public Function ListAsTransHeaders() As List(Of TransHeader)
        ' Passes Nothing as the filter, and the private overload hands it straight to
        ' Data.CreateCommand.
        Return ListAsTransHeaders(Nothing)
    End Function
    Private Function ListAsTransHeaders(filterArgs As IFilterArguments) As List(Of TransHeader)
        ' Loads like TransHeaders but returns the List itself, so callers can add or remove items.
        ' Neither method routes web clients through DalvaVanProvider.
        Dim oList As New List(Of TransHeader)

        Dim datTable As DataTable

        Dim oObj As TransHeader
        Dim sFromSQL As String = "SELECT  TransHeaderId, Reference, Description, AppUserId, ComputerName, SoftwareVersion, TransTypeId, TransactionDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransHeader]"
        Dim sFromOrderBy As String = String.Empty

        Using cmdList = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFromSQL, sFromOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdList)
        End Using

        For Each datRow As DataRow In datTable.Rows
            oObj = New TransHeader(mSysArgs, mDbTransaction)
            oObj.OpenRecordByDataRow(datRow)
            oList.Add(oObj)
        Next

        Return oList
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Lists a collection of records into a dataView. If the Primary Key has been specified, 
    '	Only child records with the primary key are loaded.
    '------------------------------------------------------------------------------------------------------------------------
    Public Function TransHeadersByAppUserId(value As Integer) As IQueryable(Of TransHeader)
        ' The ByAppUserId helpers each build one AppUserId equals value filter and differ only in
        ' output: a queryable of objects, the ListAsDataTable table, an object list, the combo
        ' table or a count.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserId(OPERATOR_EQUALS) = value
        End With
        Return TransHeaders(filterArgs)
    End Function

    Public Function ListAsDataTableByAppUserId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserId(OPERATOR_EQUALS) = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransHeadersByAppUserId(value As Integer) As List(Of TransHeader)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserId(OPERATOR_EQUALS) = value
        End With

        Return ListAsTransHeaders(filterArgs)
    End Function

    Public Function FetchListForComboControlByAppUserId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserId(OPERATOR_EQUALS) = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '	Lists a collection of records into a dataView. If the Primary Key has been specified, 
    '	Only child records with the primary key are loaded.
    '------------------------------------------------------------------------------------------------------------------------
    Public Function TransHeadersByTransTypeId(value As Integer) As IQueryable(Of TransHeader)
        ' The ByTransTypeId helpers mirror the AppUserId family with the condition on TransTypeId.
        ' The Integer argument goes straight into the Integer filter property.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .TransTypeId(OPERATOR_EQUALS) = value
        End With
        Return TransHeaders(filterArgs)
    End Function

    Public Function ListAsDataTableByTransTypeId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .TransTypeId(OPERATOR_EQUALS) = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransHeadersByTransTypeId(value As Integer) As List(Of TransHeader)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .TransTypeId(OPERATOR_EQUALS) = value
        End With

        Return ListAsTransHeaders(filterArgs)
    End Function

    Public Function FetchListForComboControlByTransTypeId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .TransTypeId(OPERATOR_EQUALS) = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByAppUserId(value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .AppUserId(OPERATOR_EQUALS) = value
        End With

        ' Counts through the base RecordCount with the same single-column filter.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByTransTypeId(value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .TransTypeId(OPERATOR_EQUALS) = value
        End With

        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Each constructor overload only forwards its arguments to the matching base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Base setup runs first. Then the class wording for messages is set, and deleted-date
        ' handling is switched off, which matches the inert DeletedDate property.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = False
    End Sub

#End Region

#Region "Open Record SQL"

    Public Overrides Function GetOpenRecordSelect() As String
        ' An XML literal whose Value is plain SQL text. It lists the same ten columns as
        ' FieldNames.OpenRecordSelect and the list queries, and this column set is what
        ' OpenRecordByDataReaderRow reads.
        Return <SQL>SELECT  TransHeaderId, Reference, Description, AppUserId, ComputerName, SoftwareVersion, TransTypeId, TransactionDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransHeader]</SQL>.Value
    End Function

#End Region

#Region "Inherited Methods"

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Goes with the setter below. The dictionary holds the data row's values, the form
            ' used by DalvaVanProvider-style transfers.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A setter call on an instance with no row first creates one through NewData, and then
            ' the dictionary values are copied in.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' OldId and mbIsNew follow the incoming key. TransHeaderId 42 makes the next save an
            ' UPDATE of row 42, while 0 makes it an INSERT.
            mbIsNew = CType(mDataRow("TransHeaderId"), Integer) = 0
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' These columns define every row. ID 0 and AppUserId -1 mark unsaved or unassigned values,
        ' strings start empty, TransactionDate starts as Constants.EmptyDateValue, and
        ' CreatedDateTime has no default. The column order matches FieldNames.ToArray.
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn("TransHeaderId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Reference", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("Description", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("AppUserId", GetType(Integer))
            ' -1 is the value the AppUser property treats as no user selected.
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("ComputerName", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("SoftwareVersion", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("TransTypeId", GetType(Integer))
            ' TransTypeId starts at 0, and ValidateRecord compares it against
            ' TransTypeIndex.NotSpecified.
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("TransactionDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Called by SaveRecord right after ValidateRecord, with the same list. A stale stamp adds one
    ''' error keyed to ConcurTimeStamp with ConcurrencyErrorMessage, which stops the save before any
    ''' SQL runs.
    ''' </summary>
    Private Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        '   Do any cross-checking to ensure that this record can be saved.
        '   Note:  Only validate the dataset by adding to errorMessage
        '       and DO NOT override ValidateRecord

        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub

    Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)

        '   WARNING WARNING WARNING
        '   NEVER dispose the datareader within this method
        mDataRow = CreateDataRow()


        '   Purpose
        '   --------
        '   Initializes the data row and populates with data from the datareader

        '   EASY UPDATE
        'UpdateInCodeMaker=No
        Reference = ReaderGetString(drReader, FieldNames.Reference)
        ' String and integer fields go through the property setters, so text is trimmed on load.
        ' The two dates and the stamp are copied raw so DBNull survives, and the CreatedDateTime
        ' and ConcurTimeStamp getters turn it into Nothing.
        Description = ReaderGetString(drReader, FieldNames.Description)
        AppUserId = ReaderGetInt32(drReader, FieldNames.AppUserId)
        ComputerName = ReaderGetString(drReader, FieldNames.ComputerName)
        SoftwareVersion = ReaderGetString(drReader, FieldNames.SoftwareVersion)
        TransTypeId = ReaderGetInt32(drReader, FieldNames.TransTypeId)
        mDataRow("TransactionDate") = drReader("TransactionDate")
        mDataRow("CreatedDateTime") = drReader("CreatedDateTime")
        mDataRow("ConcurTimeStamp") = drReader("ConcurTimeStamp")

        '   ALWAYS set primary key
        mDataRow("TransHeaderId") = ReaderGetInt32(drReader, FieldNames.TransHeaderId)

        ' The key is written last, and OldId and mbIsNew then mark the row as a saved record.
        ' AcceptChanges makes the loaded values the baseline, so HasChanges is False until a
        ' property changes.
        OldId = ID
        mbIsNew = False
        mDataRow.AcceptChanges()
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Every check runs and each adds its own error keyed to its column, so one blank header
        ' can report several errors at once.
        Dim errors As New List(Of IValidateRecordResult)

        If AppUserId = 0 Then _
            errors.Add(New ValidateRecordResult(FieldNames.AppUserId, "App User must be specified."))

        ' IsNullOrEmpty sees the trimmed stored value, so a name of spaces only counts as empty.
        If String.IsNullOrEmpty(ComputerName) Then _
            errors.Add(New ValidateRecordResult(FieldNames.ComputerName, "Computer Name must be specified."))

        If String.IsNullOrEmpty(SoftwareVersion) Then _
            errors.Add(New ValidateRecordResult(FieldNames.SoftwareVersion, "Software Version must be specified."))

        If TransTypeId = TransTypeIndex.NotSpecified Then _
            errors.Add(New ValidateRecordResult(FieldNames.TransTypeId, "Trans Type must be specified."))

        ' Nothing for a Date is Date.MinValue, so this catches a TransactionDate holding that
        ' value.
        If TransactionDate = Nothing Then _
            errors.Add(New ValidateRecordResult(FieldNames.TransactionDate, "Transaction Date must be specified."))

        Select Case TransTypeId
            Case TransTypeIndex.BinTip
            Case TransTypeIndex.BinTipReversal
            Case TransTypeIndex.BinReceipt
            Case TransTypeIndex.BinTipped
            Case TransTypeIndex.BinReturn
            Case TransTypeIndex.PackRunTip
            Case TransTypeIndex.BinDeletion
            Case TransTypeIndex.TruckLoadCreation
            Case TransTypeIndex.PalletDematLoad
            Case TransTypeIndex.PalletReceipt
            Case TransTypeIndex.CombinedReceipt
            Case TransTypeIndex.CombinedTipReversal
            Case TransTypeIndex.CombinedTip
            Case TransTypeIndex.PalletTipped
        End Select

        Return errors
    End Function

#End Region

#Region "Custom Fields"

    Private mInwardsTrans As List(Of InwardsTrans)
    Public ReadOnly Property InwardsTrans() As List(Of InwardsTrans)
        Get
            ' Lazy and cached. A header with ID 0 gets an empty list with no query; otherwise the
            ' children are queried once, and later reads return the same list even if ID changes
            ' or rows are added in the database.
            If mInwardsTrans Is Nothing Then
                If ID = 0 Then
                    mInwardsTrans = New List(Of InwardsTrans)
                Else
                    Dim oTable As New InwardsTrans(mSysArgs, mDbTransaction)

                    mInwardsTrans = oTable.ListAsInwardsTranssByTransHeaderId(ID)
                End If
            End If

            Return mInwardsTrans
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    '	Property name :  TransTypeId
    '	Database name :  TransTypeId
    '------------------------------------------------------------------------------------------------------------------------
    <DisplayName("Trans Type")> _
    <RadPropertyKey("[dbo].[TransHeader]", "TransTypeId")> _
    <Required(ErrorMessage:="Trans Type is required"), UIHint("DDLTransTypes"), RadListFilter(True)> _
    Public Property TransTypeId() As Interfaces.DorleZaConstants.TransTypeIndex
        Get
            ' Converts the stored Integer to TransTypeIndex. An Integer with no matching enum
            ' member is still returned as that number.
            Return CType(mDataRow.Item("TransTypeId"), Interfaces.DorleZaConstants.TransTypeIndex)
        End Get
        Set(ByVal value As Interfaces.DorleZaConstants.TransTypeIndex)
            mDataRow.Item("TransTypeId") = value
        End Set
    End Property

    Private mTransType As TransType
    Public ReadOnly Property TransType() As TransType
        Get
            If mTransType Is Nothing Then
                ' The cached TransType is created inside this header's transaction when there is
                ' one, so its reads see uncommitted rows of that transaction.
                If mDbTransaction Is Nothing Then
                    mTransType = New TransType(mSysArgs)
                Else
                    mTransType = New TransType(mSysArgs, mDbTransaction)
                End If
                mTransType.AddNew()
            End If
            With mTransType
                ' Reloads only when the cached ID differs. NotSpecified yields a blank object, and
                ' a failed open clears the cache and throws SystemException.
                If CType(.ID, Integer) <> TransTypeId Then
                    If TransTypeId = DorleZaConstants.TransTypeIndex.NotSpecified Then
                        .AddNew()
                    Else
                        Dim objectResult As IMethodResult = .OpenRecord(TransTypeId)
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mTransType = Nothing
                            Throw New SystemException("Unable to open TransType record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mTransType
        End Get
    End Property

    Public Function CreateInwardsTrans() As InwardsTrans
        Dim oResult As New InwardsTrans(mSysArgs, mDbTransaction)
        With oResult
            .AddNew()

            ' The child takes the header's current ID, so on an unsaved header it gets 0; save the
            ' header first to give children the real key. The child is appended to the cached
            ' list, which is loaded first if needed, and is not saved here.
            .TransHeaderId = ID
        End With
        InwardsTrans.Add(oResult)
        Return oResult
    End Function

    Private mTransPack As List(Of TransPack)
    Public ReadOnly Property TransPack() As List(Of TransPack)
        Get
            ' Same lazy caching as InwardsTrans, keyed on the current ID.
            If mTransPack Is Nothing Then
                If ID = 0 Then
                    mTransPack = New List(Of TransPack)
                Else
                    Dim oTable As New TransPack(mSysArgs, mDbTransaction)

                    mTransPack = oTable.ListAsTransPacksByTransHeaderId(ID)
                End If
            End If

            Return mTransPack
        End Get
    End Property
    Public Function CreateTransPack() As TransPack
        Dim oResult As New TransPack(mSysArgs, mDbTransaction)
        With oResult
            .AddNew()

            .TransHeaderId = ID
            ' TransPack children also copy the header's TransTypeId at creation time, so a later
            ' change of TransTypeId on the header does not reach packs already created.
            .TransTypeId = TransTypeId
        End With
        TransPack.Add(oResult)
        Return oResult
    End Function

    Private mTransPallet As List(Of TransPallet)
    Public ReadOnly Property TransPallet() As List(Of TransPallet)
        Get
            If mTransPallet Is Nothing Then
                If ID = 0 Then
                    mTransPallet = New List(Of TransPallet)
                Else
                    Dim oTable As New TransPallet(mSysArgs, mDbTransaction)

                    mTransPallet = oTable.ListAsTransPalletsByTransHeaderId(ID)
                End If
            End If

            Return mTransPallet
        End Get
    End Property
    ''' <summary>
    ''' Like CreateInwardsTrans, this takes the current ID and appends to the cached list, but
    ''' unlike CreateTransPack it copies no TransTypeId.
    ''' </summary>
    Public Function CreateTransPallet() As TransPallet
        Dim oResult As New TransPallet(mSysArgs, mDbTransaction)
        With oResult
            .AddNew()

            .TransHeaderId = ID
        End With
        TransPallet.Add(oResult)
        Return oResult
    End Function

    Public Function GetTransHeaderListForInwards(nInwardsBinId As Integer) As DataTable

        Dim params As New List(Of IFilterParameter)
        ' Wraps the single bin ID as an Int32 InwardsBinId parameter for the list overload below.
        params.Add(New FilterParameter("InwardsBinId", DbType.Int32, nInwardsBinId))
        Return GetTransHeaderListForInwards(params)

    End Function

    Public Function GetTransHeaderListForInwards(ByVal params As List(Of IFilterParameter)) As DataTable

        Dim sbAppSQL As String
        Dim sSqlFrom As String

        ' Reads from the vw_TransactionHeadersInwards view, not from [dbo].[TransHeader]; Date and
        ' Id are that view's own column names.
        sSqlFrom = "SELECT  TransTypeCode, InwardsBinId, Reference, ComputerName, SoftwareVersion, AppUserName, Date, Id, TransTypeId FROM vw_TransactionHeadersInwards "

        Try
            sbAppSQL = Data.CreateWhereFromArrayList(params)
            Using cmdTo As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, params, sSqlFrom, sbAppSQL, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdTo)
            End Using

        Catch ex As Exception
            ' Errors are shown through mSysArgs.ShowErr and Nothing is returned, so callers must
            ' check for Nothing rather than catch.
            mSysArgs.ShowErr(Me, ex)
            Return Nothing
        End Try

    End Function

    Public Function GetInwardsTransDetailsDatasource(params As List(Of IFilterParameter), transType As Interfaces.DorleZaConstants.TransTypeIndex) As DataTable
        Dim strSelectFieldList As String = String.Empty

        ' The view and columns are chosen by transaction type. Several types share one view, e.g.
        ' BinTip and PackRunTip both read vw_InwardsTransCreation, and an unlisted type returns
        ' Nothing without querying.
        Select Case transType
            Case DorleZaConstants.TransTypeIndex.BinTip,
                 DorleZaConstants.TransTypeIndex.BinTipReversal,
                 DorleZaConstants.TransTypeIndex.PackRunTip
                strSelectFieldList = <SCRIPT>SELECT     TransHeaderId, InwardsBinId, BinNumber as PalletNo, ProductCode, ProductDescription, SupplierCode, SupplierModuleCode, PlantingCode, Quantity, HarvestDate, ProductStatusDescription FROM vw_InwardsTransCreation </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.BinReceipt, DorleZaConstants.TransTypeIndex.CombinedTip
                strSelectFieldList = <SCRIPT>SELECT     TransHeaderId, InwardsBinId, BinNumber as PalletNo, InwardsReceiptNumber as InwardsReceiptNo, Truck, Driver, ChargableFreight, ReceieptedDate as ReceiptedDate, SupplierCode, ProductStatusCode FROM vw_InwardsTransBinReceipt </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.PackReceipt, DorleZaConstants.TransTypeIndex.CombinedReceipt, DorleZaConstants.TransTypeIndex.CombinedTipReversal, DorleZaConstants.TransTypeIndex.PalletReceipt
                strSelectFieldList = <SCRIPT>SELECT     TransHeaderId, InwardsReceiptNumber as InwardsReceiptNo, ReceiptedDate, Truck, Driver, ChargableFreight, InwardsBinId FROM vw_InwardsTransReceipt </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.BinTipped, DorleZaConstants.TransTypeIndex.PalletTipped
                strSelectFieldList = <SCRIPT>SELECT      BinNumber, TransHeaderId, ProductCode, ProductDescription, TippedDate, Quantity, InwardsBinId, PackrunCode, ProductStatusCode FROM vw_InwardsTransTipped </SCRIPT>.Value

            Case Else
                Return Nothing
        End Select

        Try
            ' The WHERE is built from the same parameter list that CreateCommand receives, so each
            ' FilterParameter must name a column that exists in the chosen view.
            Dim strWhere As String = Data.CreateWhereFromArrayList(params)
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, params, strSelectFieldList, strWhere, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return Nothing
        End Try
    End Function

    Public Function GetInwardsTransDetailsDatasource(nInwardsBinId As Integer, nTransHeaderId As Integer, transType As Interfaces.DorleZaConstants.TransTypeIndex) As DataTable
        Dim params As New List(Of IFilterParameter)
        params.Add(New FilterParameter("TransHeaderId", DbType.Int32, nTransHeaderId))
        ' Filters on both header and bin, so header 120 with bin 8 returns only that bin's lines
        ' within the header.
        params.Add(New FilterParameter("InwardsBinId", DbType.Int32, nInwardsBinId))

        Return GetInwardsTransDetailsDatasource(params, transType)
    End Function

    Public Function GetInwardsTransDetailsDatasource(nTransHeaderId As Integer, transType As Interfaces.DorleZaConstants.TransTypeIndex) As DataTable
        Dim params As New List(Of IFilterParameter)
        ' Header-only filter, so the lines for every bin of the header are returned.
        params.Add(New FilterParameter("TransHeaderId", DbType.Int32, nTransHeaderId))

        Return GetInwardsTransDetailsDatasource(params, transType)
    End Function

    Public Function GetTransHeaderListForOriginalPalletEnquiry(ByVal IDs As List(Of Integer), colName As String) As DataTable

        Dim params As New List(Of IFilterParameter)
        ' The whole ID list goes in as one parameter value for colName, and the outwards list runs
        ' with no extra WHERE text.
        params.Add(New FilterParameter(colName, DbType.Int32, IDs))
        Return GetTransHeaderListForOutwards(params, String.Empty)

    End Function

    Public Function GetTransHeaderListForOutwards(ID As Integer, colName As String) As DataTable

        Dim params As New List(Of IFilterParameter)
        ' Single-ID form. colName picks the view column to filter, e.g. PalletID or PackID, both
        ' selected from vw_TransactionHeadersOutwards.
        params.Add(New FilterParameter(colName, DbType.Int32, ID))
        Return GetTransHeaderListForOutwards(params, String.Empty)

    End Function

    Public Function GetTransHeaderListForOutwards(ByVal params As List(Of IFilterParameter), additionalWhere As String) As DataTable

        Dim strWhere As String
        Dim strSqlFrom As String

        strSqlFrom = <sql>SELECT TransTypeCode, PackID, PalletID, Reference, ComputerName, SoftwareVersion, AppUserName, TransactionDate, TransHeaderId, TransTypeId FROM vw_TransactionHeadersOutwards</sql>.Value

        Try
            strWhere = Data.CreateWhereFromArrayList(params)

            ' The extra condition is joined to the generated WHERE with AND, or becomes the WHERE
            ' itself when the parameters produced none. A generated clause plus the extra text
            ' "TransTypeId = 5" ends with " AND TransTypeId = 5". A non-empty generated clause is
            ' treated as already starting with WHERE.
            If additionalWhere <> String.Empty Then
                If strWhere <> String.Empty Then
                    strWhere = strWhere & " AND " & additionalWhere
                Else
                    strWhere = " WHERE " & additionalWhere
                End If
            End If

            ' The GROUP BY lists every selected column plus several view columns that are not
            ' selected, so view rows that agree on all listed columns collapse into one.
            Dim strGroupBy As String = <SQL>Group By TransHeaderId, ComputerName, Reference, SoftwareVersion, TransactionDate, TransTypeId, AppUserName, TransTypeCode, PackID, PlantingID, PackrunID, ProductID, PackStatusID, DespatchID, DespatchStatusID, OrderID, ProduceId, PalletID, PalletStatusID, PalletTypeID</SQL>.Value
            Using cmdTo As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, params, strSqlFrom, strWhere, "", strGroupBy)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdTo)
            End Using

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return Nothing
        End Try

    End Function

    Public Function GetOutwardsTransDetailsDatasource(ByVal params As List(Of IFilterParameter), transType As Interfaces.DorleZaConstants.TransTypeIndex) As DataTable

        Dim strSelectFieldList As String = String.Empty

        ' Each transaction type maps to a view and column set. Types that can cover packs or
        ' pallets check for a PackID parameter and switch to pack-level columns when it is
        ' present. Unlisted types return Nothing.
        Select Case transType
            Case DorleZaConstants.TransTypeIndex.UpgradePack
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber, [Old Pick Rate], [Pick Rate] FROM vw_InwardsTransPackReceipt </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.PackReceiptUpdate
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber, Supplier, [Destination Facility], [Source Facility], [Receipt Number], Driver, Truck, [Receipted Date], [Picker], [Old Picker], [Field Pack Quality], [Old Field Pack Quality] FROM vw_InwardsTransPackReceipt </SCRIPT>.Value

            Case TransTypeIndex.PackModify, TransTypeIndex.PackDeletion, TransTypeIndex.PackCreation, TransTypeIndex.PackPalletise,
                 TransTypeIndex.PackDepalletise, TransTypeIndex.PackReinstate, TransTypeIndex.PackStatusChange, TransTypeIndex.PackRework,
                 TransTypeIndex.PackAllocate, TransTypeIndex.PackDeallocate, TransTypeIndex.PackRelabel, TransTypeIndex.PackTransfer,
                 TransTypeIndex.SplitPack, TransTypeIndex.PackWeight
                ' The Pick Rate column is added only when the app registry's UsePickRate setting
                ' is on; otherwise the same list is used without it.
                If AppReg(mSysArgs).UsePickRate Then
                    strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber, ProductCode, ProductDescription, PackrunCode, PalletNumber, PackStatusDescription as 'Status', PackTypeDescription as 'Pack Type', WriteOffValue, ReasonForLossDescription as 'Reason For Loss / Deletion' ,ReworkRunCode as [Rework Run], ReworkResultDescription as [Rework Result], PickRateDescription as [Pick Rate]FROM vw_OutwardsTransPack </SCRIPT>.Value
                Else
                    strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber, ProductCode, ProductDescription, PackrunCode, PalletNumber, PackStatusDescription as 'Status', PackTypeDescription as 'Pack Type', WriteOffValue, ReasonForLossDescription as 'Reason For Loss / Deletion' ,ReworkRunCode as [Rework Run], ReworkResultDescription as [Rework Result]FROM vw_OutwardsTransPack </SCRIPT>.Value
                End If

            Case DorleZaConstants.TransTypeIndex.Unpack, DorleZaConstants.TransTypeIndex.UnpackReversal
                ' Unpack types bypass the shared query and Try block below and use
                ' FetchReinstatedPackDetails, which filters TransPallet instead of a view.
                Return FetchReinstatedPackDetails(params)

            Case DorleZaConstants.TransTypeIndex.PackPack
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber, ProductCode, ProductDescription, PackrunCode, PalletNumber, PackTypeDescription as 'Pack Type', PlantingCode as 'Previous Planting', BatchCode AS 'Previous Batch'FROM vw_OutwardsTransPack </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.PackDespatchCreation, DorleZaConstants.TransTypeIndex.PackDespatchDeletion, DorleZaConstants.TransTypeIndex.PackCreditCreation, DorleZaConstants.TransTypeIndex.PackCreditDeletion
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber, PalletNumber, PackStatusDescription as 'Status', Truck, Driver, DespatchRef as 'Ref', DespatchStatusDescription, OrderNumber, LineNumber FROM vw_OutwardsTransPackDespatch </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.PalletDespatchCreation, DorleZaConstants.TransTypeIndex.PalletDespatchDeletion, DorleZaConstants.TransTypeIndex.PalletCreation, DorleZaConstants.TransTypeIndex.PalletDeletion, DorleZaConstants.TransTypeIndex.CreditDespatch, DorleZaConstants.TransTypeIndex.DespatchAdvice, DorleZaConstants.TransTypeIndex.PalletDespatchReinstate
                ' This test compares ParameterName with "PackID", while the PackRunOffLine and
                ' SplitPackReverse branches lowercase FieldName and compare it with "packid". A
                ' parameter has to satisfy the test of the branch that reads it.
                If params.Any(Function(fp) fp.ParameterName = "PackID") Then
                    strSelectFieldList = <SCRIPT>SELECT DISTINCT TransHeaderId, PackID, PackNumber, PalletNumber, PackStatusDescription as 'Status', Truck, Driver, DespatchRef as 'Ref', DespatchStatusDescription, OrderNumber, [Order Type], Customer, [Source Facility], [Destination Facility]FROM vw_OutwardsTransPackDespatch </SCRIPT>.Value
                Else
                    strSelectFieldList = <SCRIPT>SELECT DISTINCT TransHeaderId, PalletID, PalletNumber, PalletStatusDescription as 'Pallet Status', PalletTypeDescription as 'Type', DespatchRef, ConsignmentNo, Driver, Truck, OrderNumber, Customer, [Destination Facility], [Source Facility],[Order Type]  FROM vw_OutwardsTransPalletCreation </SCRIPT>.Value
                End If

            Case DorleZaConstants.TransTypeIndex.DespatchDeletion, DorleZaConstants.TransTypeIndex.Despatch, DorleZaConstants.TransTypeIndex.DespatchReinstate
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, DespatchID, DespatchDate, DespatchRef, Truck, Driver, DeliveryNote, DespatchStatusDescription, OrderNumber, LineNumber, Supplier , [Destination Facility], [Source Facility],[Order Type] FROM vw_OutwardsTransDespatch </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.PalletReceipt, DorleZaConstants.TransTypeIndex.CombinedReceipt, DorleZaConstants.TransTypeIndex.InwardsPalletCreation, DorleZaConstants.TransTypeIndex.PackReceipt
                If params.Any(Function(fp) fp.ParameterName = "PackID") Then
                    strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber, Supplier, [Destination Facility], [Source Facility], [Receipt Number], Driver, Truck, [Receipted Date], [Picker], [Old Picker] FROM vw_InwardsTransPackReceipt </SCRIPT>.Value
                Else
                    strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PalletID, PalletNumber, [Pallet Status], Supplier, [Destination Facility], [Source Facility], [Receipt Number], Driver, Truck, [Pallet Type],[Receipted Date]FROM vw_InwardsTransPalletReceipt </SCRIPT>.Value
                End If

            Case DorleZaConstants.TransTypeIndex.PalletAllocate, DorleZaConstants.TransTypeIndex.PalletReturnToHost
                If params.Any(Function(fp) fp.ParameterName = "PackID") Then
                    strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, PackNumber,[Pallet Number], Status,  [Return Facility], [Source Facility], [Credit Ref],OrderNumber,Customer, CreditDate,[Order Type]FROM vw_CreditNoteTransPack </SCRIPT>.Value
                Else
                    strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PalletID, [Pallet Number], Status, Type, [Return Facility], [Source Facility], [Credit Ref],OrderNumber,Customer, CreditDate,[Order Type]FROM vw_CreditNoteTransPallet </SCRIPT>.Value
                End If
            Case DorleZaConstants.TransTypeIndex.PalletLocation
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PalletID, [Pallet Number], Status, Type, Facility, Room, Row, [Column] FROM vw_PalletLocationTransPallet </SCRIPT>.Value
            Case DorleZaConstants.TransTypeIndex.TruckLoadDeletion
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PalletID, PalletNumber,FacilityCode, DespatchRef, TruckLoadNumber,LoadedDate, DriverName FROM vw_TruckLoadTransPallet </SCRIPT>.Value
            Case DorleZaConstants.TransTypeIndex.MarketAdjustmentDeletion, DorleZaConstants.TransTypeIndex.MarketAdjustment
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PalletID, PalletNumber,Status, Market FROM vw_MarketAdjustmentTransPallet </SCRIPT>.Value

            Case DorleZaConstants.TransTypeIndex.BinTipped, DorleZaConstants.TransTypeIndex.PackRunTip, DorleZaConstants.TransTypeIndex.PalletTipped
                If params.Any(Function(fp) fp.ParameterName = "PackID") Then
                    strSelectFieldList = <SCRIPT>SELECT  PackNumber, PackID, TransHeaderId, PalletNumber, PackStatusDescription AS Status, PackrunCode, Weight FROM vw_OutwardsPackTransTipping</SCRIPT>.Value
                Else
                    strSelectFieldList = <SCRIPT>SELECT PalletNumber, PalletID, TransHeaderId, PalletStatusDescription as Status, PalletTypeDescription, PackrunCode,  Weight FROM vw_OutwardsPalletTransTipping</SCRIPT>.Value
                End If
            Case DorleZaConstants.TransTypeIndex.PackReturnToHost, DorleZaConstants.TransTypeIndex.WriteOffPack
                strSelectFieldList = <SCRIPT>Select TransHeaderId, PackID, PackNumber, ProductCode, ProductDescription, PackrunCode, PalletNumber, PackStatusDescription AS Status, PackTypeDescription as 'Pack Type', WriteOffValue, ReasonForLossDescription as 'Reason For Loss / Deletion' ,ReworkRunCode as [Rework Run], ReworkResultDescription as [Rework Result], Weight FROM vw_OutwardsTransPack </SCRIPT>.Value
            Case DorleZaConstants.TransTypeIndex.PalletQualityInspection, DorleZaConstants.TransTypeIndex.PalletQualityInspectionDeletion
                strSelectFieldList = <SCRIPT>Select TransHeaderId, PalletId as PalletID, PalletNumber, Status, PalletTemperatureValue as [Pallet Temperature], Description as [Temperature Type] FROM vw_PalletTemperatureTransPallet </SCRIPT>.Value
            Case DorleZaConstants.TransTypeIndex.DematPalletLoadCreation, DorleZaConstants.TransTypeIndex.DematPalletLoadDeletion
                strSelectFieldList = <SCRIPT>SELECT DISTINCT TransHeaderId, PalletID, PalletNumber, PalletStatusDescription as [Pallet Status], PalletTypeDescription as [Pallet Type], [Pallet Facility], [Pallet Indicator Type], [Pallet Indicator]  FROM vw_OutwardsTransPalletCreation </SCRIPT>.Value
            Case DorleZaConstants.TransTypeIndex.PalletWeight
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PalletID, PalletNumber, [Pallet Status], [Pallet Type], Product, CAST([Pallet Weight] AS VARCHAR(20)) AS [Pallet Weight] FROM vw_PalletWeightTransPallet</SCRIPT>.Value
            Case TransTypeIndex.PalletPackrunAllocation, TransTypeIndex.PalletPackrunReverse
                If params.Any(Function(fp) fp.ParameterName = "PackID") Then
                    strSelectFieldList = <SCRIPT>SELECT DISTINCT  PalletNumber, PackID, PalletID, TransHeaderId, PalletStatus, [Pallet Type], Packrun FROM vw_OutwardsTransPalletPackrunAllocation </SCRIPT>.Value
                Else
                    strSelectFieldList = <SCRIPT>SELECT DISTINCT PalletNumber, PalletID, TransHeaderId, PalletStatus, [Pallet Type], Packrun FROM vw_OutwardsTransPalletPackrunAllocation</SCRIPT>.Value
                End If
            Case TransTypeIndex.PackRunOffLine
                If (params.Where(Function(p) p.FieldName.ToLower = "packid").Count > 0) Then
                    strSelectFieldList = <SCRIPT>SELECT DISTINCT TransHeaderId, PackNumber, PackID, [Pack Status], [Receipt Number]FROM vw_InwardsTransPackReceipt</SCRIPT>.Value
                Else
                    strSelectFieldList = <SCRIPT>SELECT DISTINCT TransHeaderId, PalletNumber, PalletID, [Pallet Type], [Pallet Status], [Receipt Number] FROM vw_InwardsTransPalletReceipt</SCRIPT>.Value
                End If
            Case TransTypeIndex.SplitPackReverse
                If (params.Where(Function(p) p.FieldName.ToLower = "packid").Count > 0) Then
                    strSelectFieldList = <SCRIPT>SELECT TransHeader.TransHeaderId, TransPack.PackID, Pallet.PalletNumber AS [Source Pallet]
 FROM TransPack INNER JOIN
 Pallet ON Pallet.PalletID = TransPack.PalletID INNER JOIN
 TransHeader ON TransPack.TransHeaderID = TransHeader.TransHeaderId</SCRIPT>.Value
                    ' For SplitPackReverse with a pack, the join text replaces the view and only
                    ' the PackID value is kept from the caller's conditions.
                    Dim nPackID As Integer = (From s In params Where s.FieldName.ToLower = "packid" Select s.FieldValue).FirstOrDefault
                    ' New parameters ask for TransTypeId in SplitPack, PackCreation or PackReceipt
                    ' plus that pack, so the rows show the source pallet. Assigning a new list
                    ' changes only the local variable, so the caller's list keeps its entries.
                    params = New List(Of IFilterParameter)
                    params.Add(New FilterParameter("TransTypeId", DbType.Int32, New Integer() {TransTypeIndex.SplitPack, TransTypeIndex.PackCreation, TransTypeIndex.PackReceipt}.ToList(), "IN"))
                    params.Add(New FilterParameter("PackId", DbType.Int32, nPackID))
                Else
                    ' Without a PackID, the caller's own list is cleared in place. The query runs
                    ' with no conditions, and the caller's list is empty afterwards.
                    params.Clear()
                End If
            Case TransTypeIndex.PackProductIssue
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PalletID, IssueNumber, InwardsReceiptNumber, Supplier, Module, Planting, IssueDate, TargetHarvestDate FROM vw_OutwardsTransProductIssue </SCRIPT>.Value
            Case TransTypeIndex.PackPackProductIssue
                strSelectFieldList = <SCRIPT>SELECT TransHeaderId, PackID, IssueNumber, InwardsReceiptNumber, Supplier, Module, Planting, IssueDate, TargetHarvestDate FROM vw_OutwardsTransProductIssuePack </SCRIPT>.Value
            Case Else
                Return Nothing
        End Select

        Try
            ' Returns Nothing when no branch set a select text, before any SQL is built.
            If strSelectFieldList = String.Empty Then Return Nothing

            ' The final query uses the possibly rewritten params, so the SplitPackReverse rewrite
            ' takes effect here. Errors go to ShowErr, and Nothing is returned.
            Dim strWhere As String = Data.CreateWhereFromArrayList(params)
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, params, strSelectFieldList, strWhere, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return Nothing
        End Try
    End Function

    Public Function FetchReinstatedPackDetails(ByVal params As List(Of IFilterParameter)) As DataTable

        'As pallet name was used as filter value in all non-pack CA but for Multiproduce TruckLoad was added at pallet level so for multiproduce TruckLoadID column is pallet name
        'so here we search for packs based on pallet name as the base table is pallet. Transtypeindex 43 is unpack. A different query has to be run into Transpallet(select innerjoin filterargs where)

        Dim fParams = params.DeepCopy()
        ' Works on a deep copy, so the caller's parameters keep their table names. Every copy is
        ' retargeted to [dbo].[TransPallet], so the generated conditions apply to the TransPallet
        ' table in the join.
        For Each prm In fParams
            prm.TableName = "[dbo].[TransPallet]"
        Next

        Dim fArgs = New Torvovia.Core.FilterArguments(fParams)
        ' The WHERE text is built here and spliced into the {0} slot of the query below.
        Dim fromClause = Data.CreateWhereFromArrayList(fArgs)

        Dim sqlQuery As String = String.Format(<sql>
            SELECT
                TransPallet.TransHeaderId,
                TransPallet.PalletID,
                TransPallet.PalletNumber,
                PalletStatus.PalletStatusDescription,
                PalletType.PalletTypeDescription
            FROM
                PalletStatus
                INNER JOIN TransPallet ON PalletStatus.PalletStatusID = TransPallet.PalletStatusID
                INNER JOIN PalletType ON TransPallet.PalletTypeID = PalletType.PalletTypeID
            {0}
            </sql>.Value, fromClause)

        ' CreateCommandIgnoreCreatingWhere is used because the WHERE is already in the text. It
        ' takes mSysArgs.Db and DbTransaction rather than mDb and mDbTransaction. There is no Try
        ' block, so errors reach the caller, even when this is called from
        ' GetOutwardsTransDetailsDatasource.
        Using cmd = Data.CreateCommandIgnoreCreatingWhere(mSysArgs.Db, Me.DbTransaction, fArgs, sqlQuery)
            Return Data.ExecuteDataTable(mSysArgs, Me.DbTransaction, cmd)
        End Using
    End Function

    Public Function GetOutwardsTransDetailsDatasource(colName As String, nId As Integer, nTransHeaderId As Integer, transType As Interfaces.DorleZaConstants.TransTypeIndex) As DataTable
        Dim params As New List(Of IFilterParameter)
        params.Add(New FilterParameter("TransHeaderId", DbType.Int32, nTransHeaderId))
        ' Filters on header plus one ID in colName, which must be a column of the view that the
        ' transaction type selects.
        params.Add(New FilterParameter(colName, DbType.Int32, nId))

        Return GetOutwardsTransDetailsDatasource(params, transType)
    End Function

    Public Function GetOutwardsTransDetailsDatasource(colName As String, nIds As List(Of Integer), nTransHeaderId As Integer, transType As Interfaces.DorleZaConstants.TransTypeIndex) As DataTable

        Dim params As New List(Of IFilterParameter)
        params.Add(New FilterParameter("TransHeaderId", DbType.Int32, nTransHeaderId))
        ' List form: several IDs for colName are carried in a single parameter, alongside the
        ' header filter.
        params.Add(New FilterParameter(colName, DbType.Int32, nIds))

        Return GetOutwardsTransDetailsDatasource(params, transType)
    End Function

    Public Function GetOutwardsTransDetailsDatasource(nTransHeaderId As Integer, transType As Interfaces.DorleZaConstants.TransTypeIndex) As DataTable
        Dim params As New List(Of IFilterParameter)
        params.Add(New FilterParameter("TransHeaderId", DbType.Int32, nTransHeaderId))

        Return GetOutwardsTransDetailsDatasource(params, transType)
    End Function

    Public Function GetPack2ExportDatatable() As DataTable
        ' The export starts after the last exported header ID stored in the app registry. A stored
        ' 500 returns rows for headers 501 and up, ordered by header ID.
        Dim nTransHeaderId As Integer = AppReg(mSysArgs).LastExportedTransId

        Dim sql As String
        sql = <SCRIPT>SELECT     LineType, BinNumber as PalletNumber, SupplierDescription, SupplierModuleDescription, ProductCode, ProductDescription, HandlingUnitDescription, Quantity, HarvestDate, ReceieptedDate, GraderCode, PackrunCode, transheaderid  FROM dbo.vw_Pack2Export Where TransHeaderId > @TransHeaderId Order by TransHeaderId </SCRIPT>.Value
        Dim params As New List(Of IFilterParameter)
        params.Add(New FilterParameter("TransHeaderId", DbType.Int32, nTransHeaderId))

        Try
            ' The SQL already contains its WHERE on @TransHeaderId, so CreateCommand gets empty
            ' WHERE and ORDER BY text and only the parameter.
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, params, sql, "", "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the original message, so callers see
            ' neither the original exception type nor its stack.
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "Packaging Material Inventory"

    Private _transPackagingMaterialInventory As List(Of TransPackagingMaterialInventory)
    Public ReadOnly Property TransPackagingMaterialInventory() As List(Of TransPackagingMaterialInventory)
        Get
            If _transPackagingMaterialInventory Is Nothing Then
                If Me.ID = 0 Then
                    _transPackagingMaterialInventory = New List(Of TransPackagingMaterialInventory)
                Else
                    Dim table As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
                    ' Same lazy caching as the other child lists; the child query also receives
                    ' the current time, Now, as its second argument.
                    _transPackagingMaterialInventory = table.ListAsTransPackagingMaterialInventorysByTransHeaderId(Me.ID, Now)
                End If
            End If
            Return _transPackagingMaterialInventory
        End Get
    End Property
    Public Function CreateTransPackagingMaterialInventory() As TransPackagingMaterialInventory
        Dim result As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
        With result
            .AddNew()


            ' Takes the header's current ID, which is 0 on an unsaved header, and the new child is
            ' appended to the cached list.
            .TransHeaderId = Me.ID
        End With
        Me.TransPackagingMaterialInventory.Add(result)
        Return result
    End Function

#End Region

#Region "Filter Arguments & Field Names"

    ''' <summary>
    ''' Each property registers a condition on a [dbo].[TransHeader] column through SetFilter, and
    ''' the optional index is the comparison operator, "=" by default. .AppUserId(OPERATOR_EQUALS) =
    ''' 4 adds that condition, and reading .AppUserId returns 4, or 0 when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filters TransHeaderId. The getter ignores the operator argument and returns the stored
        ''' value or the default 0.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransHeader.TABLE_NAME, FieldNames.TransHeaderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.TransHeaderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransHeader.TABLE_NAME, FieldNames.Reference, "")
            End Get
            Set(value As String)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.Reference, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransHeader.TABLE_NAME, FieldNames.Description, "")
            End Get
            Set(value As String)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.Description, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransHeader.TABLE_NAME, FieldNames.AppUserId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ComputerName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransHeader.TABLE_NAME, FieldNames.ComputerName, "")
            End Get
            Set(value As String)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.ComputerName, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SoftwareVersion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransHeader.TABLE_NAME, FieldNames.SoftwareVersion, "")
            End Get
            Set(value As String)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.SoftwareVersion, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TransTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransHeader.TABLE_NAME, FieldNames.TransTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.TransTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TransHeader.TABLE_NAME, FieldNames.TransactionDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.TransactionDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-and-to range on TransactionDate through the base SetDateRange, instead of a
        ''' single-operator condition.
        ''' </summary>
        Public Sub TransactionDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TransHeader.TABLE_NAME, FieldNames.TransactionDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TransHeader.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TransHeader.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TransHeader.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary comparison on the stamp. IsTimeStampCurrent pairs it with Id to ask whether the
        ''' loaded version of the row is still the stored one.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TransHeader.TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TransHeader.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                '   Not supported
                Return DateTime.MinValue
            End Get
            Set(value As DateTime)
                '   Not supported
            End Set
        End Property

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and TransHeaderId name the same column. GetPropertysFieldName maps ID through Id,
        ''' while FilterArguments.Id and the key logic use TransHeaderId.
        ''' </summary>
        Public Const Id As String = "TransHeaderId"
        Public Const TransHeaderId As String = "TransHeaderId"
        Public Const Reference As String = "Reference"
        Public Const Description As String = "Description"
        Public Const AppUserId As String = "AppUserId"
        Public Const ComputerName As String = "ComputerName"
        Public Const SoftwareVersion As String = "SoftwareVersion"
        Public Const TransTypeId As String = "TransTypeId"
        Public Const TransactionDate As String = "TransactionDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DeletedDate As String = ""
        ''' <summary>
        ''' Same text as GetOpenRecordSelect, so a column change has to be made there and in the
        ''' list queries too.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TransHeaderId, Reference, Description, AppUserId, ComputerName, SoftwareVersion, TransTypeId, TransactionDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransHeader]"

        Public Shared Function ToArray() As String()
            ' Ten columns in mDataTableInit order. InitDataRow and GetFieldNames pass this list,
            ' so a new column must be added here as well.
            Return New String() {TransHeaderId, Reference, Description, AppUserId, ComputerName, SoftwareVersion, TransTypeId, TransactionDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
