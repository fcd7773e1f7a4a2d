' Maps one row of the LabelledEnum table to and from mDataRow and runs its create, read, update,
' soft-delete and list operations. A row is created by AddNew, OpenRecord or the RecordData
' setter, and the properties read and write it. SaveRecord validates the row, checks code
' uniqueness and the concurrency timestamp, builds an INSERT or UPDATE with its parameters, and
' writes the returned id and timestamp back into the row. DeleteRecord opens the record into this
' same instance and then runs its checks, child deletion, the DELETE, the audit and the broadcast
' in that order. mbIsNew, OldId and the timestamp are shared between these calls: OldId is the id
' that UPDATE and the timestamp check target, so it must be kept in step with the saved row.
Imports System.Data.Common
Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports Z.BulkOperations
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports DorleZa.RegistryWrappers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
<DataContract()>
Partial Public Class LabelledEnum : Inherits BaseBusinessClass

''' <summary>
''' Data object for one row of [dbo].[LabelledEnum], held in mDataRow. Properties read and write
''' that row, and field names must match the columns built in mDataTableInit. NetClient and
''' SmartClient hand most work to mSysArgs.DalvaVanProvider; every other client type runs SQL
''' directly through mDb and mDbTransaction.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "LabelledEnumCode"
''' <summary>
''' Assigned to ClassNameAsWords in NewCommon, which supplies the class name used in the delete
''' error messages.
''' </summary>
Public Const ClassNameToText As String = "Labelled Enum"
Public Const TABLE_NAME As String = "[dbo].[LabelledEnum]"
    Public SkipDbUniquesness As Boolean
    
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent returns False. SaveRecord then
    ''' returns it as a validation result instead of attempting the UPDATE.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The code column is aliased to a spaced display heading. ListAsDataTable adds the where
    ''' clause built from the filter and LIST_SQL_ORDER_BY to this text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LabelledEnumId, LabelledEnumCode As [Labelled Enum Code] FROM [dbo].[LabelledEnum]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabelledEnumCode"
''' <summary>
''' Base-class callers get this class's nested FilterArguments, whose constructor adds the default
''' DeletedDate parameter.
''' </summary>
Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New LabelledEnum.FilterArguments()
End Function
''' <summary>
''' Gets the Database fieldname that corresponds to the specified public property name.
''' </summary>
Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    ' Turns a property used in a filter expression into its column name, with ID mapping to
    ' LabelledEnumId. Any other member, such as UniqueDescription or RecordData, throws
    ' NotSupportedException, so adding a filterable property requires a new Case here.
    Select Case m.Name
        Case "ID"
            Return "LabelledEnumId"
        Case "LabelledEnumCode"
            Return "LabelledEnumCode"
        Case "LabelledEnumDescription"
            Return "LabelledEnumDescription"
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


Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
        Return False
    End Get
End Property
''' <summary>
''' Shows the record by its code text, so a row with code "RED" prints as "RED".
''' </summary>
Public Overrides Function ToString() As String
    Return UniqueDescription
End Function
Public Overrides ReadOnly Property UniqueDescription As String
    Get
        ' The builder is still empty at the length check, so no separator is added and the result
        ' is just LabelledEnumCode.
        Dim txt As New StringBuilder
        If txt.Length > 0 Then
            txt.Append(", ")
        End If
        txt.Append(LabelledEnumCode)
        Return txt.ToString
    End Get
End Property

Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "LabelledEnumId"
        End Get
End Property
Public Overrides ReadOnly Property ValueMember As String
    Get
        Return "LabelledEnumId"
    End Get
End Property
Public Overrides ReadOnly Property DisplayMember As String
    Get
        Return DISPLAY_FIELDNAME
    End Get
End Property
Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
End Property
Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
        Return MyBase.ObjectHasBeenUpdated
    End Get
End Property
''' <summary>
''' A DBNull id reads as 0. OpenRecord's zero check and the mbIsNew test in the RecordData setter
''' both treat 0 as meaning no saved record. Setting Nothing stores DBNull.Value rather than 0.
''' </summary>
Public Overrides Property ID As Object
    Get
        If IsDBNull(mDataRow("LabelledEnumId")) Then
            Return 0
        Else
            Return mDataRow("LabelledEnumId")
        End If
    End Get
    Set(ByVal Value As Object)
        If Value Is Nothing OrElse IsDBNull(Value) Then
            mDataRow("LabelledEnumId") = System.DBNull.Value
        Else
            mDataRow("LabelledEnumId") = Value
        End If
    End Set
End Property
''' <summary>
''' The setter trims, so " RED " is stored as "RED". VB's Trim turns Nothing into "", which
''' ValidateRecord then reports as missing. The StringLength attribute is not enforced by the setter
''' or by ValidateRecord.
''' </summary>
<RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
<Required(ErrorMessage:="Code is required")> _
<DisplayName("Code")> _
<StringLength(10)> _
Public Property LabelledEnumCode As String
    Get
        Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As String)
        mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
