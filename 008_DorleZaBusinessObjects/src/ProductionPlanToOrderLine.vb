' Maps one row of the ProductionPlanToOrderLine table onto a business object held in a single
' DataRow. Each row links a production plan to an order line and a product, with a requested
' quantity. Every property reads and writes that row, whose columns and defaults are set up by
' mDataTableInit and listed by FieldNames. Saves, deletes, lists and generic operations first
' check the client type: HTTP server and web service clients hand the call to
' mSysArgs.DalvaVanProvider, and other clients build SQL here and run it in the object's
' transaction. Writes use optimistic concurrency through ConcurTimeStamp, and OldId must hold the
' id last loaded or saved, because updates and the timestamp check both find the row by it.
Imports System.Reflection
Imports System.Text
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Interface
Imports Torvovia.Interfaces.Constants
Imports Microsoft.Practices.EnterpriseLibrary.Data


''' <summary>
''' One instance edits one record at a time through mDataRow. Lists come back as new instances, each
''' built with the same system arguments and transaction.
''' </summary>
<DataContract()>
Public Class ProductionPlanToOrderLine
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is used as the column name in the INSERT text, the parameter name, the filter
    ''' key, the DataTable column and the display member. Changing it renames all of them at once,
    ''' so it must always match the real column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductionPlanId"
    Public Const ClassNameToText As String = "Production Plan To Order Line"
    Public Const TABLE_NAME As String = "[dbo].[ProductionPlanToOrderLine]"


#Region "Lookups"


    ''' <summary>
    ''' Lookup caches for the ProductionPlan, OrderLine and Product properties. Each is created on
    ''' first access and reopened only when the cached record's ID no longer matches the matching
    ''' foreign key on this row.
    ''' </summary>
    Private _productionPlan As ProductionPlan
    Private _orderLine As OrderLine
    Private _product As Product

#End Region 'Lookups


#Region "Class Variables"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as a validation error by ValidateRecordUsingDatabase when the stored timestamp no
    ''' longer matches this row's, which stops SaveRecord before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region 'Class Variables


#Region "Fields"
    ''' <summary>
    ''' Base query for ListAsDataTable. The plan id is exposed under the header [Production Plan],
    ''' and the WHERE clause is added later from the filter arguments.
    ''' </summary>
    Private Const LIST_SQL As String =
    "SELECT ProductionPlanToOrderLineId, ProductionPlanId As [Production Plan] " &
    "FROM " & TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductionPlanId"

#End Region 'Fields


