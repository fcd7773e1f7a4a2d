' Stores and manages one row of the FacilityUserMapping table, which links a facility id to an app
' user id, and keeps the record's state in a single DataRow named mDataRow. Reads, saves, deletes
' and lists either go to the DalvaVanProvider, when the client type is Client or AppServer, or
' else run as SQL against the database. A save first validates the row, then checks the
' concurrency stamp, then runs an insert or update command whose output parameters write the new
' id and stamp back into the row. Deletes and the checked-list sync work through the nested
' FilterArguments class, whose constructor always adds a default DeletedDate parameter. The
' Facility and AppUser properties load their related records lazily and reload them when the id in
' the row changes.
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization


''' <summary>
''' A business object for one mapping row. Every public property reads or writes the shared
''' mDataRow, and OldId holds the key that the next UPDATE targets, so the row, OldId and mbIsNew
''' have to be kept in step by AddNew, Clone, RecordData and SaveRecord.
''' </summary>
<DataContract()>
Public Class FacilityUserMapping
    Inherits BaseBusinessClass

#Region "Class Level Constants"
    ''' <summary>
    ''' Holds the FacilityId column name. It is also used as the DataRow column, the SQL column and
    ''' the filter field name, so a change here affects every one of those uses.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FacilityId"
    Public Const ClassNameToText As String = "Facility User Mapping"
    Public Const TABLE_NAME As String = "[dbo].[FacilityUserMapping]"
#End Region

#Region "Sub Class Member variables"
    Private _facility As Facility
    Private _appUser As AppUser
#End Region

#Region "Class Members"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the validation errors by ValidateRecordUsingDatabase when the stored
    ''' ConcurTimeStamp no longer matches the one held by this instance.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "Class Constants"
    ''' <summary>
    ''' FacilityId is aliased as [Facility], so callers of ListAsDataTable see a column named
    ''' Facility rather than FacilityId.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FacilityUserMappingId, FacilityId As [Facility] FROM [dbo].[FacilityUserMapping]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FacilityId"
#End Region

