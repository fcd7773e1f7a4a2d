' Maps one row of the [Core].[CriteriaMethod] table onto a business object whose state lives in a
' single DataRow (mDataRow), with typed properties for the id, name, deleted date, creation time
' and concurrency timestamp. Most reads, saves and deletes choose one of two paths from
' mSysArgs.ClientType. For WebAPI and Standard clients the call goes to mSysArgs.DalvaVanProvider.
' For other clients the class builds and runs its own SQL through the base class and the Data
' helpers. A local save validates first, then runs an INSERT, or an UPDATE guarded by
' ConcurTimeStamp, and reads the id and new timestamp back through output parameters. The nested
' FilterArguments class records the conditions each query uses, and FieldNames lists the columns
' in the order mDataTableInit creates them.
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient

<DataContract()>
Partial Public Class CriteriaMethod
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which then appears in the delete-blocking
    ''' and delete-abort messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Criteria Method"
    ''' <summary>
    ''' FilterArguments qualifies every filter column with this table name, and the TableName
    ''' property returns it to the base class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[CriteriaMethod]"
    Public Const DISPLAY_FIELDNAME As String = "CriteriaMethodName"
    ''' <summary>
    ''' Used only by the local ListAsDataTable path when OptionalStringArgument is empty. The name
    ''' comes back under the column heading [Criteria Method Name] rather than its field name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CriteriaMethodId, CriteriaMethodName AS [Criteria Method Name] FROM [Core].[CriteriaMethod]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CriteriaMethodName"
#End Region

    ''' <summary>
    ''' The stored CriteriaMethodId (OutputSubscription.DataFormatId): criteria entered with the subscription, or pre-saved report criteria.
    ''' </summary>
    Public Enum CriteriaMethodIndex
        ''' <summary>
        ''' Each member takes its numeric value from the matching OutputSubscriptionDataFormatIndex
        ''' member, so ids stored in the subscription table compare directly with this enum.
        ''' </summary>
        CustomCriteria = Constants.OutputSubscriptionDataFormatIndex.Generic
        ReportCriteriaControl = Constants.OutputSubscriptionDataFormatIndex.PreSavedReportCriteria
    End Enum

    ''' <summary>
    ''' The returned filter comes from the FilterArguments constructor, so it already carries the
    ''' default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New CriteriaMethod.FilterArguments()
    End Function
    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. ID is the one
    ''' property whose name differs from its column, and it maps to CriteriaMethodId. Any member
    ''' other than the five cases listed raises NotSupportedException, so adding a filterable
    ''' property means adding a case here.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.CriteriaMethodId
            Case DISPLAY_FIELDNAME
                Return FieldNames.CriteriaMethodName
            Case FieldNames.DeletedDate
                Return FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                Return FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports False to the base class for every instance of this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#Region " UniqueDescription, ToString, CriteriaMethodName, ValueMember, DisplayMember and TableName "

    ''' <summary>
    ''' Delegates to UniqueDescription, so displaying the object shows its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    ''' <summary>
    ''' The separator check runs on a freshly created builder, so the result is just
    ''' CriteriaMethodName, for example "Custom" for a row named "Custom".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.CriteriaMethodName)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by text use the name column, the same one DisplayMember returns.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return CriteriaMethod.DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and ValueMember both resolve to CriteriaMethodId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CriteriaMethodId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CriteriaMethodId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return CriteriaMethod.DISPLAY_FIELDNAME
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
    ''' A DBNull id reads as 0, which OpenRecord and DeleteRecord treat as "not specified".
    ''' Otherwise the boxed column value is returned. The setter stores DBNull for both Nothing and
    ''' DBNull input.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.CriteriaMethodId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CriteriaMethodId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CriteriaMethodId) = DBNull.Value
            Else
                mDataRow(FieldNames.CriteriaMethodId) = Value
            End If
        End Set

    End Property


    ''' <summary>
    ''' The getter returns the raw column value. The setter trims with the VB Trim function, so "
    ''' Sales " is stored as "Sales" and Nothing becomes "". The uniqueness check and the saved
    ''' value therefore both use the trimmed text. The StringLength and Required attributes are
    ''' annotations only; ValidateRecord checks emptiness separately.
    ''' </summary>
    <System.ComponentModel.DisplayName("Name")>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    Public Property CriteriaMethodName() As String
        Get
            Return mDataRow(CriteriaMethod.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(CriteriaMethod.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' An unassigned Date (Date.MinValue) is stored as Constants.EmptyDateValue. Any other value
    ''' except that marker flags the record as deleted. For example, assigning EmptyDateValue makes
    ''' the record active, which is how ReActivateRecord restores a record.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = Not value = Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' When the column is DBNull, Nothing is returned, and for a Date that means Date.MinValue.
    ''' That happens, for example, on a row built from mDataTableInit, where this column has no
    ''' default.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. The getter turns DBNull into Nothing, and
    ''' the setter stores the array reference as given.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new OutputSubscription sharing this object's system arguments and transaction, then
    ''' asks it for subscriptions whose DataFormatId equals this ID, passing CreatedDateTime as the
    ''' second argument. A fresh list is produced on every read.
    ''' </summary>
    Public ReadOnly Property OutputSubscriptions() As System.Collections.Generic.List(Of OutputSubscription)
        Get
            Dim val As OutputSubscription = New OutputSubscription(mSysArgs, mDbTransaction)
            Return val.ListAsOutputSubscriptionsByDataFormatId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property


#End Region

#Region " AddNew, Clone, RecordExists,  IDExists, InitDataRow "
    ''' <summary>
    ''' Prepares an empty record for insertion. mbIsNew makes SaveRecord build an INSERT, OldId 0
    ''' clears any previous key, and the fresh row gets the local creation time and the empty
    ''' deleted-date marker so the record starts active. The INSERT text writes only the name and
    ''' deleted date, so this creation stamp is not sent to the table.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current field but marks the object new and zeroes the id, so the next save
    ''' inserts a copy. The old ConcurTimeStamp is not sent, because the insert declares that
    ''' parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.CriteriaMethodId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without a query. Any other value becomes an id filter passed to the
    ''' filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        If IsDBNull(Value) Then Return False
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = Value
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A temporary CriteriaMethod is created only to obtain a blank row shaped by mDataTableInit.
    ''' The base class fills dataRow using the FieldNames column order.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tmpClass As New CriteriaMethod(mSysArgs, mDbTransaction)
        MyBase.InitDataRow(dataRow, tmpClass.mDataTable.NewRow, CriteriaMethod.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup with the key typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region " OpenRecord/s "

    ''' <summary>
    ''' CInt turns Nothing into 0, so a missing id is rejected here with an Aborted result rather
    ''' than queried. A non-numeric value makes CInt throw before any filter is built.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Aborted, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the name with the default "=" operator, so the caller must supply the same trimmed
    ''' text that the setter stores.
    ''' </summary>
    Public Function OpenRecordByCriteriaMethodName(ByVal criteriaMethodName As String) As IMethodResult
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CriteriaMethodName() = criteriaMethodName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact-name filter as OpenRecordByCriteriaMethodName but only tests for
    ''' existence.
    ''' </summary>
    Public Function RecordExistsForCriteriaMethodName(ByVal criteriaMethodName As String) As Boolean
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CriteriaMethodName() = criteriaMethodName
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The audit and broadcast action is fixed up front: Create for a new object, Change otherwise.
    ''' On the provider path the provider does all the work, and its failure is reported as Error
    ''' with its message. On the local path validation comes first. A record without changes returns
    ''' Success without touching the database, and only then is a command built and run.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim res As IMethodResult = New MethodResult
        Dim sa As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            sa = IObjectEvents.zalbeRexAction.Create
        Else
            sa = IObjectEvents.zalbeRexAction.Change
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.Standard
                Dim res1 As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res1.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(sa, Me.ID)
                    End If
                    res1.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res1.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return res1
        End Select

        ' Cleared before each local attempt and set again only when the update hits a concurrency
        ' conflict, so callers can tell whether they must reload.
        ReOpenRequired = False

        ' Field-level errors are collected first, then the database checks append the
        ' duplicate-name and stale-timestamp errors to the same list, so every problem comes back
        ' in one result.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            res = New MethodResult(errors)
        ElseIf Not Me.HasChanges Then
            res = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
            Try
                Dim MyDbCommand As DbCommand
                MyDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                Dim ra As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
                ' For an update, zero rows affected means the WHERE on id and timestamp matched
                ' nothing. The record was changed or removed by someone else, so the caller is
                ' told to reopen it.
                If ra = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                End If
                If mbIsNew Then
                    ' ReturnId is filled by the SCOPE_IDENTITY select in the insert batch, giving
                    ' the new record its database id.
                    mDataRow(FieldNames.CriteriaMethodId) = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
                End If
                ' Keeping the timestamp returned by the batch lets the next update's WHERE clause
                ' match this row.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
                End If
                SaveRecordAudit(sa)
                ' The id and timestamp are written before AcceptChanges, so they do not count as
                ' pending changes. The row is then treated as unchanged until it is edited again.
                mDataRow.AcceptChanges()
                If broadCastEvents Then Me.Broadcast(sa, Me.ID)
                ' From now on OldId feeds @WhereId, so later updates target the row just saved.
                OldId = Me.ID
                mbIsNew = False
                res.Result = IMethodResult.MethodResultStatus.Success
            Catch ex2 As Exception
                res = New MethodResult("Error Saving Criteria Method", ex2)
            End Try
        End If
        Return res
    End Function

    ''' <summary>
    ''' This type supports no checked-list saving, and every call throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Interfaces.IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region " Insert/Update/Delete CommandCreate(s) "


    '-----------------------------------------------------------------------------
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        '-----------------------------------------------------------------------------

        Dim MyDbCommand As DbCommand = Nothing
        Dim sSQL As New StringBuilder

        ' The command text follows mbIsNew while the parameters follow bIsInsert. SaveRecord
        ' passes mbIsNew for both, so the timestamp direction always matches the statement.
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If

        ' Parameters are added after the text is chosen because the timestamp's direction depends
        ' on insert versus update.
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

        Return MyDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand

        Dim MyDbCommand As DbCommand
        Dim sSQL As New StringBuilder

        '-- ADD SQL STATEMENT
        '========================================================================
        sSQL.Append("INSERT INTO [Core].[CriteriaMethod](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @CriteriaMethodName")
        sSQL.Append(", @DeletedDate")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[CriteriaMethod] WHERE CriteriaMethodId= SCOPE_IDENTITY()")
        MyDbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        sSQL = Nothing

        Return MyDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand

        Dim MyDbCommand As DbCommand
        Dim sSQL As New StringBuilder

        sSQL.Append("UPDATE [Core].[CriteriaMethod] SET ")
        sSQL.Append(Me.SaveRecordUpdateSQLGet)
        sSQL.Append(" WHERE CriteriaMethodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[CriteriaMethod] WHERE CriteriaMethodId=@WhereId")
        MyDbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, Me.OldId)
        sSQL = Nothing

        Return MyDbCommand
    End Function

    '-----------------------------------------------------------------------------
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        '-----------------------------------------------------------------------------

        '-- Add attributes to SQL statement for attributes used in both INSERT and UPDATE
        '====================================================================================
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.CriteriaMethodName)
        ' Parameter names are the bare column names, matching the @CriteriaMethodName and
        ' @DeletedDate placeholders in the insert text.
        MyDb.AddInParameter(MyDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        Dim oParameter As SqlParameter
        ' The cast requires the command to be a SqlCommand. For an update the current timestamp is
        ' sent for the WHERE match and the new one comes back in the same parameter. For an insert
        ' it is output only.
        oParameter = DirectCast(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            oParameter.Direction = ParameterDirection.Output
        Else
            oParameter.Direction = ParameterDirection.InputOutput
            oParameter.Value = Me.ConcurTimeStamp
        End If

        ' Read back after an insert to set CriteriaMethodId on the row.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


#End Region

#End Region

#Region " ValidateRecord, ValidateRecordUsingDatabase, IsTimeStampCurrent "

    ''' <summary>
    ''' Checks only that a name is present. Because the setter trims, a name of "   " is stored as
    ''' "" and fails here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.CriteriaMethodName) Then
            errors.Add(New ValidateRecordResult(CriteriaMethod.DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Looks for another record with the same name whose id differs from this one. A new record has
    ''' ID 0, so its name is compared against every stored id. A stale timestamp is reported in the
    ''' same list under the ConcurTimeStamp key.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CriteriaMethodName = Me.CriteriaMethodName
            .Id("<>") = Me.ID

        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(CriteriaMethod.DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on the originally loaded id (OldId) and the current timestamp, and lets the
    ''' base overload decide whether a matching row still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " DeleteRecord, DeleteRecordOK, DeleteRecordsByIds, DeleteChildren & ReActivateRecord "

    ''' <summary>
    ''' Only a boxed Int32 zero counts as "not specified" here, because value.Equals(0) compares
    ''' against an Integer. The provider path hands the whole delete to DalvaVanProvider. The local
    ''' path opens the record, checks dependants, deletes any children, runs the delete command,
    ''' then audits and broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim sa As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete

        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Aborted, "Unable to delete " & Me.ClassNameAsWords & " & record where CriteriaMethodId has not been specified.")

        Dim res As IMethodResult
        '---------------------------------------------------------------------------
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.Standard
                res = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, res.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(sa, value)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return res
        End Select

        Try
            res = OpenRecord(value)
            ' A record that opens successfully and whose DeletedDate is earlier than the server
            ' date counts as already deleted. Unless EnforceDelete is set, the call then succeeds
            ' without changing anything.
            If res.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            If Not res.Result = IMethodResult.MethodResultStatus.Success Then Return res

            ' The caller's ignoreWarnings is not passed on. True is always sent, so only hard
            ' errors from the dependency check can stop the delete.
            res = DeleteRecordOK(value, True)
            If Not res.Result = IMethodResult.MethodResultStatus.Success Then Return res

            res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Not res.Result = IMethodResult.MethodResultStatus.Success Then Return res
            Dim filterArgs As New CriteriaMethod.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            ' The base class builds the delete statement from the id filter, and Using disposes
            ' the command afterwards.
            Using MyDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
            End Using
            ' The in-memory flag is set only after the command has run without throwing.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(sa, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' A SqlException with this Number is reported through the foreign-key constraint
            ' message. Every other failure gets the generic delete message.
            If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If

            Return New MethodResult("Error Deleting 'Criteria Method' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Starts as Aborted so that any blocking message returns a failure. Locally, the check counts
    ''' OutputSubscription records whose DataFormatId is this id as of now. For example, a count of
    ''' 3 gives "Criteria Method is currently assigned to 3 … record(s), cannot delete". With
    ''' ignoreWarnings set and no error, a new Success result is returned, discarding any warning
    ''' text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim res As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Aborted)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.Standard
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings) = True Then
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Aborted
                End If
                Return res
        End Select

        Dim cnt As Integer = 0
        Dim myClassNameAsWords As String = Me.ClassNameAsWords
        Dim myOutputSubscriptions As New Torvovia.Core.OutputSubscription(mSysArgs, mDbTransaction)
        ' CInt requires value to be numeric; a non-numeric id throws here.
        cnt = myOutputSubscriptions.RecordCountByDataFormatId(CInt(value), DateTime.Now)
        If cnt > 0 Then
            With res
                .ErrorMessage &= myClassNameAsWords & " is currently assigned to " & cnt & " " & myOutputSubscriptions.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
            End With
        End If
        If Len(res.ErrorMessage) > 0 Then
            Return res
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(res.WarningMessage) > 0 Then
            Return res
        End If
        res.Result = IMethodResult.MethodResultStatus.Success
        Return res
    End Function


    ''' <summary>
    ''' The base helper is handed a fresh instance created from mSysArgs alone, without this
    ''' object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CriteriaMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter carries only the constructor's default deleted-date parameter. Events are not
    ''' broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Interfaces.IMethodResult
        Dim filterArgs As New CriteriaMethod.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' The table has no child records to remove, so this returns Success without doing anything.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & "Criteria Method", ex)
        End Try
    End Function

    ''' <summary>
    ''' A separate instance is used so this object's loaded row stays untouched. Setting DeletedDate
    ''' back to EmptyDateValue clears the deleted flag, and the plain SaveRecord writes it. A
    ''' failure at either the open or the save throws ApplicationException with that step's message,
    ''' and child records are reactivated only after both succeed.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim myOBJ As New CriteriaMethod(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = myOBJ.OpenRecord(value)

        If Not res.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(res.ErrorMessage)
        ' reactivate the record - resetting the DeletedDate
        myOBJ.DeletedDate = Constants.EmptyDateValue
        res = myOBJ.SaveRecord
        If Not res.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(res.ErrorMessage)
        Me.ReActivateChildRecords(value)
    End Sub

#End Region

#Region " Fetch Functions "

#Region " Fetch IQueryable "

    ''' <summary>
    ''' Uses a new filter, so the default deleted-date parameter applies.
    ''' </summary>
    Public Overloads Function CriteriaMethods() As IQueryable(Of CriteriaMethod)
        Return CriteriaMethods(New CriteriaMethod.FilterArguments)
    End Function

    ''' <summary>
    ''' Every matching row is loaded into its own CriteriaMethod that shares the system arguments
    ''' and transaction. The list is copied to an array before AsQueryable, so any further query
    ''' operators run in memory over these objects.
    ''' </summary>
    Private Overloads Function CriteriaMethods(ByVal filterArgs As IFilterArguments) As IQueryable(Of CriteriaMethod)
        Dim myCollection As New List(Of CriteriaMethod)
        Dim sSQL As String = "SELECT  CriteriaMethodId, CriteriaMethodName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[CriteriaMethod]"
        Dim whereFromArgs As String = ""
        Try

            Dim datTable As DataTable
            Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, whereFromArgs)
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
            End Using
            Dim Row As DataRow
            For Each Row In datTable.Rows
                Dim val As New CriteriaMethod(mSysArgs, mDbTransaction)
                val.OpenRecordByDataRow(Row)
                myCollection.Add(val)
            Next
            Return myCollection.ToArray.AsQueryable
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Fetch that RETURN SqlCommand Object(s) "

#Region " Data Table "

    ''' <summary>
    ''' Uses a new filter with its default deleted-date parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CriteriaMethod.FilterArguments)
    End Function

    ''' <summary>
    ''' Provider clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' understood and any other value throws SystemException. The WHERE text is built from the
    ''' filter, and rows are ordered by name.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.Standard
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim selectClause As String
        Dim orderByclause As String
        Dim groupByClause As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectClause = LIST_SQL
                orderByclause = LIST_SQL_ORDER_BY
                groupByClause = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereFromArgs As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectClause, whereFromArgs, orderByclause, groupByClause)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CriteriaMethod.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns aliased [ID] and [Name] for list binding. As with the other local lists,
    ''' any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String = ""
        Dim groupBySQL As String
        Dim orderBySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySQL = ""
                orderBySQL = ""
                sSQL = "SELECT  " & "[Core].[CriteriaMethod].CriteriaMethodId As [ID], " & "[Core].[CriteriaMethod].CriteriaMethodName AS [Name] " & "FROM [Core].[CriteriaMethod]"
                orderBySQL = " ORDER BY ." & "[Core].[CriteriaMethod].CriteriaMethodName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereFromArgs As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, whereFromArgs, orderBySQL, groupBySQL)
    End Function

    ''' <summary>
    ''' The name column is translated through GetMappedFieldNames before the uniqueness test, so the
    ''' check works on tables whose columns carry mapped names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim colsToCheck() As String = {CriteriaMethod.DISPLAY_FIELDNAME}
        colsToCheck = GetMappedFieldNames(colsToCheck)
        Return Data.IsRecordUniqueInDataTable(datTable, row, colsToCheck)
    End Function

    ''' <summary>
    ''' Supplies an empty ORDER BY, so rows come back in the order the database returns them.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = ""
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, so the default deleted-date parameter still
    ''' applies. Columns are returned under display headings such as [Deleted Date] and [Concur Time
    ''' Stamp].
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New CriteriaMethod.FilterArguments
        Dim sSql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT" & " [Core].[CriteriaMethod].CriteriaMethodId AS [ID], [Core].[CriteriaMethod].CriteriaMethodName AS [Name], [Core].[CriteriaMethod].DeletedDate AS [Deleted Date], [Core].[CriteriaMethod].ConcurTimeStamp AS [Concur Time Stamp] " & "FROM [Core].[CriteriaMethod] "

                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereFromArgs As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, whereFromArgs, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' The provider path may support named fetches. Locally, every fetchName throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.Standard
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

