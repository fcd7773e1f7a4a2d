' Keeps one transaction-type record (code, description, inwards flag, created time and a
' concurrency timestamp) in a single-row DataTable and moves it to and from [dbo].[TransType].
' Each operation branches on the client type: the WcfService and WebApi paths pass the object to
' the provider, and every other client builds parameterised SQL against the shared database and
' transaction. Saving validates the fields, checks in the database for a duplicate code and a
' stale timestamp, runs an insert or update batch, and then writes the new id and timestamp back
' into the row, so the next update matches. The nested FilterArguments class turns typed property
' assignments into filter conditions that the base-class query helpers use, and FieldNames keeps
' the column list that the row schema and the select statements share.
Option Strict On
Option Explicit On
Imports System.Text
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
''' <summary>
''' Business object for one row of [dbo].[TransType], held in mDataRow. For the WcfService and
''' WebApi client types, save, delete, list and fetch calls go to mSysArgs.DalvaVanProvider. For
''' all other client types the SQL runs here against mDb within mDbTransaction.
''' </summary>
<DataContract()> Public Class TransType
    Inherits BaseBusinessClass

#Region "Common Property, Constant & Method Declarations"

    ''' <summary>
    ''' Doubles as the description column name: the row key, the table column, the insert parameter
    ''' name, DisplayMember and the description filter all use it, so changing it renames every one
    ''' of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TransTypeDescription"
    Public Const ClassNameToText As String = "Trans Type"
    Public Const TABLE_NAME As String = "[dbo].[TransType]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the error list by ValidateRecordUsingDatabase when IsTimeStampCurrent returns
    ''' False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The aliased columns become the column captions of the DataTable that ListAsDataTable
    ''' returns, while TransTypeId keeps its raw name. It is used only when OptionalStringArgument
    ''' is empty.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TransTypeId, TransTypeCode As [Trans Type Code], TransTypeDescription As [Trans Type Description] FROM [dbo].[TransType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransTypeDescription"

#End Region

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions. Only ID is renamed (to
    ''' TransTypeId) and the other five supported names map to themselves. Any other name,
    ''' DeletedDate and TransTypeDescription's alias included, throws NotSupportedException, so a
    ''' new property must be added here before it can be filtered on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "TransTypeId"
            Case "TransTypeCode"
                Return "TransTypeCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "InwardsTransType"
                Return "InwardsTransType"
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
    ''' Shows the record's code, because UniqueDescription returns TransTypeCode; a record with code
    ''' "IN" prints as "IN".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New StringBuilder
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(TransTypeCode)
            Return description.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Lookups by text search on the code, while list controls bind values to TransTypeId and show
    ''' the description through DisplayMember.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "TransTypeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "TransTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "TransTypeId"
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
    ''' The getter returns a boxed Integer 0 instead of DBNull, so callers such as CInt(ID),
    ''' RecordData and the uniqueness check can treat 0 as "not yet saved". The setter stores DBNull
    ''' for Nothing or DBNull and otherwise stores the value as given.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("TransTypeId")) Then
                Return 0
            Else
                Return mDataRow("TransTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TransTypeId") = DBNull.Value
                Return
            End If
            mDataRow("TransTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' These annotations serve data-annotation validation and the UI; ValidateRecord checks only
    ''' for emptiness, so the 10-character limit is enforced only where the annotations are
    ''' evaluated, or by the database.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[TransType]", "TransTypeCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property TransTypeCode As String
        Get
            ' CStr throws InvalidCastException if the row holds DBNull; rows from AddNew avoid
            ' that because mDataTableInit gives this column a default of an empty string.
            Return CStr(mDataRow("TransTypeCode"))
        End Get
        Set(ByVal value As String)
            ' Strings.Trim returns an empty string for Nothing, so assigning Nothing or "   "
            ' stores "" and ValidateRecord then rejects it; " AB " is stored as "AB".
            mDataRow("TransTypeCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[TransType]", "TransTypeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property TransTypeDescription As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Returns DateTime.MinValue when the column is DBNull, which is the case for a row with no
    ''' date because its column has no default. The insert and update commands leave this column
    ''' out, so the time set in AddNew is never sent by them.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[TransType]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for DBNull. The value read here is sent into the update's WHERE clause and
    ''' replaced from the output parameter after every direct save; the HiddenInput hint lets it
    ''' round-trip through forms unchanged.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[TransType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Inwards")>
    <RadPropertyKey("[dbo].[TransType]", "InwardsTransType")>
    <UIHint("CheckBox")>
    Public Property InwardsTransType As Boolean
        Get
            ' CBool would throw on DBNull; the column default of False covers new rows.
            Return CBool(mDataRow("InwardsTransType"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("InwardsTransType") = value
        End Set
    End Property

    ''' <summary>
    ''' Always reads DateTime.MinValue and the setter discards its value, which fits UsesDeletedDate
    ''' being set to False in NewCommon.
    ''' </summary>
    Public Property DeletedDate As DateTime
        Get
            Return DateTime.MinValue
        End Get
        Set(ByVal value As DateTime)
        End Set
    End Property

    ''' <summary>
    ''' Replaces mDataRow with a fresh row whose column defaults are id 0, empty strings and inwards
    ''' False. It sets mbIsNew so that SaveRecord chooses the insert command, and sets OldId to 0 so
    ''' that no old id is left over for the update or timestamp checks.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
    End Sub

    ''' <summary>
    ''' Keeps every field value of the current row but zeroes the id and marks it new, so the next
    ''' SaveRecord inserts a copy. The copied timestamp stays in the row, but the insert treats that
    ''' parameter as output only, so the database sets a fresh one.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("TransTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value goes through CInt, so a non-numeric
    ''' value throws. The id becomes an equality filter for the filter-argument overload, which
    ''' defers to the base class.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds an empty row from the schema of a new TransType (defined by mDataTableInit) on the
    ''' same arguments and transaction, and hands the base overload the six column names to
    ''' initialise it with.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New TransType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 fails before any query runs. A non-numeric value makes CInt throw. DeleteRecord
    ''' depends on this method to load the row and to fail on a missing id before it deletes
    ''' anything.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by an equality filter on the code alone; the outcome, including the case where nothing
    ''' matches, comes from the base OpenRecordByFilterArguments.
    ''' </summary>
    Public Function OpenRecordByTransTypeCode(ByVal transTypeCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TransTypeCode = transTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same code filter as OpenRecordByTransTypeCode, but it only reports whether a match exists
    ''' and leaves mDataRow alone.
    ''' </summary>
    Public Function RecordExistsForTransTypeCode(ByVal transTypeCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TransTypeCode = transTypeCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Remote client types hand the whole save to DalvaVanProvider. That path skips
    ''' ValidateRecord, the duplicate-code and timestamp checks, and the HasChanges shortcut.
    ''' Only the direct-SQL path runs them.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is worked out before saving because a successful insert clears mbIsNew; the
        ' audit entry and the broadcast both need Add or Edit as it was when the save started.
        Dim action As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Edit
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
                Dim providerResult As New MethodResult
                ' The provider gets the whole object and reports failure through the result's
                ' ErrorMessage; a False return becomes ServiceError instead of Failed.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return providerResult
            Case Else
                ' Cleared on every direct save attempt and set again only when the update matches
                ' no row, so callers can tell a concurrency miss from other failures.
                ReOpenRequired = False
                ' Field checks come first and the database checks append to the same list, so
                ' every problem is returned together and nothing is written while any error
                ' exists.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' The no-change shortcut comes after validation, so an unchanged record with a
                ' duplicate code or an outdated timestamp still reports those errors instead of
                ' Success.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    ' Passing mbIsNew keeps the choice of statement and the direction of the
                    ' timestamp parameter in agreement.
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the update's WHERE on id and timestamp matched
                    ' nothing, because another save changed the row or it was removed. The row
                    ' keeps its pending changes because AcceptChanges is not reached.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation)
                    End If
                    If mbIsNew Then
                        ' The insert batch fills ReturnId from SCOPE_IDENTITY(), so the new
                        ' identity is copied into the row here.
                        mDataRow("TransTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Storing the timestamp the database returned is what lets the next
                        ' update's WHERE match; without it a second save of the same object would
                        ' be reported as a concurrency violation.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    ' CreateUpdateDbCommand and IsTimeStampCurrent read OldId, so setting it here
                    ' makes later saves target the row just written; clearing mbIsNew switches the
                    ' next save to an update.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, whether from building the command, executing it or auditing,
                    ' becomes a failed result that wraps the exception, and the error is not
                    ' rethrown.
                    result = New MethodResult("Error Saving Trans Type", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Remote client types pass every argument to the provider and map its Boolean to Success or
    ''' ServiceError.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Dim filterArgs As FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return providerResult
            Case Else
                Dim parentIdValue As Integer = CInt(parentId)
                filterArgs = New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked value is used as an id filter and, if that row exists, it is
                    ' deleted with EnforceDelete set; the first failed delete is returned at once,
                    ' so deletes already done by earlier iterations stay in place.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = unCheckedValue
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew, not from bIsInsert; bIsInsert only sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew for both, which keeps them consistent.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[TransType](")
        sql.Append("TransTypeCode")
        sql.Append(", TransTypeDescription")
        sql.Append(", InwardsTransType")
        sql.Append(") VALUES(")
        sql.Append(" @TransTypeCode")
        sql.Append(", @TransTypeDescription")
        sql.Append(", @InwardsTransType")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransType] WHERE TransTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[TransType] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE TransTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransType] WHERE TransTypeId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' Uses OldId, the id the row was loaded or last saved under, not the current value of ID.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the @ placeholders in the insert text and in the base SET
        ' list; the description parameter takes its name from DISPLAY_FIELDNAME, which matches
        ' @TransTypeDescription.
        myDb.AddInParameter(myDbCommand, "TransTypeCode", DbType.String, TransTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, TransTypeDescription)
        myDb.AddInParameter(myDbCommand, "InwardsTransType", DbType.Boolean, InwardsTransType)
        ' Casting to SqlCommand means this only works when the Database produces SqlClient
        ' commands; any other provider's command throws InvalidCastException here.
        Dim timeStampParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier stamp, so the parameter only carries the new one out. An update
        ' sends the current stamp in for the WHERE clause and receives the replacement through the
        ' same parameter.
        If bIsInsert Then
            timeStampParam.Direction = ParameterDirection.Output
        Else
            timeStampParam.Direction = ParameterDirection.InputOutput
            timeStampParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness is checked. Because the setters trim, a value of only spaces is caught here,
    ''' but lengths over the annotation limits are not.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(TransTypeCode) Then
            errors.Add(New ValidateRecordResult("TransTypeCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(TransTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code and a different id. When editing id 5 with code "AB"
    ''' while id 7 also has "AB", the count is 1 and the error is added. For a new record ID is 0,
    ''' so any existing row with that code counts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TransTypeCode = TransTypeCode
            ' The "<>" operator excludes the record itself, so re-saving a record with its own
            ' code is not reported as a duplicate.
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("TransTypeCode", "A record with this Code already exists. "))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Compares the stored row under OldId against the timestamp this object holds; the
            ' base overload decides whether they still match.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' The zero check uses Equals, so only a boxed Integer 0 is caught: a Long 0 or the string "0"
    ''' passes this check and reaches OpenRecord, which then rejects it through CInt. A value of
    ''' Nothing throws NullReferenceException here.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where TransTypeId has not been specified.")
        End If
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return result
            Case Else
                Try
                    ' The direct path runs in a fixed order: open the row (a missing id stops
                    ' here), ask DeleteRecordOK, delete child rows, run the delete command, then
                    ' flag, audit and broadcast, so a failure at any step leaves the later steps
                    ' undone.
                    result = OpenRecord(value)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ' The affected-row count is not checked here, unlike in SaveRecord.
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, which a delete raises when
                    ' other rows still reference this one; it is turned into the shared
                    ' foreign-key message instead of the raw text.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Trans Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' On the direct path an error message always blocks the delete, while a warning blocks it only
    ''' when ignoreWarnings is False; remote types let the provider fill both messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base helper gets a new TransType built from mSysArgs alone, without this object's
        ' transaction, as the worker for the listed ids.
        Return DeleteRecordsByIds(New TransType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter has no parameters set, and it is passed with the two Boolean arguments False.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so DeleteRecord always gets Success from this step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Trans Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "".Length <> 0 Then
            Dim record As New TransType(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = record.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            Dim originalDeletedDate As DateTime = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = record.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

    ''' <summary>
    ''' Every row is loaded into its own TransType sharing this object's arguments and transaction;
    ''' the array is then wrapped with AsQueryable, so LINQ operators run in memory over the loaded
    ''' objects, not as SQL.
    ''' </summary>
    Public Function TransTypes() As IQueryable(Of TransType)
        Return TransTypes(New FilterArguments)
    End Function

    Private Function TransTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of TransType)
        Dim list As New List(Of TransType)
        Dim table As DataTable
        Dim item As TransType
        Dim selectSql As String = "SELECT  TransTypeId, TransTypeCode, TransTypeDescription, CreatedDateTime, ConcurTimeStamp, InwardsTransType FROM [dbo].[TransType]"
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In table.Rows
            item = New TransType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim result As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
                result = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' A Nothing OptionalStringArgument also matches the "" case, because VB string
                ' comparison treats Nothing as an empty string; any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the parameters the filter collected through its
                ' typed property setters.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        Return result
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID and Code columns ordered by code, with the same OptionalStringArgument rule as
    ''' ListAsDataTable.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                selectSql = "SELECT  [dbo].[TransType].TransTypeId As [ID], [dbo].[TransType].TransTypeCode AS [Code] FROM [dbo].[TransType]"
                orderBySql = " ORDER BY [dbo].[TransType].TransTypeCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Checks uniqueness against the rows already in the given table, not the database, using the
    ''' mapped name of the code column.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = {"TransTypeCode"}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by an empty one so OptionalStringArgument can be read; the
    ''' caller's ORDER BY text is passed through unchanged, and the one-argument overload sends an
    ''' empty one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim selectSql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[TransType].TransTypeId AS [ID], [dbo].[TransType].TransTypeCode AS [Code], [dbo].[TransType].TransTypeDescription AS [Description], [dbo].[TransType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[TransType].InwardsTransType AS [Inwards] FROM [dbo].[TransType] "
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' The direct path has no named fetches, so every fetchName throws there; only the provider
    ''' path can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' On the direct path every methodName returns False with an explanatory errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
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
    ''' Same pattern as the string overload: the direct path rejects every name through errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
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
    ''' Uses the same select as TransTypes but returns a mutable List, and passes Nothing as the
    ''' filter to CreateCommand.
    ''' </summary>
    Public Function ListAsTransTypes() As List(Of TransType)
        Return ListAsTransTypes(Nothing)
    End Function

    Private Function ListAsTransTypes(ByVal filterArgs As IFilterArguments) As List(Of TransType)
        Dim list As New List(Of TransType)
        Dim table As DataTable
        Dim item As TransType
        Dim selectSql As String = "SELECT  TransTypeId, TransTypeCode, TransTypeDescription, CreatedDateTime, ConcurTimeStamp, InwardsTransType FROM [dbo].[TransType]"
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In table.Rows
            item = New TransType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' The base class fetches only the columns named in propertyList, and each returned row is
    ''' loaded into a new TransType on this object's arguments and transaction.
    ''' </summary>
    Public Function ListAsTransTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TransType)
        Dim list As New List(Of TransType)
        Dim table As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim item As TransType
        For Each row As DataRow In table.Rows
            item = New TransType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds the message DeleteRecord returns for a zero id; UsesDeletedDate False
    ''' matches the DeletedDate property that holds no value.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = False
    End Sub

    ''' <summary>
    ''' Lists the same six columns as FieldNames.OpenRecordSelect, the list queries and
    ''' mDataTableInit; a column added to the table must be added to every one of them.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TransTypeId, TransTypeCode, TransTypeDescription, CreatedDateTime, ConcurTimeStamp, InwardsTransType FROM [dbo].[TransType]"
    End Function

    ''' <summary>
    ''' The setter creates a row if none exists, copies the dictionary into it, then takes OldId
    ''' from the id and treats id 0 as new. A dictionary with TransTypeId 12 gives OldId 12 and
    ''' mbIsNew False, so the next save updates WHERE TransTypeId = 12.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("TransTypeId")) = 0
        End Set
    End Property

    ''' <summary>
    ''' Defaults let the getters read new rows without DBNull casts: id 0, empty code and
    ''' description, inwards False. CreatedDateTime has no default, so it starts as DBNull and reads
    ''' as MinValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As New DataColumn("TransTypeId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("TransTypeCode", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
            column = New DataColumn("InwardsTransType", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Sets only the inwards condition; True lists just the rows whose InwardsTransType is set,
    ''' through the same combo select.
    ''' </summary>
    Public Function FetchListForComboControlByInwards(ByVal bInwards As Boolean) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.InwardsTransType = bInwards
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Each setter records a condition on a [dbo].[TransType] column through SetFilter, with "="
    ''' unless an operator is given, and each getter reads the stored value back with a default when
    ''' none is set; the code and description use AnsiString parameters.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator allows conditions such as .Id("&lt;&gt;") = 5, which
        ''' ValidateRecordUsingDatabase uses to exclude the current record.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransType.TABLE_NAME, "TransTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TransType.TABLE_NAME, "TransTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransType.TABLE_NAME, "TransTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TransType.TABLE_NAME, "TransTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TransTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TransType.TABLE_NAME, TransType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TransType.TABLE_NAME, TransType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TransType.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TransType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime in one call instead of two single-operator
        ''' conditions.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TransType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TransType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TransType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property InwardsTransType(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TransType.TABLE_NAME, "InwardsTransType", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TransType.TABLE_NAME, "InwardsTransType", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reads MinValue and discards assignments, the same as the business object's DeletedDate,
        ''' so no deleted-date condition is ever added.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return DateTime.MinValue
            End Get
            Set(ByVal value As DateTime)
            End Set
        End Property

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Id and TransTypeId hold the same column name. ToArray returns the six real columns in the
    ''' order mDataTableInit creates them and leaves DeletedDate out; InitDataRow and GetFieldNames
    ''' use that list.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TransTypeId"
        Public Const TransTypeId As String = "TransTypeId"
        Public Const TransTypeCode As String = "TransTypeCode"
        Public Const TransTypeDescription As String = "TransTypeDescription"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InwardsTransType As String = "InwardsTransType"
        Public Const DeletedDate As String = ""
        Public Const OpenRecordSelect As String = "SELECT  TransTypeId, TransTypeCode, TransTypeDescription, CreatedDateTime, ConcurTimeStamp, InwardsTransType FROM [dbo].[TransType]"

        Public Shared Function ToArray() As String()
            Return New String() {TransTypeId, TransTypeCode, TransTypeDescription, CreatedDateTime, ConcurTimeStamp, InwardsTransType}
        End Function
    End Class

    ''' <summary>
    ''' The numbers are explicit and not contiguous, so an integer cast to this type need not be a
    ''' defined member; Enum.IsDefined tells the two apart.
    ''' </summary>
    Public Enum TransTypeIndex As Integer
        Undefined = 0
        BinCreation = 1
        BinDeletion = 2
        BinReceipt = 3
        BinTipped = 4
        BinAmendment = 6
        BinTransfer = 9
        ReceiptCreation = 10
        ReceiptAmendment = 11
        ReceiptDeletion = 12
        UnReceiptBin = 13
        UnTipBin = 14
        PackCreation = 15
        PackActivation = 16
        PalletCreation = 17
        PackPalletise = 18
        PackUnPalletise = 19
        ReTipPack = 20
        PackDespatch = 21
        PackUnDespatch = 22
        DespatchCreate = 23
        DespatchAmend = 24
        DespatchDelete = 25
        PackWriteOff = 26
        PackDelete = 27
        PackRework = 28
        PalletDespatch = 29
        PalletDelete = 30
        PackDespatchAmend = 31
        PackReturn = 32
        PalletUnDespatch = 33
        UnTipPack = 34
        TipPack = 35
        AllowMixedMaterial = 36
        LocatePallet = 37
        CreditNoteCreation = 38
        CreditNoteDeletion = 39
        ReworkPack = 40
        UnReworkPack = 41
        PackDateRework = 42
        PalletWriteOff = 43
        PalletActivated = 44
        TruckLoad = 45
        InwardsReceiptAdjustment = 46
        PackagingMaterialReceiptAdjustment = 47
        DespatchAdjustment = 48
        PalletisePacksAdjustment = 49
        BulkPalletisationAdjustment = 50
        BulkCalculateAdjustment = 51
        ManualAdjustment = 52
        CreditPalletCreation = 53
        RemoveCreditPack = 54
        PackAdjustment = 55
        AddMarketHold = 56
        RemoveMarketHold = 57
        PalletTypeRework = 58
        DeletePacksAdjustment = 59
        WriteOffPacksAdjustment = 60
        PalletDespatchAllocation = 61
        PalletDespatchUnallocation = 62
        TipAdjustment = 63
        UpdatePicker = 64
        PayrollExport = 65
        ChangePalletTemperature = 66
        FieldPackQualityUpdate = 67
        PackPickRateUpdate = 68
        SetPalletIndicator = 69
        RemovePalletIndicator = 70
        RemovePalletTemperature = 71
        AdjustPalletWeight = 72
        PartPalletDispatch = 73
        AddToPalletTreatment = 74
        RemoveFromPalletTreatment = 75
        DeletePalletTreatment = 76
        AdjustPalletNetWeight = 77
        SeedBatchAdjustment = 78
        PalletPackrunAllocation = 79
        PalletPackrunUnallocation = 80
        CompleteReceipt = 81
        CompleteInventoryCreate = 82
        ReceiveInwardsReciept = 83
        InwardsPalletReturn = 84
        InwardsPackReturn = 85
        TruckUnload = 86
        PackAdjustPlanting = 87
        ' Names the callers use for the types above
        PackChangeQuality = FieldPackQualityUpdate
        PackUnTip = UnTipPack
    End Enum

End Class
