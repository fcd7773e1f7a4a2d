' Maps one row of the [dbo].[EntityType] table onto a business object that holds its values in a
' private DataRow (mDataRow), with a description that must be unique and a DeletedDate used for
' soft deletion. Each public operation (open, save, delete, reactivate, list) first checks the
' client type: RadServer and WCF clients hand the work to mSysArgs.DalvaVanProvider, and other
' clients build SQL here and run it through Torvovia.Core.Data. Saving runs ValidateRecord, then
' the database checks, then a generated INSERT or UPDATE, and then copies the new id and
' concurrency timestamp back into the row. OldId and mbIsNew carry state between calls: OldId
' names the stored row that an UPDATE or timestamp check targets, and it only moves after a save
' succeeds. The nested FilterArguments class builds the WHERE conditions used by every fetch,
' count and delete.
Option Strict On
Option Explicit On
Option Infer Off
Imports Torvovia.Core.Data
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Imports System.Runtime.Serialization

<DataContract()> _
Partial Public Class EntityType
	Inherits BaseBusinessClass
    Implements IFileImportObjectValidator

#Region " Class Members "

    Public Sub New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub
	''' <summary>
	''' Runs the base setup first and then sets the readable class name, which appears in delete and
	''' import error messages (for example "Error opening Entity Type 'x'").
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Column that holds the description. It is used as the display member, the find member, the
	''' insert and filter parameter name, and the key for description validation errors.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "EntityTypeDescription"
	Public Const ClassNameToText As String = "Entity Type"

    Public Const TABLE_NAME As String = "[dbo].[EntityType]"

    Public SkipDbUniquesness As Boolean
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	' The id of an unsaved row and the date that stands for no date.
	Private Const DefaultId As Integer = 0
	''' <summary>
	''' Nothing for a Date is Date.MinValue. The getters return this value for a null
	''' CreatedDateTime, and the DeletedDate setter maps it to the empty-date constant.
	''' </summary>
	Private Const DefaultDate As Date = Nothing

    ''' <summary>
    ''' Feeds ListAsDataTable for an empty OptionalStringArgument. The alias gives the description
    ''' column a spaced caption for grids.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EntityTypeId, EntityTypeDescription As [Entity Type Description] FROM [dbo].[EntityType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EntityTypeDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property's MemberInfo to its database column so that filters can be built from
    ''' members instead of literal strings. "ID" maps to EntityTypeId. Any name without a case, such
    ''' as "Entitys", falls through to the NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Note: This function is not enforced by any Interface. 
        ' It is only used to help with type safeness for Filter Arguments.

        Select Case m.Name
            Case "ID"
                Return "EntityTypeId"
            Case "EntityTypeDescription"
                Return DISPLAY_FIELDNAME
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "DeletedDate"
                Return "DeletedDate"
        End Select

        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' To Enable Generic UI change the property to True
            Return False
        End Get
    End Property

#Region " Object Properties "
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' The builder is empty when the length test runs, so no separator is added and the result is
    ''' just the description. ToString returns this value too.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(EntityTypeDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "EntityTypeId"
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "EntityTypeId"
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
    ''' A null id in the row reads as 0, the unsaved-row id. Assigning Nothing or DBNull stores
    ''' DBNull, and any other value is stored as given without conversion.
    ''' </summary>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
		Get
			If IsDBNull(mDataRow("EntityTypeId")) Then
				ID = Me.DefaultId
			Else
				ID = mDataRow("EntityTypeId")
			End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("EntityTypeId") = System.DBNull.Value
			Else
				mDataRow("EntityTypeId") = Value
			End If
		End Set
	End Property

    ''' <summary>
    ''' The getter uses CStr on the raw column. mDataTableInit defaults the column to "", so a row
    ''' made by AddNew reads as an empty string until a value is set.
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey("[dbo].[EntityType]", "EntityTypeDescription")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
   Public Property EntityTypeDescription() As String
        Get
            Return CStr(Me.mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Leading and trailing spaces are removed before storing, so "  Retail " is saved as
            ' "Retail". This keeps the uniqueness check from seeing the two as different values.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Read-only here, and the INSERT never writes it. AddNew puts the local clock time in the row,
    ''' and a DBNull reads back as Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[EntityType]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Me.DefaultDate
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Holds the SQL row-version bytes that the UPDATE compares against. A null column gives
    ''' Nothing, which is also what a new row sends out before the insert fills it.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[EntityType]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter assumes the column is never DBNull. AddNew and the column default both store the
    ''' empty-date constant.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[EntityType]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Normalises "no date" in both of its forms, so that RecordIsDeleted is only true for
            ' a real date. For example, setting Nothing stores the empty-date constant and clears
            ' RecordIsDeleted, while setting a real date marks the record deleted.
            If Value = Me.DefaultDate Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
#End Region

#Region " Fetch Methods "

    ''' <summary>
    ''' Each read creates a new Entity object and queries the child rows for the current ID and
    ''' CreatedDateTime, so the result is never cached.
    ''' </summary>
    Public ReadOnly Property Entitys() As System.Collections.Generic.List(Of Entity)
        Get
            Dim linkClass As New Entity(mSysArgs, mDbTransaction)
            Return linkClass.ListAsEntitysByEntityTypeId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region " AddNew / Clone / Exists "

    ''' <summary>
    ''' Resets the instance to an unsaved state with a fresh row. OldId becomes 0, so a timestamp
    ''' check made before the first save looks for id 0.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = Me.DefaultId

        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every column value but clears the id and OldId, so the next SaveRecord inserts a copy
    ''' as a new row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = Me.DefaultId
        mDataRow("EntityTypeId") = Me.DefaultId

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull value counts as "not found" and never reaches the query. Any other value must
    ''' convert with CInt, or an InvalidCastException is thrown.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        End If

        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(args)

    End Function

#End Region

#Region "Initialise Data Row Methods "
    ''' <summary>
    ''' Builds an empty row from a fresh instance's table so that the base class can fill the
    ''' caller's row with this class's column set and defaults.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = New EntityType(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, row, EntityType.FieldNames.ToArray)
    End Sub


    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " Open / Save "

    Public Overrides Function GetFieldNames() As String()
        Return EntityType.FieldNames.ToArray
    End Function
    ''' <summary>
    ''' An id of 0 is rejected as ERR_ARG before any query runs. Any other value is turned into an
    ''' Id filter and opened through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ERR_ARG, "Unable to open record where Id has not been specified.")
        End If

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(args)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose description matches exactly. The file import uses this to resolve a
    ''' code to a row.
    ''' </summary>
    Public Function OpenRecordByEntityTypeDescription(ByVal entityTypeDescription As String) As IMethodResult

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .EntityTypeDescription() = entityTypeDescription
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Answers the same description lookup as OpenRecordByEntityTypeDescription without loading the
    ''' row into this instance.
    ''' </summary>
    Public Function RecordExistsForEntityTypeDescription(ByVal entityTypeDescription As String) As Boolean

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .EntityTypeDescription() = entityTypeDescription
        End With
        Return RecordExists(args)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
	''' <summary>
	''' The action chosen here from mbIsNew (CREATED or UPDATED) is used for both the audit record
	''' and the broadcast, so it must be decided before mbIsNew is cleared at the end.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim method As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.CREATED
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.UPDATED
        End If

        ' Remote clients do no local validation. The provider saves the whole object, and a false
        ' result becomes FAIL with the provider's message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                Dim remoteMethod As New MethodResult
                With remoteMethod
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(zalbeRexAction, Me.ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.SUCCESS
                    Else
                        .Result = IMethodResult.MethodResultStatus.FAIL
                    End If
                End With
                Return remoteMethod
        End Select

        ' Both validations run before the change check, so even an unchanged record with an empty
        ' or duplicate description returns the list of errors.
        Me.ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
		Me.ValidateRecordUsingDatabase(errors)

		If errors.Count > 0 Then
            Return New MethodResult(errors)
		End If

		' A record with no pending changes reports SUCCESS without touching the database or
		' writing an audit.
		If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
		End If

		Try
			Dim aCmd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero affected rows means the UPDATE found no row with OldId and the expected
            ' timestamp, because another save got there first or the row is gone. ReOpenRequired
            ' tells the caller to reload.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, aCmd) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NOTFOUND)
            End If

			' Set ID / ConcurTimeStamp mDataRow
			If mbIsNew Then
				' The INSERT batch sets ReturnId from SCOPE_IDENTITY(), so a new record learns its
				' generated key here. Both INSERT and UPDATE return the server's new
				' ConcurTimeStamp the same way.
				mDataRow("EntityTypeId") = CInt(mDb.GetParameterValue(aCmd, "ReturnId"))
			End If
			If "ConcurTimeStamp".Length > 0 Then
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(aCmd, "ConcurTimeStamp")
			End If

			' Save Audit Trails
			Me.SaveRecordAudit(zalbeRexAction)

			' AcceptChanges runs after the audit, so the audit still sees the row's pending
			' changes. Afterwards HasChanges starts again from the saved state.
			mDataRow.AcceptChanges()

			If broadCastEvents Then
                Broadcast(zalbeRexAction, Me.ID)
			End If

			' OldId moves to the saved id only after everything above has succeeded. A failed save
			' leaves the earlier OldId, and with it the row that later updates and timestamp
			' checks target.
			OldId = Me.ID
			mbIsNew = False
            method.Result = IMethodResult.MethodResultStatus.SUCCESS

		Catch ex As Exception
            ' Any exception, including a failed cast of ReturnId, becomes a failed result instead
            ' of being thrown.
            method = New MethodResult("Error Saving Entity Type", ex)

		End Try

        Return method

    End Function

    ''' <summary>
    ''' Adds a row for each checked id that does not exist and deletes each unchecked id that does.
    ''' The first failing save or delete is returned at once, and the remaining ids are not
    ''' processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                Dim remoteMethod As New MethodResult
                With remoteMethod
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.SUCCESS
                    Else
                        .Result = IMethodResult.MethodResultStatus.FAIL
                    End If
                End With
                Return remoteMethod
        End Select

        ' parentId is converted but not used in the local path. Each id in both arrays must
        ' convert with CInt.
        Dim iParentId As Integer = CInt(parentId)
        Dim args As New FilterArguments
        With args
            For i As Integer = 0 To checkedValues.Length - 1
                Dim iChildId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                .Id = iChildId
                ' The same filter object is cleared and given a new Id on each pass, so the
                ' conditions never build up across ids.
                If Not Me.RecordExists(args) Then
                    Me.AddNew()
                    Dim saveResult As IMethodResult = Me.SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                        Return saveResult
                    End If
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim iChildId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id = iChildId
                ' EnforceDelete is set before the delete and stays set on this instance after the
                ' loop.
                If Me.RecordExists(args) Then
                    Me.EnforceDelete = True
                    Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                        Return deleteResult
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    End Function

#End Region

#Region "SaveRecord Methods"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The command type is chosen from mbIsNew, while bIsInsert sets the parameter directions.
    ''' SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function
    ''' <summary>
    ''' Only the description and DeletedDate are written. The id and ConcurTimeStamp come from the
    ''' database and are read back in the same batch.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("INSERT INTO [dbo].[EntityType](")

        strSQL.Append(DISPLAY_FIELDNAME)

        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")

        strSQL.Append(" @EntityTypeDescription")

        strSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity value made by this batch's INSERT, so the key and
        ' timestamp read back belong to this row even when other inserts run at the same time.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityType] WHERE EntityTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function
    ''' <summary>
    ''' The SET clause comes from SaveRecordUpdateSQLGet. WhereId is bound to OldId rather than the
    ''' current ID, so a changed ID is written to the stored row that was opened.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("UPDATE [dbo].[EntityType] SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet)
        ' Optimistic concurrency: the row only updates if its timestamp still equals the one
        ' loaded with the record.
        strSQL.Append(" WHERE EntityTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityType] WHERE EntityTypeId=@WhereId")

        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)


        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.EntityTypeDescription)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast needs the command to be a SqlCommand, so this path only works against SQL
        ' Server. On insert the timestamp is only received. On update it carries the loaded value
        ' in and the new value out.
        Dim prm4 As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            prm4.Direction = ParameterDirection.Output

        Else
            prm4.Direction = ParameterDirection.InputOutput
            prm4.Value = Me.ConcurTimeStamp

        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region " Validation "

    ''' <summary>
    ''' Checks only the fields that need no database access. A description of "" or Nothing produces
    ''' one error keyed to the description column.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New Generic.List(Of IValidateRecordResult)

        ' Check for Empty Fields
        If String.IsNullOrEmpty(Me.EntityTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
		End If

        Return errors
    End Function

	''' <summary>
	''' Counts other rows with the same description, leaving out this record's own id. A new record
	''' has id 0, so every existing match counts as a duplicate.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .EntityTypeDescription = Me.EntityTypeDescription
            .Id("<>") = CInt(ID)
        End With

        ' Any match at all blocks the save, whatever the case of the two descriptions.
        If Me.RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

        ' Checked before saving, so a stale timestamp is reported as a validation error and not
        ' only as NOTFOUND from the UPDATE.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

    End Sub
	''' <summary>
	''' Looks for a stored row with OldId and this instance's timestamp, so it compares against the
	''' row that was loaded, not against the current ID.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
	End Function

#End Region

#Region " Delete / ReActivate Methods "
	''' <summary>
	''' Remote clients delegate the whole delete. Local deletion opens the record, checks it,
	''' deletes its Entity children, runs the delete command, writes an audit and broadcasts,
	''' stopping at the first failure.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals also compares type, so only a boxed Integer 0 is caught here. For example, a Long
        ' 0 passes on to OpenRecord, which then rejects it.
        If value.Equals(Me.DefaultId) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ERR_ARG, "Unable to delete " & Me.ClassNameAsWords & " & record where EntityTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                Dim remoteMethod As New MethodResult
                With remoteMethod
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.DELETED, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.SUCCESS
                    Else
                        .Result = IMethodResult.MethodResultStatus.FAIL
                    End If
                End With
                Return remoteMethod
        End Select

        Try
            Dim method As IMethodResult = Me.OpenRecord(value)

            If method.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Return method
            End If

            ' A DeletedDate before the server's current date counts as already deleted, so the
            ' call returns SUCCESS with no changes unless EnforceDelete is set.
            If (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
            End If

            ' True is passed for ignoreWarnings whatever the caller gave, so only errors from
            ' DeleteRecordOK can stop the delete here.
            method = Me.DeleteRecordOK(value, True)
            If method.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Return method
            End If

            ' Delete children
            method = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If method.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Return method
            End If

            ' Children are deleted first, so the parent's row is only removed after every Entity
            ' linked to it has been handled.
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id = CInt(value)
                Using aCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, aCmd)
                End Using
            End With

            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

			If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.DELETED, value)
			End If

            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict. It gets a foreign-key message from
            ' CoreApplication, and any other error gets a generic message with the exception
            ' attached.
            If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

            Else
                Return New MethodResult(String.Concat("Error Deleting 'Entity Type' Record: ", ex.Message), ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Remote clients ask the provider, which fills the error and warning messages. Locally no
    ''' messages are produced, so the result is SUCCESS.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim imr As New MethodResult(IMethodResult.MethodResultStatus.ERR_ARG)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                With imr
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        imr.Result = IMethodResult.MethodResultStatus.SUCCESS
                    Else
                        imr.Result = IMethodResult.MethodResultStatus.ERR_ARG
                    End If
                End With
                Return imr
        End Select

        ' Check the object is OK to delete
        Dim objectName As String = Me.ClassNameAsWords()

        If Len(imr.ErrorMessage) > 0 Then
            Return imr
        End If
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        End If
        If Len(imr.WarningMessage) > 0 Then
            Return imr
        End If

        ' All OK
        imr.Result = IMethodResult.MethodResultStatus.SUCCESS
        Return imr
    End Function

	''' <summary>
	''' Hands the base class a fresh instance, built without a transaction, to carry out the
	''' deletes.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return Me.DeleteRecordsByIds(New EntityType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function
	''' <summary>
	''' The new filter carries only what its constructor adds, so the delete covers every row that
	''' the default deleted-date condition allows.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim args As New FilterArguments()
		Return DeleteRecordsByFilterArguments(args, False, False)

	End Function

    ''' <summary>
    ''' Passes this instance's EnforceDelete to the Entity object, so a forced parent delete also
    ''' forces deletion of its children.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Dim linkClass0 As New Entity(Me.mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            Dim imrE0 As IMethodResult = linkClass0.DeleteRecordsByEntityTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If imrE0.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Return imrE0
            End If


            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Entity Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function
	''' <summary>
	''' Works on a separate instance so that this object's loaded row is left untouched. Any failure
	''' to open or save throws ApplicationException instead of returning a result.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If "DeletedDate".Length = 0 Then                      ' LookupTable
            Return
		End If

        ' Load Record for UNDELETE
		Dim bo As New EntityType(mSysArgs, mDbTransaction)
		Dim method As IMethodResult = bo.OpenRecord(value)
		If method.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
			Throw New System.ApplicationException(method.ErrorMessage)
		End If

        ' Save Deleted Date
        Dim originalDeletedDate As Date = bo.DeletedDate.AddMinutes(-1)

        ' Undelete
        bo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save goes through full validation, so reactivation fails if an active record already
        ' has the same description. The DeletedDate is read before this save clears it and is
        ' moved one minute earlier before being passed to the children.
        method = bo.SaveRecord()
        If method.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
            Throw New System.ApplicationException(method.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Looks up the Entity rows of this type by the date given, and reactivates each one through
    ''' its own ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        '  Re-activate child records if they have the same Deleted Date
        Dim linkClass As New Entity(mSysArgs, mDbTransaction)
        Dim records As System.Collections.Generic.List(Of Entity) = linkClass.ListAsEntitysByEntityTypeId(CInt(value), originalDeletedDate)
        For Each lc As Entity In records
            lc.ReActivateRecord(lc.ID)
        Next


    End Sub
#End Region

#Region " Fetch Methods "

    ''' <summary>
    ''' Loads every matching row into an EntityType of its own and exposes the list as IQueryable.
    ''' Because it wraps an in-memory array, any later LINQ runs in memory and not in SQL.
    ''' </summary>
    Public Function EntityTypes() As IQueryable(Of EntityType)
        Return EntityTypes(New FilterArguments)
    End Function
    Private Function EntityTypes(filterArgs As IFilterArguments) As IQueryable(Of EntityType)
        Dim records As New List(Of DorleZa.BusinessObjects.EntityType)
        Dim dtResults As DataTable
        Dim strSQL As String = "SELECT  EntityTypeId, EntityTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [dbo].[EntityType]"
        Dim strWhere As String = String.Empty
        Using aCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)
            dtResults = ExecuteDataTable(mSysArgs, mDbTransaction, aCmd)
        End Using

        For Each dr As DataRow In dtResults.Rows
            Dim record As New EntityType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            records.Add(record)
        Next
        Return records.ToArray.AsQueryable
    End Function


    ''' <summary>
    ''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
    ''' accepted, and any other value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable


        Dim strSQL As String
		Dim strOrderBy As String
		Dim strGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = LIST_SQL
                strOrderBy = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause comes only from the filter's conditions. The SQL and ORDER BY above
        ' stay fixed.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

        Using aCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, aCmd)
        End Using

    End Function
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments())
	End Function
	''' <summary>
	''' Returns ID and Description columns for binding to a combo box, sorted by description.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim strGroupBy As String
        Dim strSQL As String
        Dim strOrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSQL = "SELECT  [dbo].[EntityType].EntityTypeId As [ID], [dbo].[EntityType].EntityTypeDescription AS [Description] FROM [dbo].[EntityType]"

                strOrderBy = " ORDER BY .[dbo].[EntityType].EntityTypeDescription ASC"

                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments
				End If

				' The extra Id > -1 condition is added to whatever filter the caller passed,
				' changing that object.
				CType(filterArgs, FilterArguments).Id(">") = -1

			Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Return FetchListForComboControl(filterArgs, strSQL, CreateWhereFromArrayList(filterArgs), strOrderBy, strGroupBy)


	End Function
	''' <summary>
	''' Maps the description column through GetMappedFieldNames and checks that no other row in the
	''' given table has the same value.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = New String() {DISPLAY_FIELDNAME}
        fields = MyBase.GetMappedFieldNames(fields)
		Return IsRecordUniqueInDataTable(datTable, row, fields)
	End Function

    ''' <summary>
    ''' The default listing sorts by description, descending.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        orderBySql = " ORDER BY  [dbo].[EntityType].[EntityTypeDescription] DESC"
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
		End If

        Dim strSQL As String = String.Empty
        Dim strGroupBy As String = String.Empty


        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [dbo].[EntityType].EntityTypeId AS [ID], [dbo].[EntityType].EntityTypeDescription AS [Description], [dbo].[EntityType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[EntityType].DeletedDate AS [Deleted Date] FROM [dbo].[EntityType] "

                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSQL, strWhere, orderBySql, strGroupBy)
    End Function
    ''' <summary>
    ''' No fetch names are handled locally, so any local call throws, and only remote clients can
    ''' return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function
    ''' <summary>
    ''' No method names are handled locally. The method returns False with an explanatory errmsg,
    ''' and only the remote provider can succeed.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
    ''' <summary>
    ''' Same loading as EntityTypes, but returns a List. Nothing is passed as the filter.
    ''' </summary>
    Public Function ListAsEntityTypes() As List(Of DorleZa.BusinessObjects.EntityType)
        Return ListAsEntityTypes(Nothing)
    End Function
    Private Function ListAsEntityTypes(filterArgs As IFilterArguments) As List(Of DorleZa.BusinessObjects.EntityType)
        Dim records As New List(Of DorleZa.BusinessObjects.EntityType)
        Dim dtResults As DataTable
        Dim strSQL As String = "SELECT  EntityTypeId, EntityTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [dbo].[EntityType]"
        Dim strWhere As String = String.Empty
        Using aCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)
            dtResults = ExecuteDataTable(mSysArgs, mDbTransaction, aCmd)
        End Using

        For Each dr As DataRow In dtResults.Rows
            Dim record As New EntityType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            records.Add(record)
        Next
        Return records
    End Function


#End Region

#Region " Fetch By Filter Arguments Methods "

	''' <summary>
	''' Each ByDeletedDate method adds DeletedDate &gt;= value to a new filter and hands it to the
	''' matching list or count method.
	''' </summary>
	Public Function EntityTypesByDeletedDate(ByVal value As Date) As IQueryable(Of EntityType)
		Dim args As New FilterArguments
        args.DeletedDate(">=") = value
		Return EntityTypes(args)
	End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return Me.ListAsDataTable(args)
    End Function
    Public Function ListAsEntityTypesByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of EntityType)
		Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return Me.ListAsEntityTypes(args)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(args)
    End Function
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return Me.RecordCount(args)
    End Function
#End Region

    Partial Public Class FieldNames
        ''' <summary>
        ''' The order matches the columns built in mDataTableInit and the columns in
        ''' OpenRecordSelect: id, description, created date, timestamp, deleted date.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {EntityTypeId, EntityTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate}
		End Function

		Public Const Id As String = "EntityTypeId"
		Public Const EntityTypeId As String = "EntityTypeId"
		Public Const EntityTypeDescription As String = "EntityTypeDescription"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const DeletedDate As String = "DeletedDate"

		Public Const OpenRecordSelect As String = "SELECT  EntityTypeId, EntityTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [dbo].[EntityType]"
	End Class

	''' <summary>
	''' Each property stores a condition on one [dbo].[EntityType] column. The optional argument
	''' sets the comparison, for example Id("&lt;&gt;") = 5 gives "not 5". The getters return the
	''' stored value, or 0, "", Date.MinValue or Nothing when none is set.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "EntityTypeId", DefaultId)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(TABLE_NAME, "EntityTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

        Public Property EntityTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", DefaultDate)
			End Get
			Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", DefaultDate)
			End Get
			Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate condition, so callers that build a
        ''' FilterArguments inherit it unless they clear it.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

		End Sub
	End Class
#Region " Overrides "

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The setter rebuilds state from a dictionary: it creates the row if needed, copies the
    ''' values, points OldId at the loaded id, marks the record new when the id is 0, and marks it
    ''' deleted when DeletedDate holds a real date.
    ''' </summary>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal Value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(Value, Me.mDataRow)

            OldId = Me.ID

            ' CInt on a DBNull id throws, so the dictionary must supply EntityTypeId.
            Me.mbIsNew = (CInt(mDataRow("EntityTypeId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' The defaults make a fresh row read as unsaved (id 0), blank (description "") and not deleted
    ''' (empty-date constant).
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As New DataColumn("EntityTypeId", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            ' No default value, so the CreatedDateTime getter returns Date.MinValue until AddNew
            ' or a load fills it.
            dc = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dc)

            dc = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

            dc = New DataColumn("DeletedDate", GetType(System.DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)

        End With

    End Sub

#End Region


#Region " File Import "

    ''' <summary>
    ''' Succeeds only if the code is accepted and matches an existing description. On success this
    ''' instance holds the matched record and the validator's result is returned. For example, the
    ''' code "Retail" with no matching row becomes FAIL with "Error opening Entity Type 'Retail'."
    ''' followed by the open error.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim res As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If res.Result = IMethodResult.MethodResultStatus.ERR_ARG Then
                res.ErrorMessage = Me.ClassNameAsWords & " is required"
                Return res

            End If
            ' Throwing sends a failed open into the catch below, so it gets the same formatted
            ' message as any other exception.
            Dim m As IMethodResult = Me.OpenRecordByEntityTypeDescription(code)
            If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Throw New Exception(m.ErrorMessage)
            End If
            m = Nothing
            Return res
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FAIL, String.Format("Error opening {2} '{0}'. {1}", code, ex.Message, Me.ClassNameAsWords))

        End Try
    End Function

#End Region

End Class
