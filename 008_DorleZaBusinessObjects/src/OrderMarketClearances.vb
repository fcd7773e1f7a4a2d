' Maps one row of the OrderMarketClearances table, which pairs an OrderId with a MarketId, onto a
' business object whose current values live in the inherited mDataRow. Every public data operation
' first checks mSysArgs.ClientType: EmbeddedSQL and WebServiceSQL clients hand the work to
' DalvaVanProvider, and every other client builds SQL here and runs it through the base class
' helpers. A record is started with AddNew or loaded with OpenRecord, edited through the
' properties, then saved; SaveRecord writes back the new key, OldId and the concurrency timestamp
' so that the next update can find the row and detect edits by others. The nested FilterArguments
' class carries query criteria, and FieldNames supplies the column names that the SQL, the table
' schema and the filters share.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
''' <summary>
''' Data-contract business class for one order/market pairing. Foreign keys are held as plain
''' integers, and the Order and Market properties load the related objects on demand.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class OrderMarketClearances
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Serves as the property name, the column name, the SQL parameter name and the display member,
    ''' so the literal "OrderId" appears in one place.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OrderId"
    Public Const ClassNameToText As String = "Order Market Clearances"

    ''' <summary>
    ''' Bracketed, schema-qualified table name. It is both the target of the generated SQL and the
    ''' table key passed to every SetFilter and GetFilterValue call in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[OrderMarketClearances]"
    ''' <summary>
    ''' Cached related objects, built lazily by the Order and Market properties and reused across
    ''' calls while their ID still matches the foreign key.
    ''' </summary>
    Private _order As Order
    Private _market As Market
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Short list query used by ListAsDataTable when OptionalStringArgument is empty. It aliases
    ''' OrderId as [Order], so callers see the raw key under that name rather than an order number.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderMarketClearancesId, OrderId As [Order] FROM [dbo].[OrderMarketClearances]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderId"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. Only ID,
    ''' OrderId, MarketId, DeletedDate, CreatedDateTime and ConcurTimeStamp are mapped; ID becomes
    ''' OrderMarketClearancesId. Any other member, including the Order and Market navigation
    ''' properties, raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "OrderMarketClearancesId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "MarketId"
                Return "MarketId"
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

#Region "Unique Description and default sorting"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is simply the OrderId as text: a row for order 17 describes itself as "17",
    ''' whatever its market. ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sbUniqueDescription As New Text.StringBuilder
            If sbUniqueDescription.Length > 0 Then sbUniqueDescription.Append(", ")
            sbUniqueDescription.Append(OrderId.ToString)
            Return sbUniqueDescription.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

#End Region

