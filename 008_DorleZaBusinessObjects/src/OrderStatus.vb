' Maps one row of the [dbo].[OrderStatus] table onto a business object whose values live in
' mDataRow. It offers create, open, save, soft-delete, reactivate and list operations on top of
' BaseBusinessClass. Every property reads and writes mDataRow through the FieldNames constants.
' The nested FilterArguments class turns typed filter values into the WHERE clauses used by the
' open, exists, count and list calls. Saves, deletes, ListAsDataTable and the generic fetch and
' operation calls first check mSysArgs.ClientType: WCF and web clients hand the work to
' DalvaVanProvider, while other clients build SQL here and run it on mDb inside mDbTransaction.
' Local saves use OldId and ConcurTimeStamp for optimistic concurrency, and local deletes are
' refused while orders still reference the status.
Option Explicit On

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Text
Imports System.Runtime.Serialization
Imports Z.BulkOperations
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


<DataContract()> _
Public Class OrderStatus
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is both a property name and a column name. GetPropertysFieldName matches it
    ''' against property names, while mDataTableInit, CreateInsertDbCommand and FilterArguments use
    ''' it as the column name, so it must stay equal to FieldNames.OrderStatusDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OrderStatusDescription"
    Public Const ClassNameToText As String = "Order Status"
    ''' <summary>
    ''' The bracketed, schema-qualified name keys every FilterArguments filter and RadPropertyKey
    ''' attribute, as well as the TableName property.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderStatus]"
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable appends its WHERE clause and then LIST_SQL_ORDER_BY to this text. The
    ''' description column is aliased to [Order Status Description] for display, so the WHERE clause
    ''' is built from filter arguments and not from that alias.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderStatusID, OrderStatusDescription As [Order Status Description] FROM [dbo].[OrderStatus]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderStatusDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property of this class into the column name used in filter expressions. Only
    ''' the five persisted properties are accepted. A member named Orders or UniqueDescription, for
    ''' example, raises NotSupportedException, so any new persisted property needs a case here. The
    ''' DISPLAY_FIELDNAME case works because that constant's text equals the property name
    ''' OrderStatusDescription.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.OrderStatusId
            Case DISPLAY_FIELDNAME
                Return FieldNames.OrderStatusDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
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
    ''' Returns the same text as UniqueDescription, so controls that call ToString show the status
    ''' description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim strReturn As StringBuilder
            strReturn = New StringBuilder

            If strReturn.Length > 0 Then
                strReturn.Append(", ")
            End If
            ' The result is the description alone. A record whose description was set to " Open "
            ' yields "Open", because the setter trims the value.
            strReturn.Append(OrderStatusDescription)

            Return strReturn.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.OrderStatusId
        End Get
    End Property

    ''' <summary>
    ''' The ValueMember and PrimaryKeyFieldName properties return the id column, while FindMember
    ''' and DisplayMember return the description column. Bound lists therefore show the description
    ''' and hand back OrderStatusID as the selected value.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.OrderStatusId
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
            Dim ObjectHasBeenUpdatedReturn As Boolean
            ' Adds nothing to the base check. The override only exists to satisfy the base
            ' contract.
            ObjectHasBeenUpdatedReturn = MyBase.ObjectHasBeenUpdated()
            Return ObjectHasBeenUpdatedReturn
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. Callers can then apply CInt(ID) safely, and 0 is the value
            ' that RecordData and OpenRecord treat as "no key yet".
            If IsDBNull(mDataRow(FieldNames.OrderStatusId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.OrderStatusId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reads back as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.OrderStatusId) = DBNull.Value
            Else
                mDataRow(FieldNames.OrderStatusId) = Value
            End If
        End Set
    End Property

    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    <DisplayName("Description")>
    <RadPropertyKey(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.OrderStatusDescription)>
    Public Property OrderStatusDescription() As String
        Get
            ' CType would throw on DBNull, but the column defaults to "" in mDataTableInit, so
            ' rows made by AddNew read back an empty string.
            Return CType(mDataRow(FieldNames.OrderStatusDescription), String)
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into "" and strips spaces, so "  " is stored as "".
            ' ValidateRecord then rejects it, and the duplicate check and StringLength(50) only
            ' ever see trimmed text.
            mDataRow(FieldNames.OrderStatusDescription) = Trim(Value)
        End Set
    End Property

    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.DeletedDate)>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)
            ' An unassigned Date holds Date.MinValue. That value is normalised to EmptyDateValue
            ' so that both mean "not deleted".
            If Value = Date.MinValue Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is recomputed on every assignment. Setting EmptyDateValue therefore
            ' undeletes the object in memory, which ReActivateRecord relies on before saving.
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.CreatedDateTime)>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default and the INSERT statement never writes it. A DBNull value
            ' is returned as Nothing, which for a Date is Date.MinValue. AddNew stamps a local
            ' time, but the stored value comes from the database and appears only after the record
            ' is reopened.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <UIHint("HiddenInput")>
    <RadPropertyKey(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.ConcurTimeStamp)>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp reads as Nothing. After each local save SaveRecord replaces it
            ' with the value read back from the database, and updates send it back as an
            ' InputOutput parameter.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    Public ReadOnly Property Orders As List(Of Order)
        Get
            ' Each read builds a new Order helper on the same system arguments and transaction and
            ' queries again. Nothing is cached, so repeated reads hit the database each time.
            Dim clsOrder As Order = New Order(mSysArgs, mDbTransaction)

            ' The key is CInt(ID), which is 0 for an unsaved record. The current time is passed as
            ' the date argument of the Order lookup.
            Return clsOrder.ListAsOrdersByOrderStatusId(CInt(ID), Date.Now)

        End Get
    End Property


    ''' <summary>
    ''' Together with mbIsNew, an OldId of 0 sends the next SaveRecord down the INSERT path.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The fresh row carries the mDataTableInit defaults: id 0, an empty description and an
        ' empty deleted date. Any previously loaded values are dropped.
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' The other columns of the current row are kept and only the key is zeroed, so the next save
    ''' inserts a copy. The old ConcurTimeStamp stays in the row, but the insert treats that
    ''' parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.OrderStatusId) = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull value returns False without any query. Other values pass through CInt, so "12"
    ''' works, Nothing becomes 0 and non-numeric text throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway OrderStatus supplies a blank row built by mDataTableInit, with that method's
        ' column defaults. The base overload receives the caller's row, this blank row and the
        ' full column list.
        Dim DataRowToInit As DataRow = New OrderStatus(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, DataRowToInit, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CType(Nothing, Integer) is 0, so Nothing fails here too without touching the database.
        ' Non-numeric text throws before the check can fail.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim lFilterArgs = New FilterArguments
        With lFilterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(lFilterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function
    ''' <summary>
    ''' Builds an exact-match ("=") filter on the description and opens the first match through the
    ''' same path as OpenRecord.
    ''' </summary>
    Public Function OpenRecordByOrderStatusDescription(ByVal orderStatusDescription As String) As IMethodResult
        Dim lFilterArgs = New FilterArguments
        With lFilterArgs
            .ClearFilterParameters()
            .OrderStatusDescription = orderStatusDescription
        End With
        Return Me.OpenRecordByFilterArguments(lFilterArgs)
    End Function
    ''' <summary>
    ''' Uses the same exact-match description filter as OpenRecordByOrderStatusDescription but only
    ''' tests for existence, leaving mDataRow untouched.
    ''' </summary>
    Public Function RecordExistsForOrderStatusDescription(ByVal orderStatusDescription As String) As Boolean
        Dim lFilterArgs = New FilterArguments
        With lFilterArgs
            .ClearFilterParameters()
            .OrderStatusDescription = orderStatusDescription
        End With
        Return Me.RecordExists(lFilterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Remote clients hand the whole save to DalvaVanProvider. The validation, duplicate and
    ''' timestamp checks below run only on the local database branch.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        ' The event type is fixed before any work is done: Add when mbIsNew is set, otherwise
        ' Change. The same value later goes to both Broadcast and SaveRecordAudit.
        Dim datMethodResult As MethodResult
        Dim datEventType As IObjectEvents.zalbeRexAction
        datMethodResult = New MethodResult
        If mbIsNew Then
            datEventType = IObjectEvents.zalbeRexAction.Add
        Else
            datEventType = IObjectEvents.zalbeRexAction.Change
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWcfClient, ISystemArguments.ClientTypeIndex.RadWebClient
                Dim datSaveRecordMethodResult As New MethodResult
                ' Broadcasting happens only when the provider reports success. This branch leaves
                ' mbIsNew and OldId as they were.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, datSaveRecordMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(datEventType, ID)
                    End If
                    datSaveRecordMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    datSaveRecordMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return datSaveRecordMethodResult

            Case Else

                Dim returnId As Object
                ' The flag is reset on every save attempt, so it is True afterwards only if this
                ' attempt hit a row conflict.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

                ' Database checks run even when field validation has already failed, so the caller
                ' receives every error in one list.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' This test comes after validation. An unchanged record with a duplicate
                ' description or a stale timestamp still returns those errors rather than Success.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try

                    Dim aCmd As DbCommand
                    aCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE's WHERE clause includes ConcurTimeStamp. If another save changed
                    ' the row since it was loaded (timestamp A in memory, B in the table), the
                    ' update matches nothing. RowConflict and ReOpenRequired then tell the caller
                    ' to reload.
                    If ExecuteNonQuery(mSysArgs, Me.mDbTransaction, aCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RowConflict)
                    End If
                    ' ReturnId holds SCOPE_IDENTITY() after an insert and @WhereId after an
                    ' update. Only inserts copy it into the key column.
                    returnId = mDb.GetParameterValue(aCmd, "ReturnId")
                    If mbIsNew Then
                        mDataRow(FieldNames.OrderStatusId) = CInt(returnId)
                    End If

                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The new timestamp has to be stored, or the next update's WHERE clause
                        ' would compare against the old value and report a conflict.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(aCmd, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the DataRow still holds both its
                    ' original and its current versions. AcceptChanges then makes the current
                    ' values the new baseline.
                    SaveRecordAudit(datEventType)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(datEventType, ID)
                    End If

                    ' OldId and mbIsNew change only after everything above has succeeded. If an
                    ' exception is thrown earlier, a retry takes the same insert or update path.
                    OldId = ID
                    mbIsNew = False
                    datMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Catch excep As Exception
                    ' Exceptions are converted into a failed MethodResult and are not rethrown.
                    datMethodResult = New MethodResult("Error Saving Order Status", excep)
                End Try

                Return datMethodResult

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWcfClient, ISystemArguments.ClientTypeIndex.RadWebClient
                Dim datSaveCheckedListMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                checkedValues, unCheckedValues, optionalArgument, datSaveCheckedListMethodResult.ErrorMessage) Then
                    datSaveCheckedListMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    datSaveCheckedListMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return datSaveCheckedListMethodResult
            Case Else

                ' The local branch walks the checked values and then the unchecked values. The
                ' first failing save or delete is returned at once, and changes already made in
                ' either loop stay in place.
                Dim intParentId As Integer = CType(parentId, Integer)


                'Loop for all checked values and make data entry in Link table,
                'if not already there
                Dim i As Integer
                Dim myFilterArgs = New OrderStatus.FilterArguments
                With myFilterArgs
                    For i = 0 To checkedValues.Length - 1 'Traverse all Checked values
                        Dim intValue As Integer = CInt(checkedValues(i))

                        ' The filter is cleared for each checked value. When RecordExists finds no
                        ' match, a new record is started with AddNew and saved without
                        ' broadcasting.
                        .ClearFilterParameters()
                        If Not RecordExists(myFilterArgs) Then
                            AddNew()
                            Dim saveResults As IMethodResult = SaveRecord(False)
                            If saveResults.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResults
                            End If
                        End If
                    Next

                    For i = 0 To unCheckedValues.Length - 1 'Traverse all unChecked values
                        Dim intValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = intValue
                        If RecordExists(myFilterArgs) Then
                            ' EnforceDelete is set on this object before each delete and stays set
                            ' after the call returns.
                            EnforceDelete = True
                            Dim deleteResults As IMethodResult = DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                            If deleteResults.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResults
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Add Any Critical Fields which may have changed from Database and Fail Concurrency Check
            ' CHANGE CURRENCY CHECK FOR STRING TYPE comparisons as below to ensure if one is empty and other 
            ' is Nothing then no concurrency error is given

            Return MyBase.HasChanges()

        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        ' The SQL is chosen from mbIsNew, but parameter directions come from bIsInsert. SaveRecord
        ' passes mbIsNew for both so that they agree. A mismatch would send an update whose
        ' timestamp parameter carries no input value.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Create a Insert DbCommand for this type of Business Object
    ''' </summary>
    ''' <param name="myDb">Used to create DbCommand</param>
    ''' <returns>Newly initialised DbCommand</returns>
    ''' <remarks>Note: The order of the SQL INSERT fields MUST match the order of the SQL INSERT parameters</remarks>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSql As StringBuilder
        strSql = New StringBuilder
        ' The column list and the VALUES list must stay in the same order. CreatedDateTime and
        ' ConcurTimeStamp are not inserted, so the database fills them.
        strSql.Append("INSERT INTO [dbo].[OrderStatus](")
        strSql.Append(OrderStatus.DISPLAY_FIELDNAME)
        strSql.Append(", DeletedDate")
        strSql.Append(") VALUES(")
        strSql.Append(" @OrderStatusDescription")
        strSql.Append(", @DeletedDate")
        ' The trailing SELECT fills @ReturnId with the new identity and @ConcurTimeStamp with the
        ' inserted row's timestamp. Both are output parameters that SaveRecord reads afterwards.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderStatus] WHERE OrderStatusID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSql As StringBuilder
        strSql = New StringBuilder
        strSql.Append("UPDATE [dbo].[OrderStatus] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. Its parameter names have to
        ' match those added in SaveRecordDbCommandCreateAddParameters.
        strSql.Append(SaveRecordUpdateSQLGet())
        strSql.Append(" WHERE OrderStatusID = @WhereId")
        strSql.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, the same @ConcurTimeStamp parameter is overwritten with the row's new
        ' timestamp, and @ReturnId is set to the key.
        strSql.Append("; SELECT @ReturnId=@WhereId")
        strSql.Append(", @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderStatus] WHERE OrderStatusID=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' The row is keyed on OldId rather than ID, so the update targets the row that was loaded
        ' even if ID was changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
            myDbCommand As DbCommand, bIsInsert As Boolean)
        ' The parameter names are the column constants, which must match the
        ' @OrderStatusDescription and @DeletedDate placeholders in both statements.
        myDb.AddInParameter(myDbCommand, _
                            FieldNames.OrderStatusDescription, _
                            DbType.String, _
                            OrderStatusDescription)

        myDb.AddInParameter(myDbCommand, _
                            FieldNames.DeletedDate, _
                            DbType.DateTime, _
                            DeletedDate)

        ' DirectCast requires a SqlCommand, so this path works only with the SQL Server provider.
        ' The timestamp parameter is added directly so that its size and direction can be set.
        Dim cmd As SqlCommand = DirectCast(myDbCommand, SqlCommand)
        Dim myParm As SqlParameter = cmd.Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            myParm.Direction = ParameterDirection.Output
        Else
            ' On update the timestamp is InputOutput: its input value is used by the WHERE clause,
            ' and the trailing SELECT replaces it with the new value.
            myParm.Direction = ParameterDirection.InputOutput
            myParm.Value = ConcurTimeStamp
        End If
        ' ReturnId is added for both statements because SaveRecord reads it after every local
        ' save.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' This is the only field rule. Because the setter trims, whitespace-only input also fails
        ' it.
        If String.IsNullOrEmpty(OrderStatusDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'Check Database for conflict with Description
        Dim FilterArgs = New FilterArguments
        ' The filter selects rows with the same description and a different key. A new record with
        ' ID 0 conflicts with any row using that description, while record 7 ignores itself and
        ' conflicts only with other rows.
        With FilterArgs
            .ClearFilterParameters()
            .OrderStatusDescription = OrderStatusDescription
            .Id("<>") = CInt(ID)
        End With

        If Me.RecordCount(FilterArgs) > 0 Then
            ' The message points to deleted records because a soft-deleted row can still hold the
            ' description. ReActivateRecord is the way to reuse such a row.
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME,
                "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' This check runs before the UPDATE. The UPDATE's own timestamp condition still catches a
        ' change made between the check and the write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overloads Overrides Function IsTimeStampCurrent() As Boolean
        ' The FieldNames constant is non-empty, so the check always goes on to compare against the
        ' database.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The comparison is keyed on OldId, the key the record was loaded with, together with
            ' the in-memory timestamp. The base method decides the result.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only an Integer 0. A Long 0 or the string "0" passes on to OpenRecord,
        ' which converts it and rejects it there. A Nothing value throws NullReferenceException at
        ' this call.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure,
                    "Unable to delete " & ClassNameAsWords & " & record where " & OrderStatus.FieldNames.OrderStatusId & " has not been specified.")
        End If
        Dim datMethodResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWcfClient, ISystemArguments.ClientTypeIndex.RadWebClient
                datMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, datMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    datMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    datMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return datMethodResult
            Case Else
                Try
                    ' OpenRecord loads the target row into this object, so afterwards this object
                    ' holds the data of the record being deleted.
                    datMethodResult = OpenRecord(value)
                    ' The delete ends early with Success, and runs no SQL, when the loaded
                    ' DeletedDate is earlier than the server date and EnforceDelete is not set.
                    ' The server date is fetched only when the open succeeded.
                    If datMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction) _
                                And Not EnforceDelete) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return datMethodResult
                    End If

                    ' Warnings are always ignored at this point, so only hard errors block the
                    ' delete, such as orders still using the status. The caller's ignoreWarnings
                    ' flag reaches only DeleteChildren.
                    datMethodResult = DeleteRecordOK(value, True)
                    If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return datMethodResult
                    End If

                    datMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return datMethodResult
                    End If

                    'Local Method
                    Dim myFilterArgs = New OrderStatus.FilterArguments
                    With myFilterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        ' The base CreateDeleteDbCommand builds the statement from the id filter.
                        ' The affected-row count is not checked.
                        Using myCmd As DbCommand = CreateDeleteDbCommand(myFilterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                        End Using
                    End With
                    RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch excep As Exception
                    ' Error 547 is SQL Server's constraint-conflict number, so a row still
                    ' referenced elsewhere gets the foreign-key message instead of the generic
                    ' one.
                    If TypeOf excep Is SqlException AndAlso CType(excep, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(excep.Message), excep)
                    Else
                        Return New MethodResult("Error Deleting 'Order Status' Record: " & excep.Message, excep)
                    End If
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failure. It becomes Success only after both the error checks and
        ' the warning checks pass.
        Dim datMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWcfClient, ISystemArguments.ClientTypeIndex.RadWebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, datMethodResult.ErrorMessage,
                                                           datMethodResult.WarningMessage, ignoreWarnings) Then
                    datMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    datMethodResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return datMethodResult
            Case Else

                Dim strThisClassName As String

                strThisClassName = ClassNameAsWords

                Dim clsSalesOrder As Order
                clsSalesOrder = New Order(mSysArgs, mDbTransaction)

                ' Counts orders that use this status, with the current time as the date argument.
                ' For example, 3 such orders give "Order Status is currently assigned to 3 ...
                ' record(s), cannot delete".
                Dim intSalesOrder As Integer =
                    clsSalesOrder.RecordCountByOrderStatusId(CInt(value), Date.Now)

                If intSalesOrder > 0 Then
                    datMethodResult.ErrorMessage &= strThisClassName & " is currently assigned to " _
                        & intSalesOrder & " " _
                        & clsSalesOrder.ClassNameAsWords & " record(s), cannot delete" & VbNewLine


                End If

                ' Errors always stop the delete, whatever the value of ignoreWarnings.
                If Len(datMethodResult.ErrorMessage) > 0 Then
                    Return datMethodResult
                End If

                ' Warnings are checked only when ignoreWarnings is False. This branch writes no
                ' warning text of its own, so a record with no errors ends in Success either way.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(datMethodResult.WarningMessage) > 0 Then
                    Return datMethodResult
                End If

                datMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Return datMethodResult

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh OrderStatus built from mSysArgs alone acts as the worker instance for the base
        ' overload. It is not constructed with mDbTransaction.
        Return DeleteRecordsByIds(New OrderStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' The filter keeps the default deleted-date parameter added by the FilterArguments
        ' constructor, because ClearFilterParameters is not called.
        Dim argFilter As New OrderStatus.FilterArguments
        'Local Method
        Return DeleteRecordsByFilterArguments(argFilter, False, False)

    End Function
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' NOTE: Delete this method if there are no child records
            ' NOTE: Delete in reverse order of understanding as required by foreign key constraints if Database is being used.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch excep As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, excep)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As OrderStatus.FilterArguments
        Dim argFilter As New OrderStatus.FilterArguments()
        If EnforceDelete Then
            argFilter.ClearFilterParameters()
        Else
            ' Do not call ClearFilterParameters() if Enforce Delete is not True, 
        End If
        Return argFilter
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        ' The DeletedDate constant is non-empty, so the method always goes on to reactivate.
        If Not FieldNames.DeletedDate.Length > 0 Then
            Exit Sub
        End If

        ' A separate instance is opened and saved, so this object's own mDataRow is not refreshed
        ' by the reactivation.
        Dim statusRecord As New OrderStatus(mSysArgs, mDbTransaction)
        Dim datReturn As IMethodResult = statusRecord.OpenRecord(value)
        If datReturn.Result <> IMethodResult.MethodResultStatus.Success Then
            ' Failures are thrown as ApplicationException rather than returned, unlike the other
            ' operations in this class.
            Throw New ApplicationException(datReturn.ErrorMessage)
        End If

        ' The date handed to the child lookup is one minute earlier than the parent's deletion
        ' stamp. A status deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As Date = statusRecord.DeletedDate.AddMinutes(-1)
        statusRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        datReturn = statusRecord.SaveRecord()

        If datReturn.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(datReturn.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim orderRecord As New Order(mSysArgs, mDbTransaction)
        Dim childOrders As List(Of Order) = orderRecord.ListAsOrdersByOrderStatusId(CInt(value), originalDeletedDate)
        ' Each child order reactivates itself through its own ReActivateRecord. An exception stops
        ' the loop, and children already reactivated stay active.
        For Each childOrder As Order In childOrders
            childOrder.ReActivateRecord(childOrder.ID)
        Next

    End Sub

    Public Overloads Function OrderStatuss() As IQueryable(Of OrderStatus)
        Return OrderStatuss(New FilterArguments())
    End Function

    Private Overloads Function OrderStatuss(filterArgs As IFilterArguments) As IQueryable(Of OrderStatus)
        ' Builds one fully loaded OrderStatus per row. The ORDER BY text is empty, so rows come
        ' back in database order.
        Dim returnList As New List(Of OrderStatus)
        Dim strSql As String = "SELECT  OrderStatusID, OrderStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderStatus]"
        Dim strOrderBySql As String = String.Empty
        Dim result As DataTable
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBySql)
            result = ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using
        For Each row As DataRow In result.Rows
            Dim anItem As New OrderStatus(mSysArgs, mDbTransaction)
            With anItem
                .OpenRecordByDataRow(row)
                returnList.Add(anItem)
            End With
        Next
        ' The IQueryable wraps an in-memory array, so any further query operators run over the
        ' loaded objects and not in SQL.
        Return returnList.ToArray.AsQueryable
    End Function


    Public Overloads Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments())
    End Function


    Public Overloads Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Remote clients get their list from DalvaVanProvider. The SQL below runs only against the
        ' local database.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.RadWcfClient OrElse
           mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.RadWebClient Then

            ' Remote clients never reach the OptionalStringArgument check below.
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        Dim strSql As String
        Dim strOrderBySql As String
        Dim strHeaderSql As String
        ' VB treats Nothing as equal to "" in string comparisons, so a filter with no optional
        ' argument also takes the first case. Any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSql = LIST_SQL
                strOrderBySql = LIST_SQL_ORDER_BY
                strHeaderSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause comes from the filter parameters, so a caller's filters narrow the same
        ' fixed SELECT.
        Dim strWhereSql As String = CreateWhereFromArrayList(filterArgs)
        Dim result As DataTable
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strWhereSql, strOrderBySql, strHeaderSql)
            result = ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using
        Return result
    End Function

    Public Overloads Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function


    Public Overloads Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim strHeaderSql As String = ""
                Dim strFooterSql As String = ""
                ' Columns are aliased to ID and Description and sorted by description, ready for a
                ' combo's value and display members.
                Dim strSql As String = "SELECT  [dbo].[OrderStatus].OrderStatusID As [ID], [dbo].[OrderStatus].OrderStatusDescription AS [Description]" &
                        " FROM [dbo].[OrderStatus]"
                strFooterSql = " ORDER BY [dbo].[OrderStatus].OrderStatusDescription ASC"
                Dim strWhereSql As String = CreateWhereFromArrayList(filterArgs)
                Return FetchListForComboControl(filterArgs, strSql, strWhereSql, strFooterSql, strHeaderSql)
            Case Else
                ' As in ListAsDataTable, only an empty or Nothing OptionalStringArgument is
                ' accepted.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim DisplayFieldNames() As String = New String() {OrderStatus.DISPLAY_FIELDNAME}
        ' Map DisplayFieldName (Dataset Alias) to the Actual FieldName
        DisplayFieldNames = GetMappedFieldNames(DisplayFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, DisplayFieldNames)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim OrderBySQL As String = String.Empty
        Return FetchList(filterArgs, OrderBySQL)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim strSql As String
        Dim strOrderBySql As String

        ' A Nothing filter is replaced by a fresh FilterArguments, so the default deleted-date
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSql = "SELECT [dbo].[OrderStatus].OrderStatusID AS [ID]," &
                         " [dbo].[OrderStatus].OrderStatusDescription AS [Description]," &
                         " [dbo].[OrderStatus].DeletedDate AS [Deleted Date]," &
                         " [dbo].[OrderStatus].ConcurTimeStamp AS [Concur Time Stamp]" &
                         " FROM [dbo].[OrderStatus] "
                strOrderBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhereSql As String = CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql and the empty local strOrderBySql are both passed on. The base
        ' FetchList decides how they are combined.
        Return FetchList(filterArgs, strSql, strWhereSql, orderBySql, strOrderBySql)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWcfClient, ISystemArguments.ClientTypeIndex.RadWebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' The local branch supports no fetch names, so every local call throws
                ' SystemException.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWcfClient, ISystemArguments.ClientTypeIndex.RadWebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Switch based on XML or DataSet Format
                Select Case methodName ' First Char will signify type
                    ' Locally no method name is supported: every call sets errmsg and returns
                    ' False.
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWcfClient, ISystemArguments.ClientTypeIndex.RadWebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Switch based on XML or DataSet Format
                Select Case fetchName ' First Char will signify type
                    ' As with the string overload, every local call fails with an explanatory
                    ' errMsg.
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overloads Function ListAsOrderStatuss() As List(Of OrderStatus)
        ' Passes Nothing as the filter, whereas OrderStatuss() passes a new FilterArguments. How a
        ' Nothing filter is handled is left to CreateCommand.
        Return ListAsOrderStatuss(Nothing)

    End Function

    Private Overloads Function ListAsOrderStatuss(filterArgs As IFilterArguments) As List(Of OrderStatus)

        Dim returnList As New List(Of OrderStatus)
        Dim strSql As String = "SELECT  OrderStatusID, OrderStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderStatus]"
        Dim strOrderBySql As String = String.Empty
        Dim result As DataTable
        ' The query is the same as in OrderStatuss, but the result is returned as a plain List
        ' instead of an IQueryable.
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBySql)
            result = ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using
        For Each row As DataRow In result.Rows
            Dim anItem As New OrderStatus(mSysArgs, mDbTransaction)
            With anItem
                .OpenRecordByDataRow(row)
                returnList.Add(anItem)
            End With
        Next
        Return returnList

    End Function


    Public Function OrderStatussByDeletedDate(value As Date) As IQueryable(Of OrderStatus)
        Dim filterArgs As FilterArguments = New FilterArguments
        ' Each ByDeletedDate helper adds a ">=" filter on DeletedDate to a fresh filter set
        ' without clearing it. For example, passing today selects rows whose DeletedDate falls on
        ' or after today.
        filterArgs.DeletedDate(">=") = value
        Return OrderStatuss(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsOrderStatussByDeletedDate(value As Date) As List(Of OrderStatus)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOrderStatuss(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#Region "Constructors"

    Public Sub New()
        MyBase.New()
        ' NewCommon is called here
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        ' NewCommon is called here
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
        ' NewCommon is called here
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        ' Every constructor reaches NewCommon through the base class, so the settings made there
        ' apply whichever overload is used.
        MyBase.New(sysArgs, transaction)
        ' NewCommon is called here
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the delete error messages. UsesDeletedDate marks this table as
        ' soft-deleted through its DeletedDate column.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' This is the same text as FieldNames.OpenRecordSelect. Its five columns must match those
        ' created in mDataTableInit.
        Return "SELECT  OrderStatusID, OrderStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderStatus]"
    End Function

#End Region

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter converts the current row to a dictionary. The setter below copies a
            ' dictionary back into the row and rebuilds the save state from it.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A record that was never opened or created gets a row from NewData before the values
            ' are copied in.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(Value, mDataRow)

            ' A dictionary with OrderStatusID 12 gives OldId 12 and mbIsNew False, so the next
            ' save updates row 12. A key of 0 makes it an insert.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item(FieldNames.OrderStatusId)) = 0)
            ' RecordIsDeleted is derived from the copied DeletedDate, in the same way as in the
            ' DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim DCOrderStatusId As DataColumn = New DataColumn(FieldNames.OrderStatusId, GetType(Integer))
            ' The key defaults to 0, which is the value every new-record test in this class looks
            ' for.
            DCOrderStatusId.DefaultValue = 0
            .Columns.Add(DCOrderStatusId)

            Dim DCOrderStatusDescription As DataColumn = New DataColumn(OrderStatus.DISPLAY_FIELDNAME, GetType(String))
            DCOrderStatusDescription.DefaultValue = ""
            .Columns.Add(DCOrderStatusDescription)

            Dim DCDeletedDate As DataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' New rows start with DeletedDate set to EmptyDateValue, so they read as not deleted.
            DCDeletedDate.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(DCDeletedDate)

            Dim DCCreatedDateTime As DataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            ' There is no default here, so a row not filled by AddNew or by a database load holds
            ' DBNull in this column.
            .Columns.Add(DCCreatedDateTime)

            Dim DCConcurTimeStamp As DataColumn = New DataColumn(OrderStatus.FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A DataColumn stores a Nothing default as DBNull, so a new row reads back Nothing
            ' through ConcurTimeStamp.
            DCConcurTimeStamp.DefaultValue = Nothing
            .Columns.Add(DCConcurTimeStamp)
        End With

    End Sub

    ''' <summary>
    ''' Archived is always left out and Cancelled is left out by default. The ids come from
    ''' DorleZaConstants.OrderStatusIndex, not the nested enum below.
    ''' </summary>
    Public Function FetchListForComboControlWithoutArchived(value As Date,
                                                            Optional hideDefault As Boolean = False,
                                                            Optional hideCancelled As Boolean = True) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            ' The filter starts empty. The Archived exclusion is always added; the Cancelled and
            ' -1 exclusions are added only when their flags ask for them.
            .ClearFilterParameters()
            .FilterParameters.Add(New FilterParameter(OrderStatus.FieldNames.OrderStatusId, DbType.Int64, DorleZaConstants.OrderStatusIndex.Archived, "<>"))

            If hideCancelled Then
                .FilterParameters.Add(New FilterParameter("OrderStatus", OrderStatus.FieldNames.OrderStatusId, DbType.Int64, DorleZaConstants.OrderStatusIndex.Cancelled, "<>", "HideCancelled"))
            End If

            If hideDefault Then
                ' With hideDefault True and hideCancelled False, the filters are: not Archived,
                ' not -1, and DeletedDate on or after value.
                .FilterParameters.Add(New FilterParameter("OrderStatus", OrderStatus.FieldNames.OrderStatusId, DbType.Int64, -1, "<>", "HideDefault"))
            End If

            ' Only rows whose DeletedDate is on or after value are kept, matching the
            ' ByDeletedDate helpers.
            .FilterParameters.Add(New FilterParameter(OrderStatus.FieldNames.DeletedDate, DbType.Date, value, ">="))
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Enum OrderStatusIndex
        ''' <summary>
        ''' Undefined matches the 0 that the ID getter and RecordData treat as "no key yet".
        ''' </summary>
        Undefined = 0 'not set
        NA = -1
        Current = 1
        Archived = 2
        Completed = 3
        Cancelled = 4
        Pending = 5
        Provisional = 6 ' value not given by any caller
    End Enum

#Region "Iterator"

    ''' <summary>
    ''' Each property writes one column filter keyed on TABLE_NAME and that column, with an optional
    ''' operator that defaults to "=". Getters return 0, "" or Nothing when no filter is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter set starts with the default deleted-date parameter. Callers that
            ' need other filters call ClearFilterParameters first.
            AddDefaultDeletedDateParameter(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.DeletedDate)
        End Sub

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.OrderStatusId, 0)
            End Get
            Set(value As Integer)
                ' Setting Id("<>") = 5 records a "not equal to 5" filter, which is how
                ' ValidateRecordUsingDatabase leaves the current record out.
                SetFilter(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.OrderStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(OrderStatus.TABLE_NAME, OrderStatus.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(OrderStatus.TABLE_NAME, OrderStatus.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' The range setters pass both ends to SetDateRange in one call instead of two
            ' single-operator filters.
            SetDateRange(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                ' The timestamp is filtered as binary, which is how IsTimeStampCurrent matches the
                ' stored ConcurTimeStamp.
                SetFilter(OrderStatus.TABLE_NAME, OrderStatus.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class


#End Region

#Region "FieldNames"

    Public Class FieldNames
        'Primary Key Field
        Public Const Id As String = "OrderStatusID"
        ''' <summary>
        ''' Id and OrderStatusId hold the same column name, so either one addresses the key.
        ''' </summary>
        Public Const OrderStatusId As String = "OrderStatusID"

        Public Const OrderStatusDescription As String = "OrderStatusDescription"

        'Audited Fields
        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  OrderStatusID, OrderStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderStatus]"

        Public Shared Function ToArray() As String()
            ' The order of names matches the columns in mDataTableInit and in the SELECT
            ' statements. InitDataRow and GetFieldNames both use this list.
            Return {FieldNames.OrderStatusId, FieldNames.OrderStatusDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region
End Class