#Region "Class Methods"

    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its database column for use in filter expressions. For example, "ID"
    ''' becomes "FacilityUserMappingId" and "AppUserId" stays "AppUserId". Any other name, such as
    ''' "Facility", throws NotSupportedException rather than returning an empty value.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "FacilityUserMappingId"
            Case "FacilityId"
                Return "FacilityId"
            Case "AppUserId"
                Return "AppUserId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    'prevents mods adding tabs into the UI.
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns the same text as UniqueDescription, which is the FacilityId written as a string,
        ' for example "7".
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim description As New System.Text.StringBuilder
            If description.Length > 0 Then description.Append(", ")
            description.Append(FacilityId.ToString())
            Return description.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Returns an empty string, so this class supplies no member for find operations.
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FacilityUserMappingId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FacilityUserMappingId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key is read back as 0. OpenRecord, Clone and the RecordData setter all treat 0 as
    ''' "no record yet".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("FacilityUserMappingId")) Then
                Return 0
            Else
                Return mDataRow("FacilityUserMappingId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, and the getter then reports them as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("FacilityUserMappingId") = DBNull.Value
            Else
                mDataRow("FacilityUserMappingId") = Value
            End If
        End Set
    End Property


    <System.ComponentModel.DisplayName("Facility")>
    <RadPropertyKey("[dbo].[FacilityUserMapping]", "FacilityId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys")>
    <RadListFilter(True, 0)>
    Public Property FacilityId() As Integer
        Get
            ' The column name comes from DISPLAY_FIELDNAME and not from a literal, so it follows
            ' any change to that constant.
            Return mDataRow(BusinessObjects.FacilityUserMapping.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(BusinessObjects.FacilityUserMapping.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    Public ReadOnly Property Facility() As Facility
        Get
            ' The first time this is read, an empty Facility is created on the same system
            ' arguments and transaction. Its AddNew gives it a blank row before any id comparison
            ' is made.
            If Me._facility Is Nothing Then
                Me._facility = New Facility(Me.mSysArgs, Me.mDbTransaction)
                Me._facility.AddNew()
            End If
            With Me._facility
                ' The cached object is only reloaded when its ID differs from the row's
                ' FacilityId. For example, if the cache holds 3 and FacilityId is 7, record 7 is
                ' opened. A FacilityId of -1, the column default, resets the cache to a blank
                ' Facility instead.
                If CInt(.ID) <> Me.FacilityId Then
                    If Me.FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.FacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before the exception is thrown, so the next
                            ' read starts again from a fresh object instead of a half-loaded one.
                            Me._facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._facility
        End Get
    End Property

    <System.ComponentModel.DisplayName("App User")>
    <RadPropertyKey("[dbo].[FacilityUserMapping]", "AppUserId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="App User is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLAppUsers")>
    <RadListFilter(True, 0)>
    Public Property AppUserId() As Integer
        Get
            Return mDataRow.Item("AppUserId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("AppUserId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works in the same way as Facility, but for AppUserId: the AppUser is created lazily,
    ''' reloaded when its ID differs from AppUserId, reset to blank at -1, and dropped and thrown on
    ''' a failed open.
    ''' </summary>
    Public ReadOnly Property AppUser() As AppUser
        Get
            If Me._appUser Is Nothing Then
                Me._appUser = New AppUser(Me.mSysArgs, Me.mDbTransaction)
                Me._appUser.AddNew()
            End If
            With Me._appUser
                If CInt(.ID) <> Me.AppUserId Then
                    If Me.AppUserId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Me._appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._appUser
        End Get
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[FacilityUserMapping]", "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A Date of Nothing is DateTime's default value. It is replaced by
            ' Constants.EmptyDateValue, the marker this class uses for a record that is not
            ' deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted is derived from the value being stored. Any date other than
            ' EmptyDateValue marks the record as deleted, and assigning EmptyDateValue marks it as
            ' active again, as ReActivateRecord does.
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[FacilityUserMapping]", "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns Date.MinValue in place of DBNull. The column has no default in
            ' mDataTableInit, so DBNull can occur on rows that did not come through AddNew.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[FacilityUserMapping]", "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is returned as Nothing. On an insert, SaveRecordDbCommandCreateAddParameters
            ' does not send this value because the stamp parameter is output-only.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow.Item("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property



    ''' <summary>
    ''' Starts a new record. It marks the instance as new, sets OldId to 0 so no previous key is
    ''' carried over, and replaces mDataRow with a fresh row from CreateDataRow. Any record
    ''' previously held by this instance is dropped.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow()
        ' The creation time is set locally here. The INSERT built in CreateInsertDbCommand does
        ' not include CreatedDateTime among its columns.
        mDataRow.Item("CreatedDateTime") = Date.Now()
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the current row into a copy to be inserted. The key is set to 0 and mbIsNew to True,
    ''' while FacilityId, AppUserId and DeletedDate are kept, so the next SaveRecord inserts a new
    ''' row with its own identity.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow.Item("FacilityUserMappingId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id is reported as missing without a query. Any other value becomes an equality
        ' filter on FacilityUserMappingId, alongside the default DeletedDate parameter that the
        ' FilterArguments constructor adds.
        If IsDBNull(value) Then Return False
        Dim filter As New FilterArguments
        With filter
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.RecordExists(filter)
    End Function

 Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
' The template row comes from a fresh instance's table, so it carries the column defaults from
' mDataTableInit: 0 for the key, -1 for both foreign ids, and EmptyDateValue for DeletedDate.
Dim rowTemplate As System.Data.DataRow = (New FacilityUserMapping(Me.mSysArgs, Me.mDbTransaction)).mDataTable.NewRow
Me.InitDataRow(dataRow, rowTemplate, FieldNames.ToArray)
 End Sub

Public Function GetIdByCode(ByVal value As String) As Integer
Return MyBase.GetIdByCode(Of Integer)(value)
End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both Nothing and 0 are rejected here as Invalid. A value
        ' that CInt cannot convert, such as DBNull, throws instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        End If
        Dim filter As New FilterArguments
        With filter
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.OpenRecordByFilterArguments(filter)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' To handle concurrency this method will call IsTimeStampOK and return MethodResultStatus.Changed if the ConcurTimeStamp has changed.
    ''' If the record has been deleted then OpenRecord will return a result of MethodResultStatus.Failed and it's message and this is returned.
    ''' Next Validation is tested by calling ValidateRecord and if this returns a ValidationResult List with errors then the 
    ''' result returned is MethodResultStatus.Invalid and the list of validation errors is also returned.
    ''' This is followed by a call to ValidateRecordUsingDatabase which deals with validation that needs database interaction.
    ''' Then If all updates succeed then the method result returned will be MethodResultStatus.sucessful and the record will be
    ''' returned as part of the MethodResult Data.
    ''' Any unexpected exceptions are trapped and the result returned will result the status MethodResultStatus.unsuccessful 
    ''' and the error message reurned.
    ''' </summary>
    ''' <returns>A MethodResult</returns>
    ''' <remarks>Note that within the method the record will be AutoTrimmed.</remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' Only the local database branch uses result. The remote branch builds and returns its own
        ' resultObject.
        Dim result As New MethodResult
        Dim evt As IObjectEvents.zalbeRexAction
        ' The Add or Edit action is chosen before any work is done, so broadcasts and the audit
        ' describe the state the row was in before this save.
        If mbIsNew = True Then
            evt = IObjectEvents.zalbeRexAction.Add
        Else
            evt = IObjectEvents.zalbeRexAction.Edit
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer
                Dim resultObject As New MethodResult
                ' For Client and AppServer callers the provider performs the save. Local
                ' validation, the concurrency check and auditing are skipped here, and a False
                ' from the provider becomes UnsuccessfulExternal with the provider's error
                ' message.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultObject.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(evt, Me.ID)
                    resultObject.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    resultObject.Result = IMethodResult.MethodResultStatus.UnsuccessfulExternal
                End If
                Return resultObject
            Case Else
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult)
                ' Field validation runs first, and the database timestamp check then adds to the
                ' same list. Both kinds of error are returned together, and nothing is written
                ' while any error remains.
                errors = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' A row with no pending changes returns Successful without sending any command, so
                ' no audit or broadcast happens for it.
                If Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                Try
                    Dim myDbCommand As System.Data.Common.DbCommand
                    myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE found no row with this OldId and stamp,
                    ' typically because another user changed it first. ReOpenRequired is set so
                    ' the caller knows to reload before trying again.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsFound)
                    End If
                    If mbIsNew Then
                        ' On insert, the new identity comes back through the ReturnId output
                        ' parameter, which CreateInsertDbCommand fills from SCOPE_IDENTITY.
                        mDataRow.Item("FacilityUserMappingId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The new stamp written by the database is copied back into the row.
                        ' Without it, the next update would send the old stamp, match no row and
                        ' return NoRecordsFound.
                        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    Me.SaveRecordAudit(evt)
                    mDataRow.AcceptChanges()
                    If broadCastEvents = True Then Broadcast(evt, Me.ID)
                    ' OldId must be updated after the key is known. CreateUpdateDbCommand sends
                    ' OldId as @WhereId, so a newly inserted record would otherwise be updated
                    ' with key 0.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    result = New MethodResult(("Error Saving " & ClassNameToText), ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Makes the mappings for one facility match a checklist. parentId is the facility id,
    ''' checkedValues are app user ids that must have a mapping, and unCheckedValues are app user
    ''' ids whose mapping must be removed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer
                Dim result As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnsuccessfulExternal
                End If
                Return result
            Case Else
                Dim iOut, iIn As Integer
                Dim filter As FilterArguments
                ' parentId arrives as Object and is converted implicitly to Integer. Each entry in
                ' the two arrays is converted the same way.
                iOut = parentId


                filter = New FilterArguments
                With filter
                    ' handle  saving of checked values: add where necessary
                    For i As Integer = 0 To checkedValues.Length - 1
                        iIn = checkedValues(i)
                        .ClearFilterParameters()
                        .FacilityId("=") = iOut
                        .AppUserId("=") = iIn
                        ' The record is added through this instance itself. AddNew replaces
                        ' mDataRow, so whatever record the instance held beforehand is lost.
                        If Not RecordExists(filter) Then
                            AddNew()
                            FacilityId = iOut
                            AppUserId = iIn
                            Dim saveresult As IMethodResult = SaveRecord(False)
                            ' The method stops at the first failed save and returns that result.
                            ' Mappings already added or deleted earlier in the call are left in
                            ' place.
                            If saveresult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveresult
                            End If
                        End If
                    Next

                    ' then do any destroys necessary
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        iIn = unCheckedValues(i)
                        .ClearFilterParameters()
                        .FacilityId("=") = iOut
                        .AppUserId("=") = iIn
                        If Me.RecordExists(filter) Then
                            ' EnforceDelete is set before the delete and is left set on this
                            ' instance after the loop ends.
                            EnforceDelete = True
                            Dim delResult As IMethodResult = DeleteRecordsByFilterArguments(filter, False, True)
                            If delResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return delResult
                            End If
                        End If
                    Next

                End With

                ' Reaching this line means every needed add and delete reported success. Empty
                ' arrays also end here.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type is chosen from mbIsNew, while the output direction of the stamp parameter
    ''' is chosen from bIsInsert. SaveRecord passes mbIsNew as bIsInsert, so the two agree on that
    ''' path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
     Dim myDbCommand As System.Data.Common.DbCommand
     If mbIsNew Then
         myDbCommand = Me.CreateInsertDbCommand(myDb)
     Else
         myDbCommand = Me.CreateUpdateDbCommand(myDb)
     End If
SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
     Return myDbCommand
    End Function


    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder = New StringBuilder()
        sql.Append("INSERT INTO [dbo].[FacilityUserMapping](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", AppUserId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @FacilityId")
        sql.Append(", @AppUserId")
        sql.Append(", @DeletedDate")
        ' The second statement reads back the new identity and the stamp that the database
        ' assigned, using SCOPE_IDENTITY to find the row just inserted in this scope.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityUserMapping] WHERE FacilityUserMappingId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function


    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder = New StringBuilder()
        sql.Append("UPDATE [dbo].[FacilityUserMapping] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' Matching on both the key and the current stamp means the UPDATE changes nothing if
        ' another writer has changed the row since it was read. SaveRecord then sees zero rows
        ' affected.
        sql.Append(" WHERE FacilityUserMappingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, the statement selects the row's current stamp into the output
        ' parameter and echoes @WhereId into @ReturnId, so SaveRecord can read both parameters
        ' whether it inserted or updated.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityUserMapping] WHERE FacilityUserMappingId=@WhereId")
        Dim updateCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId comes from OldId and not from ID. The key that is updated is therefore the one
        ' last opened or saved.
        myDb.AddInParameter(updateCmd, "WhereId", DbType.Int32, OldId)
        Return updateCmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        Dim param As SqlClient.SqlParameter
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "AppUserId", DbType.Int32, AppUserId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The SqlClient cast assumes the Database returns a SqlCommand. On insert the stamp is
        ' output-only, and on update the same parameter carries the old stamp in and the new stamp
        ' out.
        param = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is added for both insert and update, because both SQL texts assign it and
        ' SaveRecord reads it after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult)
        errors = New List(Of IValidateRecordResult)

        ' Only a value of exactly 0 is rejected. The -1 default that mDataTableInit gives the
        ' column does not trip this check.
        If Me.FacilityId = 0 Then
            errors.Add(New ValidateRecordResult(FacilityUserMapping.DISPLAY_FIELDNAME, "Facility must be specified."))
        End If

        If Me.AppUserId = 0 Then
            errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
        End If

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' To be overridden if required
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", FacilityUserMapping.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks for a row with key OldId and the stamp this instance holds, and the base overload
    ''' decides whether that counts as current. SaveRecord reaches this through
    ''' ValidateRecordUsingDatabase before it writes anything.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True ' Not all tables need this
        Dim filter As New FilterArguments
        With filter
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filter)
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals is compared against a boxed Integer 0, so only an Integer zero is rejected here.
        ' The value must not be Nothing, because Equals is called on it.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where FacilityUserMappingId has not been specified.")
        End If
        Dim stepResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer
                Dim resultObject As New MethodResult
                ' Remote callers go to the provider, with EnforceDelete passed along. A broadcast
                ' happens only after the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, resultObject.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    resultObject.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    resultObject.Result = IMethodResult.MethodResultStatus.UnsuccessfulExternal
                End If
                Return resultObject
            Case Else
                Try
                    ' The record is opened into this instance first, so DeletedDate and the rest
                    ' of the row reflect the stored record for the checks that follow.
                    stepResult = Me.OpenRecord(value)

                    'Check if the previously deleted record being deleted after days specified in server control panel 
                    If stepResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        ' When the opened record already has a DeletedDate earlier than the server
                        ' date and EnforceDelete is not set, the method returns Successful without
                        ' running any delete command.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If stepResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return stepResult
                    ' The delete runs in a fixed order: the DeleteRecordOK check, then the
                    ' children, then the delete command. Any non-Successful step returns at once,
                    ' before anything is deleted.
                    stepResult = Me.DeleteRecordOK(value, True)
                    If stepResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return stepResult
                    stepResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If stepResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return stepResult
                    Dim filter As New FilterArguments
                    With filter
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The command is built from an id filter that also holds the default
                        ' DeletedDate parameter, and the Using block disposes the command
                        ' afterwards.
                        Using cmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filter)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value) ' I changed this from Me.ID. as I want the one done when Open errors out to be broadcast - wiill test whether I get an infinite loop.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' A SqlException with this Number is reported through the application's
                    ' foreign key message instead of the raw database text.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Invalid, and only the branches below can change it to Successful.
        Dim okResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, okResult.ErrorMessage, okResult.WarningMessage, ignoreWarnings) = True Then
                    okResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    okResult.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return okResult
            Case Else
                Dim displayString As String = Me.ClassNameAsWords

                ' No code in this branch writes ErrorMessage or WarningMessage, so the result
                ' depends on what a new MethodResult holds and on ignoreWarnings.
                If Len(okResult.ErrorMessage) > 0 Then Return okResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(okResult.WarningMessage) > 0 Then Return okResult
                okResult.Result = IMethodResult.MethodResultStatus.Successful
                Return okResult

        End Select

    End Function

    ''' <summary>
    ''' Deletes one or more records with the specified Ids
    ''' </summary>
    ''' <param name="ids">List of Ids to be deleted</param>
    ''' <param name="broadCastEvents">Indicates if the an event should be broadcast to registered handlers.</param>
    ''' <param name="ignoreWarnings">Indicates if records should be deleted even if there are possible warnings</param>
    ''' <returns>A MethodResult indicating if the delete was successful</returns>
    ''' <remarks>Each record identified in the array of Ids is deleted using the standard DeleteRecord method. </remarks>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A separate FacilityUserMapping is created with the system arguments but without this
        ' instance's transaction, and it is passed to the base overload.
        Return Me.DeleteRecordsByIds(New FacilityUserMapping(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filter As New FilterArguments
        ' The filter holds only the parameters that the FilterArguments constructor adds, which
        ' include the default DeletedDate one.
        Return DeleteRecordsByFilterArguments(filter, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' This class has no child records, so the method always returns Successful.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Facility User Mapping", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' When EnforceDelete is set, the filter's parameters are cleared. At this point those are
        ' only the ones the constructor added, including the default DeletedDate parameter.
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every mapping for one facility. EnforceDelete decides, through
    ''' GetDeleteFilterArguments, whether the default DeletedDate parameter stays in the filter.
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilter As FilterArguments
        deleteFilter = GetDeleteFilterArguments()
        deleteFilter.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(deleteFilter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByAppUserId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim deleteFilter As FilterArguments
        deleteFilter = GetDeleteFilterArguments()
        deleteFilter.AppUserId("=") = value
        Return DeleteRecordsByFilterArguments(deleteFilter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        Dim myOldRecord As FacilityUserMapping
        Dim myResult As IMethodResult
        ' A separate instance is used for the reactivation, so this instance's mDataRow, OldId and
        ' mbIsNew are left as they were.
        myOldRecord = New FacilityUserMapping(mSysArgs, mDbTransaction)
        myResult = myOldRecord.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then _
            Throw New ApplicationException(myResult.ErrorMessage)
        ' The original deletion time is taken one minute earlier before it is passed on. For
        ' example, a record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim oldDeletedDate As Date = myOldRecord.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue through the property also clears RecordIsDeleted, and the
        ' SaveRecord that follows writes the change.
        myOldRecord.DeletedDate = Constants.EmptyDateValue
        myResult = myOldRecord.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then _
            Throw New ApplicationException(myResult.ErrorMessage)
        ReActivateChildRecords(value, oldDeletedDate)

    End Sub

    ''' <summary>
    ''' Has an empty body, so reactivating a mapping does not touch any other records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
    End Sub

    Public Function FacilityUserMappings() As System.Linq.IQueryable(Of FacilityUserMapping)
        ' The filter is created with the constructor's default DeletedDate parameter.
        Return FacilityUserMappings(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one query, then builds a separate FacilityUserMapping for each row returned, sharing
    ''' this instance's system arguments and transaction.
    ''' </summary>
    Private Function FacilityUserMappings(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of FacilityUserMapping)
        Dim lst As New List(Of FacilityUserMapping)
        Dim dat As DataTable
        Dim obj As FacilityUserMapping
        Dim Sql As String = "SELECT  FacilityUserMappingId, FacilityId, AppUserId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityUserMapping]"
        Dim groupBySQL As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, groupBySQL)
            'Get and fill the record data table
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Now get and add the records
        For Each row As DataRow In dat.Rows
            obj = New FacilityUserMapping(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next
        ' The list is turned into an in-memory queryable. Any LINQ applied to it runs over these
        ' objects and does not go back to the database.
        Return lst.ToArray().AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim Sql As String
        Dim orderBy As String
        Dim where As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                ' Only the empty list key is handled, and any other OptionalStringArgument throws.
                ' where stays empty, and the filter conditions arrive through strWhere.
                Dim listKey As String = filterArgs.OptionalStringArgument
                Select Case listKey
                    Case ""

                        Sql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        where = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Never want a search but list methods share where clause logic 
                Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, strWhere, orderBy, where)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a DataTable of two DataColumns; Id and Description
    ''' </summary>
    ''' <returns>A DataTable of records</returns>
    ''' <remarks>
    ''' This list is used to populate combo controls on pages in mods.
    ''' Note that if the sort order is changed in the Sql string without 
    ''' changing the SortOrder property in the BusinessClassDetail table 
    ''' the business the drill down will only work correctly on the record
    ''' that has been opened. 
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim Sql As String
        Dim from As String
        Dim where As String = ""
        Dim listKey As String = filterArgs.OptionalStringArgument
        Select Case listKey
            Case ""
                where = ""

                from = ""
                ' The LEFT OUTER JOIN keeps mappings whose facility has no matching row, and those
                ' show a null Facility description.
                Sql = "SELECT  [dbo].[FacilityUserMapping].FacilityUserMappingId As [ID], [dbo].[Facility].FacilityDescription AS [Facility] FROM [dbo].[FacilityUserMapping]  LEFT OUTER JOIN [dbo].[Facility] ON [dbo].[FacilityUserMapping].FacilityId = [dbo].[Facility].FacilityId"
                ' The variable named from holds the ORDER BY text, and it is passed in the from
                ' position of the base overload.
                from = " ORDER BY dbo.Facility.FacilityDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Never want a search but list methods share where clause logic 
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, Sql, strWhere, from, where)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fields() As String = {}
        ' fields starts as an empty array, and GetMappedFieldNames supplies the columns used to
        ' test whether the row is unique in the table.
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim groupBySQL As String = String.Empty
        Return Me.FetchList(filterArgs, groupBySQL)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim fields As String
        Dim from As String
        Dim where As String
        ' A Nothing filter is replaced with a new FilterArguments, which adds the default
        ' DeletedDate parameter and supplies an empty OptionalStringArgument.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim name As String = filterArgs.OptionalStringArgument
        Select Case name
            Case ""
                ' Both joins are INNER JOINs, so a mapping appears only if its Facility row and
                ' its Core.AppUser row both exist. The ID, Facility and App User aliases become
                ' the column captions.
                fields = "SELECT [dbo].[FacilityUserMapping].FacilityUserMappingId AS [ID], " &
                             "[dbo].[Facility].FacilityId, " &
                             "[dbo].[Facility].FacilityDescription AS [Facility], " &
                             "[Core].[AppUser].AppUserId, " &
                             "[Core].[AppUser].AppUserName AS [App User], " &
                             "[dbo].[FacilityUserMapping].DeletedDate AS [Deleted Date], " &
                             "[dbo].[FacilityUserMapping].ConcurTimeStamp AS [Concur Time Stamp] " &
                             "FROM [dbo].[FacilityUserMapping]  " &
                             "INNER JOIN dbo.[Facility]" &
                             " ON [dbo].[FacilityUserMapping].[FacilityId] = dbo.[Facility].[FacilityId]" &
                             " INNER JOIN Core.[AppUser]" &
                             " ON [dbo].[FacilityUserMapping].[AppUserId] = Core.[AppUser].[AppUserId]"
                from = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, fields, where, orderBySql, from)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    ' Outside Client and AppServer, no fetch name is handled, so every call on
                    ' this branch throws.
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    Public Function DoBackgroundTask(argsString As String, ByRef errMsg As String) As Boolean
        ' Returns True without using argsString or errMsg.
        Return True
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Outside Client and AppServer, every method name is refused, with an error
                ' message and False.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.AppServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Works the same way as the string overload: only remote client types can succeed,
                ' and local calls return False with a message.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function


    Public Function ListAsFacilityUserMappings() As List(Of FacilityUserMapping)
        ' Passes Nothing as the filter and not a new FilterArguments, so the default DeletedDate
        ' parameter added by that constructor is not part of this query.
        Return ListAsFacilityUserMappings(Nothing)
    End Function

    Private Function ListAsFacilityUserMappings(filterArgs As IFilterArguments) As List(Of FacilityUserMapping)
        Dim lst As New List(Of FacilityUserMapping)
        Dim dat As DataTable
        Dim obj As FacilityUserMapping
        Dim Sql As String = "SELECT  FacilityUserMappingId, FacilityId, AppUserId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityUserMapping]"
        Dim groupBySQL As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, groupBySQL)
            'Get and fill the record data table
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Now get and add the records
        For Each row As DataRow In dat.Rows
            obj = New FacilityUserMapping(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next
        ' Returns a list in place of the queryable that FacilityUserMappings returns. The two
        ' methods build their objects in the same way.
        Return lst

    End Function

    ''' <summary>
    ''' Filters on FacilityId equal to value and DeletedDate at or after deletedDate. The other
    ''' ByFacilityId, ByAppUserId and ByDeletedDate helpers below build the same kind of filter and
    ''' differ only in the form of result they return.
    ''' </summary>
    Public Function FacilityUserMappingsByFacilityId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of FacilityUserMapping)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return FacilityUserMappings(filter)
    End Function

    Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return Me.ListAsDataTable(filter)
    End Function

    Public Function ListAsFacilityUserMappingsByFacilityId(value As Integer, deletedDate As Date) As List(Of FacilityUserMapping)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return ListAsFacilityUserMappings(filter)
    End Function

    Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return Me.FetchListForComboControl(filter)
    End Function
    Public Function FacilityUserMappingsByAppUserId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of FacilityUserMapping)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AppUserId("=") = value
        Return FacilityUserMappings(filter)
    End Function

    Public Function ListAsDataTableByAppUserId(value As Integer, deletedDate As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AppUserId("=") = value
        Return Me.ListAsDataTable(filter)
    End Function

    Public Function ListAsFacilityUserMappingsByAppUserId(value As Integer, deletedDate As Date) As List(Of FacilityUserMapping)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AppUserId("=") = value
        Return ListAsFacilityUserMappings(filter)
    End Function

    Public Function FetchListForComboControlByAppUserId(value As Integer, deletedDate As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AppUserId("=") = value
        Return Me.FetchListForComboControl(filter)
    End Function
    Public Function FacilityUserMappingsByDeletedDate(value As Date) As System.Linq.IQueryable(Of FacilityUserMapping)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return FacilityUserMappings(filter)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filter)
    End Function

    Public Function ListAsFacilityUserMappingsByDeletedDate(value As Date) As List(Of FacilityUserMapping)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return ListAsFacilityUserMappings(filter)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filter)
    End Function


    ''' <summary>
    ''' Counts rows with this FacilityId whose DeletedDate is at or after deletedDate. RecordCount
    ''' itself belongs to the base class.
    ''' </summary>
    Public Function RecordCountByFacilityId(value As Integer, deletedDate As Date) As Integer
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return Me.RecordCount(filter)
    End Function

    Public Function RecordCountByAppUserId(value As Integer, deletedDate As Date) As Integer
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.AppUserId("=") = value
        Return Me.RecordCount(filter)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return Me.RecordCount(filter)
    End Function


#End Region

#Region "Construction/Destruction/Initialisation"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords supplies the text used in messages such as the failed-open error in the
        ' Facility and AppUser properties and the delete messages. UsesDeletedDate marks this
        ' class as using the DeletedDate column.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    '********************************************************************************************************************
    '* This method returns the main select to be used as part of the OpenRecord process
    '********************************************************************************************************************
    Public Overrides Function GetOpenRecordSelect() As String
        ' The column list matches FieldNames.OpenRecordSelect and the order of columns built in
        ' mDataTableInit.
        Return "SELECT  FacilityUserMappingId, FacilityId, AppUserId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityUserMapping]"
    End Function

    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            ' If no row exists yet, NewData is called first, so the dictionary always has a row to
            ' be copied into.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' The flags are rebuilt from the copied data. For example, a dictionary with
            ' FacilityUserMappingId 12 and an empty DeletedDate gives OldId 12, mbIsNew False and
            ' RecordIsDeleted False.
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow.Item("FacilityUserMappingId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    '*****************************************************************************************************************
    ' * This routine initialises a DataTable to hold the record structure.
    ' * The column order is important as it is used to display fields in generated inquiry screens
    ' * To get the order as the base record: 
    ' *  - make any changes to the table
    ' *  - save the table
    ' *  - run a query
    ' *  - copy the results out of the code gen output, paste into an excell spreadsheet
    ' *  - copy and paste from the spreadsheet into the code. 
    ' *
    '*****************************************************************************************************************
    Protected Overrides Sub mDataTableInit()
        Dim colB As DataColumn
        mDataTable = New DataTable
        With mDataTable
            colB = New DataColumn("FacilityUserMappingId", GetType(Integer))
            ' A key of 0 is what Clone, OpenRecord and the RecordData setter treat as a record
            ' that has not been saved.
            colB.DefaultValue = 0
            .Columns.Add(colB)
            colB = New DataColumn(FacilityUserMapping.DISPLAY_FIELDNAME, GetType(Integer))
            ' A value of -1 is the "not set" marker that the Facility and AppUser properties check
            ' for before they try to open a related record.
            colB.DefaultValue = -1
            .Columns.Add(colB)
            colB = New DataColumn("AppUserId", GetType(Integer))
            colB.DefaultValue = -1
            .Columns.Add(colB)
            colB = New DataColumn("DeletedDate", GetType(Date))
            colB.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(colB)
            ' This column has no default, so it stays DBNull until AddNew or loaded data fills it.
            ' The CreatedDateTime getter then returns Date.MinValue.
            colB = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(colB)
            colB = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            colB.DefaultValue = Nothing
            .Columns.Add(colB)
        End With
    End Sub
#End Region

#Region "Custom Code"

    ''' <summary>
    ''' Returns the users for a facility's selection grid. Each row gives a user's id and name, a
    ''' FacilityId, and a Selected bit that is 1 when the joined facility exists and 0 otherwise.
    ''' </summary>
    Public Function LoadUsersForGrid(facilityId As Integer) As DataTable
        Dim rowTable As DataTable
        Dim filterArgs As New FilterArguments
        Dim where As String
        Dim sqlUsers As String

        filterArgs.FacilityId("=") = facilityId

        ' The RIGHT OUTER JOINs keep every Core.AppUser row, including users with no mapping,
        ' whose facility columns become 0 through ISNULL.
        sqlUsers = "SELECT ISNULL(Facility.FacilityId, 0) AS FacilityId, CAST(ISNULL(Facility.FacilityId, 0) AS BIT) AS Selected, Core.AppUser.AppUserId, Core.AppUser.AppUserName " +
                    "FROM Facility RIGHT OUTER JOIN FacilityUserMapping ON Facility.FacilityId = FacilityUserMapping.FacilityId RIGHT OUTER JOIN Core.AppUser " +
                    "ON FacilityUserMapping.AppUserId = Core.AppUser.AppUserId"
        Dim orderBySql As String = " ORDER BY AppUserName"

        Dim reportTo As String = ""

        where = String.Empty
        ' The facility id is written straight into the WHERE text. Rows mapped to this facility
        ' are kept, and so are rows with no facility, so for facility 5 a mapped user shows
        ' FacilityId 5 and Selected 1, while an unmapped user shows 0 and 0.
        where = String.Format(" WHERE (Facility.FacilityId = {0} OR ISNULL(Facility.FacilityId, 0) = 0) AND AppUser.AppUserId > 0", facilityId)

        ' The filterArgs built above is not passed to the command. Nothing is passed instead, and
        ' the WHERE text carries the filter.
        Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, Nothing, sqlUsers, where, orderBySql, reportTo)
            rowTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

            Dim resultTable As DataTable
            If facilityId = 0 Then
                ' For facility id 0, DataTable.Clone returns a table with the same columns and no
                ' rows, so the caller gets an empty grid with the right structure.
                resultTable = rowTable.Clone
            Else
                resultTable = rowTable
            End If

            Return resultTable
        End Using
    End Function
#End Region

#Region "Expanded Classes for filtering, sorting and fieldnames"

    ''' <summary>
    ''' A typed filter for this table. Each property stores one condition on a column through
    ''' SetFilter, with an operator that defaults to "=". Its getter returns the stored value, or 0,
    ''' Date.MinValue or Nothing when no value is stored.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' This constructor is present to ensure that the DeletedDate parameter is always set
            AddDefaultDeletedDateParameter(FacilityUserMapping.TABLE_NAME, "DeletedDate")
        End Sub

        Public Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FacilityUserMapping.TABLE_NAME, "FacilityUserMappingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(FacilityUserMapping.TABLE_NAME, "FacilityUserMappingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [FacilityId](Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FacilityUserMapping.TABLE_NAME, FacilityUserMapping.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(FacilityUserMapping.TABLE_NAME, FacilityUserMapping.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [AppUserId](Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FacilityUserMapping.TABLE_NAME, "AppUserId", 0)
            End Get
            Set(value As Integer)
                SetFilter(FacilityUserMapping.TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(FacilityUserMapping.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(FacilityUserMapping.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a from-to range on DeletedDate through SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FacilityUserMapping.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(FacilityUserMapping.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(FacilityUserMapping.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FacilityUserMapping.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(FacilityUserMapping.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(FacilityUserMapping.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column name constants for this table. Id and FacilityUserMappingId both name the key column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "FacilityUserMappingId"

        Public Const FacilityUserMappingId As String = "FacilityUserMappingId"
        Public Const FacilityId As String = "FacilityId"
        Public Const AppUserId As String = "AppUserId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  FacilityUserMappingId, FacilityId, AppUserId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityUserMapping]"

        ''' <summary>
        ''' The order matches the columns in mDataTableInit and the select lists, and InitDataRow
        ''' and GetFieldNames both rely on this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FacilityUserMapping.FieldNames.FacilityUserMappingId,
                                 FacilityUserMapping.FieldNames.FacilityId,
                                 FacilityUserMapping.FieldNames.AppUserId,
                                 FacilityUserMapping.FieldNames.DeletedDate,
                                 FacilityUserMapping.FieldNames.CreatedDateTime,
                                 FacilityUserMapping.FieldNames.ConcurTimeStamp
                                }
        End Function

    End Class

#End Region


End Class