#Region "Control Member Names"

    ''' <summary>
    ''' Primary key and value member both name the identity column, so a bound list control's value
    ''' is the OrderMarketClearancesId and its display text is the OrderId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "OrderMarketClearancesId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OrderMarketClearancesId"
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

#End Region

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#Region "Properties"
    ''' <summary>
    ''' Reading a DBNull key returns 0, which OpenRecord, Clone and RecordData treat as "not yet
    ''' saved". Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("OrderMarketClearancesId")) Then
                Return 0
            Else
                Return mDataRow("OrderMarketClearancesId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("OrderMarketClearancesId") = DBNull.Value
            Else
                mDataRow("OrderMarketClearancesId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read and written straight through mDataRow. A fresh row holds the column default of -1 until
    ''' it is set, and the Order property treats that -1 as having no order.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "OrderId"), DisplayName("Order")>
    <Required(ErrorMessage:="Order is required")>
    <UIHint("DDLOrders"), RadListFilter(True, 0)>
    Public Property OrderId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the order whose ID equals OrderId. On first access a blank Order is created. If
    ''' the cached order's ID differs from OrderId it is reopened, so changing OrderId from 5 to 7
    ''' makes the next read call OpenRecord(7). An OrderId of -1 resets it to a blank record
    ''' instead.
    ''' </summary>
    Public ReadOnly Property Order As Order
        Get
            If _order Is Nothing Then
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If
            With _order
                If CInt(.ID) <> OrderId Then
                    If OrderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(OrderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _order = Nothing
                            ' The With block evaluated _order once at its start, so
                            ' .ClassNameAsWords still reads the failed object after the field is
                            ' set to Nothing. Clearing the cache makes the next access start over
                            ' with a fresh Order.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, "MarketId"), DisplayName("Market")>
    <Required(ErrorMessage:="Market is required")>
    <UIHint("DDLMarkets"), RadListFilter(True, 0)>
    Public Property MarketId() As Integer
        Get
            Return mDataRow("MarketId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("MarketId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy-load pattern as Order, keyed on MarketId: reopened whenever the cached market's ID
    ''' differs, reset to a blank record when MarketId is -1, and cleared before the exception when
    ''' OpenRecord fails.
    ''' </summary>
    Public ReadOnly Property Market As Market
        Get
            If _market Is Nothing Then
                _market = New Market(mSysArgs, mDbTransaction)
                _market.AddNew()
            End If
            With _market
                If CInt(.ID) <> MarketId Then
                    If MarketId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(MarketId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _market
        End Get
    End Property

    ''' <summary>
    ''' Soft-delete marker. The getter returns the stored date without a DBNull check. RecordData
    ''' and AddNew keep it filled with EmptyDateValue when the record is not deleted.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is taken to mean "not deleted" and stored as EmptyDateValue. Any other
            ' date also sets RecordIsDeleted, so assigning a date is what marks the record
            ' deleted.
            If value = Date.MinValue Then value = EmptyDateValue

            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here, because the insert SQL does not write this column. AddNew fills it with the
    ''' local clock, and a DBNull value reads back as Date.MinValue.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. A DBNull value reads as Nothing. SaveRecord
    ''' refreshes it from the output parameter after every successful database save.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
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
#End Region

    ''' <summary>
    ''' Resets the object to an unsaved record. A fresh DataRow takes the defaults from
    ''' mDataTableInit: key 0, OrderId and MarketId -1, and no timestamp. OldId 0 and mbIsNew make
    ''' the next save an insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This client-side time is what the object reports until it is reopened, because
        ' CreateInsertDbCommand never sends CreatedDateTime to the database.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the record new, so the next SaveRecord
    ''' inserts a copy. The copied timestamp is not sent on insert, because that parameter is
    ''' output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OrderMarketClearancesId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds an Id-only filter; ClearFilterParameters runs first, before the Id is set, so
    ''' criteria the constructor added are not relied on. A DBNull value short-circuits to False
    ''' without a query.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance provides a row from a freshly initialised table, so the base overload
    ''' can use the column defaults when filling the caller's row with the FieldNames columns.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim x As New OrderMarketClearances(mSysArgs, mDbTransaction)
        Dim dr As System.Data.DataRow = x.mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0 as well, so both 0 and Nothing are rejected before any query is
    ''' built. Otherwise the record is loaded through an Id-only filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        ' Create a new Store Filter Arguments collection used to retrieve only
        ' the record we are interested in openning based on the Id
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Broadcast and audit are told whether this is an insert or an edit, based on mbIsNew as it
    ''' stands before the save. For local clients the steps run in order: validate, skip if
    ''' unchanged, build and run the command, then copy the key and timestamp back into the row.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        Dim results As IMethodResult = New MethodResult
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Modified
        End If

        ' Provider-backed clients hand the whole save to DalvaVanProvider, so the validation
        ' and concurrency checks below do not run in this branch. Any failure there is
        ' reported as WebServiceCommsError, whatever its cause.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                Dim methodresult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodresult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    methodresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodresult.Result = IMethodResult.MethodResultStatus.WebServiceCommsError
                End If
                Return methodresult
            Case Else
                ' Cleared at the start of each local save and set to True only when the update
                ' matches no row, which tells the caller its copy is stale.
                ReOpenRequired = False

                ' Step 1 .. Validate Record
                Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field checks and the database timestamp check feed one list, so a caller gets
                ' all errors together. Validation runs before the HasChanges test, so an unchanged
                ' but stale or invalid record still reports errors.
                ValidateRecordUsingDatabase(errorList)
                If errorList.Count > 0 Then Return New MethodResult(errorList)
                If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Try
                    ' Step 2 .. Create the Database command
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Step 3 .. Execute the Database Command
                    Dim nRowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    ' The update's WHERE clause includes the timestamp, so zero rows means the row
                    ' was changed or removed after this copy was read. The in-memory row is left
                    ' untouched for the caller to reopen.
                    If nRowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.DbConcurrencyError)
                    End If
                    ' Only an insert sets ReturnId from SCOPE_IDENTITY. Writing it into the row
                    ' before AcceptChanges lets ID and OldId below pick up the new key.
                    If mbIsNew Then
                        mDataRow("OrderMarketClearancesId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                    End If
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the refreshed
                    ' timestamp is always copied back. Without it the next update would send the
                    ' old value and be reported as a concurrency error.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Step 4 ... Run the SaveAudit stored Dproc , if an 'edit'
                    SaveRecordAudit(zalbeRexAction)

                    ' DataRow.AcceptChanges commits the saved values as the row's originals and
                    ' marks it Unchanged, after the audit has run.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)

                    ' OldId becomes the key that the next update targets through @WhereId, and
                    ' clearing mbIsNew makes later saves of this object updates.
                    OldId = ID
                    mbIsNew = False
                    results.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    results = New MethodResult("Error Saving Order Market Clearances", ex)
                End Try
                Return results
        End Select
    End Function

    ''' <summary>
    ''' Syncs the pairings for one parent order with a checklist. parentId is taken as the OrderId
    ''' and each checked or unchecked value as a MarketId. Example: parent 10, checked {3,5},
    ''' unchecked {7} inserts (10,3) and (10,5) when missing and deletes (10,7) when present. It
    ''' stops at the first failure, leaving earlier saves and deletes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Provider-backed clients pass the checked and unchecked lists to DalvaVanProvider
        ' unchanged. Any failure there is reported as WebServiceCommsError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                Dim methodresult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodresult.ErrorMessage) Then
                    methodresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodresult.Result = IMethodResult.MethodResultStatus.WebServiceCommsError
                End If
                Return methodresult
            Case Else
                Dim myParentId As Integer = parentId
                Dim filterArgs As FilterArguments = New FilterArguments
                With filterArgs
                    ' ClearFilterParameters runs before the two criteria are set on each pass, so
                    ' the existence test uses only this order and market pair.
                    For nIndex As Integer = 0 To checkedValues.Length - 1
                        Dim childId As Integer = checkedValues(nIndex)
                        .ClearFilterParameters()
                        .OrderId = myParentId
                        .MarketId = childId
                        If Not RecordExists(filterArgs) Then
                            ' AddNew replaces this object's own row, so after the call the
                            ' instance holds the last inserted pairing, not the record it held
                            ' before. SaveRecord(False) suppresses a broadcast for each row.
                            Me.AddNew()
                            OrderId = myParentId
                            MarketId = childId
                            Dim results As IMethodResult = Me.SaveRecord(False)
                            If results.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return results
                            End If
                        End If
                    Next
                    For nIndex As Integer = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = unCheckedValues(nIndex)
                        .ClearFilterParameters()
                        .OrderId = myParentId
                        .MarketId = childId
                        If RecordExists(filterArgs) = True Then
                            ' EnforceDelete is set to True and left set for this object after the
                            ' method returns. The delete call passes broadCastEvents False and
                            ' ignoreWarnings True.
                            EnforceDelete = True
                            Dim results As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If results.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return results
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property

    ''' <summary>
    ''' The insert or update text is chosen from mbIsNew, while bIsInsert decides only the direction
    ''' of the timestamp parameter. SaveRecord passes mbIsNew for both, which keeps them consistent.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        ' This function creates the DB Command to insert a new record or update an existing record
        ' it is called to Save a record (see function directly above)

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
    ''' Inserts only OrderId, MarketId and DeletedDate. The identity key, CreatedDateTime and
    ''' ConcurTimeStamp come from the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim sb As New System.Text.StringBuilder

        ' NOTE: ID is excluded from the insert, as we get this value from the database
        ' see get ID proerty code to understand how this is returned
        sb.Append("INSERT INTO [dbo].[OrderMarketClearances](" & DISPLAY_FIELDNAME)
        sb.Append(", MarketId")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(" & " @OrderId")
        sb.Append(", @MarketId")
        sb.Append(", @DeletedDate")
        ' The follow-on SELECT runs in the same batch. SCOPE_IDENTITY gives the identity created
        ' by this insert in this scope, so ReturnId and the new row's timestamp come back as
        ' output parameters without another round trip.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderMarketClearances] WHERE OrderMarketClearancesId= SCOPE_IDENTITY()")
        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The row is found by OldId rather
    ''' than by the current ID, and the trailing SELECT returns that key and the row's new
    ''' timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbUpdateSQL As New System.Text.StringBuilder
        sbUpdateSQL.Append("UPDATE [dbo].[OrderMarketClearances] SET ")
        sbUpdateSQL.Append(SaveRecordUpdateSQLGet())                   ' Contains all the Fields
        ' Requiring the timestamp to match is the optimistic lock: if another save has changed the
        ' row, no row is updated and SaveRecord reports DbConcurrencyError.
        sbUpdateSQL.Append(" WHERE OrderMarketClearancesId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbUpdateSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderMarketClearances] WHERE OrderMarketClearancesId=@WhereId")
        Dim myDbCommand As DbCommand
        myDbCommand = myDb.GetSqlStringCommand(sbUpdateSQL.ToString())
        ' OldId is the key captured at load or last save. For a record opened as 42, the update
        ' targets 42 even if ID has been changed since.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, OrderId)
        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' We only use the concurrency TimeStamp, on updates which are not new
        Dim param As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' Declared for both statements, because each batch assigns @ReturnId in its trailing
        ' SELECT.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#Region "Validate"

    ''' <summary>
    ''' Rejects only an exact 0 for OrderId or MarketId and records both failures rather than
    ''' stopping at the first. The field names in each result come from DISPLAY_FIELDNAME and the
    ''' literal "MarketId".
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' This is the function that should be called first before saving the record
        ' this will validate that the record is valid and within any defined guidelines which
        ' have been specified.

        Dim errors As New List(Of IValidateRecordResult)

        ' Step 1 .. Check the variables are all set
        If OrderId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Order must be specified."))
        If MarketId = 0 Then errors.Add(New ValidateRecordResult("MarketId", "Market must be specified."))

        Return errors
    End Function

    ''' <summary>
    ''' Overridable hook called by SaveRecord after ValidateRecord. Here it checks only the
    ''' concurrency timestamp and reports under the ConcurTimeStamp field name.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Step 3 Another user has updated this record
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Asks the base check whether a row keyed by OldId still carries this object's timestamp. The
    ''' guard on the field name never returns early for this class, because the constant is
    ''' non-empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Deletes by key for provider clients or locally. Object.Equals is type-sensitive, so only a
    ''' boxed Integer 0 is rejected here; a zero of another numeric type such as Long passes this
    ''' check and reaches OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                Dim methodresult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodresult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    methodresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodresult.Result = IMethodResult.MethodResultStatus.WebServiceCommsError
                End If
                Return methodresult
            Case Else

                Try
                    Dim myResult As IMethodResult
                    myResult = OpenRecord(value)
                    ' A record whose DeletedDate is already earlier than the server date is
                    ' reported as deleted without running anything further, unless EnforceDelete
                    ' is set. The test runs after OpenRecord has loaded the row into this object.
                    If myResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult
                    ' The pre-delete check is always called with ignoreWarnings True, whatever the
                    ' caller passed, so only errors can stop the delete here. Children are then
                    ' removed before the row itself.
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult
                    myResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With
                    ' The command is built from an Id-only filter and disposed by the Using block.
                    ' Its affected row count is not checked, so a missing row is not an error at
                    ' this step.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Only a SqlException with this Number gets the foreign-key wording.
                    ' Every other failure is returned with its raw message.
                    If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Order Market Clearances' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. For provider clients the result comes from
    ''' DalvaVanProvider. Locally the method checks the result's own error message, then
    ''' ignoreWarnings, then its warning message, in that order, and otherwise succeeds.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
            Case Else
                Dim myClassName As String = ClassNameAsWords

                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If
                methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Return methodResult
        End Select
    End Function

    ''' <summary>
    ''' The base overload receives a fresh instance built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New OrderMarketClearances(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, which carries only the default deleted-date parameter added by
    ''' its constructor. No broadcast is sent and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled for this class; it reports success, so DeleteRecord always goes
    ''' on to the row delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function

    ''' <summary>
    ''' Every new FilterArguments starts with the default deleted-date parameter. When EnforceDelete
    ''' is True, ClearFilterParameters is called on it before the caller adds its own criterion.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    ''' <summary>
    ''' Deletes every row for one order through the base filter delete. Whether soft-deleted rows
    ''' are included follows GetDeleteFilterArguments and EnforceDelete.
    ''' </summary>
    Public Function DeleteRecordsByOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivate"
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim [myClass] As New OrderMarketClearances(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = [myClass].OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ' Need to Set the original deleted date back 1 minute as we use this information 
        ' to Undelete any child records which were also deleted on this date.
        Dim dOriginalDeletedDate As Date = [myClass].DeletedDate.AddMinutes(-1)
        [myClass].DeletedDate = EmptyDateValue
        result = [myClass].SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, dOriginalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region

#Region "List of Objects "
    ''' <summary>
    ''' Public entry point: a new FilterArguments, carrying its default deleted-date parameter,
    ''' loads full objects, returned as an in-memory queryable over an array.
    ''' </summary>
    Public Function OrderMarketClearancess() As IQueryable(Of OrderMarketClearances)
        Return OrderMarketClearancess(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs the open-record SELECT with the given filter and wraps each returned row in its own
    ''' instance sharing this object's system arguments and transaction. The query runs at once;
    ''' later LINQ operators work on the loaded objects, not the database.
    ''' </summary>
    Private Function OrderMarketClearancess(filterArgs As IFilterArguments) As IQueryable(Of OrderMarketClearances)
        Dim myList As New List(Of OrderMarketClearances)
        Dim sSelect As String = FieldNames.OpenRecordSelect
        Dim sOrderBy As String = String.Empty
        Dim dt As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            Dim x As New OrderMarketClearances(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(dr)
            myList.Add(x)
        Next
        Return myList.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Provider clients get the table straight from DalvaVanProvider. Locally, only an empty
    ''' OptionalStringArgument is supported; the WHERE text is built from the filter and combined
    ''' with LIST_SQL and its ORDER BY.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql As String
                Dim selectFrom As String
                Dim orderBySql As String
                Dim whereSql As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectFrom = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        selectSql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                whereSql = CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectFrom, whereSql, orderBySql, selectSql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo list with an ID column and the order number as text. Any non-empty
    ''' OptionalStringArgument raises NotImplementedException before a query is made.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectFrom As String
        Dim orderBySql As String
        Dim selectSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = ""
                orderBySql = ""
                ' The LEFT OUTER JOIN keeps clearances whose order is missing; they show a null
                ' [Order] and sort by that null OrderNumber.
                selectFrom = "SELECT " & " [dbo].[OrderMarketClearances].OrderMarketClearancesId As [ID], " & "[dbo].[Order].OrderNumber AS [Order]" & " FROM [dbo].[OrderMarketClearances] " & " LEFT OUTER JOIN [dbo].[Order] ON [dbo].[OrderMarketClearances].OrderId = [dbo].[Order].OrderID"
                orderBySql = " ORDER BY [dbo].[Order].OrderNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, selectFrom, whereSql, orderBySql, selectSql)
    End Function

    ''' <summary>
    ''' The array of unique columns starts empty and is mapped through GetMappedFieldNames before
    ''' the in-table uniqueness test.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueColumnNames() As String = {}
        uniqueColumnNames = GetMappedFieldNames(uniqueColumnNames)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueColumnNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A null filter is replaced with a default FilterArguments. The caller's orderBySql is passed
    ''' through unchanged, and an empty string leaves ordering to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim selectSql As String
        Dim selectFrom As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any clearance whose Order or Market row is absent, so this
                ' list can be shorter than ListAsDataTable for the same filter.
                selectSql = "SELECT [dbo].[OrderMarketClearances].OrderMarketClearancesId AS [ID], [dbo].[Order].OrderID, [dbo].[Order].OrderNumber AS [Order], dbo.Market.MarketId, dbo.Market.MarketDescription AS [Market], [dbo].[OrderMarketClearances].DeletedDate AS [Deleted Date], [dbo].[OrderMarketClearances].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[OrderMarketClearances] " & " INNER JOIN [dbo].[Order] ON [dbo].[OrderMarketClearances].[OrderId] = [dbo].[Order].[OrderID]" & " INNER JOIN dbo.Market ON [dbo].[OrderMarketClearances].[MarketId] = dbo.Market.[MarketId]"
                selectFrom = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, selectSql, whereSql, orderBySql, selectFrom)
    End Function
    ''' <summary>
    ''' Locally no fetch names are supported, so every name raises NotImplementedException. Only
    ''' provider clients can return data.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no operation names are supported: errmsg names the method and the result is False.
    ''' Provider clients forward the call unchanged.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EmbeddedSQL, ISystemArguments.ClientTypeIndex.WebServiceSQL
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsOrderMarketClearancess() As List(Of OrderMarketClearances)
        Return ListAsOrderMarketClearancess(Nothing)
    End Function
    ''' <summary>
    ''' Unlike OrderMarketClearancess(), the public overload passes Nothing instead of a new
    ''' FilterArguments, so any default deleted-date criterion is not added here.
    ''' </summary>
    Private Function ListAsOrderMarketClearancess(ByVal filterArgs As IFilterArguments) As List(Of OrderMarketClearances)
        ' Return a Generic List of store Objects, populated using a filter criteria
        Dim myList As New List(Of OrderMarketClearances)
        Dim sSelect As String = FieldNames.OpenRecordSelect
        Dim sOrderBy As String = String.Empty
        Dim dt As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            Dim x As New OrderMarketClearances(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(dr)
            myList.Add(x)
        Next
        Return myList
    End Function


    ''' <summary>
    ''' Fetches only the named properties through the base FetchListWithProperties, casts the result
    ''' to a DataTable, and loads one object per row. Fields not fetched keep whatever
    ''' OpenRecordByDataRow assigns.
    ''' </summary>
    Public Overloads Function ListAsOrderMarketClearancessWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of OrderMarketClearances)
        ' Return a Generic List of store Objects, populated using a filter criteria
        Dim list As New List(Of OrderMarketClearances)
        Dim dt As DataTable = DirectCast(Me.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dr As DataRow In dt.Rows
            Dim x As New OrderMarketClearances(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(dr)
            list.Add(x)
        Next
        Return list
    End Function

#End Region

#Region "Find OrderMarketClearancess by various Field Names "
    ''' <summary>
    ''' The finders below pair an equality on one key with DeletedDate &gt;= the given date, so the
    ''' date acts as a cut-off on the soft-delete marker.
    ''' </summary>
    Public Function OrderMarketClearancessByOrderId(value As Integer, deletedDate As Date) As IQueryable(Of OrderMarketClearances)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return OrderMarketClearancess(args)
    End Function

    Public Function ListAsDataTableByOrderId(value As Integer, deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsOrderMarketClearancessByOrderId(value As Integer, deletedDate As Date) As List(Of OrderMarketClearances)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return ListAsOrderMarketClearancess(args)
    End Function

    Public Function FetchListForComboControlByOrderId(value As Integer, deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function OrderMarketClearancessByMarketId(value As Integer, deletedDate As Date) As IQueryable(Of OrderMarketClearances)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return OrderMarketClearancess(args)
    End Function

    Public Function ListAsDataTableByMarketId(value As Integer, deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsOrderMarketClearancessByMarketId(value As Integer, deletedDate As Date) As List(Of OrderMarketClearances)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return ListAsOrderMarketClearancess(args)
    End Function

    Public Function FetchListForComboControlByMarketId(value As Integer, deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function OrderMarketClearancessByDeletedDate(value As Date) As IQueryable(Of OrderMarketClearances)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return OrderMarketClearancess(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsOrderMarketClearancessByDeletedDate(value As Date) As List(Of OrderMarketClearances)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsOrderMarketClearancess(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

#End Region

#Region "Count void OrderMarketClearancess by various Field Names "
    ''' <summary>
    ''' Counts use the same criteria as the finders: an equality on the key plus DeletedDate &gt;=
    ''' the given date.
    ''' </summary>
    Public Function RecordCountByOrderId(value As Integer, deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return Me.RecordCount(args)
    End Function

    Public Function RecordCountByMarketId(value As Integer, deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return Me.RecordCount(args)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return Me.RecordCount(args)
    End Function
#End Region

    ''' <summary>
    ''' Shared setup called from the base constructors. It sets the wording used in error messages
    ''' and turns on soft-delete handling for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments,
        transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Must list the same columns as FieldNames.OpenRecordSelect and the DataTable built in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Return the base select statement used for opening this class
        Return "SELECT  OrderMarketClearancesId, OrderId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderMarketClearances]"
    End Function

    ''' <summary>
    ''' The setter creates a row if none exists, copies the dictionary in, and then rebuilds the
    ''' state flags from it: OldId from the loaded key, new when that key is 0, and deleted when
    ''' DeletedDate is not EmptyDateValue.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("OrderMarketClearancesId")) = 0
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Column defaults carry meaning elsewhere: key 0 marks an unsaved record, -1 foreign keys mean
    ''' "no order" and "no market" to the lazy properties, and CreatedDateTime has no default, so an
    ''' empty row reads it as Date.MinValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        ' Add Columns and Constraints
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("OrderMarketClearancesId", GetType(Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("MarketId", GetType(Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(Date))
            dc.DefaultValue = EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub

    ''' <summary>
    ''' Replaces all market pairings for one order. Example: orderId 10 with {2,4} deletes every row
    ''' for order 10 with EnforceDelete set, then inserts (10,2) and (10,4). An empty list leaves
    ''' the order with none, a repeated id is inserted twice, and a failure partway leaves earlier
    ''' work done.
    ''' </summary>
    Public Function SaveMarketClearances(orderId As Integer, marketIds As IEnumerable(Of Integer)) As IMethodResult
        EnforceDelete = True
        Dim result As IMethodResult = DeleteRecordsByOrderId(orderId, False, True)
        If result.IsSuccessful = False Then Return result
        For Each marketId As Integer In marketIds
            Dim orderMarketClearance As New OrderMarketClearances(mSysArgs, DbTransaction) With {
                .OrderId = orderId,
                .MarketId = marketId}
            result = orderMarketClearance.SaveRecord()
            If result.IsSuccessful = False Then Return result
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Lists markets, not clearances: a query over Market returning id, code and description,
    ''' filtered by the caller's Market filter arguments.
    ''' </summary>
    Public Function FetchListForMultiSelect(fargs As Market.FilterArguments) As DataTable
        Return RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New Market(mSysArgs, DbTransaction)) _
            .Select(Of Market)(
                New String() {
                    "MarketId",
                    "MarketCode",
                    "MarketDescription"}) _
            .Execute(fargs, False, False)
    End Function

    ''' <summary>
    ''' Returns the MarketId column for one order, taking the first selected column as integers. The
    ''' new filter also carries the default deleted-date parameter from its constructor.
    ''' </summary>
    Public Function FetchMarketIdsList(orderId As Integer) As List(Of Integer)
        Dim query As RadQueryBuilder.RadQueryBuilder = RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New OrderMarketClearances(mSysArgs)) _
            .Select(Of OrderMarketClearances)(FieldNames.MarketId)
        Dim filterArgs As New FilterArguments
        filterArgs.OrderId("=") = orderId
        Return query.ExecuteToList(Of Integer)(0, filterArgs, False)
    End Function

    ''' <summary>
    ''' Typed criteria for this table. Each property stores or reads one filter entry keyed by
    ''' TABLE_NAME and a column name, with an optional comparison operator that defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter ignores the operator and returns 0 when no Id filter is set. The setter
        ''' records the value as Int32 with the given operator.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderMarketClearancesId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderMarketClearancesId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MarketId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MarketId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Unset date filters read back as Nothing, which for a Date is its default value. Finders
        ''' in the outer class set this with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange rather than through a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every instance starts with a default deleted-date parameter. Callers that want only
        ''' their own criteria call ClearFilterParameters first, as OpenRecord and RecordExists do.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants shared by the SQL, the filters and the row schema. Id and
    ''' OrderMarketClearancesId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "OrderMarketClearancesId"
        Public Const OrderMarketClearancesId As String = "OrderMarketClearancesId"
        Public Const OrderId As String = "OrderId"
        Public Const MarketId As String = "MarketId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  OrderMarketClearancesId, OrderId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderMarketClearances]"
        ''' <summary>
        ''' The order here matches the columns created in mDataTableInit and selected by
        ''' OpenRecordSelect; InitDataRow and GetFieldNames both use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {OrderMarketClearancesId, OrderId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class


End Class
