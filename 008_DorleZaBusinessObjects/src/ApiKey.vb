' Business object for one row of the dbo ApiKey table. It keeps that row in mDataRow, exposes the
' columns as properties, and builds the SQL to open, list, insert, update, soft-delete and
' reactivate keys. SaveRecord(Boolean), SaveCheckedListData, DeleteRecord, DeleteRecordOK,
' ListAsDataTable, FetchDataSet and the generic operations first check mSysArgs.ClientType: hosted
' and stand-alone clients hand the work to DalvaVanProvider, while other clients run SQL here
' through inherited command helpers. The nested FilterArguments class carries the column filters
' used to open, test, list and count records, and FieldNames holds the column names shared by the
' data table, SQL and filters. Updates are matched on OldId and ConcurTimeStamp, which each
' successful save refreshes.
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces.Constants

<Runtime.Serialization.DataContract()>
Public Class ApiKey
    Inherits Torvovia.Core.BaseBusinessClass

    Public Const DISPLAY_FIELDNAME = "ApiKeyDescription"

    Public Const ClassNameToText As String = "Api Key"
    Public Const TABLE_NAME As String = "[dbo].[ApiKey]"   'no underscores allowed in constant

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached under the ConcurTimeStamp key by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent returns False, so a stale record is reported as a validation error before
    ''' any SQL is built.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by ListAsDataTable for the default OptionalStringArgument; the alias gives the
    ''' description a spaced caption while ApiKeyId keeps its column name for binding.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ApiKeyId, ApiKeyDescription As [Api Key Description] FROM [dbo].[ApiKey]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ApiKeyDescription"

    ''' <summary>
    ''' Base code that builds filters generically gets this nested type, which already carries the
    ''' default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps the member named in a filter expression to its column; for example the member ID
    ''' resolves to "ApiKeyId" and ApiKeySecret to "ApiKeySecret". Any member not listed, such as
    ''' FindMember, throws NotSupportedException, so a new column needs a case here as well as a
    ''' constant in FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "ApiKeyUserId"
                Return FieldNames.ApiKeyUserId
            Case "ApiKeySecret"
                Return FieldNames.ApiKeySecret
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "ApiKeyDescription"
                Return FieldNames.ApiKeyDescription
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is the ApiKeyDescription text alone, which ToString also returns.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(ApiKeyDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name ApiKeyId, while FindMember and DisplayMember
    ''' name the description, so bound lists show descriptions and carry ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ApiKeyId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.ApiKeyId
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
    ''' An empty key column reads as 0 rather than DBNull, which is what OpenRecord and the
    ''' RecordData setter compare against; Nothing or DBNull written in are stored as DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ApiKeyId)) Then
                Return 0
            End If
            Return mDataRow(FieldNames.ApiKeyId)
        End Get
        Set(ByVal Value As Object)
            If (Value Is Nothing) OrElse (IsDBNull(Value)) Then
                mDataRow(FieldNames.ApiKeyId) = DBNull.Value
            Else
                mDataRow(FieldNames.ApiKeyId) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The attributes give the label and a 50-character limit to binding and validation frameworks;
    ''' ValidateRecord itself checks only for empty. The setter trims with VB Trim, so " abc " is
    ''' stored as "abc" and Nothing becomes an empty string, which ValidateRecord then flags.
    ''' </summary>
    <System.ComponentModel.DisplayName("User")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[ApiKey]", "ApiKeyUserId")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="User is required")>
    Public Property ApiKeyUserId() As String
        Get
            Return mDataRow(FieldNames.ApiKeyUserId)
        End Get
        Set(Value As String)
            mDataRow(FieldNames.ApiKeyUserId) = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' No length attribute applies here; CreateSecret fills this with a 44-character Base64 string.
    ''' Like the other text setters, the value is trimmed before it is stored.
    ''' </summary>
    <System.ComponentModel.DisplayName("Secret")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[ApiKey]", "ApiKeySecret")>
    <System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Secret is required")>
    Public Property ApiKeySecret() As String
        Get
            Return mDataRow(FieldNames.ApiKeySecret)
        End Get
        Set(Value As String)
            mDataRow(FieldNames.ApiKeySecret) = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Soft-delete marker: the setter below keeps RecordIsDeleted in step with it, and DeleteRecord
    ''' and ReActivateRecord read and write it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[ApiKey]", "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime.MinValue is normalised to EmptyDateValue, so both mean "not deleted";
            ' RecordIsDeleted then becomes True for any other value. For example, assigning
            ' DateTime.MinValue stores EmptyDateValue and clears RecordIsDeleted.
            If Value = DateTime.MinValue Then
                Value = EmptyDateValue
            End If
            Me.RecordIsDeleted = Value <> EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property


    ''' <summary>
    ''' Read-only: AddNew stamps it with the local DateTime.Now, and a row whose column holds DBNull
    ''' (the column has no default) reads as DateTime.MinValue.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[ApiKey]", "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return DateTime.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property


    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[ApiKey]", "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property


    ''' <summary>
    ''' The description is the display and find member and the only field FetchListTestUnique checks
    ''' for uniqueness; its 20-character limit comes from the attribute, not from ValidateRecord.
    ''' </summary>
    <System.ComponentModel.DisplayName("Description")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[ApiKey]", "ApiKeyDescription")>
    <System.ComponentModel.DataAnnotations.StringLength(20)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property ApiKeyDescription() As String
        Get
            Return mDataRow(FieldNames.ApiKeyDescription)
        End Get
        Set(Value As String)
            mDataRow(FieldNames.ApiKeyDescription) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Prepares an insert: a fresh row from CreateDataRow replaces mDataRow, so values set before
    ''' AddNew are lost. CreatedDateTime and an empty DeletedDate are filled in, and OldId 0 with
    ''' mbIsNew True makes the next SaveRecord build an INSERT.
    ''' </summary>
    Public Overloads Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current column value but zeroes the key and OldId and marks the object new, so
    ''' the next save inserts a copy instead of updating the source row; CreatedDateTime and
    ''' ConcurTimeStamp carry over unchanged.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ApiKeyId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull short-circuits to False; any other value goes through CInt, so non-numeric text
    ''' throws instead of returning False. The check runs through a new FilterArguments carrying the
    ''' Id filter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(args)
    End Function


    ''' <summary>
    ''' A throwaway ApiKey on the same system arguments and transaction supplies a blank row with
    ''' the column defaults from mDataTableInit; the base overload then fills dataRow from it for
    ''' the listed fields.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim aClass As New ApiKey(mSysArgs, mDbTransaction)
        Dim sourceRow = aClass.mDataTable.NewRow
        InitDataRow(dataRow, sourceRow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#Region "Open Record"

    ''' <summary>
    ''' Returns the same seven columns as FieldNames.ToArray, in OpenRecordSelect order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        ' Zero, and Nothing (which CInt turns into 0), fail without a query; DBNull or non-numeric
        ' text makes CInt throw instead of returning a failed result.
        If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")

        Dim args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(args)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by an "=" filter on the description; the argument is used as given, not trimmed the
    ''' way the property setter trims stored values.
    ''' </summary>
    Public Function OpenRecordByApiKeyDescription(ByVal apiKeyDescription As String) As Torvovia.Interfaces.IMethodResult
        Dim args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .ApiKeyDescription = apiKeyDescription
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Uses the same description filter as OpenRecordByApiKeyDescription but only reports whether a
    ''' matching row exists.
    ''' </summary>
    Public Function RecordExistsForApiKeyDescription(ByVal apiKeyDescription As String) As Boolean
        Dim args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .ApiKeyDescription = apiKeyDescription
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region "Save Record"


    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Overloads Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        ' The action is fixed before anything is saved, because mbIsNew is cleared after a
        ' successful insert while the audit and broadcast must still report iNew.
        Dim rSaveAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        Dim oResult As New Torvovia.Core.MethodResult

        If mbIsNew = True Then
            rSaveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.iNew
        Else
            rSaveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.iUpdate
        End If

        ' Hosted and stand-alone clients hand the whole save to DalvaVanProvider. The
        ' validation, timestamp check, HasChanges check and audit below run only for other
        ' client types.
        Select Case MyBase.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                Dim _methResult = New Torvovia.Core.MethodResult
                If MyBase.mSysArgs.DalvaVanProvider.SaveRecordData(Me, _methResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rSaveAction, ID)
                    End If
                    _methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    _methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return _methResult
        End Select

        ' ReOpenRequired is cleared here and set only when the update matches no row, so callers
        ' can tell a concurrency miss from other failures.
        ReOpenRequired = False  'default
        ' Field checks and the timestamp check feed one list; any entry stops the save before
        ' HasChanges is tested or SQL is built, and the whole list comes back as the result.
        Dim lstErrors = ValidateRecord()
        ' More validations here using values from the database, i.e. is the ApiKeyId unique? - ValidateRecordUsingDatabase()
        ValidateRecordUsingDatabase(lstErrors)
        If lstErrors.Count > 0 Then
            Return New Torvovia.Core.MethodResult(lstErrors)
        End If
        ' An unchanged record returns Success with no command executed, so ID, OldId and the
        ' timestamp keep their values.
        If Not Me.HasChanges Then
            ' Don't save if nothing has changed.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If

        Try
            ' mbIsNew picks both the statement and the parameter directions here, keeping the
            ' INSERT or UPDATE text in step with its parameters.
            Dim command As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the WHERE found no row with OldId and the held timestamp;
            ' the object keeps its state and ReOpenRequired tells the caller to reload before
            ' trying again.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, command) = 0 Then
                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            If mbIsNew Then
                ' The new identity arrives through the ReturnId output parameter, which the insert
                ' batch fills from SCOPE_IDENTITY().
                mDataRow("ApiKeyId") = CInt(mDb.GetParameterValue(command, "ReturnId"))
            End If
            If "ConcurTimeStamp".Length > 0 Then
                ' Storing the returned version means the next update's WHERE compares against the
                ' value the database now holds for this row.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(command, "ConcurTimeStamp")
            End If
            SaveRecordAudit(rSaveAction)

            ' AcceptChanges runs after the audit and before the broadcast, marking the saved
            ' values as the row's original ones.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(rSaveAction, ID)
            End If
            ' OldId becomes the saved key, and CreateUpdateDbCommand binds @WhereId to OldId, so
            ' later updates target this row even if ID is changed afterwards.
            OldId = ID
            mbIsNew = False
            oResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Exceptions come back as a failed MethodResult instead of propagating; if one is
            ' raised after the new id is written, mbIsNew is still True.
            oResult = New Torvovia.Core.MethodResult("Error Saving Api Key", ex)
        End Try
        Return oResult
    End Function

    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case MyBase.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                Dim _methResult = New Torvovia.Core.MethodResult
                If MyBase.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, _methResult.ErrorMessage) Then
                    _methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    _methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return _methResult
        End Select

        ' For other clients the lists are processed in two passes, checked values first, then
        ' unchecked values, each returning the first non-success result at once.
        Dim parentIdCs As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments

        With filterArgs

            ' Each checked value is converted with CInt; after ClearFilterParameters, RecordExists
            ' decides whether to skip it, otherwise AddNew and SaveRecord(False) insert a row
            ' without broadcasting events.
            For I = 0 To checkedValues.Length - 1
                Dim specificIdValue As Integer = CInt(checkedValues(I))
                .ClearFilterParameters()
                'Add record to the database
                If RecordExists(filterArgs) Then Continue For
                AddNew()
                Dim myResult As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return myResult
            Next

            ' Each unchecked id becomes the filter; absent ids are skipped and present ones go to
            ' DeleteRecordsByFilterArguments with EnforceDelete set. The flag stays True on this
            ' instance afterwards, which also changes the early-return check in DeleteRecord.
            For I = 0 To unCheckedValues.Length - 1
                Dim specificIdValue As Integer = CInt(unCheckedValues(I))
                .ClearFilterParameters()
                .Id = specificIdValue
                'Remove record from database
                If Not RecordExists(filterArgs) Then Continue For
                Me.EnforceDelete = True
                Dim myResult As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return myResult
            Next

        End With

        ' Success is returned only after both loops finish without an early return.
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement follows mbIsNew while parameter directions follow bIsInsert, so callers must
    ''' pass bIsInsert equal to mbIsNew, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim command As System.Data.Common.DbCommand
        If mbIsNew = True Then
            command = CreateInsertDbCommand(myDb)
        Else
            command = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, command, bIsInsert)
        Return command
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder

        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append(FieldNames.ApiKeyUserId)
        sb.Append(", " & FieldNames.ApiKeySecret)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(", " & FieldNames.ApiKeyDescription)
        sb.Append(") VALUES(")
        sb.Append(" @ApiKeyUserId")
        sb.Append(", @ApiKeySecret")
        sb.Append(", @DeletedDate")
        sb.Append(", @ApiKeyDescription")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ApiKeyId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        Dim whereSql As String 'Optional argument
        sb.Append("UPDATE " & TABLE_NAME & " SET ")

        sb.Append(SaveRecordUpdateSQLGet())

        whereSql = " WHERE ApiKeyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp"   '@WhereId will be forced as an input parameter because myDb.AddInParameter is called below.  This stops the generation of output parameters using the following sql "ApiKeyId=@WhereId"
        sb.Append(whereSql)
        ' Return the new ConcurTimeStamp
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ApiKeyId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Parameter names here must match the placeholders in the insert batch and the base SET list.
    ''' The timestamp parameter is added through SqlCommand directly, so the command must be a
    ''' SqlClient command or the CType cast throws. ReturnId is added as output for both statements.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "ApiKeyUserId", DbType.String, ApiKeyUserId)
        myDb.AddInParameter(myDbCommand, "ApiKeySecret", DbType.String, ApiKeySecret)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ApiKeyDescription)
        Dim oParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' An insert has no prior version, so the parameter is output only; an update sends the
        ' held version for the WHERE match and receives the new one in the same parameter.
        If bIsInsert Then
            oParameter.Direction = Data.ParameterDirection.Output
        Else
            oParameter.Direction = Data.ParameterDirection.InputOutput
            oParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validate Record"

    ''' <summary>
    ''' Only emptiness is checked, each failing field adding one entry keyed by its column name; a
    ''' record with no secret and no description returns two entries. The length limits from the
    ''' attributes are not checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim lstErrors As New List(Of Torvovia.Interfaces.IValidateRecordResult)


        If String.IsNullOrEmpty(ApiKeyUserId) Then lstErrors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ApiKeyUserId, "User must be specified."))
        If String.IsNullOrEmpty(ApiKeySecret) Then lstErrors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ApiKeySecret, "Secret must be specified."))
        If String.IsNullOrEmpty(ApiKeyDescription) Then lstErrors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ApiKeyDescription, "Description must be specified."))

        Return lstErrors

    End Function

    ''' <summary>
    ''' Appends to the caller's list instead of returning a new one, so SaveRecord reports field
    ''' errors and the concurrency error together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the held ConcurTimeStamp and lets the base overload compare it
    ''' with the database; a False result becomes the concurrency validation error.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