End Property
''' <summary>
''' Trimmed the same way as the code, so a description of only spaces becomes "" and fails
''' ValidateRecord.
''' </summary>
<RadPropertyKey(TABLE_NAME, "LabelledEnumDescription")> _
<Required(ErrorMessage:="Description is required")> _
<DisplayName("Description")> _
<StringLength(50)> _
Public Property LabelledEnumDescription As String
    Get
        Return mDataRow("LabelledEnumDescription")
    End Get
    Set(ByVal value As String)
        mDataRow("LabelledEnumDescription") = Trim(value)
    End Set
End Property
''' <summary>
''' RecordIsDeleted is recalculated on every set. Setting Nothing (Date.MinValue) stores
''' Constants.EmptyDateValue and clears RecordIsDeleted. Any other date sets RecordIsDeleted to
''' True.
''' </summary>
<RadPropertyKey(TABLE_NAME, "DeletedDate")> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
<DisplayName("Deleted Date")> _
Public Property DeletedDate As Date
    Get
        Return mDataRow("DeletedDate")
    End Get
    Set(ByVal value As Date)
        If value = Date.MinValue Then
            value = Constants.EmptyDateValue
        End If
        RecordIsDeleted = (value <> Constants.EmptyDateValue)
        mDataRow("DeletedDate") = value
    End Set
End Property
''' <summary>
''' AddNew fills this with the local DateTime.Now. It is not among the INSERT or UPDATE columns, so
''' saving never writes it from this object. Reads of a DBNull value return Nothing.
''' </summary>
<RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
<DisplayName("Created Date Time")> _
Public ReadOnly Property CreatedDateTime As Date
    Get
        If IsDBNull(mDataRow("CreatedDateTime")) Then
            Return Nothing
        Else
            Return mDataRow("CreatedDateTime")
        End If
    End Get
End Property
''' <summary>
''' Row-version value that the UPDATE matches in its WHERE clause. SaveRecord replaces it with the
''' value returned by the database after each successful write.
''' </summary>
<UIHint("HiddenInput")> _
<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
<DisplayName("Concur Time Stamp")> _
Public Overrides Property ConcurTimeStamp As Byte()
    Get
        If IsDBNull(mDataRow("ConcurTimeStamp")) Then
            Return Nothing
        Else
            Return mDataRow("ConcurTimeStamp")
        End If
    End Get
    Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
''' <summary>
''' Replaces mDataRow with a fresh row carrying the column defaults from mDataTableInit. It resets
''' OldId and the flags so the next SaveRecord inserts, and sets the two dates that the defaults
''' alone do not cover.
''' </summary>
Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = System.DateTime.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
End Sub
''' <summary>
''' Keeps every field of the loaded row but zeroes the id and marks the object new, so the next save
''' inserts a copy. The copied timestamp is not sent, because on insert the timestamp parameter is
''' output only.
''' </summary>
Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("LabelledEnumId") = 0
End Sub
Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
End Function
''' <summary>
''' DBNull returns False without querying. Any other value is matched as an Id "=" filter through
''' the FilterArguments overload.
''' </summary>
Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
        Return False
    Else
        Dim filterArgs As New LabelledEnum.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End If
End Function
''' <summary>
''' Takes a blank row from a new instance's table, so its schema is the one from mDataTableInit. The
''' base overload then fills dataRow using the FieldNames column list.
''' </summary>
Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim newRow As DataRow
        newRow = New LabelledEnum(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, newRow, FieldNames.ToArray())
End Sub
Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
End Function
Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
End Function
''' <summary>
''' CInt(Nothing) is 0, so Nothing is rejected here like 0 without a query. A non-numeric string
''' makes CInt throw instead of returning a result.
''' </summary>
Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New LabelledEnum.FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .Id("=") = value
    End With
    Return OpenRecordByFilterArguments(filterArgs)
End Function
Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function
''' <summary>
''' Exact match on the stored code. Stored codes are trimmed, so a caller passing " RED" finds
''' nothing.
''' </summary>
Public Function OpenRecordByLabelledEnumCode(ByVal labelledEnumCode As String) As IMethodResult
    Dim filterArgs As New LabelledEnum.FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .LabelledEnumCode("=") = labelledEnumCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
End Function
Public Function RecordExistsForLabelledEnumCode(ByVal labelledEnumCode As String) As Boolean
    Dim filterArgs As New LabelledEnum.FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .LabelledEnumCode("=") = labelledEnumCode
    End With
    Return RecordExists(filterArgs)
End Function
Public Overrides Function SaveRecord() As IMethodResult
    Return Me.SaveRecord(True)
End Function
''' <summary>
''' The audit and broadcast action is fixed before saving, from mbIsNew: saving for a new row,
''' editing otherwise.
''' </summary>
Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim Result As IMethodResult = New MethodResult
    Dim action As IObjectEvents.zalbeRexAction
    If mbIsNew Then
        action = IObjectEvents.zalbeRexAction.saving
    Else
        action = IObjectEvents.zalbeRexAction.editing
    End If
        Dim validateResults As List(Of IValidateRecordResult)
            ' Remote client types save through DalvaVanProvider and skip the local validation,
            ' HasChanges check and audit below. Events are broadcast only when the provider
            ' reports success.
            Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
                Dim saveRecordDataResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveRecordDataResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    saveRecordDataResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    saveRecordDataResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return saveRecordDataResult
            Case Else
                ' Cleared on each local save. It becomes True only when the UPDATE matches no row,
                ' which tells the caller to reload before retrying.
                ReOpenRequired = False
                ' Field checks run first and database checks are appended to the same list, so all
                ' problems are returned together. This happens before the HasChanges test, so an
                ' unchanged record can still report a duplicate code.
                validateResults = ValidateRecord()
                ValidateRecordUsingDatabase(validateResults)
                If validateResults.Count > 0 Then
                    Return New MethodResult(validateResults)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                Else
            Try
                Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' Zero rows affected means no row had both the id OldId and the loaded timestamp,
                ' because it was deleted or saved elsewhere since it was read. The row keeps its
                ' edits and mbIsNew is left unchanged.
                If ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                End If
                If mbIsNew Then
                    ' ReturnId is filled by the SCOPE_IDENTITY select that runs in the same batch
                    ' as the INSERT.
                    mDataRow("LabelledEnumId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                End If
                If "ConcurTimeStamp".Length > 0 Then
                    ' Storing the new timestamp lets the next UPDATE from this instance match the
                    ' row again.
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                End If
                SaveRecordAudit(action)
                ' Runs after SaveRecordAudit, so the audit call sees the row before its original
                ' values are reset to the current ones.
                mDataRow.AcceptChanges()
                If broadCastEvents Then
                    Broadcast(action, ID)
                End If
                ' From here on, UPDATE targets this id through WhereId and IsTimeStampCurrent
                ' filters by it, including right after an insert.
                OldId = ID
                mbIsNew = False
                Result.Result = IMethodResult.MethodResultStatus.Complete
            Catch ex As Exception
                ' On an exception, mbIsNew and OldId are left unchanged, so retrying a failed
                ' insert inserts again rather than updating.
                Result = New MethodResult("Error Saving Labelled Enum", ex)
            End Try
            Return Result
                End If
        End Select
End Function


''' <summary>
''' Locally, checked values may add and save new rows without broadcasting, and unchecked ids are
''' deleted through a filter. The first result that is not Complete is returned immediately. Rows
''' already saved or deleted by earlier iterations are not undone here.
''' </summary>
Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
            Dim saveCheckedListDataResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveCheckedListDataResult.ErrorMessage) Then
                saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.Complete
            Else
                saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.Failed
            End If
            Return saveCheckedListDataResult
        Case Else

           
            Dim myParentId As Integer
            Dim filterArgs As LabelledEnum.FilterArguments
            Dim checkedValue As Integer
            Dim unCheckedValue As Integer

            myParentId = parentId

            filterArgs = New LabelledEnum.FilterArguments()
            With filterArgs
            For Each checkedValue In checkedValues
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return result
                    End If
                End If
            Next
            For Each unCheckedValue In unCheckedValues
                .ClearFilterParameters()
                .Id("=") = unCheckedValue
                If RecordExists(filterArgs) Then
                ' EnforceDelete stays True on this instance after the loop. Later DeleteRecord
                ' calls through this instance therefore skip the early return for records already
                ' carrying a past DeletedDate.
                EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return result
                    End If
                End If
            Next
        End With
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Select
End Function

