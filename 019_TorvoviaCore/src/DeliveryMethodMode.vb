' Maps rows of the [Core].[DeliveryMethodMode] table onto a business object. Each row holds an id,
' a unique name, a soft-delete date, a creation time and a concurrency timestamp, and every
' property reads and writes one DataRow, mDataRow. Reads build a nested FilterArguments and pass
' it to base-class query helpers. The results load either into this instance (OpenRecord) or into
' a fresh instance for each row (the list methods). Saves, deletes, lists and fetches branch on
' the client type: WinUI and WCF clients hand the work to DalvaVanProvider, while other clients
' validate, build SQL Server commands here and run them in the transaction given at construction.
' Updates match on OldId and ConcurTimeStamp, so an instance must first be opened, created with
' AddNew or loaded through RecordData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

<DataContractAttribute()>
Public Class DeliveryMethodMode
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Readable class name that NewCommon copies into ClassNameAsWords, which the delete and
    ''' delete-check messages then quote.
    ''' </summary>
    Public Shared ReadOnly Property ClassNameToText As String = "Delivery Method Mode"
    Public Const TABLE_NAME As String = "[Core].[DeliveryMethodMode]"
    Public Const DISPLAY_FIELDNAME As String = "DeliveryMethodModeName"
    ''' <summary>
    ''' The name column is aliased with a space, so callers of ListAsDataTable see a column called
    ''' "Delivery Method Mode Name" rather than the raw field name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DeliveryMethodModeId, DeliveryMethodModeName AS [Delivery Method Mode Name] FROM [Core].[DeliveryMethodMode]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DeliveryMethodModeName"
#End Region


#Region "Inheritables Specific to this Class"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its table column. Only the id,
    ''' name, deleted date, created time and timestamp are mapped, and "ID" is the one whose column
    ''' name differs. Any other member, such as ClassNameAsWords, raises NotSupportedException
    ''' rather than producing SQL against an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "DeliveryMethodModeId"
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

    ''' <summary>
    ''' Returns False, so this object reports itself as not enabled for the base class's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region


#Region "Generic Constants & Properties (Supplied by generator - You may manually alter these)"
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built only from the name, so ToString and UniqueDescription both return just
    ''' DeliveryMethodModeName, for example "Courier".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(DeliveryMethodModeName)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are both the identity column, while DisplayMember and
    ''' FindMember both use the name column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DeliveryMethodModeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DeliveryMethodModeId"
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
#End Region


#Region "Database Field Properties (Updated Automatically)"

    ''' <summary>
    ''' A DBNull id reads back as 0, and 0 is the value the rest of the class treats as "no record
    ''' yet". Setting Nothing or DBNull stores DBNull in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("DeliveryMethodModeId")) Then
                ID = 0
            Else
                ID = mDataRow("DeliveryMethodModeId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DeliveryMethodModeId") = DBNull.Value
            Else
                mDataRow("DeliveryMethodModeId") = value
            End If
        End Set
    End Property

    ''' <summary>(Indexed) As String. Field Size = 50.</summary>
    <DisplayName("Name")>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    Public Property DeliveryMethodModeName() As String
        Get
            ' CStr on a DBNull cell would throw, so this relies on the column default of "" set in
            ' mDataTableInit for new rows.
            DeliveryMethodModeName = CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' The name is trimmed on the way in. A name of "   " is therefore stored as "", which
            ' ValidateRecord then rejects with "Name must be specified."
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>(Indexed) As DateTime.</summary>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            DeletedDate = CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' An unset Date (Nothing) is normalised to Constants.EmptyDateValue. RecordIsDeleted
            ' is then true exactly when the stored date differs from that empty marker, which
            ' keeps the flag and the column in step.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>(Auto Assigned) As DateTime - Will be assigned value after updating or fetching the record and will be ignored upon update.</summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A row that has not been fetched or saved yet has no creation time, so this returns
            ' Nothing (the default Date) instead of throwing on DBNull.
            If IsDBNull(mDataRow("CreatedDateTime")) Then CreatedDateTime = Nothing Else CreatedDateTime = CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

    ''' <summary>(Auto Assigned) As Binary. Field Size = 14. Will be assigned value after updating or fetching the record and is used to handle concurrent access.</summary>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds the server-generated row version read after each fetch or save. The update
            ' statement matches on it, so an update only succeeds while this value is still
            ' current.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then ConcurTimeStamp = Nothing Else ConcurTimeStamp = CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#Region "Public Function / Subs - Child Tables"
    ''' <summary>
    ''' Queried anew on every read, using the same system arguments and transaction, and filtered by
    ''' this record's id and creation time. Nothing is cached, so repeated reads hit the database
    ''' again.
    ''' </summary>
    Public ReadOnly Property DeliveryMethods As List(Of DeliveryMethod)
        Get
            Dim oChilds As New DeliveryMethod(mSysArgs, mDbTransaction)
            Return oChilds.ListAsDeliveryMethodsByDeliveryMethodModeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#End Region