#End Region

#Region "Delete Record"

    Public Overrides Overloads Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Only a boxed Integer 0 is rejected here, because value.Equals(0) is False for other
        ' types holding zero, such as a Long 0 or the string "0".
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where ApiKeyId has not been specified.")

        Select Case MyBase.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                Dim _methResult = New Torvovia.Core.MethodResult
                If MyBase.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, _methResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.iDelete, value)
                    End If
                    _methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    _methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return _methResult
        End Select


        Try
            Dim methResult As Torvovia.Interfaces.IMethodResult = OpenRecord(value)

            ' OpenRecord replaces this object's row first. A record whose DeletedDate is earlier
            ' than the server date then returns Success with no delete, unless EnforceDelete is
            ' True.
            If methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
            End If

            ' A failed open is returned unchanged, so a missing id reports the open failure rather
            ' than a delete error.
            If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return methResult
            End If

            ' DeleteRecordOK gets True for ignoreWarnings whatever the caller passed in.
            methResult = DeleteRecordOK(value, True)
            If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return methResult
            End If

            'Cascade delete to child records
            methResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return methResult
            End If

            ' The delete command is built from an Id-only filter, and the affected-row count from
            ' ExecuteNonQuery is not inspected.
            Dim filterArgs = New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
                Using command As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, command)
                End Using
            End With

            ' After the SQL runs the object is flagged deleted and audited, then the broadcast, if
            ' requested, uses the original value as the id.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.iDelete, value)
            End If
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                Dim m_sql = CType(ex, SqlClient.SqlException)
                ' A SqlException with this Number gets the foreign-key message. Every other
                ' exception gets the generic text with ex.Message.
                If m_sql.Number = 547 Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New Torvovia.Core.MethodResult("Error Deleting 'Api Key' Record: " & ex.Message, ex)
        End Try

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' The result starts as Fail so that, for other clients, the message checks below decide
        ' it.
        Dim oResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail)

        Select Case MyBase.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                If MyBase.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResult.ErrorMessage, oResult.WarningMessage, ignoreWarnings) Then
                    oResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
                End If
                Return oResult
        End Select


        ' Checks run in a fixed order: an error message returns the Fail result, ignoreWarnings
        ' then short-circuits to a fresh Success, and only after that does a warning message
        ' return Fail; with neither message set the result becomes Success.
        Dim sClassName As String = ClassNameAsWords
        If Len(oResult.ErrorMessage) > 0 Then Return oResult
        If ignoreWarnings Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        If Len(oResult.WarningMessage) > 0 Then Return oResult
        oResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return oResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The base overload receives a new ApiKey built from mSysArgs alone, so that helper
        ' instance does not carry this object's transaction.
        Return DeleteRecordsByIds(New ApiKey(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim args = New FilterArguments()     'all we need is the TableName property from this class which can be accessed statically
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here, so the cascade step in DeleteRecord receives Success
    ''' unless constructing the result throws.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Api Key", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As ApiKey.FilterArguments
        Dim args = New FilterArguments()     ' Prepare the filter arguments
        If Me.EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function


#End Region

    ''' <summary>
    ''' A separate ApiKey instance does the work, so this object's row and flags are not replaced; a
    ''' failed open or save throws InvalidOperationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Return 'Not used

        Dim myApiKey As New ApiKey(mSysArgs, mDbTransaction)
        Dim methResult As Torvovia.Interfaces.IMethodResult = myApiKey.OpenRecord(value)
        If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(methResult.ErrorMessage)
        End If

        ' The deletion date must be captured before it is cleared on the next line; it is moved
        ' one minute earlier before going to ReActivateChildRecords, which does nothing in this
        ' class.
        Dim originalDeletedDate As Date = myApiKey.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue also clears RecordIsDeleted through the property setter.
        myApiKey.DeletedDate = EmptyDateValue
        methResult = myApiKey.SaveRecord
        If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(methResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'NOP
    End Sub

#Region "Fetch One or List"
#Region "Linq ApiKey"

    ''' <summary>
    ''' The new FilterArguments carries its default DeletedDate parameter. Rows are turned into
    ''' objects before AsQueryable, so LINQ applied to the result runs in memory, not in SQL.
    ''' </summary>
    Public Function ApiKeys() As IQueryable(Of ApiKey)

        Return ApiKeys(New FilterArguments())

    End Function

    ''' <summary>
    ''' Each row becomes its own ApiKey sharing this object's system arguments and transaction;
    ''' sqlWhere is passed empty, leaving the filter to CreateCommand.
    ''' </summary>
    Private Function ApiKeys(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of ApiKey)

        Dim objects = New List(Of ApiKey)

        Dim dt As System.Data.DataTable

        Dim sqlSelect As String = FieldNames.OpenRecordSelect

        Dim sqlWhere As String = ""
        Using command As Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As Data.DataRow In dt.Rows
            Dim new_class As New ApiKey(mSysArgs, mDbTransaction)
            new_class.OpenRecordByDataRow(row)
            objects.Add(new_class)
        Next
        Return objects.ToArray.AsQueryable
    End Function

#End Region

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Hosted and stand-alone clients get the provider's table; other clients run LIST_SQL here.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim SQL As String
        Dim SQLOrderBy As String
        Dim SQLGroupBy As String
        ' Only the default variant exists: Nothing or "" selects it, and any other
        ' OptionalStringArgument throws before a command is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQL = LIST_SQL
                SQLOrderBy = LIST_SQL_ORDER_BY
                SQLGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim SQLWhere As String = CreateWhereFromArrayList(filterArgs)
        Using command = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQLWhere, SQLOrderBy, SQLGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ApiKey.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns two columns, ID as the value and User as the text, sorted by ApiKeyUserId ascending;
    ''' unlike ListAsDataTable there is no provider branch.
    ''' </summary>
    Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sOrderBy As String
        Dim sSQL As String
        Dim sWhere As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSQL = "SELECT " _
                    & " [dbo].[ApiKey].ApiKeyId As [ID], " _
                    & "[dbo].[ApiKey].ApiKeyUserId AS [User]" _
                    & " FROM [dbo].[ApiKey]"
                sOrderBy = " ORDER BY " _
                    & "[dbo].[ApiKey].ApiKeyUserId ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)

    End Function


    ''' <summary>
    ''' Uniqueness is judged on ApiKeyDescription alone, after GetMappedFieldNames translates the
    ''' name for the table being tested.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        Dim fieldsToTestArray() As String = {FieldNames.ApiKeyDescription}
        fieldsToTestArray = Me.GetMappedFieldNames(fieldsToTestArray)
        Return IsRecordUniqueInDataTable(datTable, row, fieldsToTestArray)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' An empty ORDER BY leaves row order to the database.
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A null filter gets a fresh FilterArguments; there is no provider branch here, so this
        ' query runs for every client type.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim selectField As String
        Dim groupBy As String
        Dim sWhere As String

        ' Nothing compares equal to "" in VB, so a null argument uses the default select.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The select returns every column except CreatedDateTime, under display captions
                ' that differ from the column names.
                selectField = "SELECT " _
                    & "[dbo].[ApiKey].ApiKeyId AS [ID], " _
                    & "[dbo].[ApiKey].ApiKeyUserId AS [User], " _
                    & "[dbo].[ApiKey].ApiKeySecret AS [Secret], " _
                    & "[dbo].[ApiKey].DeletedDate AS [Deleted Date], " _
                    & "[dbo].[ApiKey].ConcurTimeStamp AS [Concur Time Stamp], " _
                    & "[dbo].[ApiKey].ApiKeyDescription AS [Description]" _
                    & " FROM [dbo].[ApiKey] "
                groupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectField, sWhere, orderBySql, groupBy)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' For other clients no fetch names are defined, so every call throws
        ' NotImplementedException naming the fetch and the object's runtime type.
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        ' For other clients no method names are defined: the result is False with errmsg set, and
        ' the DataSet overload below does the same for fetch names.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iHosted, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.iStandAlone
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function


    Public Function ListAsApiKeys() As List(Of ApiKey)
        ' Passes Nothing as the filter, unlike ApiKeys(), which passes a new FilterArguments
        ' carrying its default DeletedDate parameter.
        Return ListAsApiKeys(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same loading loop as the private ApiKeys overload, returning the list itself
    ''' instead of a queryable.
    ''' </summary>
    Private Function ListAsApiKeys(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ApiKey)

        Dim objects = New List(Of ApiKey)

        Dim dt As System.Data.DataTable

        Dim sqlSelect As String = FieldNames.OpenRecordSelect

        Dim sqlWhere As String = ""
        Using command As Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As Data.DataRow In dt.Rows
            Dim new_class As New ApiKey(mSysArgs, mDbTransaction)
            new_class.OpenRecordByDataRow(row)
            objects.Add(new_class)
        Next
        Return objects
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties supplies the rows for the named properties, and each row is
    ''' loaded into its own ApiKey through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsApiKeysWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of ApiKey)

        Dim objects = New List(Of ApiKey)

        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each row As Data.DataRow In dt.Rows
            Dim new_class As New ApiKey(mSysArgs, mDbTransaction)
            new_class.OpenRecordByDataRow(row)
            objects.Add(new_class)
        Next
        Return objects
    End Function


    'the following Fetch methods call the Filter Operators for System Data Types.
    Public Function ApiKeysByDeletedDate(ByVal value As DateTime) As IQueryable(Of ApiKey)
        ' Each ByDeletedDate helper sets one DeletedDate filter with the ">=" operator as the
        ' indexed property's argument and hands it to a different fetch;
        ' ListAsDataTableByDeletedDate(d), for example, lists keys whose DeletedDate is on or
        ' after d.
        Dim args = New FilterArguments()
        With args
            .DeletedDate(">=") = value
        End With
        Return ApiKeys(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim args = New FilterArguments()
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(args)
    End Function


    Public Function ListAsApiKeysByDeletedDate(ByVal value As DateTime) As List(Of ApiKey)
        Dim args = New FilterArguments()
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsApiKeys(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim args = New FilterArguments()
        With args
            .DeletedDate(">=") = value      'Note - ID is used for the ValueMember, in a ComboControl
        End With
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Counts rows for the same "&gt;=" selection instead of loading them.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim args = New FilterArguments()
        With args
            .DeletedDate(">=") = value
        End With
        Return RecordCount(args)
    End Function

#End Region

#Region "New"
    Public Sub New()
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
    ''' Runs the base setup first, then sets ClassNameAsWords, which the delete messages use, and
    ''' turns on UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True

    End Sub
#End Region

#Region "Others"

    ''' <summary>
    ''' Returns the same text as FieldNames.OpenRecordSelect; the two strings are kept separately,
    ''' so a column change must be made in both.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ApiKeyId, ApiKeyUserId, ApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, ApiKeyDescription FROM [dbo].[ApiKey]"
    End Function


    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter creates a row through NewData when
    ''' none exists, copies the dictionary in, and rebuilds the bookkeeping: OldId from ID, mbIsNew
    ''' when ApiKeyId is 0, and RecordIsDeleted when DeletedDate differs from EmptyDateValue. A
    ''' dictionary with ApiKeyId 0 therefore makes the next save an insert.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.ApiKeyId)) = 0)
            RecordIsDeleted = Me.DeletedDate <> EmptyDateValue
        End Set
    End Property

#End Region

#Region "   Data Access"
    Protected Overrides Sub mDataTableInit()
        'Put in table construction code.  To specify how the database structure and class properties match, view the source code of this method in the base class
        mDataTable = New Data.DataTable
        With mDataTable
            With .Columns
                ' Defaults apply to every blank row: id 0, empty strings, EmptyDateValue for
                ' DeletedDate and Nothing for the timestamp; CreatedDateTime has none, and its
                ' property maps that to DateTime.MinValue.
                .Add(New Data.DataColumn(FieldNames.ApiKeyId, GetType(Integer)) With {.DefaultValue = 0})
                .Add(New Data.DataColumn(FieldNames.ApiKeyUserId, GetType(String)) With {.DefaultValue = ""})
                .Add(New Data.DataColumn(FieldNames.ApiKeySecret, GetType(String)) With {.DefaultValue = ""})
                .Add(New Data.DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = EmptyDateValue})
                .Add(New Data.DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
                .Add(New Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
                .Add(New Data.DataColumn(FieldNames.ApiKeyDescription, GetType(String)) With {.DefaultValue = ""})
            End With
        End With
    End Sub

    ''' <summary>
    ''' Holds the column names shared by the data table, the SQL builders, the filters and
    ''' GetPropertysFieldName; Id and ApiKeyId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ApiKeyId"
        Public Const ApiKeyId As String = "ApiKeyId"
        Public Const ApiKeyUserId As String = "ApiKeyUserId"
        Public Const ApiKeySecret As String = "ApiKeySecret"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ApiKeyDescription As String = "ApiKeyDescription"
        Public Const OpenRecordSelect = "SELECT  ApiKeyId, ApiKeyUserId, ApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, ApiKeyDescription FROM [dbo].[ApiKey]"

        ''' <summary>
        ''' Returns seven names in OpenRecordSelect order, with the key listed once even though two
        ''' constants hold it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.ApiKeyId, ApiKeyUserId, ApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, FieldNames.ApiKeyDescription}
        End Function
    End Class

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property is indexed by an operator string that defaults to "=". Setting it registers a
    ''' filter on the matching column with the given DbType; reading it returns the stored value or
    ''' a default of 0, "", Date.MinValue or Nothing. The string filters use AnsiString while the
    ''' save commands use String.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property [Id](Optional ByVal [arithOperator] As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ApiKey.TABLE_NAME, FieldNames.ApiKeyId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ApiKey.TABLE_NAME, FieldNames.ApiKeyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [ApiKeyUserId](Optional ByVal [arithOperator] As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ApiKey.TABLE_NAME, FieldNames.ApiKeyUserId, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ApiKey.TABLE_NAME, FieldNames.ApiKeyUserId, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [ApiKeySecret](Optional ByVal [arithOperator] As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ApiKey.TABLE_NAME, FieldNames.ApiKeySecret, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ApiKey.TABLE_NAME, FieldNames.ApiKeySecret, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal [arithOperator] As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ApiKey.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(ApiKey.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Both bounds go to the base SetDateRange for the DeletedDate column;
        ''' CreatedDateTimeRangeSet does the same for its column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(ApiKey.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal [arithOperator] As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ApiKey.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(ApiKey.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(ApiKey.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal [arithOperator] As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(ApiKey.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(ApiKey.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property [ApiKeyDescription](Optional ByVal [arithOperator] As String = "=") As String
            Get
                ' The description filter names its column through DISPLAY_FIELDNAME, whose text
                ' equals FieldNames.ApiKeyDescription.
                Return Me.GetFilterValue(Of String)(ApiKey.TABLE_NAME, ApiKey.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ApiKey.TABLE_NAME, ApiKey.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new instance, including those built by the open, exists and ByDeletedDate
            ' helpers, starts with this default DeletedDate parameter from the base class.
            Me.AddDefaultDeletedDateParameter(ApiKey.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region
#Region "Custom Code"
    ''' <summary>
    ''' AddNew must run first because it replaces mDataRow; the description, a generated user id and
    ''' a random secret are then set on the new row, which still needs SaveRecord to reach the
    ''' database.
    ''' </summary>
    Public Sub CreateNew(ByVal description As String)
        AddNew()
        ApiKeyDescription = description
        CreateApiKeyId()
        CreateSecret()
    End Sub
    Private Sub CreateApiKeyId()
        ' The user id is a new GUID in its default 36-character form, which fits the 50-character
        ' limit on ApiKeyUserId.
        ApiKeyUserId = Guid.NewGuid.ToString()
    End Sub
    Private Sub CreateSecret()
        Dim cryptoServiceProvider As New System.Security.Cryptography.RNGCryptoServiceProvider()

        'max possible secret size in the payment API is 100, <= 150 base64 string
        'therefore we need <= 100 random bytes
        'base64 string = 4 * (n / 3) = 150, n = 112.5 => n must be at max 112
        Dim num As Integer = 33
        ' The array holds num bytes (indices 0 to num - 1), filled by the cryptographic generator;
        ' 33 bytes encode to exactly 44 Base64 characters with no padding, since 33 is a multiple
        ' of 3.
        Dim bytes(num - 1) As Byte
        cryptoServiceProvider.GetBytes(bytes)
        ApiKeySecret = Convert.ToBase64String(bytes)
    End Sub
#End Region

End Class