Public Overrides ReadOnly Property HasChanges As Boolean
    Get
        Return MyBase.HasChanges
    End Get
End Property
''' <summary>
''' mbIsNew chooses between INSERT and UPDATE, while bIsInsert sets the timestamp parameter
''' direction. SaveRecord passes mbIsNew for both, which keeps the SQL and the parameters in
''' agreement.
''' </summary>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As System.Data.Common.DbCommand
    If mbIsNew Then
        myDbCommand = CreateInsertDbCommand(myDb)
    Else
        myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
End Function
''' <summary>
''' The id column is left to the database identity and CreatedDateTime is not sent. The trailing
''' SELECT in the same batch returns the new id and timestamp through output parameters.
''' </summary>
Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim builder As New StringBuilder
    builder.Append("INSERT INTO [dbo].[LabelledEnum](")
            builder.Append(DISPLAY_FIELDNAME)
            builder.Append(", LabelledEnumDescription")
            builder.Append(", DeletedDate")
    builder.Append(") VALUES(")
            builder.Append(" @LabelledEnumCode")
            builder.Append(", @LabelledEnumDescription")
            builder.Append(", @DeletedDate")
    builder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelledEnum] WHERE LabelledEnumId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(builder.ToString)
End Function
Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim builder As New StringBuilder
    builder.Append("UPDATE [dbo].[LabelledEnum] SET ")
    builder.Append(SaveRecordUpdateSQLGet())
    builder.Append(" WHERE LabelledEnumId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    builder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabelledEnum] WHERE LabelledEnumId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(builder.ToString)
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
End Function
''' <summary>
''' The timestamp parameter is added through a cast to SqlCommand, so this code requires a SQL
''' Server command object and the cast throws for any other provider. The remaining parameters go
''' through the Enterprise Library Database helpers.
''' </summary>
Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LabelledEnumCode)
    myDb.AddInParameter(myDbCommand, "LabelledEnumDescription", DbType.String, LabelledEnumDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    Dim timestampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' On insert the database supplies the timestamp, so the parameter is output only. On update it
    ' carries the loaded value into the WHERE clause and brings back the new one.
    If bIsInsert Then
        timestampParameter.Direction = ParameterDirection.Output
    Else
        timestampParameter.Direction = ParameterDirection.InputOutput
        timestampParameter.Value = ConcurTimeStamp
    End If
    ' Added for both commands. The UPDATE batch sets it to @WhereId, so reading it after an update
    ' returns OldId.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
End Sub
''' <summary>
''' Checks only for null or empty values. Because the setters trim, a code of "  " becomes "" and is
''' reported here. With both fields empty, two results are returned.
''' </summary>
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim results As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(LabelledEnumCode) Then
        results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
    End If
    If String.IsNullOrEmpty(LabelledEnumDescription) Then
        results.Add(New ValidateRecordResult("LabelledEnumDescription", "Description must be specified."))
    End If
    Return results
End Function
''' <summary>
''' Counts other rows with the same code by excluding the current ID. For a new record ID is 0, so
''' every row with that code counts. The message asks the user to check deleted records, which can
''' also conflict.
''' </summary>
Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filterArgs As New LabelledEnum.FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .LabelledEnumCode("=") = LabelledEnumCode
        .Id("<>") = ID
    End With
    If MyBase.RecordCount(filterArgs) > 0 Then
        errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
    ' This also runs for new rows, where OldId is 0. The outcome for that case is decided by the
    ' base IsTimeStampCurrent.
    If Not IsTimeStampCurrent() Then
        errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
End Sub
''' <summary>
''' Matches the row by OldId and the timestamp held in mDataRow. The base method decides from that
''' filter whether the stored version still matches.
''' </summary>
Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim filterArgs As New LabelledEnum.FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .Id("=") = OldId
        .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return MyBase.IsTimeStampCurrent(filterArgs)
End Function
''' <summary>
''' Equals(0) catches only a boxed Integer zero. A Long 0 or the string "0" passes this check and
''' reaches OpenRecord or the provider. A Nothing value fails on the Equals call.
''' </summary>
Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    If value.Equals(0) Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Unable to delete " & ClassNameAsWords & " & record where LabelledEnumId has not been specified.")
    End If

    Dim result As IMethodResult
        Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
            result = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.deleting, value)
                End If
                result.Result = IMethodResult.MethodResultStatus.Complete
            Else
                result.Result = IMethodResult.MethodResultStatus.Failed
            End If
            Return result
        Case Else
        
    Try
        ' Loads the target row into this instance, replacing whatever mDataRow held before the
        ' call.
        result = OpenRecord(value)

        ' AndAlso binds more loosely than And, so when OpenRecord succeeds both the date
        ' comparison and EnforceDelete are evaluated. A record whose DeletedDate is already
        ' earlier than the server date is reported as Complete without a DELETE, unless
        ' EnforceDelete is set.
        If result.Result = IMethodResult.MethodResultStatus.Complete AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        End If
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Return result
        End If
        ' ignoreWarnings is passed as True whatever the caller gave, so only errors from
        ' DeleteRecordOK stop the delete.
        result = DeleteRecordOK(value, True)
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Return result
        End If
        ' Children are handled before the parent row is deleted. DeleteChildren receives the value
        ' already converted with CInt.
        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Return result
        End If
        Dim filterArgs As New LabelledEnum.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        ' The number of rows affected is not checked. The audit and broadcast below run even if
        ' the row was already gone.
        Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
            ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
        End Using

        RecordIsDeleted = True
        DeleteRecordAudit()
        If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.deleting, value)
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    Catch ex As Exception
        ' A SqlException with this Number is turned into the application's foreign-key
        ' constraint message. Any other failure is wrapped with a generic delete message.
        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        End If
        Return New MethodResult("Error Deleting 'Labelled Enum' Record: " & ex.Message, ex)
    End Try
        End Select
    
End Function

''' <summary>
''' The local branch starts from a result with Exception status and no messages set here. An error
''' message returns that result. Otherwise ignoreWarnings or empty messages produce Complete, and a
''' warning with ignoreWarnings False returns the Exception result.
''' </summary>
Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Exception)
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
         If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
            result.Result = IMethodResult.MethodResultStatus.Complete
        Else
            result.Result = IMethodResult.MethodResultStatus.Exception
        End If
            Return result
        Case Else
    Dim cls As String = ClassNameAsWords
    If Len(result.ErrorMessage) > 0 Then
        Return result
    ElseIf ignoreWarnings Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    ElseIf Len(result.WarningMessage) > 0 Then
        Return result
    Else
        result.Result = IMethodResult.MethodResultStatus.Complete
        Return result
    End If
        End Select
    