#Region "Methods Overrides, Properties and Methods"
#Region "Filter Arguments"
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Translates a property name into the column that filter expressions use. For example, a
    ''' member named OrderLineId maps to the column OrderLineID, with its capital D, and ID maps to
    ''' the primary key column. Any property not listed here, such as ProductionPlan, throws
    ''' NotSupportedException instead of producing a bad column name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ProductionPlanToOrderLineId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "OrderLineId"
                Return "OrderLineID"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ProductId"
                Return "ProductId"
            Case "RequestedQuantity"
                Return "RequestedQuantity"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region 'Filter Arguments


#Region "Properties Common"
    ''' <summary>
    ''' Returning False here tells the base class not to offer generic editing screens for this
    ''' type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The description is just the plan id as text, so a row with ProductionPlanId 12 describes
    ''' itself, and prints through ToString, as "12".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ProductionPlanId.ToString)
            Return sb.ToString
        End Get
    End Property
    Public Overrides Readonly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductionPlanToOrderLineId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductionPlanToOrderLineId"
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
    Public Overrides Property ID() As Object
        Get
            ' A row whose key is still DBNull reports 0, which is the value OpenRecord and
            ' DeleteRecord treat as "no id".
            If IsDBNull(mDataRow("ProductionPlanToOrderLineId")) Then Return 0
            Return mDataRow("ProductionPlanToOrderLineId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProductionPlanToOrderLineId") = System.DBNull.Value
            Else
                mDataRow("ProductionPlanToOrderLineId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts a fresh unsaved record. mbIsNew makes the next SaveRecord build an INSERT, and OldId
    ''' 0 means no stored row is yet tied to this object. CreatedDateTime comes from the local
    ''' machine clock, not from the server.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every column value but zeroes the key and marks the object new, so the next SaveRecord
    ''' inserts a copy instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ProductionPlanToOrderLineId") = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id can match nothing, so the method answers False without a query. Any other
        ' value goes through the Id filter, which still carries the default DeletedDate parameter
        ' added by the FilterArguments constructor.
        If IsDBNull(value) Then Return False
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A row from a brand new instance's table supplies the column defaults. The base
        ' InitDataRow then fills the caller's row against it, using every column in FieldNames.
        Dim newRow As DataRow = New ProductionPlanToOrderLine(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of 0 returns OpenRecordAttemptWithNoId straight away, without querying. A value
        ' that cannot be converted to an integer throws from CInt instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OpenRecordAttemptWithNoId, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' Save order: remote clients delegate the whole save; otherwise validate, check the
        ' timestamp, skip the save if nothing changed, then run the INSERT or UPDATE. After that
        ' the key and timestamp are read back, the audit is written, changes are accepted, events
        ' go out, and OldId is updated.
        Dim result As IMethodResult = New MethodResult

        ' The action is chosen before the save because mbIsNew is cleared afterwards. Audit and
        ' broadcast must report CREATE for a first save, even though the flag has changed by the
        ' time they run.
        Dim softAction As IObjectEvents.zalbeRexAction
        If Me.mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.CREATE
        Else
            softAction = IObjectEvents.zalbeRexAction.SAVE
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                Dim callResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, callResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(softAction, Me.ID)
                    End If
                    callResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    callResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return callResult
        End Select
        Me.ReOpenRequired = False
        Dim lErrors = ValidateRecord()
        ' Database validation adds to the same list, so field errors and a stale-timestamp error
        ' come back together in one MethodResult.
        ValidateRecordUsingDatabase(lErrors)
        If lErrors.Count > 0 Then Return New MethodResult(lErrors)
        If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Try
            Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the UPDATE's WHERE matched nothing. Either the id no longer
            ' exists, or another user changed ConcurTimeStamp since this row was read.
            ' ReOpenRequired tells the caller to reload before trying again.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenDeletedOrChangedByAnotherUser)
            End If
            If Me.mbIsNew Then
                ' For an insert, the new identity comes back in the ReturnId output parameter.
                ' Without it the row would keep key 0, and the OldId set below would point at
                ' nothing.
                mDataRow("ProductionPlanToOrderLineId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            If 0 < "ConcurTimeStamp".Length Then
                ' The row takes the timestamp the statement read back after writing, so the next
                ' update's concurrency check compares against the new value.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            SaveRecordAudit(softAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Me.Broadcast(softAction, ID)
            End If
            ' OldId must follow the saved key, because CreateUpdateDbCommand and
            ' IsTimeStampCurrent both locate the stored row by OldId rather than by ID.
            Me.OldId = Me.ID : Me.mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.OK
        Catch ex As Exception
            result = New MethodResult("Error Saving Production Plan To Order Line", ex)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Syncs the link rows for one production plan with a checked list of order line ids. Each
    ''' checked id without a link gets a new row saved without broadcasting. Each unchecked id with
    ''' a link has its matching rows deleted with EnforceDelete set. The first failure stops the
    ''' loop and is returned, so earlier changes in the same call stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                Dim callResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, callResult.ErrorMessage) Then
                    callResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    callResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return callResult
        End Select
        Dim searchId = CInt(parentId)
        Dim filterArgs = New FilterArguments
        With filterArgs
            Dim deletedId As Integer
            ' Example: parentId 5 with checkedValues {3, 8}, where link 5–3 already exists, adds
            ' only a 5–8 row. An unchecked 4 then removes any 5–4 rows.
            For i = 0 To checkedValues.Length - 1
                deletedId = CInt(checkedValues(i))
                .ClearFilterParameters()
                .ProductionPlanId() = searchId
                .OrderLineId() = deletedId
                If Not Me.RecordExists(filterArgs) Then
                    ' AddNew reuses this instance's row, so whatever record was open here is
                    ' replaced by each new link.
                    Me.AddNew()
                    Me.ProductionPlanId = searchId
                    Me.OrderLineId = deletedId
                    Dim result = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                End If
            Next
            For i = 0 To unCheckedValues.Length - 1
                deletedId = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .ProductionPlanId() = searchId
                .OrderLineId() = deletedId
                If Me.RecordExists(filterArgs) Then
                    Me.EnforceDelete = True
                    Dim result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The statement follows mbIsNew, while the parameters follow bIsInsert. The two must
        ' agree, which SaveRecord ensures by passing mbIsNew. A mismatch would give
        ' ConcurTimeStamp the wrong direction for the SQL text.
        If Me.mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sbSql As StringBuilder = New StringBuilder
        ' After the INSERT, the same batch reads back the identity SCOPE_IDENTITY returns for this
        ' scope, along with the timestamp the server gave the new row. It returns them through the
        ' ReturnId and ConcurTimeStamp output parameters.
        sbSql.Append("INSERT INTO [dbo].[ProductionPlanToOrderLine](")
        sbSql.Append(DISPLAY_FIELDNAME)
        sbSql.Append(", OrderLineID")
        sbSql.Append(", DeletedDate")
        sbSql.Append(", ProductId")
        sbSql.Append(", RequestedQuantity")

        sbSql.Append(") VALUES(")

        sbSql.Append(" @ProductionPlanId")
        sbSql.Append(", @OrderLineID")
        sbSql.Append(", @DeletedDate")
        sbSql.Append(", @ProductId")
        sbSql.Append(", @RequestedQuantity")

        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanToOrderLine] WHERE ProductionPlanToOrderLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sbSql As StringBuilder = New StringBuilder
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause matches both
        ' the old key and the timestamp this row was read with, which is what makes a concurrent
        ' change show up as zero affected rows.
        sbSql.Append("UPDATE [dbo].[ProductionPlanToOrderLine]" &
                     " SET ")

        sbSql.Append(Me.SaveRecordUpdateSQLGet)


        sbSql.Append(" WHERE ProductionPlanToOrderLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanToOrderLine] WHERE ProductionPlanToOrderLineId=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sbSql.ToString)
        ' WhereId is bound to OldId, not to ID, so the update targets the stored row even if the
        ' key column in mDataRow was changed.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        ' Parameter names must match the @ placeholders in CreateInsertDbCommand and the SET list
        ' built by the base class. The first one takes its name from DISPLAY_FIELDNAME.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ProductionPlanId)


        myDb.AddInParameter(myDbCommand, "OrderLineID", DbType.Int32, OrderLineId)


        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)


        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)


        myDb.AddInParameter(myDbCommand, "RequestedQuantity", DbType.Int32, RequestedQuantity)


        ' The timestamp parameter is added directly to the SqlCommand as binary of size 14. The
        ' cast expects the Database to produce SqlClient commands. On insert it only carries the
        ' new value out; on update it also carries the current value in for the WHERE comparison.
        Dim parmConcurTimeStamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parmConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parmConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parmConcurTimeStamp.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors = New List(Of IValidateRecordResult)


        ' Only zero counts as unset in these checks. Each failure names its column, so several
        ' missing fields come back as separate errors.
        If ProductionPlanId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Production Plan must be specified."))


        If OrderLineId = 0 Then errors.Add(New ValidateRecordResult("OrderLineID", "Order Line must be specified."))


        If ProductId = 0 Then errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        Return errors
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The timestamp check is done by the base IsTimeStampCurrent, using a filter of the stored
        ' id (OldId) and this row's ConcurTimeStamp.
        If 0 = "ConcurTimeStamp".Length Then Return True
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function
    ''' <summary>
    ''' Remote clients pass the delete to the provider. Local clients open the record, skip it if it
    ''' is already soft-deleted, run DeleteRecordOK and DeleteChildren, and then execute the delete
    ''' command for the Id filter. After that they mark the object deleted, audit, and optionally
    ''' broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) matches only a boxed Integer zero, so the guard depends on the type the
        ' caller passes, not just the number.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OpenRecordAttemptWithNoId, "Unable to delete " & ClassNameAsWords & " & record where ProductionPlanToOrderLineId has not been specified.")
        End If
        Dim callResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                callResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, callResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    End If
                    callResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    callResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return callResult
            Case Else
                Try
                    callResult = Me.OpenRecord(value)
                    ' If the opened record's DeletedDate is already before the server's current
                    ' date and EnforceDelete is off, the call reports OK and changes nothing. With
                    ' EnforceDelete on, the delete command still runs.
                    If callResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If
                    If callResult.Result <> IMethodResult.MethodResultStatus.OK Then Return callResult
                    ' DeleteRecordOK is called with ignoreWarnings True, so warnings never block
                    ' the delete here. Only an error message does.
                    callResult = Me.DeleteRecordOK(value, True)
                    If callResult.Result <> IMethodResult.MethodResultStatus.OK Then Return callResult
                    callResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If callResult.Result <> IMethodResult.MethodResultStatus.OK Then Return callResult
                    Dim filterArgs = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                    End With
                    Using myDbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Catch e As Exception
                    ' SQL Server error 547 means a constraint conflict, usually another table
                    ' still referencing this row. It is turned into the application's foreign-key
                    ' message, and every other exception is wrapped with its own text.
                    If TypeOf e Is SqlClient.SqlException Then
                        'Foreign Key Constrains in ERROR
                        If CType(e, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Production Plan To Order Line' Record: " & e.Message, e)
                End Try
        End Select
    End Function
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts with a non-OK status. On the local path it becomes OK unless it
        ' already carries an error message, or a warning while ignoreWarnings is False. The remote
        ' path returns whatever the provider decided.
        Dim callResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.OpenRecordAttemptWithNoId)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, callResult.ErrorMessage, callResult.WarningMessage, ignoreWarnings) Then
                    callResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    callResult.Result = IMethodResult.MethodResultStatus.OpenRecordAttemptWithNoId
                End If

                Return callResult
        End Select
        Dim sClassNameAsWords = Me.ClassNameAsWords
        If 0 < Len(callResult.ErrorMessage) Then
            Return callResult
        End If
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If
        If 0 < Len(callResult.WarningMessage) Then
            Return callResult
        End If
        callResult.Result = IMethodResult.MethodResultStatus.OK
        Return callResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A separate instance, built from mSysArgs only, is handed to the base method to do the
        ' per-id work, so this instance's open record is not replaced.
        Return Me.DeleteRecordsByIds(New ProductionPlanToOrderLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' A new FilterArguments keeps its default DeletedDate parameter, so the base delete uses
        ' that filter. The call sends no broadcasts and does not ignore warnings.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled for this record, so after the parent checks this always reports
    ''' OK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'ProductionPlanToOrderLine
        Try


            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch e As Exception
            Return New MethodResult("Error deleting child records for Production Plan To Order Line", e)
        End Try
    End Function
    ''' <summary>
    ''' Filter arguments are cleared only when EnforceDelete is set. Otherwise the default
    ''' DeletedDate parameter from the FilterArguments constructor stays in the delete filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs = New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every link for one production plan through the base filter delete. The sibling
    ''' methods below do the same by order line and by product.
    ''' </summary>
    Public Function DeleteRecordsByProductionPlanId(ByVal value As Integer,
                                    ByVal bBroadCastEvents As Boolean,
                                    ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            .ProductionPlanId() = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByOrderLineId(ByVal value As Integer,
                                    ByVal bBroadCastEvents As Boolean,
                                    ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            .OrderLineId() = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByProductId(ByVal value As Integer,
                                    ByVal bBroadCastEvents As Boolean,
                                    ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            .ProductId() = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance does the reopen and save, so the record open in this object is left
        ' as it was.
        Dim sibling = New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
        Dim result = sibling.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
        ' Child links deleted at the same moment have DeletedDate at or after the parent's. Moving
        ' the cutoff back one minute, e.g. a 10:30 deletion giving 10:29, lets
        ' ReActivateChildRecords catch them despite small timing differences.
        Dim dtDeletedDate = sibling.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter. Any
        ' failure to open or save is raised as ApplicationException rather than returned.
        sibling.DeletedDate = EmptyDateValue
        result = sibling.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, dtDeletedDate)
    End Sub
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub


    ''' <summary>
    ''' Uses a new FilterArguments, so its default DeletedDate parameter applies.
    ''' </summary>
    Public Function ProductionPlanToOrderLines() As IQueryable(Of ProductionPlanToOrderLine)
        Return Me.ProductionPlanToOrderLines(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs the full OpenRecordSelect with the filter's WHERE clause and loads each returned row
    ''' into its own instance. The IQueryable wraps an in-memory array, so later LINQ operators run
    ''' in memory, not as SQL.
    ''' </summary>
    Private Function ProductionPlanToOrderLines(filterArgs As IFilterArguments) As IQueryable(Of ProductionPlanToOrderLine)
        Dim dat = New List(Of ProductionPlanToOrderLine)
        Dim sql = FieldNames.OpenRecordSelect
        Dim orderBySql = ""
        Dim datTable As DataTable
        Using cm = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cm)
        End Using
        Dim instance As ProductionPlanToOrderLine
        For Each row As DataRow In datTable.Rows
            instance = New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            dat.Add(instance)
        Next
        Return dat.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported locally; any other value throws before a
    ''' query is built. Remote clients get the provider's table instead.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim callResult As DataTable
        Dim sOptionalArgument = filterArgs.OptionalStringArgument
        Dim whereSQL As String
        Dim orderbySql As String
        Dim selectSql As String
        Dim fromSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case sOptionalArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderbySql = LIST_SQL_ORDER_BY
                        fromSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSQL, orderbySql, fromSql)
                    callResult = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
        Return callResult
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' The LEFT OUTER JOIN keeps links whose plan row is missing. Their [Production Plan] column
    ''' comes back null, and the rows are sorted by plan number.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sOptionalArgument = filterArgs.OptionalStringArgument
        Dim orderBySql As String, whereSql As String, fromSql As String, selectSql As String
        Select Case sOptionalArgument
            Case ""
                fromSql = "" : orderBySql = ""
                selectSql = "SELECT  " & TABLE_NAME & ".ProductionPlanToOrderLineId As [ID], [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan] FROM " & TABLE_NAME _
                    & " " _
                    & " LEFT OUTER JOIN [dbo].[ProductionPlan] ON " & TABLE_NAME & ".ProductionPlanId = [dbo].[ProductionPlan].ProductionPlanId"

                orderBySql = " ORDER BY dbo.ProductionPlan.ProductionPlanNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, fromSql)
    End Function
    ''' <summary>
    ''' Starts from an empty key list, so which fields decide uniqueness is left to
    ''' GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim nKeyFields As String() = {}
        nKeyFields = GetMappedFieldNames(nKeyFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, nKeyFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function


    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments. The INNER JOINs drop any link whose
    ''' plan, order line or product id has no matching row, so a ProductId with no Product row is
    ''' missing from this list but present in ListAsDataTable.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectSql As String, fromSql As String
        Dim sOptionalArgument = filterArgs.OptionalStringArgument
        Select Case sOptionalArgument
            Case ""
                selectSql = "SELECT [dbo].[ProductionPlanToOrderLine].ProductionPlanToOrderLineId AS [ID], [dbo].[ProductionPlan].ProductionPlanId, [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan], [dbo].[OrderLine].OrderLineID, [dbo].[OrderLine].LineNumber AS [Order Line], [dbo].[ProductionPlanToOrderLine].DeletedDate AS [Deleted Date], [dbo].[ProductionPlanToOrderLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[ProductionPlanToOrderLine].RequestedQuantity AS [Requested Quantity] FROM [dbo].[ProductionPlanToOrderLine]  " & _
                    "INNER JOIN dbo.[ProductionPlan] ON [dbo].[ProductionPlanToOrderLine].[ProductionPlanId] = dbo.[ProductionPlan].[ProductionPlanId] INNER JOIN dbo.[OrderLine] ON [dbo].[ProductionPlanToOrderLine].[OrderLineID] = dbo.[OrderLine].[OrderLineID] INNER JOIN dbo.[Product] ON [dbo].[ProductionPlanToOrderLine].[ProductId] = dbo.[Product].[ProductId]"
                fromSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fromSql)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are handled locally, so every name reaches Case Else and throws
                ' with the type name in the message.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally, so any call returns False with errmsg
                ' naming the method and type. The DataSet overload below behaves the same way.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CLIENT_HTTP_SERVER, ISystemArguments.ClientTypeIndex.CLIENT_WEB_SERVICE
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overloads Function ListAsProductionPlanToOrderLines() As List(Of ProductionPlanToOrderLine)
        ' Nothing is passed as the filter here, unlike ProductionPlanToOrderLines(), which passes
        ' a new FilterArguments with its default DeletedDate parameter.
        Return Me.ListAsProductionPlanToOrderLines(Nothing)
    End Function
    Private Overloads Function ListAsProductionPlanToOrderLines(filterArgs As IFilterArguments) As List(Of ProductionPlanToOrderLine)
        Dim dat = New List(Of ProductionPlanToOrderLine)
        Dim sql = FieldNames.OpenRecordSelect
        Dim orderBySql = ""
        Dim datTable As DataTable
        Using cm = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cm)
        End Using
        Dim instance As ProductionPlanToOrderLine
        For Each row As DataRow In datTable.Rows
            instance = New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            dat.Add(instance)
        Next
        Return dat
    End Function

    ''' <summary>
    ''' DeletedDate("&gt;=") keeps only rows whose DeletedDate is on or after the given date,
    ''' combined with the plan id. All the By... helpers below pair that cutoff with one key in the
    ''' same way.
    ''' </summary>
    Public Function ProductionPlanToOrderLinesByProductionPlanId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductionPlanId() = value
        End With
        Return Me.ProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function ListAsDataTableByProductionPlanId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductionPlanId() = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductionPlanToOrderLinesByProductionPlanId(value As Integer, deletedDate As DateTime) As List(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductionPlanId() = value
        End With
        Return Me.ListAsProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductionPlanId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductionPlanId() = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductionPlanToOrderLinesByOrderLineId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return Me.ProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function ListAsDataTableByOrderLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductionPlanToOrderLinesByOrderLineId(value As Integer, deletedDate As DateTime) As List(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return Me.ListAsProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByOrderLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductionPlanToOrderLinesByDeletedDate(value As DateTime) As IQueryable(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductionPlanToOrderLinesByDeletedDate(value As DateTime) As List(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductionPlanToOrderLinesByProductId(value As Integer, deletedDate As DateTime) As IQueryable(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return Me.ProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductionPlanToOrderLinesByProductId(value As Integer, deletedDate As DateTime) As List(Of ProductionPlanToOrderLine)
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return Me.ListAsProductionPlanToOrderLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same plan-id and DeletedDate cutoff used by the
    ''' list helpers.
    ''' </summary>
    Public Function RecordCountByProductionPlanId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductionPlanId() = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByOrderLineId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByProductId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
#End Region 'Properties Common
#End Region


#Region "Properties and Methods Specific to this Class"
#Region "Lookup Lists"


#End Region 'Lookup Lists

#Region "Properties"

    <RadPropertyKey(TABLE_NAME, "ProductionPlanId")>
    <DisplayName("Production Plan")>
    <Required(ErrorMessage:="Production Plan is required")>
    <UIHint("DDLProductionPlans")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductionPlanId() As Integer
        Get
            ' The value is converted from the row's column with no DBNull check. The column
            ' default of 0 means a fresh row reads 0, which ValidateRecord rejects.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    Public ReadOnly Property ProductionPlan() As ProductionPlan
        Get
            ' The cached plan is reopened only when its ID differs from ProductionPlanId. For
            ' example, after changing the id from 3 to 7, the next read opens plan 7. A value of
            ' -1 gives a blank new plan, and a failed open clears the cache before throwing, so
            ' the next read starts fresh.
            If _productionPlan Is Nothing Then
                _productionPlan = New ProductionPlan(mSysArgs, mDbTransaction)
                _productionPlan.AddNew()
            End If
            With _productionPlan
                If CInt(.ID) <> Me.ProductionPlanId Then
                    If Me.ProductionPlanId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.ProductionPlanId)
                        If result.Result = IMethodResult.MethodResultStatus.OK Then
                        Else
                            _productionPlan = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productionPlan
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "OrderLineID")>
    <DisplayName("Order Line")>
    <Required(ErrorMessage:="Order Line is required")>
    <UIHint("DDLOrderLines")>
    <RadListFilterAttribute(True, 0)>
    Public Property OrderLineId() As Integer
        Get
            Return mDataRow("OrderLineID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("OrderLineID") = Value
        End Set
    End Property
    Public ReadOnly Property OrderLine() As OrderLine
        Get
            ' Same caching as ProductionPlan. The OrderLineID column defaults to -1, so on a fresh
            ' row this returns a blank new OrderLine without querying.
            If _orderLine Is Nothing Then
                _orderLine = New OrderLine(mSysArgs, mDbTransaction)
                _orderLine.AddNew()
            End If
            With _orderLine
                If CInt(.ID) <> Me.OrderLineId Then
                    If Me.OrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.OrderLineId)
                        If result.Result = IMethodResult.MethodResultStatus.OK Then
                        Else
                            _orderLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderLine
        End Get
    End Property


    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime.MinValue is stored as EmptyDateValue. RecordIsDeleted becomes True for any
            ' other value that differs from EmptyDateValue, so assigning a real date is what marks
            ' the record soft-deleted.
            If 0 = DateTime.Compare(Value, DateTime.MinValue) Then
                Value = EmptyDateValue
            End If
            Me.RecordIsDeleted = (DateTime.Compare(Value, EmptyDateValue) <> 0)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so a row that was not created by AddNew or loaded from
            ' the database reads DateTime.MinValue here.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return DateTime.MinValue
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp is returned as Nothing, which is what a new row holds until the
            ' INSERT's output parameter fills it.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "ProductId")>
    <DisplayName("Product")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId() As Integer
        Get
            Return mDataRow("ProductId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProductId") = Value
        End Set
    End Property
    Public ReadOnly Property Product() As Product
        Get
            ' Same caching as ProductionPlan. The ProductId column also defaults to -1, giving a
            ' blank Product on a fresh row.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> Me.ProductId Then
                    If Me.ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.ProductId)
                        If result.Result = IMethodResult.MethodResultStatus.OK Then
                        Else
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    <DisplayName("Requested Quantity")>
    <RadPropertyKey(TABLE_NAME, "RequestedQuantity")>
    Public Property RequestedQuantity() As Integer
        Get
            Return mDataRow("RequestedQuantity")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("RequestedQuantity") = Value
        End Set
    End Property

#End Region 'Properties


#Region "FilterArguments"
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            ' Every new FilterArguments starts with a DeletedDate parameter on this table. Queries
            ' built from one are therefore limited by deletion date unless the parameters are
            ' cleared.
            AddDefaultDeletedDateParameter(ProductionPlanToOrderLine.TABLE_NAME, "DeletedDate")
        End Sub
        ''' <summary>
        ''' IndexerName sets the metadata name of this parameterized property to Id. The optional
        ''' argument is the comparison operator, so .Id() = 4 filters on equality, and the getter
        ''' returns the stored value whatever operator is passed.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("Id")> _
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductionPlanToOrderLineId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "ProductionPlanToOrderLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductionPlanId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property OrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from–to range on DeletedDate through the base SetDateRange, as an alternative
        ''' to a single operator condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property RequestedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "RequestedQuantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "RequestedQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class 'FilterArguments
#End Region 'FilterArguments

#Region "FieldNames Class"
    ''' <summary>
    ''' These constants are the real column names, e.g. OrderLineId maps to OrderLineID.
    ''' OpenRecordSelect, ToArray and mDataTableInit must list the same columns for loading and
    ''' InitDataRow to line up.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProductionPlanToOrderLineId"
        Public Const ProductionPlanToOrderLineId As String = "ProductionPlanToOrderLineId"
        Public Const ProductionPlanId As String = "ProductionPlanId"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProductId As String = "ProductId"
        Public Const RequestedQuantity As String = "RequestedQuantity"
        Public Const OpenRecordSelect As String = "SELECT  ProductionPlanToOrderLineId, ProductionPlanId, OrderLineID, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, RequestedQuantity FROM [dbo].[ProductionPlanToOrderLine]"
        Public Shared Function ToArray() As String()
            Return New String() {
                                FieldNames.ProductionPlanToOrderLineId,
                                FieldNames.ProductionPlanId,
                                FieldNames.OrderLineId,
                                FieldNames.DeletedDate,
                                FieldNames.CreatedDateTime,
                                FieldNames.ConcurTimeStamp,
                                FieldNames.ProductId,
                                FieldNames.RequestedQuantity}
        End Function

    End Class 'FieldNames Class
#End Region 'FieldNames Class


#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs from the base constructors. It sets the readable class name used in error and delete
    ''' messages, and enables DeletedDate handling in the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the row to and from a dictionary, the form used to move a record between
            ' instances or to a provider.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' After copying, the state flags are rebuilt from the data: OldId from the key, new
            ' only when the key is 0, and deleted when DeletedDate differs from EmptyDateValue.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = (CInt(mDataRow("ProductionPlanToOrderLineId")) = 0)
            Me.RecordIsDeleted = (DateTime.Compare(Me.DeletedDate, EmptyDateValue) <> 0)
        End Set
    End Property
#End Region 'Constructors


#Region "DataTableInit Method"

    Protected Overrides Sub mDataTableInit()
        ' Column defaults matter: keys and ProductionPlanId start at 0, OrderLineID and ProductId
        ' at -1, which the lookup properties treat as "no record", and DeletedDate at
        ' EmptyDateValue. CreatedDateTime has no default and stays DBNull until AddNew sets it.
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("ProductionPlanToOrderLineId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)


            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)


            dc = New DataColumn("OrderLineID", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)


            dc = New DataColumn("DeletedDate", GetType(DateTime))
            dc.DefaultValue = EmptyDateValue
            .Columns.Add(dc)


            dc = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(dc)

            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)


            dc = New DataColumn("ProductId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)


            dc = New DataColumn("RequestedQuantity", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)


        End With
    End Sub

#End Region 'DataTableInit Method

#End Region 'Properties and methods specific for this class

#Region "Misc Functions"

#Region "Get Requested Quantity Functions"
''' <summary>
''' gets the sum of the Requested quantity based on the filterargs parameters
''' </summary>
''' <param name="filterArgs">filter arguments</param>
''' <returns>returns the requested quantity total</returns>
    Function GetRequestedQuantity(filterArgs As ProductionPlanToOrderLine.FilterArguments) As Integer
        ' SUM gives NULL when no row matches, and the default of 0 covers that. For example, rows
        ' of 5 and 7 give 12. Any exception is passed on to the caller, so a failure is not
        ' mistaken for an empty match. SQL Server raises an overflow when an int SUM exceeds the
        ' int range, and that too is passed on.
        Try
            ' builds the sql command to get the sum of requested quantity for each product
            Dim selectSql As String = "SELECT SUM(ProductionPlanToOrderLine.RequestedQuantity) AS RequestedQuantity FROM ProductionPlanToOrderLine"
            ' The filterArgs go with selectSql to CreateCommand, so the sum covers only the rows
            ' the caller's filter selects, e.g. all links for one ProductId.
            Using cm = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql)
                Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cm, 0)
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns one ProductId row per matching link, duplicates included, since the query has no
    ''' DISTINCT. Unlike GetRequestedQuantity, any exception here yields Nothing, so callers must
    ''' check for Nothing before reading rows.
    ''' </summary>
    Function GetProductIds(filterArgs As ProductionPlanToOrderLine.FilterArguments) As DataTable
        Try
            'builds the sql command get the productIds for the filter parameters
            Dim selectSql As String = "SELECT ProductId FROM ProductionPlanToOrderLine"
            Using cm = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cm)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region 'get requestetd Quantity values

#End Region 'Misc Functions

End Class 'ProductionPlanToOrderLine