#End Region

#End Region

#Region " Fetch that RETURN List(Of Object) "

    '------------------------------------------------------------------------------
    ' these are the generic fetchList functions
    '------------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' The provider handles named operations. For every other client type, any methodName sets
        ' errmsg and returns False.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.Standard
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
    ''' Same split as the string overload: the provider handles the call, and any other client gets
    ''' False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.Standard
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
        End Select
        Select Case fetchName
            Case Else
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


#Region " List As of CriteriaMethod "

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's default deleted-date
    ''' parameter is not supplied here, unlike in CriteriaMethods().
    ''' </summary>
    Public Overloads Function ListAsCriteriaMethods() As System.Collections.Generic.List(Of CriteriaMethod)
        Return ListAsCriteriaMethods(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same load loop as the queryable overload but returns the List itself.
    ''' </summary>
    Private Overloads Function ListAsCriteriaMethods(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of CriteriaMethod)
        Dim myCollection As New List(Of CriteriaMethod)
        Dim sSQL As String = "SELECT  CriteriaMethodId, CriteriaMethodName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[CriteriaMethod]"
        Dim whereFromArgs As String = ""
        Try

            Dim datTable As DataTable
            Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, whereFromArgs)
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
            End Using
            Dim Row As DataRow
            For Each Row In datTable.Rows
                Dim val As New CriteriaMethod(mSysArgs, mDbTransaction)
                val.OpenRecordByDataRow(Row)
                myCollection.Add(val)
            Next
            Return myCollection
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

#End Region

#End Region

#End Region

#Region " FetchListByDeletedDateValue "

    ''' <summary>
    ''' No ClearFilterParameters call is made, so the "&gt;=" condition on DeletedDate is added
    ''' alongside the constructor's default deleted-date parameter. For example, passing a date
    ''' keeps only rows whose DeletedDate is on or after it, subject to that default parameter too.
    ''' </summary>
    Public Function CriteriaMethodsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of CriteriaMethod)
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .DeletedDate(">=") = Value
        End With
        Return CriteriaMethods(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate "&gt;=" filter, routed through ListAsDataTable, so provider clients
    ''' delegate and local clients get the [Criteria Method Name] listing.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate filter, returned as a list of loaded objects.
    ''' </summary>
    Public Function ListAsCriteriaMethodsByDeletedDate(ByVal value As DateTime) As List(Of CriteriaMethod)
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsCriteriaMethods(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate filter, returned as the two-column ID and Name table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate filter; only the count is returned.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New CriteriaMethod.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region " New (including shared New()) "


    ''' <summary>
    ''' NewCommon is not called here, so ClassNameAsWords and UsesDeletedDate are left as the base
    ''' class sets them.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' No transaction is passed, so this instance's commands get Nothing as their transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub


    ''' <summary>
    ''' Only the base transaction constructor runs; NewCommon is skipped as in the parameterless
    ''' form.
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, the word form of the class name is set for messages, and the base
    ''' class is told that this table uses DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Me.ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " GetOpenRecordSelect "

    ''' <summary>
    ''' The column list matches the one used by CriteriaMethods and ListAsCriteriaMethods and the
    ''' columns built by mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CriteriaMethodId, CriteriaMethodName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[CriteriaMethod]"
    End Function

#End Region

#Region " RecordData ~ Property "

    ''' <summary>
    ''' The getter converts the row into a dictionary. The setter creates a row if none exists,
    ''' copies the values in, then recomputes state from them. For example, an incoming
    ''' CriteriaMethodId of 7 sets OldId to 7 and mbIsNew to False, so the next save updates WHERE
    ''' CriteriaMethodId = 7. Any DeletedDate other than the empty marker marks the record deleted.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID()
            mbIsNew = CInt(mDataRow(FieldNames.CriteriaMethodId)) = 0
            Me.RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region " mDataTableInit "

    ''' <summary>
    ''' Defines the in-memory schema every row is created from. Id defaults to 0 so a blank row
    ''' reads as new, the name defaults to "", and DeletedDate defaults to the empty marker so the
    ''' record starts active. CreatedDateTime has no default and stays DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim col As New DataColumn(FieldNames.CriteriaMethodId, GetType(Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date)) : .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
        End With

    End Sub

#End Region
#Region " Misc Classes "

    ''' <summary>
    ''' Each property records a condition on a column of TABLE_NAME, compared with the optional
    ''' operator. For example, Id("&lt;&gt;") = 5 selects rows whose id is not 5. When no condition
    ''' is set, the getters return 0, "" or Nothing.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        ' special filter properties for CriteriaMethod

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CriteriaMethodId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CriteriaMethodId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property CriteriaMethodName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CriteriaMethod.TABLE_NAME, CriteriaMethod.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(CriteriaMethod.TABLE_NAME, CriteriaMethod.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from-to condition on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter for this table.
        ''' </summary>
        Public Sub New()
            ' now add special automatic checks.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' These constants are the database column names used in the SQL text and DataTable columns.
    ''' ToArray returns them in the same order mDataTableInit creates the columns, which InitDataRow
    ''' and GetFieldNames depend on for ordinal access.
    ''' </summary>
    Public Class FieldNames
        Public Const CriteriaMethodId As String = "CriteriaMethodId"
        Public Const CriteriaMethodName As String = "CriteriaMethodName"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' to enable ordinal fetching of data
        Public Shared Function ToArray() As String()
            Dim theArray() As String = {CriteriaMethodId, CriteriaMethodName, DeletedDate, CreatedDateTime, ConcurTimeStamp}
            Return theArray
        End Function
    End Class


#End Region

End Class