End Function

''' <summary>
''' The helper instance is built with mSysArgs only, without this instance's mDbTransaction.
''' </summary>
Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New LabelledEnum(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function
''' <summary>
''' Uses a filter holding only what the FilterArguments constructor adds, and passes False for both
''' flags of DeleteRecordsByFilterArguments.
''' </summary>
Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New LabelledEnum.FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
End Function

''' <summary>
''' No child tables are handled, so this returns Complete without doing any work.
''' </summary>
Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    Catch ex As Exception
        Return New MethodResult("Error deleting child records for Labelled Enum", ex)
    End Try
End Function
Private Function GetDeleteFilterArguments() As LabelledEnum.FilterArguments
        Dim filterArgs As New LabelledEnum.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
End Function

''' <summary>
''' Uses a separate instance, so this object's row is left untouched. A failed open or save throws
''' ApplicationException with the result's message instead of returning it.
''' </summary>
Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub
    Dim labelledEnumRecord As New LabelledEnum(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = labelledEnumRecord.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
        Throw New System.ApplicationException(result.ErrorMessage)
    End If
    ' One minute before the stored deletion time is passed to child reactivation. For example, a
    ' deletion at 10:30 gives 10:29. ReActivateChildRecords has an empty body in this class.
    Dim originalDeletedDate As Date = labelledEnumRecord.DeletedDate.AddMinutes(-1)
    labelledEnumRecord.DeletedDate = Constants.EmptyDateValue
    result = labelledEnumRecord.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
        Throw New System.ApplicationException(result.ErrorMessage)
    End If
    ReActivateChildRecords(value, originalDeletedDate)
End Sub

Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
End Sub
''' <summary>
''' Builds a FilterArguments here, so the constructor's default DeletedDate parameter is included in
''' the query.
''' </summary>
Public Function LabelledEnums() As IQueryable(Of LabelledEnum)
    Return LabelledEnums(New LabelledEnum.FilterArguments)
End Function
''' <summary>
''' Each row becomes its own LabelledEnum sharing mSysArgs and mDbTransaction. All rows are loaded
''' before returning, so LINQ over the resulting IQueryable runs in memory rather than in SQL.
''' </summary>
Private Function LabelledEnums(ByVal filterArgs As IFilterArguments) As IQueryable(Of LabelledEnum)
        Dim results As New List(Of LabelledEnum)()
        Dim sQL As String = "SELECT " & _
            " LabelledEnumId" & _
            ", LabelledEnumCode" & _
            ", LabelledEnumDescription" & _
            ", DeletedDate" & _
            ", CreatedDateTime" & _
            ", ConcurTimeStamp " & _
            "FROM [dbo].[LabelledEnum]"
        ' With no ORDER BY, the order of the returned objects is whatever order the database
        ' returns.
        Dim OrderBy As String = ""
        Dim dataTable As DataTable
        Using myCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sQL, OrderBy)
        dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        For Each row As DataRow In dataTable.Rows
            Dim labelledEnumItem = New LabelledEnum(mSysArgs, mDbTransaction)
            labelledEnumItem.OpenRecordByDataRow(row)
            results.Add(labelledEnumItem)
        Next
        Return results.ToArray.AsQueryable

    End Function
Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New LabelledEnum.FilterArguments)
End Function
''' <summary>
''' Remote clients return the provider's table before the OptionalStringArgument check runs.
''' Locally, only an empty OptionalStringArgument is accepted; any other value throws
''' SystemException.
''' </summary>
Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
    Dim sqlWhere As String
            Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        Select Case filterArgs.OptionalStringArgument
    Case ""
        sql = LIST_SQL
        sqlOrderBy = LIST_SQL_ORDER_BY
        sqlGroupBy = ""
        Case Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
            sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Using myCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlGroupBy)
        Return ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
End Select

End Function

Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New LabelledEnum.FilterArguments)
End Function

''' <summary>
''' Only an empty OptionalStringArgument is supported. It returns ID and Code columns sorted by
''' code, with the where clause built from the filter.
''' </summary>
Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim columnList As String
            Dim groupByColumns As String
        Dim orderBy As String
    Select Case filterArgs.OptionalStringArgument
        Case "" 'Default fields For Combo Control...
            groupByColumns = ""
        orderBy = ""
            columnList = "SELECT " & _
                " [dbo].[LabelledEnum].LabelledEnumId As [ID]" & _
                ", [dbo].[LabelledEnum].LabelledEnumCode AS [Code]" & _
                " FROM [dbo].[LabelledEnum]"
            orderBy = " ORDER BY [dbo].[LabelledEnum].LabelledEnumCode ASC"
        Case Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, columnList, sqlWhere, orderBy, groupByColumns)
End Function

''' <summary>
''' Checks the code column, mapped through GetMappedFieldNames, for another row in datTable with the
''' same value as row.
''' </summary>
Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = {DISPLAY_FIELDNAME}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
End Function
Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
End Function
''' <summary>
''' A Nothing filter is replaced with a new FilterArguments, which brings in its default DeletedDate
''' parameter. Ordering comes only from orderBySql, which the one-argument overload passes as empty.
''' </summary>
Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then
        filterArgs = New LabelledEnum.FilterArguments()
    End If
    Dim columnList As String
        Dim groupByColumns As String
    Select Case filterArgs.OptionalStringArgument
        Case "" 'Default fields For Combo Control...
            columnList = "SELECT [dbo].[LabelledEnum].LabelledEnumId AS [ID], [dbo].[LabelledEnum].LabelledEnumCode AS [Code], [dbo].[LabelledEnum].LabelledEnumDescription AS [Description], [dbo].[LabelledEnum].DeletedDate AS [Deleted Date], [dbo].[LabelledEnum].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LabelledEnum] "
                groupByColumns = ""            
        Case Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, columnList, sqlWhere, orderBySql, groupByColumns)
End Function
''' <summary>
''' No named fetches exist locally, so every fetchName throws SystemException naming the fetch and
''' the type.
''' </summary>
Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        Case Else
    Select Case fetchName
                Case Else
                    Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select
    End Select
End Function

''' <summary>
''' Locally no operation names are defined, so every call sets errmsg and returns False.
''' </summary>
Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        Case Else
    Select Case methodName
        Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
    End Select
    End Select