#Region "Dataobject relevant methods"

    ''' <summary>
    ''' Starts a blank record: the new DataRow takes the column defaults from mDataTableInit, the
    ''' creation time is the local clock, and DeletedDate is the empty marker, so the record starts
    ''' out not deleted. OldId 0 tells the update path that no stored row exists yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value in the current row but zeroes the id and OldId and marks the object
    ''' new. The next SaveRecord therefore inserts a copy, and the copied timestamp is not sent
    ''' because insert commands declare it output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("DeliveryMethodModeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return (MyBase.RecordExists(filterArgs))
    End Function

    ''' <summary>
    ''' Checks existence by id only. A DBNull value returns False without querying, and a value CInt
    ''' cannot convert throws before any query runs.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal Value As Object) As Boolean
        If IsDBNull(Value) Then Return (False)
        Dim oFilterArgs As New FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Value)
        End With
        Return (RecordExists(oFilterArgs))
    End Function


    ''' <summary>
    ''' A throwaway instance supplies a fresh row carrying this class's column defaults. The base
    ''' method uses that row and the FieldNames list to fill in the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim oTempDataRow As DataRow = (New DeliveryMethodMode(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, oTempDataRow, DeliveryMethodMode.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return DeliveryMethodMode.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CType turns Nothing into 0, so both Nothing and 0 are refused with InvalidParameters before
    ''' any query. Any other id becomes an equality filter and loads the matching row into this
    ''' instance.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, "Unable to open record where Id has not been specified."))
        Else
            Dim oFilterArgs As New FilterArguments()
            With oFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return (OpenRecordByFilterArguments(oFilterArgs))
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Loads by exact name match. Names are kept unique by ValidateRecordUsingDatabase, so at most
    ''' one non-excluded row is expected to match.
    ''' </summary>
    Public Function OpenRecordByDeliveryMethodModeName(deliveryMethodModeName As String) As IMethodResult
        Dim oFilterArgs As New FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .DeliveryMethodModeName("=") = deliveryMethodModeName
        End With
        Return OpenRecordByFilterArguments(oFilterArgs)
    End Function

    Public Function RecordExistsForDeliveryMethodModeName(deliveryMethodModeName As String) As Boolean
        Dim oFilterArgs As New FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .DeliveryMethodModeName("=") = deliveryMethodModeName
        End With
        Return RecordExists(oFilterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return (MyBase.SaveRecord())
    End Function

    ''' <summary>
    ''' Has two save paths. WinUI and WCF clients send the whole object to DalvaVanProvider and skip
    ''' local validation. Other clients validate, write through a command built here, then refresh
    ''' the id and timestamp from output parameters. The eAction chosen below decides both the audit
    ''' entry and the broadcast event.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim oResult As IMethodResult = New MethodResult()
        '
        Dim eAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Create
        Else
            eAction = IObjectEvents.zalbeRexAction.Update
        End If
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.reFactorWinUI, ISystemArguments.ClientTypeIndex.Wcf
                Dim oResult2 As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oResult2.ErrorMessage) Then
                    'No changerequired record in audit table so cannot call saveRecordAudit 
                    If broadCastEvents Then Me.Broadcast(eAction, Me.ID)
                    oResult2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult2.Result = IMethodResult.MethodResultStatus.ServerSideError
                End If
                Return oResult2

            Case Else
                ' Cleared before the attempt so that it ends up true only when this save hits a
                ' concurrency conflict.
                Me.ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field checks run first, then database checks for a duplicate name and a stale
                ' timestamp. All errors are gathered into one result rather than stopping at the
                ' first.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return (New MethodResult(errors))
                ElseIf HasChanges = False Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                End If
                Try
                    Using cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' Zero rows means the WHERE clause matched nothing: another writer changed the
                    ' timestamp or removed the row after validation ran. The caller must reopen
                    ' the record before saving again.
                    If rowsAffected = 0 Then
                        Me.ReOpenRequired = True
                        Return (New MethodResult(IMethodResult.MethodResultStatus.DataChangedError))
                    End If

                    ' Only an insert needs its id read back. The output parameter carries the
                    ' SCOPE_IDENTITY value selected by the insert batch.
                    If mbIsNew Then mDataRow("DeliveryMethodModeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    ' Stores the new row version so that the next update matches what is now in
                    ' the database.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                    ' Runs before AcceptChanges, so the row still holds its pre-save original
                    ' values while the audit entry is written.
                    Me.SaveRecordAudit(eAction)

                    mDataRow.AcceptChanges()
                    '
                    If broadCastEvents Then Me.Broadcast(eAction, Me.ID)
                    ' OldId now follows the saved id, so the next update's WHERE clause targets
                    ' this row.
                    Me.OldId = Me.ID
                    mbIsNew = False
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                    End Using

                Catch excp As Exception
                    oResult = New MethodResult("Error Saving Delivery Method Mode", excp)
                End Try
                Return oResult

        End Select

    End Function

    ''' <summary>
    ''' Check-list saving is refused for this type: every call throws a SystemException naming the
    ''' type.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


#Region "Private Save Record Methods"

    ''' <summary>
    ''' The insert-or-update choice follows mbIsNew, while the timestamp parameter direction follows
    ''' bIsInsert. SaveRecord passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand = Nothing
        Dim sbSQL As New StringBuilder()
        If mbIsNew Then
            cmd = CreateInsertDbCommand(MyDb)
        Else
            cmd = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
        Dim sbSQL As New StringBuilder()
        sbSQL.Append("INSERT INTO [Core].[DeliveryMethodMode](")
        sbSQL.Append(DISPLAY_FIELDNAME)
        sbSQL.Append(", DeletedDate")
        sbSQL.Append(") VALUES(")
        sbSQL.Append(" @DeliveryMethodModeName")
        sbSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created by this batch, so the follow-up SELECT reads
        ' back the new id and the timestamp the server assigned to that row.
        sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryMethodMode] WHERE DeliveryMethodModeId= SCOPE_IDENTITY()")
        Dim cmd As DbCommand = MyDb.GetSqlStringCommand(sbSQL.ToString())
        sbSQL = Nothing
        Return cmd
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
        Dim sbSQL As New StringBuilder()
        sbSQL.Append("UPDATE [Core].[DeliveryMethodMode] SET ")
        sbSQL.Append(SaveRecordUpdateSQLGet())
        ' The id matched is OldId, the one the record was opened with, and the timestamp must also
        ' match. A concurrent change therefore makes the statement affect zero rows instead of
        ' overwriting.
        sbSQL.Append(" WHERE DeliveryMethodModeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Selected again after the update so the caller receives the timestamp the update just
        ' generated.
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryMethodMode] WHERE DeliveryMethodModeId=@WhereId")
        Dim cmd As DbCommand = MyDb.GetSqlStringCommand(sbSQL.ToString())
        MyDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)
        sbSQL = Nothing
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.DeliveryMethodModeName)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' Casting to SqlCommand means this requires the SQL Server provider; any other command
        ' type throws InvalidCastException. The size of 14 matches the column's declared field
        ' size.
        Dim pConcurTimeStamp As SqlClient.SqlParameter = CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no prior version to compare against, so the parameter is
            ' output-only. Update sends the current value in and gets the new one back.
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            pConcurTimeStamp.Value = Me.ConcurTimeStamp

        End If

        ' Created for both inserts and updates because both statements assign @ReturnId, even
        ' though SaveRecord reads it back only for inserts.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Private Validation Methods"

    ''' <summary>
    ''' Only checks for an empty name. Because the setter trims, a whitespace-only name also fails
    ''' here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.DeliveryMethodModeName) Then
            results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If


        Return (results)
    End Function

    ''' <summary>
    ''' The duplicate check excludes this record's own id. Renaming a record to its current name
    ''' therefore passes, while another row with the same name fails, including a deleted one as far
    ''' as the default DeletedDate filter lets it through. This is why the message suggests
    ''' reactivating deleted rows.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim oFilterArgs As New FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .DeliveryMethodModeName("=") = Me.DeliveryMethodModeName
            .Id("<>") = CInt(Me.ID)
        End With
        If (RecordCount(oFilterArgs) > 0) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The timestamp check uses OldId, the id the record was loaded with, so it compares
        ' against the stored row even if the id field has since changed.
        If Me.IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage()))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Checks whether the stored row for OldId still carries this object's ConcurTimeStamp.
    ''' SaveRecord turns a false result into a validation error before any write is attempted.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return (True)
        Dim oFilterArgs As New FilterArguments()
        With oFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return (IsTimeStampCurrent(oFilterArgs))
    End Function
#End Region

#Region "Delete Methods"

    ''' <summary>
    ''' Has two delete paths. Remote clients delegate to DalvaVanProvider. Other clients first load
    ''' the record into this instance (replacing its current values), then run in order: the
    ''' already-deleted shortcut, the dependency check with warnings forced to be ignored, child
    ''' deletion, the delete command, the audit and the broadcast. Any step that does not succeed
    ''' returns its own result and stops the steps after it.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim eAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete

        If value.Equals(0) Then
            ' Only a value equal to 0 is refused here. Other ids go on to OpenRecord, which
            ' reports a missing row through its own result.
            Return (New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, "Unable to delete " & ClassNameAsWords & " & record where DeliveryMethodModeId has not been specified."))
        Else
            Dim oResult As IMethodResult

            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.reFactorWinUI, ISystemArguments.ClientTypeIndex.Wcf
                    oResult = New MethodResult()
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, oResult.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(eAction, value)
                        oResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        oResult.Result = IMethodResult.MethodResultStatus.ServerSideError
                    End If
                    Return oResult

                Case Else
                    Try
                        oResult = OpenRecord(value)

                        ' A record whose DeletedDate already lies before the server date counts as
                        ' deleted and returns Success unless EnforceDelete is set. This test runs
                        ' only after OpenRecord succeeded.
                        If oResult.Result() = IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction)) And (Me.EnforceDelete = False) Then
                            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                        ElseIf oResult.Result() <> IMethodResult.MethodResultStatus.Success Then
                            Return (oResult)
                        End If

                        ' Passes True for ignoreWarnings regardless of the caller's flag, so only
                        ' hard errors such as child records still assigned can stop the delete
                        ' here.
                        oResult = DeleteRecordOK(value, True)

                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return (oResult)

                        oResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return (oResult)


                        Dim oFilterArgs As New FilterArguments()
                        With oFilterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With
                        ' The command comes from the base class and is filtered by the id alone,
                        ' so exactly the record that was opened above is targeted.
                        Using cmd As DbCommand = CreateDeleteDbCommand(oFilterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using

                        Me.RecordIsDeleted = True
                        Me.DeleteRecordAudit()

                        If broadCastEvents Then Me.Broadcast(eAction, value)
                        Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                    Catch ex As Exception
                        ' A SqlException with this error number is reported through the foreign-key
                        ' constraint message. Every other failure falls through to the generic
                        ' error result returned below.
                        If TypeOf ex Is SqlClient.SqlException AndAlso (CType(ex, SqlClient.SqlException)).Number = 547 Then
                            oResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            Return oResult
                        End If
                        oResult = New MethodResult("Error Deleting '" & "Delivery Method Mode" & "' Record: " & ex.Message, ex)
                    End Try

            End Select


            Return oResult

        End If
    End Function

    ''' <summary>
    ''' Checks whether the record may be deleted. The result starts as InvalidParameters, and each
    ''' blocking reason appends a line to ErrorMessage. With 3 DeliveryMethod rows still using this
    ''' mode, the message reads "&lt;class words&gt; is currently assigned to 3 &lt;child words&gt;
    ''' record(s), cannot delete" and the status stays InvalidParameters.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult


        Dim oResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.reFactorWinUI, ISystemArguments.ClientTypeIndex.Wcf
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResult.ErrorMessage, oResult.WarningMessage, ignoreWarnings) Then
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.InvalidParameters
                End If
                Return oResult

            Case Else
                Dim childCount As Integer = 0
                Dim thisClassName As String = Me.ClassNameAsWords
                Dim oChilds As New DeliveryMethod(mSysArgs, mDbTransaction)
                ' Counts dependent DeliveryMethod rows by this mode's id, passing the current
                ' local time as the date argument.
                childCount = oChilds.RecordCountByDeliveryMethodModeId(CInt(value), Date.Now)
                If childCount > 0 Then
                    oResult.ErrorMessage &= thisClassName & " is currently assigned to " & CStr(childCount) & " " & oChilds.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                If Len(oResult.ErrorMessage) > 0 Then
                    Return (oResult)
                End If

                ' When warnings are ignored, a fresh Success result is returned. Any warning text
                ' gathered so far is dropped.
                If ignoreWarnings Then Return (New MethodResult(IMethodResult.MethodResultStatus.Success))

                If Len(oResult.WarningMessage) > 0 Then
                    Return (oResult)
                End If

                oResult.Result = IMethodResult.MethodResultStatus.Success
                Return (oResult)

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base batch delete receives a new instance built with the system arguments only, so
        ' it does not share this instance's transaction.
        Return DeleteRecordsByIds(New DeliveryMethodMode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Starts from a new FilterArguments, whose only parameter is the default DeletedDate one added
    ''' by its constructor. Every row that filter admits is passed to the batch delete.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim oFilterArgs As New FilterArguments()
        Return (DeleteRecordsByFilterArguments(oFilterArgs, False, False))
    End Function

    ''' <summary>
    ''' No child rows are deleted here, so this always returns Success. Dependent DeliveryMethod
    ''' rows block the delete in DeleteRecordOK instead.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
        Catch ex As Exception
            Return (New MethodResult("Error deleting child records for Delivery Method Mode", ex))
        End Try
    End Function


    ''' <summary>
    ''' Works on a separate instance, so this object's loaded values are untouched. Clearing
    ''' DeletedDate also clears RecordIsDeleted, and the save goes through full validation. If
    ''' another active record now has the same name, reactivation fails with an
    ''' ApplicationException, and ReActivateChildRecords is then never reached.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim tempLookUp As New DeliveryMethodMode(mSysArgs, mDbTransaction)
        Dim oResult As IMethodResult = tempLookUp.OpenRecord(value)
        If oResult.Result = IMethodResult.MethodResultStatus.Success Then
            tempLookUp.DeletedDate = Constants.EmptyDateValue
            oResult = tempLookUp.SaveRecord()
            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(oResult.ErrorMessage)
            End If
        Else
            Throw New ApplicationException(oResult.ErrorMessage)
        End If
        ReActivateChildRecords(value)
    End Sub

#End Region

#Region "Populate with List Methods"

    Public Function DeliveryMethodModes() As IQueryable(Of DeliveryMethodMode)
        Return DeliveryMethodModes(New FilterArguments())
    End Function

    ''' <summary>
    ''' Builds one fully loaded instance for each returned row, all sharing this object's system
    ''' arguments and transaction. The list is wrapped as an in-memory IQueryable, so LINQ applied
    ''' by callers runs over these objects, not as SQL.
    ''' </summary>
    Private Function DeliveryMethodModes(filterArgs As IFilterArguments) As IQueryable(Of DeliveryMethodMode)
        Dim modeList As New List(Of DeliveryMethodMode)
        Dim dat As DataTable
        Dim oTemp As DeliveryMethodMode

        '
        Const CAND_SQL As String = "SELECT  DeliveryMethodModeId, DeliveryMethodModeName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[DeliveryMethodMode]"
        '
        Dim sWhere As String = ""

        Try
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, CAND_SQL, sWhere)
                dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
            For Each dRow As DataRow In dat.Rows
                oTemp = New DeliveryMethodMode(mSysArgs, mDbTransaction)
                oTemp.OpenRecordByDataRow(dRow)
                modeList.Add(oTemp)
            Next
            Return (modeList.ToArray().AsQueryable())

        Catch excp As Exception
            Throw (excp)
        End Try
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return (Me.ListAsDataTable(New FilterArguments()))
    End Function

    ''' <summary>
    ''' The local path accepts only an empty OptionalStringArgument; in VB a Nothing string also
    ''' compares equal to "". Any other value throws before a query is built. The WHERE text comes
    ''' from the filter arguments, so the default DeletedDate parameter applies here too.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.reFactorWinUI, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim dt As DataTable = New DataTable()
                Dim sSQL As String
                Dim sOrderBy As String
                Dim sGroupBy As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
                    dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

                Return dt

        End Select
    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return (Me.FetchListForComboControl(New FilterArguments()))
    End Function

    ''' <summary>
    ''' Returns two columns aliased [ID] and [Name] and sorts by name. As in the other list methods,
    ''' only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String = ""
        Dim sOrderBy As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSQL = "SELECT  [Core].[DeliveryMethodMode].DeliveryMethodModeId As [ID], [Core].[DeliveryMethodMode].DeliveryMethodModeName AS [Name] FROM [Core].[DeliveryMethodMode]"
                sOrderBy = " ORDER BY .[Core].[DeliveryMethodMode].DeliveryMethodModeName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return (FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy))
    End Function

    ''' <summary>
    ''' Passes the name column through the base field-name mapping before the uniqueness test, so
    ''' the check uses whatever column name the data table actually carries.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fields() As String = {DISPLAY_FIELDNAME}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sOrderBy As String = ""
        Return FetchList(filterArgs, sOrderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, so even an unfiltered call carries the default
    ''' DeletedDate parameter. The caller's ORDER BY text is passed through unchanged, and the
    ''' one-argument overload sends "".
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
        Dim sSQL As String
        Dim sGroupBy As String
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQL = "SELECT " &
                    "[Core].[DeliveryMethodMode].DeliveryMethodModeId AS [ID], " &
                    "[Core].[DeliveryMethodMode].DeliveryMethodModeName AS [Name], " &
                    "[Core].[DeliveryMethodMode].DeletedDate AS [Deleted Date], " &
                    "[Core].[DeliveryMethodMode].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM " &
                    "[Core].[DeliveryMethodMode] "

                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSQL, sWhere, orderBySQL, sGroupBy)
    End Function

    ''' <summary>
    ''' Only remote clients can fetch data sets. Locally no fetch name is recognised, so every call
    ''' throws a SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.reFactorWinUI, ISystemArguments.ClientTypeIndex.Wcf
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
                Return (Nothing)
        End Select
    End Function

    ''' <summary>
    ''' Locally no operation name is recognised: the method returns False and puts the reason in
    ''' errmsg instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.reFactorWinUI, ISystemArguments.ClientTypeIndex.Wcf
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name()
                End Select
                Return False

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.reFactorWinUI, ISystemArguments.ClientTypeIndex.Wcf
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg))

            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name()
                End Select
                Return False

        End Select
    End Function

#End Region

#Region "Return List of Child Objects"

    Public Function ListAsDeliveryMethodModes() As List(Of DeliveryMethodMode)
        Return Me.ListAsDeliveryMethodModes(Nothing)
    End Function

    ''' <summary>
    ''' Same loading as DeliveryMethodModes but returns a plain List. The public overload passes
    ''' Nothing as the filter straight to Data.CreateCommand.
    ''' </summary>
    Private Function ListAsDeliveryMethodModes(ByVal filterArgs As IFilterArguments) As List(Of DeliveryMethodMode)
        Dim modeList As New List(Of DeliveryMethodMode)
        Dim dat As DataTable
        Dim oTemp As DeliveryMethodMode

        '
        Const CAND_SQL As String = "SELECT  DeliveryMethodModeId, DeliveryMethodModeName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[DeliveryMethodMode]"
        '
        Dim sWhere As String = ""

        Try
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, CAND_SQL, sWhere)
                dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using

            For Each dRow As DataRow In dat.Rows
                oTemp = New DeliveryMethodMode(mSysArgs, mDbTransaction)
                oTemp.OpenRecordByDataRow(dRow)
                modeList.Add(oTemp)
            Next

            Return modeList

        Catch excp As Exception
            Throw (excp)
        End Try
    End Function

#End Region

#Region "Populate with List Methods - ByDeletedDate"

    ''' <summary>
    ''' Each ByDeletedDate helper adds a DeletedDate &gt;= value filter on top of the default
    ''' parameter from the FilterArguments constructor, then calls the matching general method.
    ''' </summary>
    Public Function DeliveryMethodModesByDeletedDate(ByVal Value As DateTime) As IQueryable(Of DeliveryMethodMode)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = Value
        Return Me.DeliveryMethodModes(oFilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(oFilterArgs)
    End Function

    Public Function ListAsDeliveryMethodModesByDeletedDate(ByVal value As Date) As List(Of DeliveryMethodMode)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return Me.ListAsDeliveryMethodModes(oFilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(oFilterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(oFilterArgs)
    End Function
#End Region

#Region "Initialise Class"

    ''' <summary>
    ''' The parameterless and transaction-only constructors skip NewCommon, so ClassNameAsWords and
    ''' UsesDeletedDate are not set by this class on those paths.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Marks the type as soft-deleting through DeletedDate and sets the readable name that the
    ''' delete messages use.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Me.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region "Record Data Methods"

    ''' <summary>
    ''' The column list matches both mDataTableInit and FieldNames, so a fetched row fills every
    ''' column of mDataRow.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DeliveryMethodModeId, DeliveryMethodModeName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[DeliveryMethodMode]"
    End Function

    ''' <summary>
    ''' Setting this copies a dictionary into the row, creating one first if needed. It then
    ''' rebuilds the state a fetch would give: OldId takes the loaded id, an id of 0 makes the
    ''' record new, and a non-empty DeletedDate marks it deleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("DeliveryMethodModeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The defaults give a fresh row id 0, name "" and an empty deleted date, so a new row counts
    ''' as new and not deleted. CreatedDateTime has no default and starts as DBNull, which the
    ''' property reads as Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim oColumn As New DataColumn("DeliveryMethodModeId", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)
            oColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            oColumn.DefaultValue = ""
            .Columns.Add(oColumn)
            oColumn = New DataColumn("DeletedDate", GetType(Date))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)
            oColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(oColumn)
            oColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            oColumn.DefaultValue = Nothing
            .Columns.Add(oColumn)
        End With
    End Sub

#End Region

#Region "Filter Data Class for this Object"

''' <summary>
''' Builds filters keyed by table and column. Each property takes an optional comparison operator as
''' its index, so .Id("&lt;&gt;") = 5 adds an id &lt;&gt; 5 condition, while reading a property that
''' was never set returns the given default.
''' </summary>
Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Database field properties for filtering data"

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (GetFilterValue(Of Integer)(DeliveryMethodMode.TABLE_NAME, "DeliveryMethodModeId", CType(Nothing, Integer)))
            End Get
            Set(ByVal value As Integer)
                SetFilter(DeliveryMethodMode.TABLE_NAME, "DeliveryMethodModeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeliveryMethodModeName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return (GetFilterValue(Of String)(DeliveryMethodMode.TABLE_NAME, DISPLAY_FIELDNAME, ""))
            End Get
            Set(ByVal value As String)
                SetFilter(DeliveryMethodMode.TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (GetFilterValue(Of Date)(DeliveryMethodMode.TABLE_NAME, "DeletedDate", CType(Nothing, Date)))
            End Get
            Set(ByVal value As Date)
                SetFilter(DeliveryMethodMode.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(DeliveryMethodMode.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (GetFilterValue(Of Date)(DeliveryMethodMode.TABLE_NAME, "CreatedDateTime", CType(Nothing, Date)))
            End Get
            Set(ByVal value As Date)
                SetFilter(DeliveryMethodMode.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(DeliveryMethodMode.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return (GetFilterValue(Of Byte())(DeliveryMethodMode.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte())))
            End Get
            Set(ByVal value As Byte())
                SetFilter(DeliveryMethodMode.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every instance starts with the base class's default DeletedDate parameter. All queries
        ''' built from a new FilterArguments in this class therefore carry it unless it is cleared.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(DeliveryMethodMode.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region "Field Names Class for this Object"
    ''' <summary>
    ''' Field order matches the columns built in mDataTableInit. InitDataRow and GetFieldNames both
    ''' rely on this list to know which columns to copy.
    ''' </summary>
    Public Class FieldNames
        Public Shared Function ToArray() As String()
            Dim arrayList As New List(Of String)
            arrayList.Add("DeliveryMethodModeId")
            arrayList.Add("DeliveryMethodModeName")
            arrayList.Add("DeletedDate")
            arrayList.Add("CreatedDateTime")
            arrayList.Add("ConcurTimeStamp")
            Return arrayList.ToArray()
        End Function
    End Class
#End Region

End Class
