' Maps rows of the [Core].[PurgeTableType] table onto a business object that holds its values in
' one DataRow (mDataRow) and exposes them as properties, while inherited methods handle the
' generic loading, counting and listing. Saving, deleting and listing take one of two paths,
' chosen by mSysArgs.ClientType: the remote client types hand the whole object to
' DalvaVanProvider, and every other type builds SQL here, then validates, writes, audits and
' optionally broadcasts the change. Records are retired through the DeletedDate column, and the
' nested FilterArguments class starts every filter with a DeletedDate-after-now condition. Updates
' use OldId and ConcurTimeStamp for optimistic concurrency, so both must reflect the row as it was
' last loaded or saved.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
Partial Public Class PurgeTableType
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Readable class name, copied into ClassNameAsWords by NewCommon and used in the delete
    ''' failure message.
    ''' </summary>
    Public Shared ReadOnly Property ClassNameToText As String = "Purge Table Type"
    Public Const TABLE_NAME As String = "[Core].[PurgeTableType]"
    Public Const DISPLAY_FIELDNAME As String = "PurgeTableTypeName"
    ''' <summary>
    ''' Aliasing the name column with spaces gives list grids a readable header. ListAsDataTable
    ''' passes this select and LIST_SQL_ORDER_BY to Data.CreateCommand together with the WHERE
    ''' clause it builds.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PurgeTableTypeID, PurgeTableTypeName AS [Purge Table Type Name] FROM [Core].[PurgeTableType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurgeTableTypeName"
#End Region
#Region "Enums"
    ''' <summary>
    ''' The [Core].[PurgeTableType] ids.
    ''' </summary>
    Public Enum PurgeTableTypeIndex
        ''' <summary>
        ''' The enum value is a PurgeTableTypeID, so callers can open or compare a known row by
        ''' number instead of by name.
        ''' </summary>
        InventoryTable = 1
    End Enum
#End Region

#Region "Static Public Procedures"

    ''' <summary>
    ''' Translates a property used in a filter expression into its table column. For example, a
    ''' member named ID becomes PurgeTableTypeID, and the other four supported names pass through
    ''' unchanged. Any other member, such as UniqueDescription, throws NotSupportedException instead
    ''' of producing a filter on an unmapped column.
    ''' </summary>
    Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PurgeTableTypeID"
            Case Is = DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Returns UniqueDescription, so bound controls and debug output show the name alone.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    ''' <summary>
    ''' Built from the single unique field. Because the StringBuilder starts empty, the separator
    ''' branch is not taken, and the result equals PurgeTableTypeName.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PurgeTableTypeName) ' Unique field
            Return sb.ToString
        End Get
    End Property


    ''' <summary>
    ''' FindMember and DisplayMember name the text column, while PrimaryKeyFieldName and ValueMember
    ''' name the key column. Bound lists therefore show names and hand back IDs.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return Me.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PurgeTableTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PurgeTableTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return Me.DISPLAY_FIELDNAME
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
    ''' Reads and writes the key directly in mDataRow. A DBNull key reads as 0, which OpenRecord,
    ''' DeleteRecord and the RecordData setter all treat as "no saved record". Assigning Nothing or
    ''' DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PurgeTableTypeID")) Then
                Return 0
            End If
            Return mDataRow("PurgeTableTypeID")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PurgeTableTypeID") = DBNull.Value
                Exit Property
            End If
            mDataRow("PurgeTableTypeID") = value
        End Set
    End Property

    ''' <summary>
    ''' The setter trims, so " Archive " is stored as "Archive". The trimmed value is the one that
    ''' is validated, checked for duplicates and saved.
    ''' </summary>
    <DisplayName("Name"), Required(ErrorMessage:="Name is required")>
    Public Property PurgeTableTypeName() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL creation time is returned as Nothing, which for DateTime is DateTime.MinValue. Within
    ''' this class the value is set only by AddNew or by loading row data.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' The setter keeps RecordIsDeleted in step with the date. Nothing (DateTime.MinValue) is first
    ''' replaced by Constants.EmptyDateValue, and any other value marks the record as deleted. The
    ''' getter has no DBNull check, so it depends on the column default set in mDataTableInit or on
    ''' loaded data.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            If value = Nothing Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Row version that SaveRecord reads back after each insert or update and sends with the next
    ''' update. A DBNull column is returned as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#End Region

#Region "BusinessClass Methods"

    ''' <summary>
    ''' Starts an unsaved record: it flags the record as new with OldId 0, replaces mDataRow with an
    ''' empty row, stamps CreatedDateTime from the local clock, and sets DeletedDate to
    ''' EmptyDateValue so the record counts as active. CreatedDateTime is not in the INSERT column
    ''' list, so SaveRecord does not send this stamp to the database.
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
    ''' Turns the loaded record into an unsaved copy. The field values stay, but ID and OldId become
    ''' 0 and mbIsNew is set, so the next SaveRecord inserts a new row instead of updating the
    ''' source row. The name is unchanged, so while the source row is active,
    ''' ValidateRecordUsingDatabase reports a duplicate until the name is edited.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow("PurgeTableTypeID") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value becomes an ID-equals filter on
    ''' a new FilterArguments, which also carries the default DeletedDate-after-now condition.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        If IsDBNull(Value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = Value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Passes the base InitDataRow a blank row with this table's schema, taken from a throwaway
    ''' instance that shares sysArgs and the transaction, together with the five column names from
    ''' FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tmpDataRow As DataRow = New PurgeTableType(mSysArgs, mDbTransaction).mDataTable.NewRow
        Dim fieldNameList() As String = PurgeTableType.FieldNames.ToArray
        MyBase.InitDataRow(dataRow, tmpDataRow, fieldNameList)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overloads Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both 0 and Nothing are rejected without a query, and a value
    ''' that cannot convert to an integer throws. .ID and the nested Id property are the same member
    ''' because Visual Basic names are case-insensitive.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArgs As IFilterArguments
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        filterArgs = New PurgeTableType.FilterArguments
        With CType(filterArgs, PurgeTableType.FilterArguments)
            .ClearFilterParameters()
            .ID("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact-match lookup by name through the same filter path as OpenRecord, so the default
    ''' DeletedDate-after-now condition also applies here.
    ''' </summary>
    Public Function OpenRecordByPurgeTableTypeName(ByVal purgeTableTypeName As String) As IMethodResult
        Dim filterArgs As IFilterArguments = New PurgeTableType.FilterArguments
        With CType(filterArgs, PurgeTableType.FilterArguments)
            .ClearFilterParameters()
            .PurgeTableTypeName("=") = purgeTableTypeName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same name filter as OpenRecordByPurgeTableTypeName, but returns only whether a matching row
    ''' exists.
    ''' </summary>
    Public Function RecordExistsForPurgeTableTypeName(ByVal purgeTableTypeName As String) As Boolean
        Dim filterArgs As IFilterArguments = New PurgeTableType.FilterArguments
        With CType(filterArgs, PurgeTableType.FilterArguments)
            .ClearFilterParameters()
            .PurgeTableTypeName("=") = purgeTableTypeName
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Picks Inserted or Updated from mbIsNew before anything else, because a successful save
    ''' clears mbIsNew while the audit and the broadcast still need the action that was actually
    ''' performed.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim sMethodResult As IMethodResult = New MethodResult
        Dim objEvent As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            objEvent = IObjectEvents.zalbeRexAction.Inserted
        Else
            objEvent = IObjectEvents.zalbeRexAction.Updated
        End If


        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Remote client types skip local validation, SQL and auditing entirely. The provider
            ' fills m.ErrorMessage, and any failure is reported as DatabaseFail.
            Case ISystemArguments.ClientTypeIndex.RadWebService, ISystemArguments.ClientTypeIndex.DalvaVanGateway
                Dim m As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, m.ErrorMessage) Then
                    ' Broadcast change to all connected clients
                    If broadCastEvents Then Broadcast(objEvent, ID)
                    m.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    m.Result = IMethodResult.MethodResultStatus.DatabaseFail
                End If
                Return m
            Case Else
                ' Cleared at the start, so after this save it is True only when this save hit a
                ' concurrency failure.
                ReOpenRequired = False
                errors = ValidateRecord()
                ' Appends to the same list as ValidateRecord, so field errors and database errors
                ' come back together in one MethodResult.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                If Not HasChanges() Then
                    ' Nothing to save
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    ' Save this record
                    Dim MyDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
                    ' For an update, zero rows means the WHERE clause found no row with OldId and
                    ' the loaded timestamp, because the row changed or disappeared since it was
                    ' read. ReOpenRequired tells the caller to reload before retrying.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFail)
                    End If
                    If mbIsNew Then
                        ' The new identity comes from the ReturnId output parameter, which the
                        ' insert batch fills with SCOPE_IDENTITY().
                        mDataRow("PurgeTableTypeID") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
                    End If
                    ' The literal is never empty, so this branch always runs. Copying back the new
                    ' row version is what lets the next update match in its WHERE clause instead
                    ' of ending in ConcurrencyFail.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
                    End If
                    ' Create Audit trail entry
                    Me.SaveRecordAudit(objEvent)
                    ' Signal to DataRow that all changes have been saved
                    mDataRow.AcceptChanges()
                    ' Broadcast change to all connected clients
                    If broadCastEvents Then Broadcast(objEvent, ID)
                    ' The next update's WhereId and IsTimeStampCurrent use OldId. After an insert,
                    ' this moves OldId from 0 to the new identity.
                    OldId = ID
                    mbIsNew = False

                    sMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' An exception from the command, the audit or the broadcast becomes a failed
                    ' result. If it happens before AcceptChanges, the row still reports its
                    ' pending changes.
                    sMethodResult = New MethodResult("Error Saving Purge Table Type", ex)
                End Try
                Return sMethodResult
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' This type offers no checked-list saving, so every call throws.
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew but sets parameter directions from bIsInsert, so the
    ''' two must agree. SaveRecord passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand

        Dim MyDbCommand As Common.DbCommand = Nothing

        If (mbIsNew) Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder
        ' Writes only the name and DeletedDate. The SELECT in the same batch uses SCOPE_IDENTITY()
        ' to fill the ReturnId and ConcurTimeStamp output parameters with the identity and row
        ' version of the row just inserted.
        sql.Append("INSERT INTO [Core].[PurgeTableType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @PurgeTableTypeName")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[PurgeTableType] WHERE PurgeTableTypeID= SCOPE_IDENTITY()")
        Dim cmd As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        sql = Nothing
        Return cmd

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder
        ' SaveRecordUpdateSQLGet supplies the SET list. The WHERE clause matches on OldId and the
        ' loaded timestamp, so a row changed elsewhere since loading is left untouched, and the
        ' trailing SELECT returns the row's current version.
        sql.Append("UPDATE [Core].[PurgeTableType] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE PurgeTableTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[PurgeTableType] WHERE PurgeTableTypeID=@WhereId")
        Dim cmd As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        MyDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        sql = Nothing
        Return cmd

    End Function

    ''' <summary>
    ''' Shared by insert and update. SaveRecordUpdateSQLGet and the INSERT text refer to these
    ''' parameter names, so renaming a column means changing both places.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, PurgeTableTypeName)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' Added directly on the SqlCommand; the cast throws InvalidCastException for any other
        ' command type. For an insert the parameter only returns the new version; for an update it
        ' carries the loaded version into the WHERE clause and returns the new one.
        Dim p1 As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p1.Direction = ParameterDirection.Output
        Else
            p1.Direction = ParameterDirection.InputOutput
            p1.Value = ConcurTimeStamp
        End If
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' The only rule that needs no database: the name must not be Nothing or empty. Because the
    ''' setter trims, a name made only of spaces also fails.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(PurgeTableTypeName) Then
            errors.Add(New ValidateRecordResult(Me.DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same name, excluding this record through ID &lt;&gt; ID. A new
    ''' record has ID 0, so every row with that name is counted. The fresh FilterArguments also
    ''' applies its DeletedDate-after-now condition.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PurgeTableTypeName("=") = PurgeTableTypeName
            .ID("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(Me.DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Adds a concurrency error before any SQL runs, so a stale record is reported as a
        ' validation error rather than as zero rows affected.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The literal is never empty, so the early return is not taken. The check pairs OldId with the
    ''' in-memory timestamp and passes both to the filter overload of IsTimeStampCurrent.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As New PurgeTableType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim objEvent As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Deleted
        ' Equals(0) matches only an Integer 0, so a value of another numeric type is not caught
        ' here and goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PurgeTableTypeID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' Remote client types pass the decision and the deletion to the provider, including
            ' EnforceDelete and ignoreWarnings. A refusal is reported as DatabaseFail with the
            ' provider's message.
            Case ISystemArguments.ClientTypeIndex.RadWebService, ISystemArguments.ClientTypeIndex.DalvaVanGateway
                Dim m As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, m.ErrorMessage) Then
                    ' Broadcast change to all connected clients
                    If broadCastEvents Then Broadcast(objEvent, value)
                    m.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    m.Result = IMethodResult.MethodResultStatus.DatabaseFail
                End If
                Return m
            Case Else

                Dim rslt As IMethodResult
                Try
                    rslt = OpenRecord(value)
                    ' If the record opens and its DeletedDate is already earlier than the server's
                    ' date, success is returned without further work unless EnforceDelete is set.
                    ' The server date is used rather than the local clock.
                    If rslt.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then Return rslt
                    ' The steps run in this order: the delete check (with warnings always ignored
                    ' here), then child rows, then this row. Each failure returns before the next
                    ' step runs.
                    rslt = DeleteRecordOK(value, True)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then Return rslt
                    rslt = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then Return rslt

                    Dim filterArgs As New PurgeTableType.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .ID("=") = value
                    End With
                    ' The delete command is built from an ID-equals filter. After it runs, the
                    ' record is flagged, audited and broadcast under the value passed in.
                    Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    ' Broadcast change to all connected clients
                    If broadCastEvents Then Broadcast(objEvent, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' A SqlException with this Number is reported through the
                        ' foreign-key constraint message; any other failure gets the generic
                        ' message below.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Purge Table Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Starts from a Failed result whose message fields the provider may fill in. The local branch
    ''' adds no checks of its own: it returns a new success when ignoreWarnings is set, and
    ''' otherwise returns this result once its messages have been checked.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim rslt As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebService, ISystemArguments.ClientTypeIndex.DalvaVanGateway

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rslt.ErrorMessage, rslt.WarningMessage, ignoreWarnings) Then
                    rslt.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return rslt

            Case Else
                If Len(rslt.ErrorMessage) > 0 Then Return rslt
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(rslt.WarningMessage) > 0 Then Return rslt
                rslt.Result = IMethodResult.MethodResultStatus.Successful
                Return rslt
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The template instance gets mSysArgs but not mDbTransaction.
        Return DeleteRecordsByIds(New PurgeTableType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        ' A fresh FilterArguments carries only the default DeletedDate-after-now condition, so the
        ' rows it targets are the active ones. Both flags are passed as False.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

#End Region

#Region "Table PurgeTableType functions DeleteChildren using DeletedDate"

    ''' <summary>
    ''' This table has no child rows to remove, so the method succeeds and DeleteRecord moves
    ''' straight on to deleting this row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Purge Table Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Reactivates through a separate instance, so this object's row and state are left untouched.
    ''' Any failure to open or save throws ApplicationException with the result's message, and child
    ''' records are reactivated only after the parent has been saved.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        Dim res As IMethodResult
        Dim P As New PurgeTableType(mSysArgs, mDbTransaction)

        ' The literal is never empty, so this exit is not taken.
        If "DeletedDate".Length = 0 Then Exit Sub

        res = P.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(res.ErrorMessage)
        P.DeletedDate = Constants.EmptyDateValue
        res = P.SaveRecord
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(res.ErrorMessage)
        Me.ReActivateChildRecords(value)

    End Sub


#End Region

#Region "Static Public Procedures"

    ''' <summary>
    ''' Uses a fresh FilterArguments and so applies the default DeletedDate-after-now condition. The
    ''' result is a queryable over an in-memory array, so LINQ operators run over the loaded
    ''' objects, not in SQL.
    ''' </summary>
    Public Function PurgeTableTypes() As IQueryable(Of PurgeTableType)
        Return PurgeTableTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one query and builds one object per returned row. Each object shares mSysArgs and
    ''' mDbTransaction, so it works inside the same transaction as this instance.
    ''' </summary>
    Private Function PurgeTableTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PurgeTableType)
        Dim fetchList As New List(Of PurgeTableType)
        Dim datTable As DataTable
        Dim p As PurgeTableType
        Dim sqlSelect As String
        Dim sqlOrderBy As String

        sqlSelect = "SELECT  PurgeTableTypeID, PurgeTableTypeName, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[PurgeTableType]"
        sqlOrderBy = ""

        Try
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
            For Each r As DataRow In datTable.Rows
                p = New PurgeTableType(mSysArgs, mDbTransaction)
                p.OpenRecordByDataRow(r)
                fetchList.Add(p)
            Next

            Return fetchList.ToArray.AsQueryable

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote client types get their table from the provider. Locally, only an empty
    ''' OptionalStringArgument is recognised; any other value throws SystemException, so a new list
    ''' variant needs its own case here.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim SQLSelect As String
        Dim SQLOrderBy As String
        Dim SQLWhere As String
        Dim SQLGroupBy As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanGateway, ISystemArguments.ClientTypeIndex.RadWebService
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return datTable
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        SQLSelect = LIST_SQL
                        SQLOrderBy = LIST_SQL_ORDER_BY
                        SQLGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                SQLWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, SQLWhere, SQLOrderBy, SQLGroupBy)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

        Return datTable
    End Function

#End Region

#Region "Public Public Shared MustInherit Procedures"

    Public Overloads Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns ID and Name columns ordered by name. Only an empty OptionalStringArgument is
    ''' accepted, and the WHERE text is built from the same filter arguments that are passed on.
    ''' </summary>
    Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim SQLSelect As String = ""
        Dim SQLGroupBy As String
        Dim SQLOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQLGroupBy = ""
                SQLOrderBy = ""
                SQLSelect = "SELECT  [Core].[PurgeTableType].PurgeTableTypeID As [ID], [Core].[PurgeTableType].PurgeTableTypeName AS [Name] FROM [Core].[PurgeTableType]"
                SQLOrderBy = " ORDER BY .[Core].[PurgeTableType].PurgeTableTypeName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim SQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, SQLSelect, SQLWhere, SQLOrderBy, SQLGroupBy)
    End Function

    ''' <summary>
    ''' Checks the name column, translated through GetMappedFieldNames, for duplicates of the row
    ''' within the given table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueColumns() As String = {DISPLAY_FIELDNAME}
        uniqueColumns = GetMappedFieldNames(uniqueColumns)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumns)
    End Function

    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = ""
        Return Me.FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' A missing filter is replaced by a fresh FilterArguments, which adds the default DeletedDate
    ''' condition. orderBySQL is passed through unchanged; the single-argument overload sends an
    ''' empty string, so no ordering is added there.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

        If filterArgs Is Nothing Then filterArgs = New PurgeTableType.FilterArguments

        Dim sqlSelect As String
        Dim SQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [Core].[PurgeTableType].PurgeTableTypeID AS [ID], [Core].[PurgeTableType].PurgeTableTypeName AS [Name], [Core].[PurgeTableType].DeletedDate AS [Deleted Date], [Core].[PurgeTableType].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[PurgeTableType] "
                SQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim SQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sqlSelect, SQLWhere, orderBySQL, SQLGroupBy)

    End Function

    ''' <summary>
    ''' Remote client types defer to the provider. Locally no fetch names are defined, so every call
    ''' throws SystemException naming the request.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebService, ISystemArguments.ClientTypeIndex.DalvaVanGateway
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally no operations are defined: every methodName returns False, with the reason in
    ''' errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebService, ISystemArguments.ClientTypeIndex.DalvaVanGateway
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
    ''' Same local behaviour as the string overload, for the DataSet form.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebService, ISystemArguments.ClientTypeIndex.DalvaVanGateway
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function


#End Region

#Region " Custom Methods "

    Public Function ListAsPurgeTableTypes() As List(Of PurgeTableType)

        ' Passes Nothing rather than a new FilterArguments, so the default DeletedDate-after-now
        ' condition is not supplied by this call, unlike PurgeTableTypes.
        Return ListAsPurgeTableTypes(Nothing)

    End Function

    Private Function ListAsPurgeTableTypes(ByVal filterArgs As IFilterArguments) As List(Of PurgeTableType)
        Dim fetchList As New List(Of PurgeTableType)
        Dim datTable As DataTable
        Dim p As PurgeTableType
        Dim sqlSelect As String
        Dim sqlOrderBy As String

        sqlSelect = "SELECT  PurgeTableTypeID, PurgeTableTypeName, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[PurgeTableType]"
        sqlOrderBy = ""

        Try
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
            For Each r As DataRow In datTable.Rows
                p = New PurgeTableType(mSysArgs, mDbTransaction)
                p.OpenRecordByDataRow(r)
                fetchList.Add(p)
            Next

            Return fetchList

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sets a DeletedDate &gt;= value condition on a FilterArguments that already holds the
    ''' constructor's DeletedDate &gt; now condition.
    ''' </summary>
    Public Function PurgeTableTypesByDeletedDate(ByVal Value As Date) As IQueryable(Of PurgeTableType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = Value
        Return PurgeTableTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate &gt;= value filter as PurgeTableTypesByDeletedDate, returned through
    ''' ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Adds a filter, unlike the parameterless ListAsPurgeTableTypes, and so carries the
    ''' constructor's DeletedDate-after-now condition as well.
    ''' </summary>
    Public Function ListAsPurgeTableTypesByDeletedDate(ByVal value As Date) As List(Of PurgeTableType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPurgeTableTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows through the same DeletedDate &gt;= value filter as the other ByDeletedDate
    ''' helpers.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region " Constructors / Destructors "

    ''' <summary>
    ''' This constructor and the transaction-only one do not call NewCommon, so they leave
    ''' ClassNameAsWords and UsesDeletedDate unset.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        Call NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        Call NewCommon(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        ' The base setup runs first, and this type then records its display name and marks itself
        ' as using the DeletedDate column.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText()
        UsesDeletedDate = True

    End Sub

#End Region

#Region " Customisable Methods "

    Public Overrides Function GetOpenRecordSelect() As String
        ' Selects the same five columns, in the same order, as mDataTableInit and
        ' FieldNames.ToArray.
        Return "SELECT  PurgeTableTypeID, PurgeTableTypeName, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[PurgeTableType]"
    End Function

    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Generic.Dictionary(Of Object, Object))

            ' Creates a row when none exists, then copies the dictionary into it. The state is
            ' derived afterwards: OldId follows ID, an ID of 0 marks the record as new, and a
            ' DeletedDate other than EmptyDateValue marks it deleted.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow("PurgeTableTypeID")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        ' Column defaults define a blank record: ID 0 (treated as unsaved), an empty name, and
        ' DeletedDate set to EmptyDateValue (treated as active).
        mDataTable = New DataTable

        With mDataTable

            Dim col As DataColumn

            col = New DataColumn("PurgeTableTypeID", GetType(Integer)) : col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

#End Region

#Region "SubClasses"

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new instance carries DeletedDate &gt; Date.Now (client clock, taken at
        ''' construction), so queries built from it return only rows whose DeletedDate lies after
        ''' that moment.
        ''' </summary>
        Public Sub New()

            Me.FilterParameters.Add(New FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Date.Now, ">"))

        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns 0 when no ID filter is set. The setter
        ''' records the value together with the given operator.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PurgeTableTypeID", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PurgeTableTypeID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PurgeTableTypeName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a CreatedDateTime range, from fromDate to toDate, through SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a DeletedDate range, from fromDate to toDate, through SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Lets IsTimeStampCurrent filter on the exact row version, sent as a binary parameter.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Fields Names"
    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"

        ''' <summary>
        ''' Returns the five columns in table order; GetFieldNames and InitDataRow both use this
        ''' list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fields(4) As String
            fields = {"PurgeTableTypeID", "PurgeTableTypeName", CreatedDateTime, DeletedDate, ConcurTimeStamp}
            Return fields
        End Function

    End Class
#End Region

End Class