End Function
''' <summary>
''' The DataSet overload behaves the same way locally: every fetchName sets errMsg and returns
''' False.
''' </summary>
Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NetClient, ISystemArguments.ClientTypeIndex.SmartClient
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Case Else
    Select Case fetchName
        Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
    End Select
    End Select
End Function

''' <summary>
''' Passes Nothing as the filter, so no FilterArguments is built and its default DeletedDate
''' parameter is not added. The result depends on how CreateCommand handles a Nothing filter.
''' </summary>
Public Function ListAsLabelledEnums() As List(Of LabelledEnum)
    Return ListAsLabelledEnums(Nothing)
End Function
Private Function ListAsLabelledEnums(ByVal filterArgs As IFilterArguments) As List(Of LabelledEnum)
        Dim results As New List(Of LabelledEnum)()
        Dim sQL As String = "SELECT " & _
            " LabelledEnumId" & _
            ", LabelledEnumCode" & _
            ", LabelledEnumDescription" & _
            ", DeletedDate" & _
            ", CreatedDateTime" & _
            ", ConcurTimeStamp " & _
            "FROM [dbo].[LabelledEnum]"
        Dim OrderBy As String = ""
        Dim dataTable As DataTable
        Using myCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sQL, OrderBy)
        dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        For Each row As DataRow In dataTable.Rows
            Dim labelledEnumItem = New LabelledEnum(mSysArgs, mDbTransaction)
            labelledEnumItem.OpenRecordByDataRow(row)
            results.Add(labelledEnumItem)
        Next
        Return results
    End Function
