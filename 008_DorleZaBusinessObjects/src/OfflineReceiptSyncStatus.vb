' Maps one row of the [dbo].[OfflineReceiptSyncStatus] table (id, description, deleted date,
' created time, concurrency timestamp) onto a business object whose values all live in a single
' DataRow, mDataRow. Every data operation first checks mSysArgs.ClientType: Wcf and WebApi clients
' hand the whole call to mSysArgs.DalvaVanProvider, while other clients run SQL built here through
' the inherited command helpers. A local save validates fields, then checks the database for
' duplicate descriptions and a stale timestamp, then runs an insert or update whose output
' parameters write the new id and timestamp back into the row. DeletedDate marks a record as
' deleted and ReActivateRecord clears it again. The nested FilterArguments class builds column
' conditions for every query method, FieldNames holds the column names, and the enum lists the
' status values.
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class OfflineReceiptSyncStatus
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Used as the column name, the property name and the filter key at the same time;
    ''' GetPropertysFieldName matches property names against it, so renaming the property without
    ''' this constant stops description filters from mapping.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OfflineReceiptSyncStatusDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it is the text that DeleteRecord puts into its
    ''' "Unable to delete" message.
    ''' </summary>
    Public Const ClassNameToText As String = "Offline Receipt Sync Status"

    ''' <summary>
    ''' Key shared by the RadPropertyKey attributes and by every FilterArguments condition, so
    ''' filters and property metadata point at the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OfflineReceiptSyncStatus]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row has moved on since it was loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Renames the description column to a readable header; ListAsDataTable adds the WHERE text
    ''' built from the filter and then LIST_SQL_ORDER_BY, so the finished query reads "SELECT ...
    ''' FROM [dbo].[OfflineReceiptSyncStatus] WHERE ... ORDER BY
    ''' OfflineReceiptSyncStatusDescription".
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OfflineReceiptSyncStatusId, " &
        DISPLAY_FIELDNAME & " As [Offline Receipt Sync Status Description]" &
        " FROM [dbo].[OfflineReceiptSyncStatus]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & DISPLAY_FIELDNAME

    ''' <summary>
    ''' Returns the nested FilterArguments, so base-class code that asks for a filter gets one that
    ''' already carries the default DeletedDate parameter from its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property into the column used in filter expressions: "ID" becomes the primary
    ''' key column, and the description, deleted, created and timestamp properties map to columns of
    ''' the same name. Any other member throws NotSupportedException, so a new filterable property
    ''' also needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "OfflineReceiptSyncStatusId"

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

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
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The builder is empty when the length check runs, so the result is just the description text;
    ''' a row holding "SyncError" gives "SyncError", and ToString returns the same string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim stb As New StringBuilder
            If stb.Length > 0 Then stb.Append(", ")
            stb.Append(OfflineReceiptSyncStatusDescription)
            Return stb.ToString
        End Get
    End Property
    ''' <summary>
    ''' FindMember and DisplayMember return the description column while PrimaryKeyFieldName and
    ''' ValueMember return the id column, so bound lists show the description and hand back the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "OfflineReceiptSyncStatusId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OfflineReceiptSyncStatusId"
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

    'Base Record Handling Stuff

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' A DBNull id reads back as 0, and OpenRecord, Clone, RecordData and the enum's Undefined
    ''' value all treat 0 as "no id yet". The setter stores both Nothing and DBNull as DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("OfflineReceiptSyncStatusId")) Then
                Return 0
            Else
                Return mDataRow("OfflineReceiptSyncStatusId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("OfflineReceiptSyncStatusId") = DBNull.Value
            Else
                mDataRow("OfflineReceiptSyncStatusId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength and Required are annotations for whatever reads them; the only check this class
    ''' makes itself is the empty test in ValidateRecord, so a 51-character value is not rejected
    ''' here.
    ''' </summary>
    <DisplayName("Description"),
    StringLength(50),
    Required(ErrorMessage:="Description is required"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    Public Property OfflineReceiptSyncStatusDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Visual Basic Trim turns Nothing into an empty string and strips spaces at both ends,
            ' so "  Done " is stored as "Done" and a blank or Nothing value becomes "", which
            ' ValidateRecord then reports as missing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    'Base common fields to most tables

    ''' <summary>
    ''' Has the DeletedDate been set (the mechanism used to determine whther a record has been marked as deleted)
    ''' </summary>
    <DisplayName("Deleted Date"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    Public Property DeletedDate() As Date
        Get
            ' Returns the column value without a DBNull test, so it depends on the column default
            ' and on AddNew, which both put Constants.EmptyDateValue in this column.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing is Date.MinValue; it is folded into EmptyDateValue so one value
            ' means "not deleted". RecordIsDeleted becomes True exactly when the stored date
            ' differs from EmptyDateValue, so assigning any real date marks the record deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' When record was created
    ''' </summary>
    <DisplayName("Created Date Time"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a DBNull reads as Nothing, that is
            ' Date.MinValue. AddNew fills it with Date.Now, but the insert command lists only the
            ' description and DeletedDate columns.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Concurrency Time Stamp.  Only used for table that are accessed by more than one workstation, because it involves issuing two round trips to the database.
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
    UIHint("HiddenInput"),
    RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing stands for "no timestamp yet". After a load or a save this holds the row
            ' version: the update command sends it back and compares it in its WHERE clause, and
            ' both save commands return the new value through an output parameter.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    'Overridden Methods
    Public Overrides Sub AddNew()
        ' Starts a new record on a fresh row. OldId 0 means the update WhereId and
        ' IsTimeStampCurrent have no earlier row to match, CreatedDateTime is stamped with the
        ' local clock, and DeletedDate is set to EmptyDateValue so the record starts out active.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps the loaded field values but zeroes the id and sets mbIsNew, so the next SaveRecord
    ''' inserts a copy; on insert the timestamp parameter is output only, so the copied timestamp is
    ''' not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OfflineReceiptSyncStatusId") = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull counts as "no record". Any other value goes through CInt, so a non-numeric value
    ''' throws InvalidCastException before any query runs. Otherwise it checks for an id equal to
    ''' the value.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return RecordExists(args)
        End With
    End Function
    ''' <summary>
    ''' Create a dataRow that will enable the DataObject fields to be updated by a WCF service
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks>This must be overriden by a table specific implementation</remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance on the same system arguments and transaction supplies a blank row
        ' with this type's columns and defaults. The base overload receives that row together with
        ' the full FieldNames list.
        Dim newRow As DataRow = (New OfflineReceiptSyncStatus(Me.mSysArgs, Me.mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base lookup with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' OpenRecord specilised as needed for specific program requirements
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>This must be overriden by a table specific implementation</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0, so both Nothing and 0 fail here without a query; OpenRecord(2)
        ' builds the filter Id = 2 and opens through OpenRecordByFilterArguments.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(args)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the description exactly. The argument is not trimmed here, unlike values assigned to
    ''' the property, so leading or trailing spaces take part in the comparison.
    ''' </summary>
    Public Function OpenRecordByOfflineReceiptSyncStatusDescription(ByVal offlineReceiptSyncStatusDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .OfflineReceiptSyncStatusDescription("=") = offlineReceiptSyncStatusDescription
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Same description filter as OpenRecordByOfflineReceiptSyncStatusDescription, but it only asks
    ''' whether a matching row exists and leaves mDataRow untouched.
    ''' </summary>
    Public Function RecordExistsForOfflineReceiptSyncStatusDescription(ByVal offlineReceiptSyncStatusDescription As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .OfflineReceiptSyncStatusDescription("=") = offlineReceiptSyncStatusDescription
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim res As IMethodResult
        Dim result As New MethodResult
        Dim soloAction As IObjectEvents.zalbeRexAction

        ' The action is chosen before the save clears mbIsNew, so a first save is broadcast and
        ' audited as Add and every later save as Update.
        If mbIsNew Then soloAction = IObjectEvents.zalbeRexAction.Add Else soloAction = IObjectEvents.zalbeRexAction.Update

        Select Case mSysArgs.ClientType
            ' Remote clients skip the local validation and SQL entirely; the provider fills
            ' ErrorMessage through the ByRef argument, and a False return is reported as
            ' FailedWithException.
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi

                Dim resx As New MethodResult
                With resx
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(soloAction, ID)
                        .Result = IMethodResult.MethodResultStatus.Sucessful
                    Else
                        .Result = IMethodResult.MethodResultStatus.FailedWithException
                    End If
                End With

                res = resx

            Case Else

                ' Cleared on every local save, so it is True afterwards only when the update below
                ' matched no row.
                ReOpenRequired = False 'Default to false

                ' Field checks run first, then the database checks (duplicate description, stale
                ' timestamp), and all of their errors come back in one result before anything is
                ' written.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' Validation has already run, so an unchanged record that now fails validation
                ' still returns errors rather than success.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Sucessful)
                End If

                Try

                    Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(Me.mDb, mbIsNew)
                    Dim rowCount As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    ' The update WHERE clause requires the timestamp that was loaded, so if
                    ' another user saved the row in the meantime nothing matches. RowNotFound
                    ' together with ReOpenRequired tells the caller to reload before trying again.
                    If rowCount = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RowNotFound)
                    End If

                    ' The ReturnId output parameter holds SCOPE_IDENTITY from the insert batch.
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp is
                    ' always copied into the row.
                    If mbIsNew Then mDataRow("OfflineReceiptSyncStatusId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)

                    ' The audit runs while the row still holds its pending changes, before
                    ' AcceptChanges turns them into the row's original values.
                    SaveRecordAudit(soloAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Me.Broadcast(soloAction, ID)

                    ' From here on, updates and timestamp checks target the saved id through
                    ' OldId, and mbIsNew False routes the next save to the update command.
                    OldId = ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Sucessful

                Catch myex As Exception

                    ' Any exception from building or running the command is returned as a failed
                    ' result rather than thrown, and the row keeps its pending changes.
                    result = New MethodResult("Error Saving Offline Receipt Sync Status", myex)

                End Try

                res = result

        End Select

        Return res

    End Function
    ''' <summary>
    ''' Remote clients hand the whole list to the provider. Locally the checked values are processed
    ''' first, adding and saving without broadcasting, then every unchecked id that exists is
    ''' deleted through the filter; the first failure is returned at once, and work already done
    ''' before it stays in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi

                Dim resx As New MethodResult
                With resx
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) = True Then
                        .Result = IMethodResult.MethodResultStatus.Sucessful
                    Else
                        .Result = IMethodResult.MethodResultStatus.FailedWithException
                    End If
                End With
                Return resx

            Case Else

                ' The implicit conversion throws if parentId cannot be turned into an Integer,
                ' even though the conversion happens before either loop starts.
                Dim parentId_ID As Integer = parentId
                Dim res As IMethodResult
                Dim filterArgs As New FilterArguments
                Dim selectedId As Integer

                With filterArgs
                    For Each selectedId In checkedValues
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            res = SaveRecord(False)
                            If res.Result <> IMethodResult.MethodResultStatus.Sucessful Then Return res
                        End If
                    Next

                    For Each selectedId In unCheckedValues
                        .ClearFilterParameters()
                        .Id("=") = selectedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, so a later
                            ' DeleteRecord call here also skips the shortcut that returns early
                            ' for an already deleted record.
                            EnforceDelete = True
                            res = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If res.Result <> IMethodResult.MethodResultStatus.Sucessful Then Return res
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Sucessful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        ' The insert or update choice follows mbIsNew, while bIsInsert sets the direction of the
        ' timestamp parameter; SaveRecord passes mbIsNew as that argument, so the two always agree
        ' on that path.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim stb As New StringBuilder()

        ' Only the description and DeletedDate columns are written. The second statement in the
        ' batch reads SCOPE_IDENTITY and the new row's ConcurTimeStamp into the output parameters,
        ' so one round trip returns both values.
        stb.Append("INSERT INTO [dbo].[OfflineReceiptSyncStatus](")
        stb.Append(DISPLAY_FIELDNAME)
        stb.Append(", DeletedDate")
        stb.Append(") VALUES(")
        stb.Append(" @OfflineReceiptSyncStatusDescription")
        stb.Append(", @DeletedDate")

        stb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStatus] WHERE OfflineReceiptSyncStatusId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand((stb.ToString))

    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim stb As New StringBuilder

        stb.Append("UPDATE [dbo].[OfflineReceiptSyncStatus] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause uses OldId
        ' rather than the current ID, together with the loaded timestamp, and the trailing SELECT
        ' returns the refreshed timestamp.
        stb.Append(SaveRecordUpdateSQLGet())
        stb.Append(" WHERE OfflineReceiptSyncStatusId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        stb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStatus] WHERE OfflineReceiptSyncStatusId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(stb.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, OfflineReceiptSyncStatusDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
        ' The cast to SqlCommand ties this command to SQL Server and throws InvalidCastException
        ' for any other provider. The timestamp parameter is output only on insert and
        ' input-output on update, where it carries the loaded value into the WHERE comparison.
        Dim concurTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
        If bIsInsert = True Then
            concurTimeStampParameter.Direction = System.Data.ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = System.Data.ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' Both command texts assign @ReturnId, so the parameter is always added; SaveRecord reads
        ' it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)()

        ' This is the only field rule checked locally; a blank value already became "" through
        ' Trim in the property setter, so a description of spaces alone is caught here as well.
        If String.IsNullOrEmpty(OfflineReceiptSyncStatusDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors
    End Function
    ''' <summary>
    ''' The count looks for another row with the same description and a different id. A new record
    ''' has ID 0, so any existing row with that description counts as a duplicate. The timestamp
    ''' check follows, and both errors can be reported together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .OfflineReceiptSyncStatusDescription("=") = OfflineReceiptSyncStatusDescription
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the early True is never taken and
        ' the base overload always compares the row stored under OldId with the timestamp this
        ' object holds.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares against a boxed Integer 0, so only an Integer zero is refused here; a
        ' Long 0 or the string "0" passes this check and goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " + ClassNameAsWords + " & record where OfflineReceiptSyncStatusId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi

                Dim resx As New MethodResult
                With resx
                    ' Remote clients pass EnforceDelete and ignoreWarnings to the provider, and
                    ' the broadcast runs only after the provider reports success.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        .Result = IMethodResult.MethodResultStatus.Sucessful
                    Else
                        .Result = IMethodResult.MethodResultStatus.FailedWithException
                    End If
                End With
                Return resx


            Case Else

                Dim res As IMethodResult
                Try

                    res = OpenRecord(value)

                    ' A record that opens with a DeletedDate earlier than the server date counts
                    ' as already deleted, and unless EnforceDelete is set the call returns success
                    ' without touching the database.
                    If res.Result = IMethodResult.MethodResultStatus.Sucessful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.Sucessful)
                        Return myResult
                    End If

                    If res.Result <> IMethodResult.MethodResultStatus.Sucessful Then
                        Return res
                    End If

                    ' The pre-delete check always receives ignoreWarnings True here, whatever the
                    ' caller passed in.
                    res = DeleteRecordOK(value, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Sucessful Then
                        Return res
                    End If

                    ' The value is converted with CInt before being passed on, so a non-numeric id
                    ' throws and ends up in the catch below.
                    res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If res.Result <> IMethodResult.MethodResultStatus.Sucessful Then
                        Return res
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The delete command is built from an id-equality filter; the number of
                        ' affected rows is not checked, so deleting a missing id still reaches the
                        ' success result.
                        Using ocmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, ocmd)
                        End Using
                    End With

                    ' Auditing and broadcasting run only after the delete statement returns
                    ' without an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Sucessful)

                Catch ex As Exception
                    ' 547 is the SQL Server error number for a statement that conflicts with a
                    ' constraint, so references from other tables produce the friendlier
                    ' foreign-key message instead of the raw text.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Offline Receipt Sync Status' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed with empty messages; the remote branch lets the provider fill both
        ' messages through ByRef and then sets the status.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Sucessful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result


            Case Else

                Dim tableName As String = ClassNameAsWords

                ' Nothing in the local branch fills ErrorMessage or WarningMessage, and Len of
                ' Nothing is 0, so both checks pass and the local result is always Successful.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Sucessful)

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Sucessful
                Return result

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance gets the same system arguments but no transaction, so its deletes do
        ' not run inside this object's mDbTransaction.
        Return DeleteRecordsByIds(New OfflineReceiptSyncStatus(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter carries only what the FilterArguments constructor adds, so the deletion scope
        ' is decided by that default DeletedDate parameter; events are not broadcast and warnings
        ' are not ignored.
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Overridden to delete child records prior to deleting this record
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks>This must be overriden by a table specific implementation</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' This table has no child records to remove, so the method reports success and
        ' DeleteRecord goes straight on to its own delete.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Sucessful)

        Catch myex As Exception
            Return New MethodResult("Error deleting child records for Offline Receipt Sync Status", myex)
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The constant is non-empty, so this exit is never taken for this class.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim myres As IMethodResult
        ' A separate instance in the same transaction does the work, so this object's own row and
        ' state are left untouched; any failure to open or save is rethrown as
        ' ApplicationException.
        Dim tmpRecord As New OfflineReceiptSyncStatus(Me.mSysArgs, Me.mDbTransaction)
        myres = tmpRecord.OpenRecord(value)
        If myres.Result <> IMethodResult.MethodResultStatus.Sucessful Then Throw New ApplicationException(myres.ErrorMessage)

        ' The stored deletion time is moved back one minute before being passed on; a record
        ' deleted at 10:30 hands 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = tmpRecord.DeletedDate.AddMinutes(-1)

        tmpRecord.DeletedDate = Constants.EmptyDateValue
        ' The save runs the full validation, so a description that another row has taken since the
        ' deletion stops the reactivation with the duplicate-description message.
        myres = tmpRecord.SaveRecord()
        If myres.Result <> IMethodResult.MethodResultStatus.Sucessful Then Throw New ApplicationException(myres.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    ''' <summary>
    ''' Left empty because this table has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub
    Public Function OfflineReceiptSyncStatuss() As IQueryable(Of OfflineReceiptSyncStatus)
        Return OfflineReceiptSyncStatuss(New FilterArguments())
    End Function
    ''' <summary>
    ''' Each matching row is loaded into its own instance on the same system arguments and
    ''' transaction; the list is then turned into an in-memory array, so LINQ run on the returned
    ''' IQueryable filters objects and sends no SQL.
    ''' </summary>
    Private Function OfflineReceiptSyncStatuss(ByVal filterArgs As IFilterArguments) As IQueryable(Of OfflineReceiptSyncStatus)
        Dim recordSet As New List(Of OfflineReceiptSyncStatus)
        Dim dt As DataTable
        Dim record As OfflineReceiptSyncStatus
        Dim SELECTSQL As String = "SELECT  OfflineReceiptSyncStatusId, OfflineReceiptSyncStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStatus]"
        Dim WHERESQL As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, SELECTSQL, WHERESQL)
            dt = ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            record = New OfflineReceiptSyncStatus(Me.mSysArgs, Me.mDbTransaction)
            record.OpenRecordByDataRow(dr)
            recordSet.Add(record)
        Next
        Return recordSet.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Remote clients get their table from the provider; locally the WHERE text comes from the
    ''' filter and the order is by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datTable As System.Data.DataTable
        Dim preSql As String
        Dim postSql As String
        Dim joinSql As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi

                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Visual Basic string comparison treats Nothing as equal to "", so a filter whose
                ' OptionalStringArgument was never set also takes this branch; any other value
                ' throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        preSql = LIST_SQL
                        postSql = LIST_SQL_ORDER_BY
                        joinSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                whereSql = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, preSql, whereSql, postSql, joinSql)
                    datTable = ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
                End Using

        End Select

        Return datTable

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function
    ''' <summary>
    ''' Returns the two columns aliased as ID and Description, sorted by description ascending; the
    ''' first empty orderbySQL assignment is replaced before use.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim orderbySQL As String
        Dim joinSQL As String
        Dim columnsSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                orderbySQL = ""
                joinSQL = ""
                columnsSQL = "SELECT  [dbo].[OfflineReceiptSyncStatus].OfflineReceiptSyncStatusId As [ID], [dbo].[OfflineReceiptSyncStatus].OfflineReceiptSyncStatusDescription AS [Description] FROM [dbo].[OfflineReceiptSyncStatus]"

                orderbySQL = " ORDER BY [dbo].[OfflineReceiptSyncStatus].OfflineReceiptSyncStatusDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, columnsSQL, whereSQL, orderbySQL, joinSQL)
    End Function
    ''' <summary>
    ''' Checks uniqueness only within the given DataTable, on the description column after the base
    ''' maps it to the table's field names; the database is not consulted.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields As String() = New String() {DISPLAY_FIELDNAME}
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new one, so the default DeletedDate parameter still
    ''' applies; the caller's orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim columnsSQL As String
        Dim joinSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                columnsSQL = "SELECT [dbo].[OfflineReceiptSyncStatus].OfflineReceiptSyncStatusId AS [ID], [dbo].[OfflineReceiptSyncStatus].OfflineReceiptSyncStatusDescription AS [Description], [dbo].[OfflineReceiptSyncStatus].DeletedDate AS [Deleted Date], [dbo].[OfflineReceiptSyncStatus].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[OfflineReceiptSyncStatus] "
                joinSQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, columnsSQL, whereSQL, orderBySql, joinSQL)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim dsData As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi
                dsData = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No named fetch is defined for local clients, so every fetchName throws a
                ' SystemException naming this type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select

        End Select

        Return dsData

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' No generic operation is defined locally, so any methodName returns False with
                ' the reason in errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                ' As with the string overload, local clients have no dataset operations, so every
                ' fetchName returns False with an explanatory errMsg.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    Public Function ListAsOfflineReceiptSyncStatuss() As List(Of OfflineReceiptSyncStatus)
        Return ListAsOfflineReceiptSyncStatuss(Nothing)
    End Function
    ''' <summary>
    ''' Runs the same query and loading loop as OfflineReceiptSyncStatuss but returns a List; the
    ''' public overload passes Nothing as the filter, so how the rows are filtered depends on how
    ''' CreateCommand handles a Nothing filter.
    ''' </summary>
    Private Function ListAsOfflineReceiptSyncStatuss(ByVal filterArgs As IFilterArguments) As List(Of OfflineReceiptSyncStatus)
        Dim recordSet As New List(Of OfflineReceiptSyncStatus)
        Dim dt As DataTable
        Dim record As OfflineReceiptSyncStatus
        Dim SELECTSQL As String = "SELECT  OfflineReceiptSyncStatusId, OfflineReceiptSyncStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStatus]"
        Dim WHERESQL As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, SELECTSQL, WHERESQL)
            dt = ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            record = New OfflineReceiptSyncStatus(Me.mSysArgs, Me.mDbTransaction)
            record.OpenRecordByDataRow(dr)
            recordSet.Add(record)
        Next
        Return recordSet

    End Function
    ''' <summary>
    ''' Adds DeletedDate &gt;= value to a new filter; a value of 1 January returns rows deleted on
    ''' or after that day. The next four helpers build the same filter and differ only in the shape
    ''' of their result.
    ''' </summary>
    Public Function OfflineReceiptSyncStatussByDeletedDate(ByVal value As DateTime) As IQueryable(Of OfflineReceiptSyncStatus)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return OfflineReceiptSyncStatuss(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsOfflineReceiptSyncStatussByDeletedDate(ByVal value As DateTime) As List(Of OfflineReceiptSyncStatus)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsOfflineReceiptSyncStatuss(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Sub New()
        MyBase.New()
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
    ''' Runs after the base setup, so these two settings override whatever the base assigned;
    ''' UsesDeletedDate True declares that this table records deletion through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same column list as FieldNames.OpenRecordSelect and the two list queries; a
        ' new column has to be added to all of them and to mDataTableInit.
        Return "SELECT  OfflineReceiptSyncStatusId, OfflineReceiptSyncStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStatus]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A missing row is created first. Afterwards the state is derived from the incoming
            ' data: a dictionary holding id 3 gives OldId 3 and mbIsNew False, so the next save
            ' updates row 3, while id 0 makes it an insert.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("OfflineReceiptSyncStatusId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Defaults decide what a new row holds: an id of 0 marks it as new, the description starts
        ' as "", and DeletedDate starts as EmptyDateValue. CreatedDateTime and ConcurTimeStamp
        ' start empty, which is why their getters test for DBNull.
        mDataTable = New DataTable
        With mDataTable

            Dim column As DataColumn
            column = New DataColumn("OfflineReceiptSyncStatusId", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(column)

            column = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With
    End Sub
    ''' <summary>
    ''' Each property setter adds one condition keyed by table and column with the given operator,
    ''' defaulting to "="; getters read the stored value back or return the stated default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Default parameter added when object constructed
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Every filter built from this class starts with the base default DeletedDate
            ' parameter, including the one CreateInstanceOfFilterArguments returns.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OfflineReceiptSyncStatusId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "OfflineReceiptSyncStatusId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
        Public Overloads Property OfflineReceiptSyncStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set

        End Property
        <RadPropertyKey(TABLE_NAME, "DeletedDate")>
        Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Both range helpers hand the two dates to the base SetDateRange for the named column;
        ''' whether the end points are included is decided there.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Column names in one place; ToArray keeps the same order as the columns in mDataTableInit and
    ''' the select lists, and InitDataRow and GetFieldNames both use it.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "OfflineReceiptSyncStatusId"
        Public Const OfflineReceiptSyncStatusId As String = "OfflineReceiptSyncStatusId"
        ''' <summary>
        ''' The name of the Offline Receipt Sync Status field
        ''' </summary>
        ''' <remarks></remarks>
        Public Const OfflineReceiptSyncStatusDescription As String = DISPLAY_FIELDNAME

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        ''' <summary>
        ''' Concurrency Time Stamp.  Only used for table that are accessed by more than one workstation, because it involves issuing two round trips to the database.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  OfflineReceiptSyncStatusId, OfflineReceiptSyncStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStatus]"

        Public Shared Function ToArray() As String()
            Return {FieldNames.OfflineReceiptSyncStatusId, FieldNames.OfflineReceiptSyncStatusDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

    Public Enum OfflineReceiptSyncStatusIndex
        ''' <summary>
        ''' Undefined = 0 matches the 0 that ID returns when the id is null or not yet assigned.
        ''' </summary>
        Undefined = 0
        SyncUnprocessed = 1 ' = Values as defined in database reference table OfflineReceiptSyncStatus
        SyncProcessed = 2
        SyncError = 3
    End Enum

End Class
