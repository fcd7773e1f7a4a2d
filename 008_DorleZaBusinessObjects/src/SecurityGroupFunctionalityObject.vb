' Maps one row of the SecurityGroupFunctionalityObject table, which links a security group
' functionality, an attribute type and an object id, onto a business object held in a single
' in-memory DataRow that every property reads and writes. Saves, deletes and most list calls go
' one of two ways: when the client type is WindowsClient or WebClient they hand the whole object
' to mSysArgs.DalvaVanProvider, and otherwise they run SQL through mDb inside mDbTransaction.
' OldId and ConcurTimeStamp together pick the row that updates and concurrency checks target, and
' both are refreshed after each save. The nested FilterArguments builds the filters every query
' and delete uses.
<System.Runtime.Serialization.DataContract>
Partial Public Class SecurityGroupFunctionalityObject
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' DISPLAY_FIELDNAME is both the display member and the real foreign-key column name. The
    ''' insert column list, the property, the filters and GetPropertysFieldName all use it, so
    ''' changing it changes the column in every generated statement.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SecurityGroupFunctionalityId"
    Public Const ClassNameToText As String = "Security Group Functionality Object"    '*** KEY VALUE : Change  ***
    Public Const TABLE_NAME As String = "[dbo].[SecurityGroupFunctionalityObject]"   '*** KEY VALUE : Change  ***

    ''' <summary>
    ''' Cache behind the SecurityGroupFunctionality property. The getter reloads it only when the
    ''' cached ID no longer equals the current foreign key, and sets it back to Nothing when a load
    ''' fails.
    ''' </summary>
    Private _securityGroupFunctionality As SecurityGroupFunctionality
    ''' <summary>
    ''' Cache behind the AttributeType property, with the same reload rules as
    ''' _securityGroupFunctionality but keyed on AttributeTypeId.
    ''' </summary>
    Private _attributeType As AttributeType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False, which makes SaveRecord return before any SQL command is
    ''' built.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Base query for the local path of ListAsDataTable. The display column is aliased to the
    ''' caption shown in lists, and the command builder later adds the WHERE text from the filter
    ''' arguments and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SecurityGroupFunctionalityObjectId, SecurityGroupFunctionalityId As [Security Group Functionality] FROM [dbo].[SecurityGroupFunctionalityObject]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SecurityGroupFunctionalityId"

    ''' <summary>
    ''' Gives base-class code this type's nested FilterArguments, whose constructor adds the default
    ''' deleted-date parameter, rather than a bare filter object.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    'This method needs to be strongly typed for each Business Object.
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a property used in a filter expression to its column. Only the seven listed names
        ' are accepted: a member named ID maps to SecurityGroupFunctionalityObjectId, while a
        ' filter on the SecurityGroupFunctionality or AttributeType reference properties, or on
        ' RecordData, throws NotSupportedException naming the property.
        Select Case m.Name
            Case "ID" : Return "SecurityGroupFunctionalityObjectId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "AttributeTypeId" : Return "AttributeTypeId"
            Case "ObjectId" : Return "ObjectId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns False for every instance of this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    '   Similar to UniqueDescription but for internal use with the program
    Public Overrides Function ToString() As String

        ' Returns the same text as UniqueDescription, so a record whose
        ' SecurityGroupFunctionalityId is 42 prints as "42".
        Return UniqueDescription

    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim mstr As New System.Text.StringBuilder

            If mstr.Length > 0 Then
                mstr.Append(", ")
            End If

            ' The description is built from SecurityGroupFunctionalityId alone. Two rows for the
            ' same functionality that differ only in AttributeTypeId or ObjectId therefore produce
            ' the same text.
            mstr.Append(SecurityGroupFunctionalityId.ToString())

            Return mstr.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Returns an empty string for every instance.
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String   '*** KEY VALUE : Change  ***
        Get
            ' The primary key and ValueMember name the same identity column, which SaveRecord
            ' fills from the ReturnId output parameter after an insert.
            Return "SecurityGroupFunctionalityObjectId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SecurityGroupFunctionalityObjectId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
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

    ''' <summary>
    ''' Primary Key. 
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key is reported as 0. That is also the column default, and Clone and
            ' RecordData treat 0 as meaning a new, unsaved record.
            If IsDBNull(mDataRow("SecurityGroupFunctionalityObjectId")) Then
                Return 0
            Else
                Return mDataRow("SecurityGroupFunctionalityObjectId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reads back as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("SecurityGroupFunctionalityObjectId") = DBNull.Value
            Else
                mDataRow("SecurityGroupFunctionalityObjectId") = Value
            End If
        End Set
    End Property

    <ComponentModel.DisplayName("Security Group Functionality")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Security Group Functionality is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLSecurityGroupFunctionalitys")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property SecurityGroupFunctionalityId() As Integer
        Get
            ' The column defaults to -1 from mDataTableInit until a caller sets it, and
            ' ValidateRecord rejects any value not above 0. The implicit conversion to Integer
            ' throws InvalidCastException if the column holds DBNull.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads and returns reference object to SecurityGroupFunctionality linked by SecurityGroupFunctionalityId 
    ''' </summary>    
    ''' <value></value>    
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SecurityGroupFunctionality() As SecurityGroupFunctionality
        Get
            ' On first use the related object is created on the same sysArgs and transaction and
            ' put in add-new state before the ID comparison below.
            If _securityGroupFunctionality Is Nothing Then
                _securityGroupFunctionality = New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
                _securityGroupFunctionality.AddNew()
            End If
            With _securityGroupFunctionality
                ' The related record is reloaded only when the foreign key has changed. Example:
                ' the cache holds ID 5 and SecurityGroupFunctionalityId is still 5, so the cache
                ' is returned with no query. After the key is set to 7, OpenRecord(7) runs on the
                ' cached instance. If the key is -1, the unset default, the cache is reset with
                ' AddNew instead of queried.
                If CInt(.ID) <> SecurityGroupFunctionalityId Then
                    If SecurityGroupFunctionalityId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As Torvovia.Interfaces.IMethodResult
                        methodResult = .OpenRecord(SecurityGroupFunctionalityId)
                        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                            ' The cache is dropped before the exception, so the next read starts
                            ' again from a fresh instance instead of returning the half-loaded
                            ' one. The message still reads .ClassNameAsWords from the With target,
                            ' which keeps its reference after the field is cleared.
                            _securityGroupFunctionality = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _securityGroupFunctionality
        End Get
    End Property

    <ComponentModel.DisplayName("Attribute Type")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "AttributeTypeId")>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Attribute Type is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLAttributeTypes")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property AttributeTypeId() As Integer
        Get
            ' Defaults to -1 from mDataTableInit, and ValidateRecord rejects that value until a
            ' positive id is set.
            Return mDataRow("AttributeTypeId")
        End Get
        Set(Value As Integer)
            mDataRow("AttributeTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads and returns reference object to AttributeType linked by AttributeTypeId 
    ''' </summary>    
    ''' <value></value>    
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AttributeType() As AttributeType
        Get
            ' Follows the same rules as the SecurityGroupFunctionality property. The object is
            ' created once and reset with AddNew when AttributeTypeId is -1. It is reopened when
            ' the cached ID differs, and cleared before ApplicationException is thrown when
            ' OpenRecord does not return Ok.
            If _attributeType Is Nothing Then
                _attributeType = New AttributeType(mSysArgs, mDbTransaction)
                _attributeType.AddNew()
            End If
            With _attributeType
                If CInt(.ID) <> AttributeTypeId Then
                    If AttributeTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As Torvovia.Interfaces.IMethodResult
                        methodResult = .OpenRecord(AttributeTypeId)
                        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                            _attributeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _attributeType
        End Get
    End Property

    <ComponentModel.DisplayName("Object")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ObjectId")>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Object is required")>
    Public Property ObjectId() As Integer
        Get
            ' Unlike the two foreign keys, this column defaults to 0, which ValidateRecord
            ' accepts; only negative values fail validation.
            Return mDataRow("ObjectId")
        End Get
        Set(Value As Integer)
            mDataRow("ObjectId") = Value
        End Set
    End Property

    <ComponentModel.DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads Property DeletedDate() As Date
        Get
            ' Unlike CreatedDateTime, this getter has no DBNull check. AddNew and the column
            ' default both store EmptyDateValue, so a row built through them always holds a date
            ' here.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A Date argument of Nothing arrives as the default Date value and is replaced with
            ' EmptyDateValue before storing. RecordIsDeleted is then True exactly when the stored
            ' value differs from EmptyDateValue, so the flag and the column stay in step.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    <ComponentModel.DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row not filled by AddNew or by a
            ' database load can hold DBNull. In that case the getter returns the default Date
            ' value instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return CDate(Nothing)
            Return mDataRow("CreatedDateTime")
        End Get
    End Property
    <ComponentModel.DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing, which SaveRecordDbCommandCreateAddParameters then sends as
            ' the input timestamp on an update.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            ' Set from the ConcurTimeStamp output parameter after each save. The next update
            ' matches its row only while this value equals the one stored in the table.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets object to add new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()

        '   Mark as new
        mbIsNew = True
        ' OldId 0 means there is no stored row to target; CreateUpdateDbCommand and
        ' IsTimeStampCurrent both key on OldId rather than ID.
        OldId = 0
        ' A new record is never marked deleted, in step with the EmptyDateValue written to
        ' DeletedDate below.
        RecordIsDeleted = False

        ' Create a data row for the new instance
        mDataRow = CreateDataRow()

        ' Set any unique columns
        mDataRow("CreatedDateTime") = Date.Now()

        ' Set deleted date convention
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Sets object to add a copy of a record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()

        '   Ensure new record has unique ID
        '   and mark as new
        mbIsNew = True
        ' Unlike AddNew, the existing row is kept, so the copy carries every field, including
        ' DeletedDate, CreatedDateTime and the old ConcurTimeStamp. Zeroing the key and setting
        ' mbIsNew makes the next SaveRecord run an INSERT, whose output parameters overwrite the
        ' key and the timestamp.
        OldId = 0

        mDataRow("SecurityGroupFunctionalityObjectId") = 0

    End Sub
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' Forwards to the base check with the filter unchanged; the value overload below builds
        ' its filter and ends here.
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks to see if there are any records
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value returns False without any query. Any other value becomes an equality
        ' filter on the primary key.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Initialises a datarow with default values
    ''' </summary>
    ''' <param name="dataRow">Required. Empty instance of a datarow for the current table</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Builds a throwaway instance on the same sysArgs and transaction only to take a fresh row
        ' from its mDataTable. That row and the FieldNames list go to the base overload as the
        ' template used to initialise dataRow.
        InitDataRow(dataRow, New SecurityGroupFunctionalityObject(mSysArgs, mDbTransaction).mDataTable.NewRow, SecurityGroupFunctionalityObject.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Gets the ID for a specific Code. Else -1 if any issue
    ''' </summary>
    ''' <param name="value">Required Integer. ID being searched for </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the base class's generic lookup typed as Integer, so the value returned on
        ' a missing code comes from that method.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' Gets the fields used for security functions. Used for BaseBusinessClass functions
    ''' </summary>
    ''' <returns>List(Of String)</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        ' The same list InitDataRow uses; its order matches the columns of
        ' FieldNames.OpenRecordSelect and mDataTableInit.
        Return SecurityGroupFunctionalityObject.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' The first check rejects 0 before querying. Because CInt turns Nothing into 0, Nothing also
    ''' returns Invalid, while DBNull or a non-numeric string throws InvalidCastException from CInt.
    ''' Any other value is matched on the primary key alone through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        '   Ensure value has been specified
        If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs:=filterArgs)
    End Function

    ''' <summary>
    ''' Loads object from single database row using the unique key 
    ''' </summary>
    ''' <param name="securityGroupFunctionalityId">Required parameter of type Integer</param>
    ''' <param name="attributeTypeId">Required parameter of type Integer</param>
    ''' <param name="objectId">Required parameter of type Integer</param>
    ''' <returns>IMethodResult</returns>
    Public Function OpenRecordBySecurityGroupFunctionalityAttributeAndObjectId(securityGroupFunctionalityId As Integer, attributeTypeId As Integer, objectId As Integer) As Torvovia.Interfaces.IMethodResult
        ' Sets one equality filter per link column, in addition to the default deleted-date
        ' parameter the constructor adds. For arguments 3, 2 and 0, the query looks for
        ' SecurityGroupFunctionalityId 3, AttributeTypeId 2 and ObjectId 0.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SecurityGroupFunctionalityId("=") = securityGroupFunctionalityId
            .AttributeTypeId("=") = attributeTypeId
            .ObjectId("=") = objectId
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        ' This parameterless overload forwards to the base class, which decides how the
        ' broadCastEvents overload below is reached.
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves record to database
    ''' </summary>
    ''' <returns>Success message</returns>
    ''' <remarks></remarks>
    Public Overrides Overloads Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Holds the result of the direct-database path; only the Ok assignment or the exception
        ' handler change it.
        Dim myMethodResult2 As New Torvovia.Core.MethodResult
        Dim zalbeRexAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        '   Set event type
        If mbIsNew = True Then
            ' The action is fixed from mbIsNew before saving because mbIsNew is cleared later in
            ' this method. This lets the audit and the broadcast still report Add after a first
            ' save.
            zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        '   Check if running a Web service
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                '   Perform save on server
                Dim method As New Torvovia.Core.MethodResult
                ' On these client types the provider does the whole save and fills
                ' method.ErrorMessage. No local validation, concurrency check or audit runs, and
                ' the event is broadcast only when the provider reports success and
                ' broadCastEvents is True.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, method.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(zalbeRexAction, Me.ID)
                    End If
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok
                Else
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
                End If

                Return method
        End Select

        '
        'If we get this far then we are using a Network Connection
        'Validation can be performed on Client

        ReOpenRequired = False

        '   Validate object on Client
        Dim myValidationErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' The field rules run first, then ValidateRecordUsingDatabase appends its concurrency
        ' check to the same list. A record failing both kinds of check returns all its errors in
        ' one result, and no SQL command is built.
        myValidationErrors = ValidateRecord()

        '   Perform any database validation check
        ValidateRecordUsingDatabase(myValidationErrors)

        If myValidationErrors.Count > 0 Then
            Return New Torvovia.Core.MethodResult(myValidationErrors)
        End If

        ' An unchanged record returns Ok after validation but before any SQL, so there is no audit
        ' or broadcast and OldId and mbIsNew stay as they were.
        If HasChanges = False Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok)
        End If

        Try
            '   Create command object
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(myDb:=mDb, bIsInsert:=mbIsNew)

            '   Save  record
            Dim recordsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            '   Check Concurrent Time Stamp 
            '   Check number of rows updated
            If recordsAffected = 0 Then
                '   No rows updated, throw error
                ReOpenRequired = True
                ' Zero rows means the UPDATE's WHERE matched nothing: either no row has key OldId,
                ' or its ConcurTimeStamp no longer equals the value sent. ReOpenRequired tells the
                ' caller the in-memory row has to be reloaded before another save can succeed.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Concurrency)
            End If

            '   Store returned values
            If mbIsNew = True Then
                ' Only inserts take the key from ReturnId, which the insert batch fills from
                ' SCOPE_IDENTITY. On an update ReturnId just echoes WhereId, and the key is left
                ' alone.
                mDataRow("SecurityGroupFunctionalityObjectId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' Storing the timestamp returned by the batch's trailing SELECT lets the next
                ' update from this instance pass its WHERE clause. Without it, a second save would
                ' affect zero rows and report Concurrency.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            '   Save record audit information
            SaveRecordAudit(zalbeRexAction)

            '   accept row changes
            mDataRow.AcceptChanges()

            ' The broadcast runs after AcceptChanges but before OldId and mbIsNew are updated, so
            ' listeners fire while both still hold their pre-save values.
            If broadCastEvents = True Then
                Broadcast(zalbeRexAction, Me.ID)
            End If

            '   set new Id to current (Used by VO change events)
            OldId = Me.ID

            '   set to false as record now exists on database
            mbIsNew = False

            ' Reached only when every step above succeeded. Any exception from building or running
            ' the command, reading parameters, the audit or the broadcast becomes a failure result
            ' in the handler instead of propagating.
            myMethodResult2.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok

        Catch ex As Exception
            myMethodResult2 = New Torvovia.Core.MethodResult("Error Saving Security Group Functionality Object", ex)
        End Try

        Return myMethodResult2

    End Function

    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult


        '   Check if running a Web service
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                '   Perform save on server
                Dim method As New Torvovia.Core.MethodResult
                ' The remote path passes both value lists and optionalArgument to the provider as
                ' they are, and returns Fail with the provider's message when it reports failure.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, method.ErrorMessage) = True Then
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok
                Else
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
                End If
                Return method
        End Select

        ' parentId is converted implicitly to Integer, so it has to be numeric. It is the
        ' SecurityGroupFunctionalityId that every delete below filters on.
        Dim parentKey As Integer = parentId
        Dim filterArgs As New FilterArguments
        With filterArgs
            Dim i As Integer

            ' Add new records
            For i = 0 To checkedValues.Length - 1
                Dim recordId As Integer = checkedValues(i)
                .ClearFilterParameters()

                ' Only add the record if it hasn't been added in the past
                If RecordExists(filterArgs) = False Then
                    AddNew()
                    Dim methodResult = SaveRecord(False)
                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                        Return methodResult
                    End If
                End If

            Next

            'delete the records not in the list.
            For i = 0 To unCheckedValues.Length - 1
                Dim recordId As Integer = unCheckedValues(i)
                ' For each unchecked value the filter is rebuilt as the pair of parent id and
                ' ObjectId. For example, parent 3 with value 8 removes only rows with
                ' SecurityGroupFunctionalityId 3 and ObjectId 8, whatever their AttributeTypeId.
                .ClearFilterParameters()
                .SecurityGroupFunctionalityId("=") = parentKey
                .ObjectId("=") = recordId

                ' Only delete the record if it exists
                If RecordExists(filterArgs) = True Then
                    ' EnforceDelete is set before deleting and is not reset in this method. It
                    ' stays True on this instance afterwards, which changes both the early return
                    ' in DeleteRecord and the filter that GetDeleteFilterArguments builds.
                    EnforceDelete = True
                    ' Deletes without broadcasting and with warnings ignored. The first failure
                    ' ends the method and is returned, and deletes already done stay in place.
                    Dim methodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                        Return methodResult
                    End If
                End If

            Next
        End With

        ' Reached only when no individual step failed; empty arrays for both lists also give Ok
        ' without any query.
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok)


    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Creates a DB command object for save operation
    ''' </summary>
    ''' <param name="myDb">Required Database object</param>
    ''' <param name="bIsInsert">Required. True if Insert command, False if Update command</param>
    ''' <returns>DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        '  If new record then insert otherwise update
        If mbIsNew = True Then
            ' The statement is chosen by mbIsNew, while the parameter directions follow bIsInsert.
            ' The one shown caller passes mbIsNew, which keeps the two in step.
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        '   Create parameters for save
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySQL As New System.Text.StringBuilder
        mySQL.Append("INSERT INTO [dbo].[SecurityGroupFunctionalityObject](")
        mySQL.Append(DISPLAY_FIELDNAME)
        mySQL.Append(", AttributeTypeId")
        mySQL.Append(", ObjectId")
        mySQL.Append(", DeletedDate")
        mySQL.Append(") VALUES(")
        mySQL.Append(" @SecurityGroupFunctionalityId")
        mySQL.Append(", @AttributeTypeId")
        mySQL.Append(", @ObjectId")
        mySQL.Append(", @DeletedDate")
        ' The trailing SELECT, in the same batch, reads the new identity into ReturnId and the
        ' timestamp of that same row into ConcurTimeStamp.
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityGroupFunctionalityObject] WHERE SecurityGroupFunctionalityObjectId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySQL.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySQL As New System.Text.StringBuilder
        mySQL.Append("UPDATE [dbo].[SecurityGroupFunctionalityObject] SET ")
        mySQL.Append(SaveRecordUpdateSQLGet())
        ' The WHERE pairs OldId with the timestamp last read, so the UPDATE affects zero rows when
        ' the row has been saved by someone else since. The second statement returns the new
        ' timestamp and echoes the key through the output parameters.
        mySQL.Append(" WHERE SecurityGroupFunctionalityObjectId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityGroupFunctionalityObject] WHERE SecurityGroupFunctionalityObjectId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(mySQL.ToString())
        ' WhereId is OldId, not ID, so the row updated is the one last loaded or saved even if the
        ' key column in memory has since changed.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Parameter names match the placeholders used by the insert statement and by the SET list
        ' from SaveRecordUpdateSQLGet. The same four value parameters are added for both statement
        ' kinds.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, SecurityGroupFunctionalityId)
        myDb.AddInParameter(myDbCommand, "AttributeTypeId", System.Data.DbType.Int32, AttributeTypeId)
        myDb.AddInParameter(myDbCommand, "ObjectId", System.Data.DbType.Int32, ObjectId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        ' The direct cast needs mDb to have produced a SqlCommand; any other command type throws
        ' InvalidCastException here. The timestamp is output-only on insert because the row has
        ' none yet. On update it is input-output, so the held value feeds the WHERE and the new
        ' one comes back.
        Dim parameterTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameterTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterTimeStamp.Direction = ParameterDirection.InputOutput
            parameterTimeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is output for both statement kinds because both batches assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the record data
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' An empty list means every rule passed; SaveRecord treats any entry as a failure.
        Dim validateRecordResults As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' All mandatory fields must be entered
        If Me.SecurityGroupFunctionalityId <= 0 Then validateRecordResults.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Security Group Functionality must be specified."))
        If Me.AttributeTypeId <= 0 Then validateRecordResults.Add(New Torvovia.Core.ValidateRecordResult("AttributeTypeId", "Attribute Type must be specified."))
        ' ObjectId 0 is a stored grant meaning "all objects of this attribute type"
        ' (WebPortalSecurityArgsBuilder applies no filter for a lone 0), so only -1 is unset.
        If Me.ObjectId < 0 Then validateRecordResults.Add(New Torvovia.Core.ValidateRecordResult("ObjectId", "Object must be specified."))
        Return validateRecordResults
    End Function

    ''' <summary>
    ''' Carries out validation checks on Database
    ''' </summary>
    ''' <param name="errors">Required. Collection of errors to add to</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        '   Concurrency Check
        If IsTimeStampCurrent() = False Then
            ' The error is added under the ConcurTimeStamp field name, so it can be tied to the
            ' hidden timestamp input; the base IsTimeStampCurrent(filterArgs) overload decides
            ' whether the timestamp is current.
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        '   Check table has concurrent time stamp field defined
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The stored row is matched by OldId and by the timestamp this instance holds, the
            ' same pair the UPDATE's WHERE uses. A stale timestamp is therefore caught as a
            ' validation error before the UPDATE could report Concurrency.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes a Record directly
    ''' </summary>
    ''' <param name="value">Required. Identifier of record to be deleted</param>
    ''' <param name="broadCastEvents">Required. </param>
    ''' <param name="ignoreWarnings">Required</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        '   Ensure Id passed
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & ClassNameAsWords & " & record where SecurityGroupFunctionalityObjectId has not been specified.")

        '   Check if running a Web service
        Select Case mSysArgs.ClientType
            ' The zero check above catches only a boxed Integer 0, because Object.Equals compares
            ' types as well. A Long 0 or the string "0" goes on to this branch or the local path,
            ' and Nothing throws NullReferenceException. On these client types the provider
            ' performs the delete and receives EnforceDelete.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                '   Perform save on server
                Dim method As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, method.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok
                Else
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
                End If
                Return method
        End Select

        Try
            Dim methodResult As Torvovia.Interfaces.IMethodResult
            '   check record has been opened
            methodResult = OpenRecord(value)

            ' After a successful open, a record whose DeletedDate is earlier than the server date
            ' returns Ok without being deleted, unless EnforceDelete is set. The inner And does
            ' not short-circuit, so GetServerDate is queried whenever the open succeeds, even when
            ' EnforceDelete is True.
            If methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False) Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok)
            End If

            ' A failed open, such as no row for this key, is returned unchanged before any delete
            ' check runs.
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                Return methodResult
            End If

            ' Passes True for ignoreWarnings whatever this method received, so only errors from
            ' DeleteRecordOK can stop the delete at this step.
            methodResult = DeleteRecordOK(value, True)
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                Return methodResult
            End If

            ' CInt(value) makes a non-numeric key throw here, and the handler below reports it as
            ' a delete error. DeleteChildren in this class always returns Ok.
            methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
                Return methodResult
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value

                ' The row is removed only after the open, the delete check and the child step all
                ' returned Ok; the command comes from the base CreateDeleteDbCommand with a
                ' primary-key filter.
                Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            '   Mark this object as deleted
            RecordIsDeleted = True

            '   Save audit history
            DeleteRecordAudit()

            ' RecordIsDeleted and the audit are set before the broadcast, so listeners see this
            ' instance already marked deleted.
            If broadCastEvents = True Then
                Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok)

        Catch e As Exception

            '   Check for Database Constraint error
            If TypeOf e Is System.Data.SqlClient.SqlException AndAlso CType(e, System.Data.SqlClient.SqlException).Number = 547 Then
                ' Error 547, the database constraint case named in the comment above, is turned
                ' into a foreign-key message built by CoreApplication instead of the raw text.
                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
            End If

            Return New Torvovia.Core.MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & e.Message, e)
        End Try

    End Function
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' The result starts as Invalid, so the early returns below report Invalid. The local path
        ' reaches Ok either through a fresh result when warnings are ignored or by setting this
        ' same object to Ok at the end.
        Dim method As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Invalid)

        '   Check if running a Web service
        Select Case mSysArgs.ClientType
            ' The provider fills ErrorMessage and WarningMessage. Its failure is reported as
            ' Invalid here, not as Fail as in the other remote branches.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                '   Call Web Service
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, method.ErrorMessage, method.WarningMessage, ignoreWarnings) = True Then
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok
                Else
                    method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Invalid
                End If
                Return method
        End Select

        '   Perform checks to see if record can be deleted

        Dim sMethodNameToText As String = ClassNameAsWords

        '   Return if there are errors
        If Len(method.ErrorMessage) > 0 Then
            Return method
        End If

        '   Warnings are not checked when they are to be ignored
        If ignoreWarnings = True Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok)
        End If

        '   Return if there are warnings
        If Len(method.WarningMessage) > 0 Then
            Return method
        End If

        method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok
        Return method

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Hands the base overload a new instance built from mSysArgs alone, without
        ' mDbTransaction, to carry out the deletes.
        Return DeleteRecordsByIds(New SecurityGroupFunctionalityObject(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New FilterArguments
        ' A fresh FilterArguments holds only the default deleted-date parameter from its
        ' constructor, so that parameter sets the scope of "all". The deletes run without
        ' broadcast and with warnings checked.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Deletes the child records of the passed record
    ''' </summary>
    ''' <param name="value">Required, Identifier of the parent record</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            ' This class has no child deletes, so DeleteRecord's child step always returns Ok.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Security Group Functionality Object", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' When EnforceDelete is set, ClearFilterParameters runs on the new filter before the
        ' caller adds its key. Otherwise the filter keeps the default deleted-date parameter the
        ' constructor added.
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    Public Function DeleteRecordsBySecurityGroupFunctionalityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Removes rows for one functionality id within the scope GetDeleteFilterArguments set up;
        ' broadcast and warning flags are passed straight through.
        filterArgs.SecurityGroupFunctionalityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs:=filterArgs, broadCastEvents:=bBroadCastEvents, ignoreWarnings:=bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByAttributeTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Same as the functionality variant, with the single key filter on AttributeTypeId.
        filterArgs.AttributeTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs:=filterArgs, broadCastEvents:=bBroadCastEvents, ignoreWarnings:=bIgnoreWarnings)
    End Function

    '**************************************************************************
    ' Function: ReActivateRecord
    ' Purpose: Reset Deleted Date field to Empty date
    ' Methods Called: OpenRecord
    '           SaveRecord
    '           ReActivateChildRecords
    '**************************************************************************
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        ' Works on a separate instance on the same transaction, so this object's own row is not
        ' touched by the reactivation.
        Dim myBusinessObject As New SecurityGroupFunctionalityObject(mSysArgs, mDbTransaction)

        '   open record
        Dim methodResult As Torvovia.Interfaces.IMethodResult

        ' A failure to open or to save is thrown as ApplicationException carrying the result's
        ' message, not returned.
        methodResult = myBusinessObject.OpenRecord(value)

        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
            '   Alert the user that the record cannot be opened
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        '   Set deleteddate to use in activate all child records
        Dim previousDeletedDate As Date = myBusinessObject.DeletedDate.AddMinutes(-1)

        '   'Un'-Delete 
        myBusinessObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        ' Setting DeletedDate to EmptyDateValue through the property also clears RecordIsDeleted
        ' before the save. The date captured one minute before the old DeletedDate goes to
        ' ReActivateChildRecords; a row deleted at 10:05 passes 10:04.
        methodResult = myBusinessObject.SaveRecord()

        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Ok Then
            '   Alert the user that the record cannot be saved
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        '   Reactivate any additional child records with the same delete data
        ReActivateChildRecords(value, previousDeletedDate)
    End Sub
    ''' <summary>
    ''' This class reactivates no child records, so the call from ReActivateRecord does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    '
    '   Code generated fetch and list methods
    '
    Public Function SecurityGroupFunctionalityObjects() As IQueryable(Of SecurityGroupFunctionalityObject)
        ' Passes a new FilterArguments, so the default deleted-date parameter applies;
        ' ListAsSecurityGroupFunctionalityObjects() passes Nothing instead.
        Return SecurityGroupFunctionalityObjects(New FilterArguments())
    End Function
    Private Function SecurityGroupFunctionalityObjects(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of SecurityGroupFunctionalityObject)
        Dim myDataTable As System.Data.DataTable
        Dim myList As New List(Of SecurityGroupFunctionalityObject)
        Dim mySQL As String = "SELECT  SecurityGroupFunctionalityObjectId, SecurityGroupFunctionalityId, AttributeTypeId, ObjectId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SecurityGroupFunctionalityObject]"
        Dim mySQLOrderBy As String = String.Empty
        Dim myBusinessObject As SecurityGroupFunctionalityObject
        ' The SELECT, with an empty ORDER BY, goes to CreateCommand together with the filter. Each
        ' returned row then becomes its own instance on the same transaction, loaded through
        ' OpenRecordByDataRow.
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, mySQLOrderBy)
            myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each myDataRow As System.Data.DataRow In myDataTable.Rows
            myBusinessObject = New SecurityGroupFunctionalityObject(mSysArgs, mDbTransaction)
            myBusinessObject.OpenRecordByDataRow(myDataRow)
            myList.Add(myBusinessObject)
        Next
        ' The list is copied to an array and wrapped with AsQueryable, so later LINQ operators run
        ' in memory over the rows already fetched, not as SQL.
        Return myList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        '   Check if using Client or Server
        Select Case mSysArgs.ClientType
            ' Remote clients get the table from the provider, and the local query below is
            ' skipped.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                '   Call Web Service
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        Dim mySQL As String
        Dim mySQLJoins As String
        Dim mySQLOrderBy As String
        Dim mySQLWhere As String


        ' Only an empty OptionalStringArgument is accepted. VB string comparison treats Nothing as
        ' equal to "", so Nothing passes too; any other value throws SystemException.
        If filterArgs.OptionalStringArgument = "" Then

            mySQL = LIST_SQL
            mySQLOrderBy = LIST_SQL_ORDER_BY
            mySQLJoins = ""

        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        ' The WHERE text built from the filter arguments is combined by CreateCommand with
        ' LIST_SQL, its ORDER BY and the empty join text.
        mySQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, mySQLWhere, mySQLOrderBy, mySQLJoins)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim mySQL As String
        Dim mySQLOrderBy As String
        Dim mySQLJoins As String
        Dim mySQLWhere As String

        ' Unlike ListAsDataTable, this method has no ClientType branch and always builds the query
        ' locally.
        If filterArgs.OptionalStringArgument = "" Then

            mySQLJoins = ""
            mySQLOrderBy = ""

            ' The LEFT OUTER JOIN keeps every link row even when no SecurityGroupFunctionality row
            ' matches. The display column comes from the joined table, so it is NULL for such
            ' rows.
            mySQL = "SELECT  [dbo].[SecurityGroupFunctionalityObject].SecurityGroupFunctionalityObjectId As [ID], [dbo].[SecurityGroupFunctionality].SecurityGroupFunctionalityId AS [Security Group Functionality] FROM [dbo].[SecurityGroupFunctionalityObject] " & " LEFT OUTER JOIN [dbo].[SecurityGroupFunctionality] ON [dbo].[SecurityGroupFunctionalityObject].SecurityGroupFunctionalityId = [dbo].[SecurityGroupFunctionality].SecurityGroupFunctionalityId"

            mySQLOrderBy = " ORDER BY dbo.SecurityGroupFunctionality.SecurityGroupFunctionalityId ASC"

        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End If

        mySQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Hands the SQL pieces and the filter to the base overload, which runs them.
        Return FetchListForComboControl(filterArgs, mySQL, mySQLWhere, mySQLOrderBy, mySQLJoins)
    End Function

    '$$$ If required then add filterargs for join to other table.
    '   Use this function to test if posted row from ListForDataGridView is unique.(This is useful for posting new rows)
    '   You will need to update the Private Overridable Function GetMappedFieldNames() in Table Definition File.
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean

        ' Starts as an empty array. GetMappedFieldNames supplies the fields that have to be told
        ' apart between the base and joined tables before the posted row is tested for uniqueness.
        Dim mappedFieldNames(-1) As String
        '   Call function to set fields that need to be mapped to differentiate between base and joined tables
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced by a new FilterArguments, so the default deleted-date
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim mySQL As String
        Dim mySQLJoins As String
        Dim mySQLWhere As String


        If filterArgs.OptionalStringArgument = "" Then

            ' The INNER JOIN drops any link row whose AttributeTypeId has no AttributeType row.
            ' Such rows are missing from this list even though ListAsDataTable still returns them.
            mySQL = "SELECT [dbo].[SecurityGroupFunctionalityObject].SecurityGroupFunctionalityObjectId AS [ID], [dbo].[SecurityGroupFunctionalityObject].SecurityGroupFunctionalityId AS [Security Group Functionality], [dbo].[AttributeType].AttributeTypeId, [dbo].[AttributeType].AttributeType AS [Attribute Type], [dbo].[SecurityGroupFunctionalityObject].ObjectId AS [Object], [dbo].[SecurityGroupFunctionalityObject].DeletedDate AS [Deleted Date], [dbo].[SecurityGroupFunctionalityObject].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SecurityGroupFunctionalityObject] " & " INNER JOIN dbo.[AttributeType] ON [dbo].[SecurityGroupFunctionalityObject].[AttributeTypeId] = dbo.[AttributeType].[AttributeTypeId]"

            mySQLJoins = ""

        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        mySQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql comes from the caller and is empty from the one-argument overload, which
        ' leaves the row order to the database.
        Return FetchList(filterArgs, mySQL, mySQLWhere, orderBySql, mySQLJoins)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet


        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select


        ' No fetch names are defined, so on the local path every call throws SystemException
        ' naming the fetch and the type.
        Select Case fetchName
            Case Else
                '   The fetch name is not listed
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select


    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                '   Get data from database
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' No operation names are defined locally, so errmsg is filled and False returned for any
        ' name.
        Select Case methodName
            Case Else
                '   The fetch name is not listed
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overloads Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient
                '   Get data from database
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' As in the string overload, every fetch name fails locally with errMsg set.
        Select Case fetchName
            Case Else
                '   The fetch name is not listed
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Function ListAsSecurityGroupFunctionalityObjects() As List(Of SecurityGroupFunctionalityObject)
        ' Passes Nothing rather than a new FilterArguments, so unlike
        ' SecurityGroupFunctionalityObjects() this class adds no default deleted-date parameter
        ' here.
        Return ListAsSecurityGroupFunctionalityObjects(Nothing)
    End Function

    Private Function ListAsSecurityGroupFunctionalityObjects(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of SecurityGroupFunctionalityObject)
        Dim myDataTable As System.Data.DataTable
        Dim myList As New List(Of SecurityGroupFunctionalityObject)
        Dim mySQL As String = "SELECT  SecurityGroupFunctionalityObjectId, SecurityGroupFunctionalityId, AttributeTypeId, ObjectId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SecurityGroupFunctionalityObject]"
        Dim mySQLOrderBy As String = String.Empty
        Dim myBusinessObject As SecurityGroupFunctionalityObject
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, mySQLOrderBy)
            myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each myDataRow As System.Data.DataRow In myDataTable.Rows
            myBusinessObject = New SecurityGroupFunctionalityObject(mSysArgs, mDbTransaction)
            myBusinessObject.OpenRecordByDataRow(myDataRow)
            myList.Add(myBusinessObject)
        Next
        ' Returns the List itself rather than a queryable copy, so callers can add to it or remove
        ' from it.
        Return myList
    End Function

    Public Function SecurityGroupFunctionalityObjectsBySecurityGroupFunctionalityId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of SecurityGroupFunctionalityObject)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Each By method combines an equality filter on its key with DeletedDate >= the given
            ' date, on top of the constructor's default deleted-date parameter. The four variants
            ' differ only in what they return: queryable objects, a DataTable, a List or a combo
            ' table.
            .DeletedDate(">=") = deletedDate
            .SecurityGroupFunctionalityId("=") = value
        End With
        Return SecurityGroupFunctionalityObjects(filterArgs)
    End Function

    Public Function ListAsDataTableBySecurityGroupFunctionalityId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SecurityGroupFunctionalityId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSecurityGroupFunctionalityObjectsBySecurityGroupFunctionalityId(ByVal value As Integer, deletedDate As Date) As List(Of SecurityGroupFunctionalityObject)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SecurityGroupFunctionalityId("=") = value
        End With
        Return ListAsSecurityGroupFunctionalityObjects(filterArgs)
    End Function

    Public Function FetchListForComboControlBySecurityGroupFunctionalityId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SecurityGroupFunctionalityId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SecurityGroupFunctionalityObjectsByAttributeTypeId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of SecurityGroupFunctionalityObject)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AttributeTypeId("=") = value
        End With
        Return SecurityGroupFunctionalityObjects(filterArgs)
    End Function

    Public Function ListAsDataTableByAttributeTypeId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AttributeTypeId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSecurityGroupFunctionalityObjectsByAttributeTypeId(ByVal value As Integer, deletedDate As Date) As List(Of SecurityGroupFunctionalityObject)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AttributeTypeId("=") = value
        End With
        Return ListAsSecurityGroupFunctionalityObjects(filterArgs)
    End Function

    Public Function FetchListForComboControlByAttributeTypeId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AttributeTypeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SecurityGroupFunctionalityObjectsByDeletedDate(ByVal value As Date) As IQueryable(Of SecurityGroupFunctionalityObject)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Filters on DeletedDate alone, keeping rows whose DeletedDate is on or after the
            ' given value.
            .DeletedDate(">=") = value
        End With
        Return SecurityGroupFunctionalityObjects(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSecurityGroupFunctionalityObjectsByDeletedDate(ByVal value As Date) As List(Of SecurityGroupFunctionalityObject)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsSecurityGroupFunctionalityObjects(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountBySecurityGroupFunctionalityId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SecurityGroupFunctionalityId("=") = value
        End With
        ' The count uses the same two filters as the matching functionality list methods, so the
        ' count and the list agree for equal arguments.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByAttributeTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .AttributeTypeId("=") = value
        End With
        ' The count uses the same filters as the AttributeTypeId list methods.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Sub New()
        ' The four constructors differ only in which of sysArgs and transaction they pass to the
        ' base constructor.
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Initialises object members
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks>Called by all constructors</remarks>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        ' ClassNameAsWords feeds error texts such as the delete messages and the open-failure
        ' messages of the reference properties. UsesDeletedDate tells the base class that this
        ' table keeps the DeletedDate convention.
        MyBase.NewCommon(sysArgs, transaction)
        '   Set Class Name as words 
        ClassNameAsWords = ClassNameToText

        '   Set deleted date convention
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Uses the same column list as FieldNames.ToArray and mDataTableInit, so a loaded row fits
        ' the in-memory table.
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Extracts data into a dictionary array compatible with MVC Models
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the current row, all seven columns, into the dictionary form used by MVC
            ' models.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

            '   Add blank record if object has no record
            If mDataRow Is Nothing Then
                ' When there is no row yet, NewData prepares one before the incoming values are
                ' copied in.
                NewData()
            End If

            '   Transfer data to datarow object
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            '   Set mbIsNew and OldId
            OldId = Me.ID
            ' A key of 0 marks the record as new. Incoming data with
            ' SecurityGroupFunctionalityObjectId 12 sets OldId to 12 and mbIsNew to False. The
            ' next save then runs an UPDATE for key 12, which needs the posted ConcurTimeStamp to
            ' match the stored one.
            mbIsNew = (CInt(mDataRow("SecurityGroupFunctionalityObjectId")) = 0)

            'Set IsDeleted
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Initiates datatable for SecurityGroupFunctionalityObject table
    ''' </summary>    
    ''' <remarks>Called by init because table has no parent table</remarks>    
    Protected Overrides Sub mDataTableInit()
        '   Initialise mDataTable
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim col As System.Data.DataColumn

            ' Column order and types here match FieldNames.OpenRecordSelect and
            ' FieldNames.ToArray, because rows loaded by that SELECT and the templates made by
            ' InitDataRow both use this table.
            col = New System.Data.DataColumn("SecurityGroupFunctionalityObjectId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 marks an unset foreign key: ValidateRecord rejects it, and the reference
            ' properties treat it as the signal to reset their cached object with AddNew.
            col.DefaultValue = -1 '   No default value 
            .Columns.Add(col)

            col = New System.Data.DataColumn("AttributeTypeId", GetType(System.Int32))
            col.DefaultValue = -1 '   No default value 
            .Columns.Add(col)

            col = New System.Data.DataColumn("ObjectId", GetType(System.Int32))
            ' ObjectId starts at 0, a value ValidateRecord accepts, so unlike the two foreign keys
            ' it passes validation without being set.
            col.DefaultValue = 0 '   No default value 
            .Columns.Add(col)

            col = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' This column has no default, so a row not made by AddNew holds DBNull here until
            ' loaded; the CreatedDateTime getter handles that case.
            .Columns.Add(col)

            col = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

#Region " Filter Arguments "
    ''' <summary>
    ''' Each property stores a filter on one column of TABLE_NAME with the operator given in
    ''' brackets, "=" when omitted, so .DeletedDate("&gt;=") = d adds DeletedDate &gt;= d. The
    ''' getters read back a stored value, falling back to 0, Date.MinValue or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Filters "

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.SecurityGroupFunctionalityObjectId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.SecurityGroupFunctionalityObjectId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property SecurityGroupFunctionalityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property AttributeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.AttributeTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.AttributeTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ObjectId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.ObjectId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.ObjectId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate in one call instead of two separate operator
        ''' filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