''' <summary>
''' Selects rows whose DeletedDate is on or after value, together with the constructor's default
''' parameter. For example, passing today's date matches rows deleted today or later. The other
''' ByDeletedDate methods use the same filter.
''' </summary>
Public Function LabelledEnumsByDeletedDate(ByVal value As Date) As IQueryable(Of LabelledEnum)
        Dim filterArgs As New LabelledEnum.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return LabelledEnums(filterArgs)
End Function
Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New LabelledEnum.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
End Function
Public Function ListAsLabelledEnumsByDeletedDate(ByVal value As Date) As List(Of LabelledEnum)
        Dim filterArgs As New LabelledEnum.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsLabelledEnums(filterArgs)
End Function
Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New LabelledEnum.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
End Function
Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New LabelledEnum.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
End Function
''' <summary>
''' Each property is indexed by a comparison operator, "=" by default, and its setter records a
''' filter through SetFilter. Getters return the stored filter value or a fallback: 0, "" or
''' Nothing.
''' </summary>
Public Class FilterArguments : Inherits BaseFilterArguments
    Public Sub New()
        MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "LabelledEnumId", 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, "LabelledEnumId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Sent as DbType.AnsiString, as is the description filter. The code setter trims, so pass a
    ''' trimmed value here to match stored codes.
    ''' </summary>
    Public Property LabelledEnumCode(Optional ByVal arithOperator As String = "=") As String
            Get
            Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
            SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
    Public Property LabelledEnumDescription(Optional ByVal arithOperator As String = "=") As String
            Get
            Return GetFilterValue(Of String)(TABLE_NAME, "LabelledEnumDescription", "")
            End Get
            Set(ByVal Value As String)
            SetFilter(TABLE_NAME, "LabelledEnumDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
            Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
            SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, "DeletedDate", FromDate, ToDate)
        End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
            Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
            SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, "CreatedDateTime", FromDate, ToDate)
        End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
            Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
            SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        
