' Wraps one row of the sort type table in a DataRow-backed business object and picks, call by
' call, between the remote provider and SQL built here. On the local path a save runs
' ValidateRecord, then ValidateRecordUsingDatabase, then the insert or update command, then the
' read-back of id and timestamp, the audit and AcceptChanges. OldId and mbIsNew carry the record's
' identity between calls and must stay in step, because updates and the timestamp check look the
' row up by OldId. The nested FilterArguments class builds the conditions used by every lookup,
' count, list and delete.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ServiceModel
Imports DorleZa.Interfaces
Imports System.Linq


''' <summary>
''' Data object for one row of [dbo].[CustomFileFormatMappingSortType], held in mDataRow. When
''' ClientType is AzureDb or LocalService, most calls go to DalvaVanProvider; otherwise the SQL
''' here runs directly through mDb. Rows are soft-deleted through DeletedDate.
''' </summary>
<DataContract()>
Public Class CustomFileFormatMappingSortType : Inherits BaseBusinessClass

    ''' <summary>
    ''' All four constructors forward to the base class. The overloads that take a DbTransaction let
    ''' helper instances, such as those made in InitDataRow, the list loaders and ReActivateRecord,
    ''' work inside the caller's transaction.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(transaction As Global.System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As Global.System.Data.Common.DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets ClassNameAsWords, which DeleteRecord puts into its failure text. It also sets
    ''' UsesDeletedDate so the base class knows this type keeps a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Global.System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region "Class Constants"
    ''' <summary>
    ''' Serves both as the column name and as the property name. That is why GetPropertysFieldName
    ''' can use it as a Case label that maps to itself.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomFileFormatMappingSortTypeDescription"
    Public Const ClassNameToText As String = "Custom File Format Mapping Sort Type"
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatMappingSortType]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Text of the validation error that ValidateRecordUsingDatabase adds when IsTimeStampCurrent
    ''' reports that the stored row version has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Because this constant is not empty, the length checks on it in SaveRecord and
    ''' IsTimeStampCurrent always pass, so the timestamp is always read back and always compared.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = "ConcurTimeStamp"
    ''' <summary>
    ''' The column alias gives grids a readable header. ListAsDataTable sends this SELECT to
    ''' Data.CreateCommand together with the filter's WHERE and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatMappingSortTypeId, CustomFileFormatMappingSortTypeDescription As [Custom File Format Mapping Sort Type Description] FROM [dbo].[CustomFileFormatMappingSortType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatMappingSortTypeDescription"

    ''' <summary>
    ''' Lets base-class code create filters of this exact type, so those filters also get the
    ''' DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New CustomFileFormatMappingSortType.FilterArguments()
    End Function

    ''' <summary>
    ''' Turns a property name from a filter expression into its column; for example, a member named
    ''' ID becomes CustomFileFormatMappingSortTypeId. Only the five names listed here are accepted,
    ''' and any other name throws NotSupportedException instead of returning a guess.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "CustomFileFormatMappingSortTypeId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Custom File Format Mapping Sort Type "
    ''' <summary>
    ''' Returns the description, so anything that displays the object through ToString shows that
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The returned text is built from the description alone, so it always equals
    ''' CustomFileFormatMappingSortTypeDescription.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim Result = New StringBuilder()
            If Result.Length > 0 Then
                Result.Append(", ")
            End If
            Result.Append(CustomFileFormatMappingSortTypeDescription)
            Return Result.ToString
        End Get
    End Property


    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CustomFileFormatMappingSortTypeId"
        End Get
    End Property

    ''' <summary>
    ''' ValueMember and DisplayMember pair the id column with the description column for bound
    ''' lists. Both names match columns created in mDataTableInit.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CustomFileFormatMappingSortTypeId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Reads 0 when the id column is DBNull, so OpenRecord and DeleteRecord see an unsaved record
    ''' as 0. Setting Nothing or DBNull stores DBNull in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("CustomFileFormatMappingSortTypeId")) Then
                Return 0
            Else
                Return mDataRow("CustomFileFormatMappingSortTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("CustomFileFormatMappingSortTypeId") = DBNull.Value
            Else
                mDataRow("CustomFileFormatMappingSortTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes declare a 50-character limit and a required value for attribute-based
    ''' validation. ValidateRecord itself only checks that the text is not empty.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(CustomFileFormatMappingSortType.TABLE_NAME, DISPLAY_FIELDNAME)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property CustomFileFormatMappingSortTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Trims before storing, so " Ascending " is saved and checked for duplicates as
            ' "Ascending".
            mDataRow(DISPLAY_FIELDNAME) = Microsoft.VisualBasic.Trim(value)
        End Set
    End Property
    <DisplayName("Deleted Date"), RadPropertyKey(CustomFileFormatMappingSortType.TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
     Public Property DeletedDate As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' A Date set to Nothing is DateTime.MinValue. It is stored as EmptyDateValue, so an
            ' unset date and a cleared date end up as the same value.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' RecordIsDeleted follows the value: EmptyDateValue marks the record as live, and any
            ' other date marks it as deleted.
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time"), RadPropertyKey(CustomFileFormatMappingSortType.TABLE_NAME, "CreatedDateTime")> _
     <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
      Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' Returns Nothing, which is DateTime.MinValue, when the column is DBNull. AddNew
            ' stamps this column, but the INSERT command does not write it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    <DisplayName("Concur Time Stamp"), RadPropertyKey(CustomFileFormatMappingSortType.TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds the row version that the UPDATE compares against. SaveRecord replaces it with
            ' the value read back after each successful insert or update.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts an unsaved record on a fresh DataRow with CreatedDateTime set from the local clock
    ''' and DeletedDate set to EmptyDateValue. OldId is reset to 0, so a later IsTimeStampCurrent
    ''' check looks at id 0.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeroes the id and marks the object as new, so the next
    ''' SaveRecord inserts a copy instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("CustomFileFormatMappingSortTypeId") = 0
    End Sub

    Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key returns Nothing, which the Boolean return type turns into False.
        If IsDBNull(value) Then Return Nothing
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a blank row with this type's columns and defaults. That
        ' row is passed to the base overload together with the five FieldNames columns.
        Dim newRow As DataRow = New CustomFileFormatMappingSortType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(Value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return CustomFileFormatMappingSortType.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so a missing key is refused here as well, before any
        ' query runs.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        ' The id filter, plus the parameter added by the FilterArguments constructor, goes to the
        ' base OpenRecordByFilterArguments.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Matches the description exactly, using the AnsiString filter defined in FilterArguments.
    ''' </summary>
    Public Function OpenRecordByCustomFileFormatMappingSortTypeDescription(customFileFormatMappingSortTypeDescription As String) As IMethodResult
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingSortTypeDescription() = customFileFormatMappingSortTypeDescription
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForCustomFileFormatMappingSortTypeDescription(customFileFormatMappingSortTypeDescription As String) As Boolean
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingSortTypeDescription() = customFileFormatMappingSortTypeDescription
        End With

        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On provider clients the record is passed to DalvaVanProvider as is. The local validation
    ''' and HasChanges check are skipped, and mbIsNew and OldId are not reset here.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        ' The action is fixed from mbIsNew before any work starts. A new record is therefore
        ' broadcast and audited as INSERT, even though mbIsNew is cleared later in the same call.
        Dim result = New MethodResult()
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.INSERT
        Else
            action = IObjectEvents.zalbeRexAction.UPDATE
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService

                Dim m As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, m.ErrorMessage) Then
                    m.Result = IMethodResult.MethodResultStatus.[Error]
                Else
                    If broadCastEvents Then Broadcast(action, ID)
                    m.Result = IMethodResult.MethodResultStatus.Success
                End If
                Return m

            Case Else

                ' Cleared first, so after this call it is True only when this save's command
                ' changed no rows.
                ReOpenRequired = False
                ' Field checks run before database checks, and both fill the same error list. Any
                ' entry stops the save before a command is built.
                Dim errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Success without touching the database.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the UPDATE's id-and-timestamp condition matched
                    ' nothing, for example because another save changed ConcurTimeStamp after this
                    ' object loaded it. The caller gets VirtuallyDeleted and ReOpenRequired is
                    ' set.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.VirtuallyDeleted)
                    End If
                    If mbIsNew Then
                        ' The INSERT's trailing SELECT puts SCOPE_IDENTITY() into ReturnId. If the
                        ' new row gets identity 12, ID becomes 12 here, OldId becomes 12 below,
                        ' and the next save updates WHERE id = 12.
                        mDataRow("CustomFileFormatMappingSortTypeId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If
                    If ConcurTimeStampFieldName.Length > 0 Then
                        ' Stores the row version read back by the command's SELECT, so the next
                        ' update compares against the database's current ConcurTimeStamp.
                        mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the DataRow still holds both its
                    ' original and current versions. AcceptChanges then makes the current values
                    ' the originals.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)
                    ' OldId and mbIsNew change only after a successful command. After a failure
                    ' they keep their old values, so a retry repeats the same insert or update.
                    OldId = ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception from building or running the command becomes an error result,
                    ' and the row keeps its pending changes.
                    result = New MethodResult("Error Saving Custom File Format Mapping Sort Type", ex)
                End Try
                Return result

        End Select

    End Function

    ''' <summary>
    ''' Provider clients hand the checked and unchecked lists straight to DalvaVanProvider. Any
    ''' provider failure becomes an Error result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService

                Dim m = New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, m.ErrorMessage) Then
                    m.Result = IMethodResult.MethodResultStatus.[Error]
                Else
                    m.Result = IMethodResult.MethodResultStatus.Success
                End If
                Return m

            Case Else
                ' Each checked value is tested with RecordExists, and AddNew followed by
                ' SaveRecord(False) runs when the test fails.
                Dim id = CInt(parentId)
                Dim filterArguments As New CustomFileFormatMappingSortType.FilterArguments
                For i As Integer = 0 To checkedValues.Length - 1
                    Dim itemId = CInt(checkedValues(i))
                    With filterArguments
                        .ClearFilterParameters()

                    End With

                    If Not RecordExists(filterArguments) Then
                        Me.AddNew()
                        Dim result = Me.SaveRecord(False)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                    End If
                Next

                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim itemId = CInt(unCheckedValues(i))
                    With filterArguments
                        .ClearFilterParameters()
                        ' Each unchecked value gets a fresh Id filter. When that row exists, it is
                        ' deleted through DeleteRecordsByFilterArguments with EnforceDelete
                        ' raised.
                        .Id = itemId

                    End With

                    If RecordExists(filterArguments) Then
                        ' EnforceDelete stays True on this object after the loop, and DeleteRecord
                        ' later reads that flag.
                        Me.EnforceDelete = True
                        Dim result = Me.DeleteRecordsByFilterArguments(filterArguments, False, True)
                        ' The first failing save or delete is returned at once, and items handled
                        ' before it are not rolled back here.
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                    End If
                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL text is chosen from mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As Global.System.Data.Common.DbCommand
        Dim result As Global.System.Data.Common.DbCommand
        If mbIsNew Then
            result = CreateInsertDbCommand(myDb)
        Else
            result = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)
        Return result
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Global.System.Data.Common.DbCommand
        Dim sql = New StringBuilder
        sql.Append("INSERT INTO [dbo].[CustomFileFormatMappingSortType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @CustomFileFormatMappingSortTypeDescription")
        sql.Append(", @DeletedDate")
        ' The SELECT runs in the same batch, so SCOPE_IDENTITY() returns this INSERT's identity,
        ' and both output parameters are filled from the new row.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingSortType] WHERE CustomFileFormatMappingSortTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Global.System.Data.Common.DbCommand
        Dim sql = New StringBuilder
        sql.Append("UPDATE [dbo].[CustomFileFormatMappingSortType] SET ")
        ' The SET list comes from the base method SaveRecordUpdateSQLGet.
        sql.Append(SaveRecordUpdateSQLGet())
        ' The timestamp condition is the optimistic concurrency check: if the row changed after it
        ' was read, no row matches and SaveRecord returns VirtuallyDeleted.
        sql.Append(" WHERE CustomFileFormatMappingSortTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the row's new ConcurTimeStamp back into the InputOutput parameter. ReturnId just
        ' echoes WhereId.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingSortType] WHERE CustomFileFormatMappingSortTypeId=@WhereId")
        Dim DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is OldId, the id the record was loaded with or last saved under, not the current
        ' ID column, so an update still targets the original row.
        myDb.AddInParameter(DbCommand, "WhereId", DbType.Int32, OldId)
        Return DbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As Global.System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomFileFormatMappingSortTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast requires a SqlClient command; a command from any other provider would throw
        ' InvalidCastException here.
        Dim ConcurTimeStampParam = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the parameter only receives the new row version.
            ConcurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ' On update the parameter sends the loaded row version for the WHERE clause and
            ' receives the new one back.
            ConcurTimeStampParam.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output parameter on both commands, but SaveRecord reads it only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Only emptiness is checked. An all-space description already counts as empty, because the
        ' setter trims "   " to "".
        If String.IsNullOrEmpty(CustomFileFormatMappingSortTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same description, excluding this one through Id &lt;&gt; ID. For
    ''' a new record ID is 0, so every matching row counts as a duplicate.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatMappingSortTypeDescription() = CustomFileFormatMappingSortTypeDescription
            .Id("<>") = ID
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale row version adds an error here, so SaveRecord stops before its UPDATE would
        ' match zero rows.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ConcurTimeStampFieldName.Length = 0 Then Return True
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Checks against OldId, the key the row was loaded under, together with the row
            ' version held by this object.
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function


    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals on a boxed value also compares the type. An Integer 0 is refused here, but a Long
        ' or String zero passes this test.
        If value.Equals(0) Then
            Return New MethodResult(
                       IMethodResult.MethodResultStatus.Failed,
                       "Unable to delete " & ClassNameAsWords & " & record where CustomFileFormatMappingSortTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService

                Dim m As New MethodResult
                ' EnforceDelete is passed to the provider, so the same flag controls both paths.
                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, m.ErrorMessage) Then
                    m.Result = IMethodResult.MethodResultStatus.[Error]
                Else
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    m.Result = IMethodResult.MethodResultStatus.Success
                End If
                Return m

            Case Else

                Try

                    ' Opening the record first loads DeletedDate for the test below and fails for
                    ' an id that does not exist.
                    Dim mr = OpenRecord(value)

                    ' If the record opened, its DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, the call returns Success without running the delete
                    ' command.
                    If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If

                    ' DeleteRecordOK always gets ignoreWarnings as True here, so warnings never
                    ' block this path, whatever the caller passed.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If

                    ' Child work runs before the row's own delete command, and any failure stops
                    ' the sequence before that command runs.
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If

                    Dim filterArgs = New CustomFileFormatMappingSortType.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value
                    End With

                    ' The base CreateDeleteDbCommand builds the delete from the Id filter. Its
                    ' affected-row count is not checked.
                    Using myDbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' RecordIsDeleted, the audit and the DELETE broadcast follow the command, and
                    ' the broadcast uses the key that was passed in.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only SqlExceptions with this Number get the
                    ' CreateForeignKeyConstraintErrorMessage text. Everything else gets the
                    ' generic message with ex.Message appended.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Custom File Format Mapping Sort Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed, so when the provider returns False the result keeps Failed along with
        ' whatever error and warning text it filled in.
        Dim result = New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService

                If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Failed
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result

            Case Else

                Dim l_ClassName = ClassNameAsWords

                ' The order matters: error text ends the check first, then ignoreWarnings
                ' short-circuits to a new Success result, and only after that does warning text
                ' stop the delete.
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

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the ids to the base overload with a new instance, built from mSysArgs, as the
        ' worker.
        Return DeleteRecordsByIds(New CustomFileFormatMappingSortType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        ' A FilterArguments left untouched carries only what its constructor adds, so this delete
        ' covers every row that parameter allows.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Returns Success without doing anything else, so DeleteRecord moves straight on to this row's
    ''' delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Custom File Format Mapping Sort Type", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As CustomFileFormatMappingSortType.FilterArguments
        Dim filterArgs = New CustomFileFormatMappingSortType.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If Not DeletedDateFieldName.Length = 0 Then
            ' A separate instance in the same transaction does the reactivation, so this object's
            ' own row is not overwritten.
            Dim our = New CustomFileFormatMappingSortType(mSysArgs, mDbTransaction)
            Dim mr = our.OpenRecord(value)
            If Not mr.Result = IMethodResult.MethodResultStatus.Success Then
                ' A failed open or save throws InvalidOperationException carrying the result's
                ' message, instead of returning a result.
                Throw New InvalidOperationException(mr.ErrorMessage)
            End If
            ' Keeps the old DeletedDate minus one minute before clearing it. A record deleted at
            ' 10:30 therefore passes 10:29 to ReActivateChildRecords.
            Dim originalDeletedDate = our.DeletedDate.AddMinutes(-1)
            our.DeletedDate = Constants.EmptyDateValue
            ' SaveRecord runs full validation, so a duplicate description or a stale row version
            ' also ends in the exception below.
            mr = our.SaveRecord()
            If Not mr.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(mr.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Loads every row that a default filter allows into memory and wraps the array with
    ''' AsQueryable. Any LINQ operators a caller adds therefore run in memory, not in SQL.
    ''' </summary>
    Public Function CustomFileFormatMappingSortTypes() As Linq.IQueryable(Of CustomFileFormatMappingSortType)
        Return CustomFileFormatMappingSortTypes(New CustomFileFormatMappingSortType.FilterArguments)
    End Function

    Private Function CustomFileFormatMappingSortTypes(filterArgs As IFilterArguments) As Linq.IQueryable(Of CustomFileFormatMappingSortType)
        Dim myCol As New List(Of CustomFileFormatMappingSortType)
        Dim sql = "SELECT  CustomFileFormatMappingSortTypeId, CustomFileFormatMappingSortTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingSortType]"
        Dim where = String.Empty
        Dim datTable As DataTable
        Using DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            ' Each row gets its own instance that shares this object's system arguments and
            ' transaction.
            Dim our = New CustomFileFormatMappingSortType(mSysArgs, mDbTransaction)
            our.OpenRecordByDataRow(datRow)
            myCol.Add(our)
        Next
        Return myCol.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CustomFileFormatMappingSortType.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim mySql As String
                Dim myOrderBySql As String
                Dim myGroupBySql As String

                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' NotImplementedException before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mySql = LIST_SQL
                        myOrderBySql = LIST_SQL_ORDER_BY
                        myGroupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter's parameters and goes to Data.CreateCommand
                ' together with LIST_SQL and the ORDER BY.
                Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhere, myOrderBySql, myGroupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CustomFileFormatMappingSortType.FilterArguments())
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this method has no provider branch. The columns are aliased ID and
    ''' Description and sorted by description in ascending order.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim mySql As String
        Dim myOrderBySql As String
        Dim myGroupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                myGroupBySql = ""
                myOrderBySql = ""
                mySql = "SELECT  [dbo].[CustomFileFormatMappingSortType].CustomFileFormatMappingSortTypeId As [ID], [dbo].[CustomFileFormatMappingSortType].CustomFileFormatMappingSortTypeDescription AS [Description] FROM [dbo].[CustomFileFormatMappingSortType]"
                myOrderBySql = " ORDER BY [dbo].[CustomFileFormatMappingSortType].CustomFileFormatMappingSortTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, mySql, myWhere, myOrderBySql, myGroupBySql)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The description is the only key. GetMappedFieldNames converts it to the column name used
        ' in datTable before the uniqueness test.
        Dim keyFields As String() = {DISPLAY_FIELDNAME}
        keyFields = GetMappedFieldNames(keyFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, keyFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced by a fresh FilterArguments, so the constructor's
        ' DeletedDate parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New CustomFileFormatMappingSortType.FilterArguments()
        End If

        Dim mySql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySql = "SELECT [dbo].[CustomFileFormatMappingSortType].CustomFileFormatMappingSortTypeId AS [ID], [dbo].[CustomFileFormatMappingSortType].CustomFileFormatMappingSortTypeDescription AS [Description], [dbo].[CustomFileFormatMappingSortType].DeletedDate AS [Deleted Date], [dbo].[CustomFileFormatMappingSortType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomFileFormatMappingSortType] "
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, mySql, where, orderBySql, groupBySql)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService
                Return mSysArgs.DalvaVanProvider.FetchDataset(Me, fetchName, filterArgs)

            Case Else
                ' On the local path no fetch names are defined, so every name throws
                ' NotImplementedException naming the fetch and the type.
                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select

        End Select
    End Function


    Public Overrides Function PerformGenericOperation(methodName As [String], szData As [String], ByRef errMsg As [String]) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)

            Case Else
                ' On the local path every method name is rejected: errMsg is set and False is
                ' returned, with no exception.
                Select Case methodName

                    Case Else
                        errMsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AzureDb, ISystemArguments.ClientTypeIndex.LocalService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' Same as the string overload: on the local path any fetch name sets errMsg and
                ' returns False.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select
    End Function

    Public Function ListAsCustomFileFormatMappingSortTypes() As List(Of CustomFileFormatMappingSortType)
        ' Passes Nothing instead of a new FilterArguments, so no constructor parameter is added to
        ' this list, unlike CustomFileFormatMappingSortTypes.
        Return ListAsCustomFileFormatMappingSortTypes(Nothing)
    End Function

    Private Function ListAsCustomFileFormatMappingSortTypes(filterArgs As IFilterArguments) As List(Of CustomFileFormatMappingSortType)
        Dim myCol As New List(Of CustomFileFormatMappingSortType)
        Dim sql = "SELECT  CustomFileFormatMappingSortTypeId, CustomFileFormatMappingSortTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingSortType]"
        Dim where = String.Empty
        Dim datTable As DataTable
        Using DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            Dim our = New CustomFileFormatMappingSortType(mSysArgs, mDbTransaction)
            our.OpenRecordByDataRow(datRow)
            myCol.Add(our)
        Next
        Return myCol
    End Function

    Public Function ListAsCustomFileFormatMappingSortTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomFileFormatMappingSortType)
        Dim myCol As New List(Of CustomFileFormatMappingSortType)
        ' The base FetchListWithProperties picks the columns from propertyList, and each returned
        ' row is opened into its own instance.
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each datRow As DataRow In datTable.Rows
            Dim our = New CustomFileFormatMappingSortType(mSysArgs, mDbTransaction)
            our.OpenRecordByDataRow(datRow)
            myCol.Add(our)
        Next
        Return myCol
    End Function

    Public Function CustomFileFormatMappingSortTypesByDeletedDate(value As Date) As Linq.IQueryable(Of CustomFileFormatMappingSortType)
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        ' Each ByDeletedDate helper adds DeletedDate >= value to a fresh filter, on top of the
        ' constructor's parameter, and passes it to the matching list, table, combo or count
        ' method.
        filterArgs.DeletedDate(">=") = value
        Return CustomFileFormatMappingSortTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomFileFormatMappingSortTypesByDeletedDate(value As Date) As List(Of CustomFileFormatMappingSortType)
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomFileFormatMappingSortTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New CustomFileFormatMappingSortType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the same five columns as FieldNames.OpenRecordSelect, in the same order as
        ' mDataTableInit.
        Return "SELECT  CustomFileFormatMappingSortTypeId, CustomFileFormatMappingSortTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
        " FROM [dbo].[CustomFileFormatMappingSortType]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates the row first when none exists, so the copy below has a row to write into.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' State is rebuilt from the copied values: OldId takes the loaded id, mbIsNew is True
            ' only for id 0, and RecordIsDeleted follows DeletedDate. A dictionary with id 5
            ' therefore gives an existing record that will update WHERE id = 5.
            mbIsNew = (CInt(mDataRow("CustomFileFormatMappingSortTypeId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            ' The column defaults define a blank record: id 0, an empty description, DeletedDate
            ' set to EmptyDateValue and no timestamp. CreatedDateTime has no default, so it stays
            ' DBNull until AddNew or a load sets it.
            .Add(New Global.System.Data.DataColumn("CustomFileFormatMappingSortTypeId", GetType(Int32)) With {.DefaultValue = 0})
            .Add(New Global.System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Add(New Global.System.Data.DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            .Add(New Global.System.Data.DataColumn("CreatedDateTime", GetType(DateTime)))
            .Add(New Global.System.Data.DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})

        End With

    End Sub

    ''' <summary>
    ''' Each indexed property takes an optional operator. For example, .Id("&lt;&gt;") = 5 adds a
    ''' not-equal condition, while .Id = 5 adds an equal one, each tied to TABLE_NAME, the column
    ''' and its DbType.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        'primary key
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatMappingSortTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatMappingSortTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CustomFileFormatMappingSortTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base SetDateRange, as an alternative
        ''' to a single-operator condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal FromDate As Date, ByVal ToDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", FromDate, ToDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal FromDate As Date, ByVal ToDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", FromDate, ToDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Runs for every new filter, so each lookup built from one starts with this
            ' DeletedDate parameter.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

End Class