#End Region
        ''' <summary>
        ''' Hides records with a deleted date set
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            ' Every FilterArguments built in this class starts with this deleted-date parameter,
            ' including those for OpenRecord, RecordExists, the list methods and the delete
            ' helpers.
            MyBase.AddDefaultDeletedDateParameter(SecurityGroupFunctionalityObject.TABLE_NAME, SecurityGroupFunctionalityObject.FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region " FieldNames "
    Public Class FieldNames

        ''' <summary>
        ''' Id and SecurityGroupFunctionalityObjectId hold the same column name, so filters can use
        ''' either.
        ''' </summary>
        Public Const Id As String = "SecurityGroupFunctionalityObjectId"
        Public Const SecurityGroupFunctionalityObjectId As String = "SecurityGroupFunctionalityObjectId"
        Public Const SecurityGroupFunctionalityId As String = "SecurityGroupFunctionalityId"
        Public Const AttributeTypeId As String = "AttributeTypeId"
        Public Const ObjectId As String = "ObjectId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  SecurityGroupFunctionalityObjectId, SecurityGroupFunctionalityId, AttributeTypeId, ObjectId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SecurityGroupFunctionalityObject]"

        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect and mDataTableInit. GetFieldNames returns this
            ' list and InitDataRow passes it to the base class.
            Return New String() {"SecurityGroupFunctionalityObjectId", "SecurityGroupFunctionalityId", AttributeTypeId, ObjectId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

End Class