End Class
''' <summary>
''' Column-name constants. ToArray lists the same columns in the order that mDataTableInit creates
''' them, and builds a new array on every call.
''' </summary>
Public Class FieldNames
    Public Const Id As String = "LabelledEnumId"

    Public Const LabelledEnumId As String = "LabelledEnumId"
    Public Const LabelledEnumCode As String = "LabelledEnumCode"
    Public Const LabelledEnumDescription As String = "LabelledEnumDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Same text as the string returned by GetOpenRecordSelect, so a change to one must be copied
    ''' to the other.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  LabelledEnumId, LabelledEnumCode, LabelledEnumDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabelledEnum]"
    Public Shared Function ToArray() As String()
    Dim fields() As String = {"LabelledEnumId", "LabelledEnumCode", "LabelledEnumDescription", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
        Return fields
    End Function
End Class
Public Enum LabelledEnumIndex
    UN = 1
    LB = 2
End Enum

Public Sub New()
    MyBase.New()
End Sub
Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(SysArgs)
End Sub
Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
End Sub
Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
End Sub
''' <summary>
''' Calls the base first and then sets the display name and UsesDeletedDate, which marks this class
''' as using soft deletion through DeletedDate.
''' </summary>
Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
End Sub
Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  LabelledEnumId, LabelledEnumCode, LabelledEnumDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabelledEnum]" 
End Function

''' <summary>
''' The setter creates a row through NewData when none exists, copies the dictionary in, then sets
''' OldId, mbIsNew and RecordIsDeleted from it. A dictionary with id 7 gives OldId 7 and an update
''' on save, while id 0 gives an insert. A DBNull id makes CInt throw.
''' </summary>
Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
        Return DataRowToRecordData(mDataRow)
    End Get    
    Set(value As Dictionary(Of Object, Object))
        If mDataRow Is Nothing Then
            NewData()
        End If
        RecordDataToDataRow(value, mDataRow)
        OldId = ID
        mbIsNew = (CInt(mDataRow(FieldNames.LabelledEnumId)) = 0)
        RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
    End Set
End Property
''' <summary>
''' The defaults are id 0, empty strings and EmptyDateValue for DeletedDate. CreatedDateTime has no
''' default and starts as DBNull, which its getter handles. Column names must match FieldNames and
''' every SQL string in this class.
''' </summary>
Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable
    With mDataTable
            .Columns.Add(New System.Data.DataColumn("LabelledEnumId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New System.Data.DataColumn("LabelledEnumDescription", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New System.Data.DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New System.Data.DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing}) 
    End With
    End Sub

End Class
