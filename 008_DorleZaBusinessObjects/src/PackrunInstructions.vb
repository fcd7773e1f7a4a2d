' Maps one row of [dbo].[PackrunInstructions] onto a single in-memory DataRow, mDataRow, and moves
' that row to and from SQL Server through the base business class. The typed properties read and
' write mDataRow directly, so AddNew, OpenRecord, RecordData or OpenRecordByDataRow must fill the
' row before any property is used. For the radWebClient and radWebSite client types, the save,
' delete, list and generic operations are passed to mSysArgs.DalvaVanProvider. Other client types
' build SQL here: SaveRecord validates the row, checks code uniqueness and the concurrency stamp,
' runs an INSERT or UPDATE, and reads back the Id and the new stamp. The nested FilterArguments
' class holds the WHERE criteria for the lookups, and FieldNames holds the column names that the
' row layout and queries share.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Text
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Business object for one row of [dbo].[PackrunInstructions]. The code must be unique,
''' ConcurTimeStamp guards updates, and a non-empty DeletedDate marks the record as deleted. Web
''' clients delegate every operation to DalvaVanProvider.
''' </summary>
<DataContract()> _
Public Class PackrunInstructions
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column used as FindMember and DisplayMember, and as the filter column behind
    ''' FilterArguments.PackrunInstructionsCode.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunInstructionsCode"
    Public Const ClassNameToText As String = "Packrun Instructions"
    Public Const TABLE_NAME As String = "[dbo].[PackrunInstructions]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text against ConcurTimeStamp when IsTimeStampCurrent
    ''' reports a stale stamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' ListAsDataTable uses this SELECT when OptionalStringArgument is empty. The code column is
    ''' aliased to a spaced caption for grid display. ORDER BY is kept in a separate constant so the
    ''' generated WHERE clause can go between the two.
    ''' </summary>
    Private Const LIST_SQL As String = _
        "SELECT PackrunInstructionsId, " & _
        "PackrunInstructionsCode As [Packrun Instructions Code] " & _
        "FROM [dbo].[PackrunInstructions]"


    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunInstructionsCode"

    ''' <summary>
    ''' Lets base-class code create this table's own filter type. Its constructor adds the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Maps the property behind a filter expression to its database column. ID maps to
    ''' PackrunInstructionsId and every other listed name maps to itself. Any property without a
    ''' case throws NotSupportedException, so a new property that must be usable in filters needs
    ''' its own case here.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "PackrunInstructionsId"
            Case "PackrunInstructionsCode" : Return "PackrunInstructionsCode"
            Case "Instructions" : Return "Instructions"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get

            Return False

        End Get
    End Property

    ''' <summary>
    ''' Description that uniquely identifies this object
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String

        ' The object therefore shows as its code. A row whose code is "PR01" prints as "PR01".
        Return UniqueDescription

    End Function

    ''' <summary>
    ''' Description that uniquely identifies this object
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            ' The builder is still empty when the length check runs, so the result is just the
            ' code. The separator check only matters if more fields are appended ahead of the
            ' code.
            Dim sb As New StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(PackrunInstructionsCode)

            Return sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' Lookups by description search the code column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the ValueMember below both name the identity column, so bound lists
    ''' carry the Id as their value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get

            Return "PackrunInstructionsId"

        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get

            Return "PackrunInstructionsId"

        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get

            Return DISPLAY_FIELDNAME

        End Get
    End Property

    ''' <summary>
    ''' Same text as TABLE_NAME, the name FilterArguments uses for its criteria.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get

            Return "[dbo].[PackrunInstructions]"

        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get

            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    Public Overrides Property ID As Object
        Get

            ' A DBNull Id reads as 0. 0 is also the column default from mDataTableInit and the
            ' value that OpenRecord, DeleteRecord and the RecordData setter treat as "no record
            ' yet".
            If IsDBNull(mDataRow("PackrunInstructionsId")) Then Return 0

            Return mDataRow("PackrunInstructionsId")

        End Get
        Set(value As Object)

            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackrunInstructionsId") = DBNull.Value
            Else
                mDataRow("PackrunInstructionsId") = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' The attributes give the caption, bind the property to its column for the framework, cap the
    ''' length at 50 characters and make the field required in the UI.
    ''' </summary>
    <DisplayName("Code")> _
    <RadPropertyKey("[dbo].[PackrunInstructions]", "PackrunInstructionsCode")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Code is required")>
    Public Property PackrunInstructionsCode As String
        Get

            ' New rows start with "" from the column default in mDataTableInit.
            Return mDataRow("PackrunInstructionsCode")

        End Get
        Set(value As String)

            ' The value is trimmed on the way in, so " PR01 " is stored as "PR01". ValidateRecord
            ' and the uniqueness check therefore compare trimmed text. Trim of Nothing gives "",
            ' which ValidateRecord then rejects.
            mDataRow("PackrunInstructionsCode") = Trim(value)

        End Set
    End Property

    ''' <summary>
    ''' Multiline text that is required both in the UI and by ValidateRecord.
    ''' </summary>
    <DisplayName("Instructions")> _
    <RadPropertyKey("[dbo].[PackrunInstructions]", "Instructions")> _
    <DataType(DataType.MultilineText)> _
    <Required(ErrorMessage:="Instructions is required")>
    Public Property Instructions As String
        Get

            Return mDataRow("Instructions")

        End Get
        Set(value As String)

            ' Trimmed like the code, so text that is only spaces becomes "" and fails validation.
            mDataRow("Instructions") = Trim(value)

        End Set
    End Property

    ''' <summary>
    ''' Indicates if and when the record has been deleted
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' Set to rDeletedDateNotSet (1/1/1900 - the default value for a new instance) if record has not been deleted.
    ''' </remarks>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[PackrunInstructions]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get

            ' The value is cast straight from the row. mDataTableInit and AddNew both give the
            ' column EmptyDateValue, so a new row never holds DBNull here.
            Return mDataRow("DeletedDate")

        End Get
        Set(ByVal value As Date)

            ' Comparing a Date to Nothing tests for Date's default value. That default is stored
            ' as EmptyDateValue, so both values mean "not deleted".
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the column. Any date other than EmptyDateValue
            ' marks the record as deleted.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value

        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[PackrunInstructions]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get

            ' Read-only here. The INSERT from CreateInsertDbCommand does not send this column, and
            ' AddNew sets it only on the local row. The column has no default, so an unset value
            ' reads as Date's default.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing

            Return mDataRow("CreatedDateTime")

        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[PackrunInstructions]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get

            ' New records have no stamp until SaveRecord reads one back from the database.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing

            Return mDataRow("ConcurTimeStamp")

        End Get
        Set(value As Byte())

            ' SaveRecord writes this after each successful insert or update. Updates send it back
            ' in the WHERE clause.
            mDataRow("ConcurTimeStamp") = value

        End Set
    End Property

    ''' <summary>
    ''' Resets the object to an unsaved record. mbIsNew makes the next save an INSERT, OldId 0
    ''' clears the update target, and the fresh row takes the column defaults. The created time is
    ''' the local clock, and DeletedDate is set so the record starts as not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every column value but zeroes the Id and marks the object new, so the next SaveRecord
    ''' inserts a copy. ValidateRecordUsingDatabase then compares the code against all rows except
    ''' Id 0, so saving without changing the code reports that a record with this code already
    ''' exists.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow("PackrunInstructionsId") = 0

    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull returns False without a query. Nothing is not DBNull, and CInt(Nothing) gives 0,
        ' so Nothing becomes a lookup for Id 0. A non-numeric value throws from CInt.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' A throwaway instance sharing this object's arguments and transaction supplies a blank
        ' row with this table's columns and defaults. The base InitDataRow then uses it with the
        ' full field list from FieldNames.
        Dim tempRow = New PackrunInstructions(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, tempRow, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(value As String) As Integer

        ' Base lookup of the Id for a code, typed as Integer to match the identity column.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()

        ' Returns the same six names, in the same order, as the columns built in mDataTableInit.
        Return FieldNames.ToArray

    End Function

    ''' <summary>
    ''' Implements IDataObject.OpenRecord
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' Id 0 fails at once without a query. CInt(Nothing) is also 0, so a missing value takes
        ' this path too.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        ' Builds an equality filter on the Id and lets the base method load the matching row into
        ' mDataRow.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' The argument is passed as given. Unlike the property setter, it is not trimmed.
    ''' </summary>
    Public Overloads Function OpenRecordByPackrunInstructionsCode(packrunInstructionsCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackrunInstructionsCode("=") = packrunInstructionsCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Same code filter as OpenRecordByPackrunInstructionsCode, but it only reports whether a match
    ''' exists and loads nothing.
    ''' </summary>
    Public Function RecordExistsForPackrunInstructionsCode(packrunInstructionsCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackrunInstructionsCode("=") = packrunInstructionsCode
        End With
        Return Me.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Save a data object during initial creation
    ''' </summary>
    ''' <param name="broadCastEvents"></param>
    ''' <returns></returns>
    ''' <remarks>throws SqlException if record cannot be saved.</remarks>
    Public Overrides Function SaveRecord() As IMethodResult

        ' ReActivateRecord saves through this parameterless overload.
        Return MyBase.SaveRecord()

    End Function


    ''' <summary>
    ''' Save a data object during initial creation
    ''' </summary>
    ''' <param name="broadCastEvents"></param>
    ''' <returns></returns>
    ''' <remarks>throws SqlException if record cannot be saved.</remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim retMethodResult As New MethodResult
        Dim validateErrors As List(Of IValidateRecordResult)
        Dim eventType As IObjectEvents.zalbeRexAction

        ' The event type is fixed before branching. The web path uses it for the broadcast, and
        ' the local path uses it for both the audit and the broadcast.
        If mbIsNew Then
            eventType = IObjectEvents.zalbeRexAction.cbwAdd
        Else
            eventType = IObjectEvents.zalbeRexAction.cbwUpdate
        End If

        Select Case mSysArgs.ClientType

            ' Web clients run no local validation. The provider saves the record and fills
            ' ErrorMessage by reference. A failure becomes ServerSuppliedError, and a broadcast
            ' happens only on success when requested.
            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite

                Dim ResultsShared = New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ResultsShared.ErrorMessage) Then
                    If broadCastEvents Then BroadCast(eventType, Me.ID)
                    ResultsShared.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ResultsShared.Result = IMethodResult.MethodResultStatus.ServerSuppliedError
                End If
                Return ResultsShared

            Case Else

                ' Cleared on every local save. It is set again only when the write affects no
                ' rows.
                ReOpenRequired = False

                ' Field checks come first, then database checks are added to the same list. Any
                ' error returns before the HasChanges test, so even an unchanged record can fail,
                ' for example on a stale stamp.
                validateErrors = ValidateRecord()

                ValidateRecordUsingDatabase(validateErrors)

                If validateErrors.Count > 0 Then
                    Return New MethodResult(validateErrors)
                End If

                ' An unchanged record returns Success with no command, audit or broadcast.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim dbCommand As DbCommand
                    ' Builds an INSERT or an UPDATE depending on mbIsNew, with all parameters
                    ' attached.
                    dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches on both OldId and the stamp. A change by another user
                    ' after ValidateRecordUsingDatabase checked the stamp therefore affects 0
                    ' rows, and the save is reported as a ConcurrencyError with the object flagged
                    ' for reopening.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' For inserts, the ReturnId output holds SCOPE_IDENTITY() from the same
                        ' batch, which becomes this object's Id.
                        mDataRow("PackrunInstructionsId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    ' FieldNames.ConcurTimeStamp is not empty, so every successful write stores
                    ' the new stamp. The next update's WHERE clause can then match it.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit is written before AcceptChanges, while the row still holds its
                    ' pending changes.
                    SaveRecordAudit(eventType)

                    ' Commits the row's values as its new baseline once the database write has
                    ' succeeded.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then BroadCast(eventType, Me.ID)

                    ' OldId becomes the saved Id, so later updates and IsTimeStampCurrent target
                    ' this row. Clearing mbIsNew turns the next save into an UPDATE.
                    OldId = Me.ID
                    mbIsNew = False
                    retMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception is wrapped in the result. mbIsNew and the row's pending
                    ' changes are only cleared after a successful write, so a retry repeats the
                    ' same insert or update.
                    retMethodResult = New MethodResult("Error Saving Packrun Instructions", ex)
                End Try

                Return retMethodResult

        End Select

    End Function

    ''' <summary>
    ''' Web clients pass the whole checked list to the provider. Locally, checked values can add
    ''' records and unchecked values delete existing ones, and the first failing step returns its
    ''' result at once. Changes made earlier in the same call are left in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite

                Dim rsp = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rsp.ErrorMessage) Then
                    rsp.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rsp.Result = IMethodResult.MethodResultStatus.ServerSuppliedError
                End If

                Return rsp

            Case Else

                Dim pId = CInt(parentId)

                Dim cnt As Integer
                Dim checkedId As Integer

                Dim filterAgs As New FilterArguments

                With filterAgs
                    ' For each checked value, when RecordExists(filterAgs) is False the object
                    ' calls AddNew and saves without broadcasting.
                    For cnt = 0 To checkedValues.Length - 1

                        checkedId = CInt(checkedValues(cnt))
                        .ClearFilterParameters()
                        If Me.RecordExists(filterAgs) = False Then

                            AddNew()

                            Dim mResult As IMethodResult
                            mResult = SaveRecord(False)

                            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then

                                Return mResult
                            End If

                        End If

                    Next

                    ' For each unchecked value, the filter is set to that Id. An existing row is
                    ' deleted through the base filter delete with EnforceDelete set. EnforceDelete
                    ' stays True on this object afterwards, which later affects the skip test in
                    ' DeleteRecord.
                    For cnt = 0 To unCheckedValues.Length - 1
                        checkedId = CInt(unCheckedValues(cnt))
                        .ClearFilterParameters()
                        .Id("=") = checkedId
                        If Me.RecordExists(filterAgs) = True Then

                            Me.EnforceDelete = True

                            Dim mResult As IMethodResult
                            mResult = DeleteRecordsByFilterArguments(filterAgs, False, True)

                            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then

                                Return mResult
                            End If

                        End If

                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get

            Return MyBase.HasChanges

        End Get
    End Property

    ''' <summary>
    ''' Create Insert OR UpdateCommand for SaveRecord Method
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        ' The command type follows mbIsNew, while bIsInsert only controls how the stamp parameter
        ' is set up. SaveRecord passes mbIsNew for both, so the two agree.
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Creates Insert Db command
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        ' Only the code, instructions and DeletedDate are sent. The trailing SELECT in the same
        ' batch reads the new identity and the stamp the database assigned into the output
        ' parameters.
        Dim sbInsert As New StringBuilder

        sbInsert.Append("INSERT INTO [dbo].[PackrunInstructions](")
        sbInsert.Append("PackrunInstructionsCode")
        sbInsert.Append(", Instructions")
        sbInsert.Append(", DeletedDate")


        sbInsert.Append(") VALUES(")
        sbInsert.Append(" @PackrunInstructionsCode")
        sbInsert.Append(", @Instructions")
        sbInsert.Append(", @DeletedDate")
        sbInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInstructions] WHERE PackrunInstructionsId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbInsert.ToString)

    End Function

    ''' <summary>
    ''' Creates Update Db command
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        'Note: Insert has been split out because it returns ReturnId parameter.
        Dim sbUpdate As New StringBuilder

        ' The base class supplies the SET list. The WHERE clause requires both the original Id and
        ' the stamp the object was loaded with, and the trailing SELECT then reads the row's new
        ' stamp back into the same parameter.
        sbUpdate.Append("UPDATE [dbo].[PackrunInstructions] SET ")
        sbUpdate.Append(SaveRecordUpdateSQLGet)
        sbUpdate.Append(" WHERE PackrunInstructionsId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInstructions] WHERE PackrunInstructionsId=@WhereId")

        Dim myDbCommand As DbCommand

        myDbCommand = myDb.GetSqlStringCommand(sbUpdate.ToString)
        ' WhereId is OldId, the Id the record was opened or last saved under, rather than the
        ' current ID property.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds Parameters to the Update or Insert DbCommand
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' The parameter names match the @ placeholders in both the INSERT and the UPDATE text.
        myDb.AddInParameter(myDbCommand, "PackrunInstructionsCode", DbType.String, PackrunInstructionsCode)
        myDb.AddInParameter(myDbCommand, "Instructions", DbType.String, Instructions)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim ConcurTimeStampparam As SqlParameter
        ' The stamp parameter is added through SqlCommand, so this needs the SQL Server provider's
        ' command type. Any other DbCommand fails the cast.
        ConcurTimeStampparam = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' For an insert the stamp is only read back. For an update it also carries the current
        ' stamp in for the WHERE comparison and is then overwritten by the SELECT.
        If bIsInsert Then
            ConcurTimeStampparam.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampparam.Direction = ParameterDirection.InputOutput
            ConcurTimeStampparam.Value = Me.ConcurTimeStamp
        End If

        ' Both statements fill ReturnId. The UPDATE sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Validates that the record is ok to save
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Any messages returned by this function will prevent the data being saved
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Field-level checks only. An empty list means the record can go on to the database
        ' checks. Because the setters trim, an Instructions value of "   " is stored as "" and
        ' yields "Instructions must be specified.".
        Dim results = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PackrunInstructionsCode) Then
            results.Add(New ValidateRecordResult("PackrunInstructionsCode", "Code must be specified."))
        End If


        If String.IsNullOrEmpty(Instructions) Then
            results.Add(New ValidateRecordResult("Instructions", "Instructions must be specified."))
        End If

        Return results

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Counts rows that share this code but have a different Id. For a new record ID is 0, so
        ' any existing row with the code counts. When editing Id 7 with code "A1", row 7 is
        ' excluded, but a row 9 also holding "A1" raises the error.
        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()
            .PackrunInstructionsCode("=") = PackrunInstructionsCode
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("PackrunInstructionsCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With

        ' The stamp check is added to the same list, so SaveRecord returns it together with any
        ' field errors.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' FieldNames.ConcurTimeStamp is not empty, so this class never takes the early return.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' Matches on OldId and the stamp the object currently holds. The base overload decides
        ' whether that pair is still current.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Delete the record on sqlRecord where full name is sqlId (eg [dbo].TestTable).
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>throws SqlExceptions if record cannot be deleted.</remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) matches only a boxed Integer 0, so a Long 0 or the string "0" passes this
        ' test. A Nothing value throws when Equals is called on it.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PackrunInstructionsId has not been specified.")
        End If

        Dim retMethodResult As IMethodResult

        Select Case mSysArgs.ClientType

            ' Web clients delete through the provider, which is also given EnforceDelete. A
            ' broadcast is sent only on success when requested.
            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite

                Dim rsp = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, rsp.ErrorMessage) Then
                    If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.cbwDelete, value)
                    rsp.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rsp.Result = IMethodResult.MethodResultStatus.ServerSuppliedError
                End If

                Return rsp

            Case Else

                Try

                    ' Loads the target row into this instance, replacing whatever it held before.
                    ' The DeletedDate test below reads that loaded value.
                    retMethodResult = OpenRecord(value)

                    ' The delete is skipped with Success when the loaded DeletedDate is
                    ' earlier than the server date and EnforceDelete is off. This comparison
                    ' happens only after OpenRecord succeeded.
                    If retMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' A failed open, for example when no row has this Id, is returned unchanged.
                    If retMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return retMethodResult
                    End If

                    ' Called with ignoreWarnings True regardless of the caller's argument.
                    retMethodResult = DeleteRecordOK(value, True)
                    If retMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return retMethodResult
                    End If

                    ' This class has no child tables, so DeleteChildren always succeeds here.
                    retMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If retMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return retMethodResult
                    End If

                    ' The delete is built from an Id filter by the base CreateDeleteDbCommand. The
                    ' affected row count is not checked.
                    Dim filterArgs As New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' Marks this instance deleted, then audits and broadcasts the Id that was
                    ' passed in.
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.cbwDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' A SqlException with this Number is reported with the foreign key
                    ' constraint message. Every other failure reports its raw message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Packrun Instructions' Record: " & ex.Message, ex)
                    End If

                End Try
        End Select

    End Function

    ''' <summary>
    ''' The web branch lets the provider fill the error and warning messages and maps its answer to
    ''' Success or Failed.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite

                Dim deleteOkResults = New MethodResult(IMethodResult.MethodResultStatus.Failed)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOkResults.ErrorMessage, deleteOkResults.WarningMessage, ignoreWarnings) Then
                    deleteOkResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteOkResults.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return deleteOkResults

            Case Else

                Dim deleteOkResults = New MethodResult(IMethodResult.MethodResultStatus.Failed)

                Dim sClassNameAsWords = ClassNameAsWords

                ' Order of checks: an error message always blocks, ignoreWarnings then
                ' short-circuits to Success, and only otherwise does a warning block. With neither
                ' message the result is switched to Success.
                If Len(deleteOkResults.ErrorMessage) > 0 Then
                    Return deleteOkResults
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(deleteOkResults.WarningMessage) > 0 Then
                    Return deleteOkResults
                End If
                deleteOkResults.Result = IMethodResult.MethodResultStatus.Success
                Return deleteOkResults

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The base bulk delete gets a fresh worker instance built from mSysArgs only, without
        ' mDbTransaction.
        Return DeleteRecordsByIds(New PackrunInstructions(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' A new FilterArguments holds only the default DeletedDate parameter from its constructor,
        ' so that parameter alone decides which rows are matched. Events are not broadcast.
        Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)

    End Function

    ''' <summary>
    ''' This table has no children, so the Try always returns Success. The Catch message is there
    ''' for child deletes that may be added later.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Packrun Instructions", ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim answer = New FilterArguments
        If EnforceDelete Then
            answer.ClearFilterParameters()
        End If
        Return answer

    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's own row is not changed. Open and save
    ''' failures are thrown as ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' FieldNames.DeletedDate is not empty, so this early exit is not taken for this class.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim result As IMethodResult
        Dim myObj As New PackrunInstructions(mSysArgs, mDbTransaction)

        result = myObj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        Dim newDate As Date

        ' The earlier date is taken before DeletedDate is cleared. A record deleted at 10:30
        ' passes 10:29 to the child reactivation. Clearing the date first would derive the value
        ' from EmptyDateValue instead.
        newDate = myObj.DeletedDate.AddMinutes(-1)
        myObj.DeletedDate = Constants.EmptyDateValue

        result = myObj.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ReActivateChildRecords(value, newDate)

    End Sub

    ''' <summary>
    ''' No child tables exist, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

    Public Function PackrunInstructionss() As IQueryable(Of PackrunInstructions)

        ' Passes a new FilterArguments, which carries the constructor's default DeletedDate
        ' parameter.
        Return PackrunInstructionss(New FilterArguments)

    End Function

    ''' <summary>
    ''' Reads every column for the matching rows and loads each row into its own object through
    ''' OpenRecordByDataRow, sharing this object's arguments and transaction. The list is fully
    ''' built before AsQueryable, so further LINQ runs in memory rather than in SQL.
    ''' </summary>
    Private Function PackrunInstructionss(filterArgs As IFilterArguments) As IQueryable(Of PackrunInstructions)

        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim result As New List(Of PackrunInstructions)
        Dim newDocument As PackrunInstructions
        Dim sqlSelect As String = "SELECT  PackrunInstructionsId, PackrunInstructionsCode, Instructions, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunInstructions]"
        Dim sqlWhere As String = String.Empty

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each datRow In datTable.Rows
            newDocument = New PackrunInstructions(mSysArgs, mDbTransaction)
            newDocument.OpenRecordByDataRow(datRow)
            result.Add(newDocument)
        Next

        Return result.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Same as ListAsArray but returns data in a DataTable (easier to use in gDataGridView).
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Web clients get the table from the provider. Locally only an empty
        ' OptionalStringArgument is supported, and any other value throws SystemException.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sqlFrom As String
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlWhere As String

                Select Case filterArgs.OptionalStringArgument

                    ' A Nothing OptionalStringArgument also matches this case, because VB string
                    ' comparison treats Nothing as equal to "".
                    Case ""

                        sqlSelect = LIST_SQL

                        sqlOrderBy = LIST_SQL_ORDER_BY

                        sqlFrom = ""

                    Case Else

                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The filter's criteria become the WHERE text, which CreateCommand places between
                ' the SELECT and the ORDER BY.
                sqlWhere = CreateWhereFromArrayList(filterArgs)

                ' Returning from inside Using still disposes the command after the table has been
                ' read.
                Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlFrom)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Fetch data to display in dropdown combo.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Fetch data to display in dropdown combo.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        ' No web branch is taken here. Every client type builds the same SQL and passes it to the
        ' base overload.
        Dim sqlGroupBy As String
        Dim sqlOrderBy As String
        Dim sqlSelect As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                sqlGroupBy = ""

                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[PackrunInstructions].PackrunInstructionsId As [ID], [dbo].[PackrunInstructions].PackrunInstructionsCode AS [Code] FROM [dbo].[PackrunInstructions]"
                ' The second assignment replaces the empty one, so the list is always ordered by
                ' code ascending. Its columns are aliased ID and Code.
                sqlOrderBy = " ORDER BY [dbo].[PackrunInstructions].PackrunInstructionsCode ASC"

            Case Else

                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select


        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

    End Function


    ''' <summary>
    ''' Test that row is unique (or being modified and it is the same record)
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' The code is the only unique field. The name goes through GetMappedFieldNames before the
        ' in-table comparison.
        Dim uniqueFieldNames() As String = New String() {"PackrunInstructionsCode"}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        ' No ORDER BY is supplied, so the order is left to the base query.
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter becomes a new FilterArguments, which includes the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectSql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                ' The columns carry display captions. CreatedDateTime is not part of this list.
                selectSql = "SELECT [dbo].[PackrunInstructions].PackrunInstructionsId AS [ID], " & _
                    "[dbo].[PackrunInstructions].PackrunInstructionsCode AS [Code], " & _
                    "[dbo].[PackrunInstructions].Instructions AS [Instructions], " & _
                    "[dbo].[PackrunInstructions].DeletedDate AS [Deleted Date], " & _
                    "[dbo].[PackrunInstructions].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunInstructions] "
                groupBySql = ""

            Case Else

                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' Web clients forward the request. Locally no fetch names are defined, so every name throws
    ''' SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select


    End Function

    ''' <summary>
    ''' Web clients forward the call. Locally no method names are handled, so the call returns False
    ''' with errmsg explaining why.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Same pattern for the DataSet overload: local calls return False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.radWebClient, ISystemArguments.ClientTypeIndex.radWebSite
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select

    End Function

    Public Function ListAsPackrunInstructionss() As List(Of PackrunInstructions)

        ' Passes Nothing, unlike PackrunInstructionss, which passes a new FilterArguments with its
        ' default DeletedDate parameter.
        Return ListAsPackrunInstructionss(Nothing)

    End Function

    ''' <summary>
    ''' Same query and row loading as PackrunInstructionss, but it returns the list itself rather
    ''' than a queryable wrapper.
    ''' </summary>
    Private Function ListAsPackrunInstructionss(filterArgs As IFilterArguments) As List(Of PackrunInstructions)

        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim result As New List(Of PackrunInstructions)
        Dim newDocument As PackrunInstructions
        Dim sqlSelect As String = "SELECT  PackrunInstructionsId, PackrunInstructionsCode, Instructions, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunInstructions]"
        Dim sqlWhere As String = String.Empty

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each datRow In datTable.Rows
            newDocument = New PackrunInstructions(mSysArgs, mDbTransaction)
            newDocument.OpenRecordByDataRow(datRow)
            result.Add(newDocument)
        Next

        Return result

    End Function

    Public Function PackrunInstructionssByDeletedDate(value As Date) As IQueryable(Of PackrunInstructions)

        ' Adds DeletedDate >= value without calling ClearFilterParameters, so the constructor's
        ' default DeletedDate parameter stays in the filter. The four ByDeletedDate helpers below
        ' build the same filter and differ only in what they return.
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackrunInstructionss(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPackrunInstructionssByDeletedDate(value As Date) As List(Of PackrunInstructions)

        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunInstructionss(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Returns the base row count for this DeletedDate filter.
        Return RecordCount(filterArgs)

    End Function

    ''' <summary>
    ''' Each constructor hands its arguments to the base class. The NewCommon override below adds
    ''' this class's settings.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

        ' Base setup runs first. ClassNameAsWords then supplies the text used in delete messages,
        ' and UsesDeletedDate flags this table as using DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String

        ' Same column list as FieldNames.OpenRecordSelect and the list queries. It must match the
        ' columns built in mDataTableInit.
        Return "SELECT  PackrunInstructionsId, PackrunInstructionsCode, Instructions, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunInstructions]"

    End Function

    ''' <summary>
    ''' Convert charectistics of object which are passed to the client 
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' Group characteristics are returned as a dictionary which can easily be reconstructed by a legacy visual basic client or transmitted by a web service.
    ''' </remarks>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get

            ' Converts the current row into a dictionary of its values.
            Return DataRowToRecordData(mDataRow)

        End Get
        Set(value As Dictionary(Of Object, Object))

            ' Creates a row if none exists yet, then copies the dictionary in.
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)

            ' Derives the state from the incoming values. An Id of 12 gives OldId 12 and mbIsNew
            ' False, so the next SaveRecord updates WHERE PackrunInstructionsId = 12. An Id of 0
            ' makes it an insert. A DBNull Id fails in CInt.
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow("PackrunInstructionsId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Initialize mDataTable by creating each column
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()

        ' Defines the in-memory columns and their defaults: Id 0, empty strings for the text
        ' columns and EmptyDateValue for DeletedDate. CreatedDateTime has no default, so it starts
        ' as DBNull, which its getter checks for.
        mDataTable = New DataTable
        With mDataTable.Columns

            Dim colPK As New DataColumn("PackrunInstructionsId", GetType(Integer))
            colPK.DefaultValue = 0
            .Add(colPK)

            Dim colPackrunInstructionsCode As New DataColumn("PackrunInstructionsCode", GetType(String))
            colPackrunInstructionsCode.DefaultValue = ""
            .Add(colPackrunInstructionsCode)

            Dim colInstructions As New DataColumn("Instructions", GetType(String))
            colInstructions.DefaultValue = ""
            .Add(colInstructions)

            Dim colDeletedDate As New DataColumn("DeletedDate", GetType(Date))
            colDeletedDate.DefaultValue = Constants.EmptyDateValue
            .Add(colDeletedDate)

            Dim colCreatedDateTime As New DataColumn("CreatedDateTime", GetType(DateTime))
            .Add(colCreatedDateTime)

            Dim colConcurTimeStamp As New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' Setting DefaultValue to Nothing leaves the column defaulting to DBNull, which the
            ' ConcurTimeStamp getter turns into Nothing.
            colConcurTimeStamp.DefaultValue = Nothing
            .Add(colConcurTimeStamp)

        End With

    End Sub

    ''' <summary>
    ''' Each property adds a criterion for one column, with the comparison operator as its optional
    ''' index. Each getter reads back the stored value, with an empty default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=". Writing .Id("&lt;&gt;") = 7 adds a PackrunInstructionsId
        ''' &lt;&gt; 7 criterion, which is how ValidateRecordUsingDatabase excludes the record being
        ''' edited.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get

                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunInstructionsId", 0)

            End Get
            Set(ByVal Value As Integer)

                MyBase.SetFilter(TABLE_NAME, "PackrunInstructionsId", DbType.Int32, Value, arithOperator)

            End Set
        End Property

        Public Overloads Property PackrunInstructionsCode(Optional ByVal arithOperator As String = "=") As String
            Get

                Return Me.GetFilterValue(Of String)(TABLE_NAME, PackrunInstructions.DISPLAY_FIELDNAME, "")

            End Get
            Set(ByVal Value As String)

                ' Text criteria on the code are sent as AnsiString.
                MyBase.SetFilter(TABLE_NAME, PackrunInstructions.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)

            End Set
        End Property

        Public Overloads Property Instructions(Optional ByVal arithOperator As String = "=") As String
            Get

                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Instructions", "")

            End Get
            Set(ByVal Value As String)

                MyBase.SetFilter(TABLE_NAME, "Instructions", DbType.AnsiString, Value, arithOperator)

            End Set
        End Property

        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get

                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)

            End Get
            Set(ByVal Value As Date)

                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)

            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)

        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get

                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)

            End Get
            Set(ByVal Value As Date)

                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime through the base helper.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)

            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)

        End Sub

        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get

                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)

            End Get
            Set(ByVal Value As Byte())

                ' IsTimeStampCurrent matches the stored stamp through this binary criterion.
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)

            End Set
        End Property

        Public Sub New()

            ' Every new instance starts with the default DeletedDate parameter. The Id and code
            ' lookups in this class call ClearFilterParameters before setting their own criteria.
            MyBase.AddDefaultDeletedDateParameter(PackrunInstructions.TABLE_NAME, "DeletedDate")

        End Sub

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and PackrunInstructionsId name the same column, so either can be used.
        ''' </summary>
        Public Const Id = "PackrunInstructionsId"
        Public Const PackrunInstructionsId = "PackrunInstructionsId"
        Public Const PackrunInstructionsCode = "PackrunInstructionsCode"
        Public Const Instructions = "Instructions"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        ''' <summary>
        ''' Same SELECT text as GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackrunInstructionsId, PackrunInstructionsCode, Instructions, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunInstructions]"

        Public Shared Function ToArray() As String()

            ' The order matches the columns built in mDataTableInit. GetFieldNames and InitDataRow
            ' use this list.
            Return New String() {
                                      "PackrunInstructionsId",
                                      "PackrunInstructionsCode",
                                      "Instructions",
                                      "DeletedDate",
                                      "CreatedDateTime",
                                      "ConcurTimeStamp"
                                      }

        End Function

    End Class

End Class
