' Maps one row of the CreditNoteLine table onto a business object backed by a single DataRow, and
' carries it through creating, opening, listing, saving, deleting and restoring. Every property
' reads and writes mDataRow, whose columns and defaults come from mDataTableInit. OldId and
' mbIsNew decide whether a save inserts or updates, and which stored row an update targets. Local
' saves and updates are guarded by the ConcurTimeStamp row version. After each successful local
' save or delete, the owning credit note is queued with StoredCostsProcessQueue, and deletes
' cascade to CreditPack children. The nested FieldNames and FilterArguments classes supply the
' column names and filter values that every query here is built from.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Z.BulkOperations
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Data object for one credit note line, a row in [dbo].[CreditNoteLine] that links a credit
''' note to an order line with quantity, rate and GST flag. Local clients go through the SQL in
''' this class. DataExchange and FreshPlatformApi clients go through DalvaVanProvider.
''' </summary>
<DataContract()> Public Class CreditNoteLine
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Holds the OrderLineId column name. It serves as FindMember and DisplayMember, as a Case key
    ''' in GetPropertysFieldName, and as the column index in the OrderLineId property and
    ''' FilterArguments.OrderLineId, so changing it changes the column all of those paths read and
    ''' write.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OrderLineId"
    ''' <summary>
    ''' NewCommon assigns this text to ClassNameAsWords, so it appears in DeleteRecordOK's error
    ''' text and in errors raised when this record cannot be opened.
    ''' </summary>
    Public Const ClassNameToText As String = "Credit Note Line"
    Public Const TABLE_NAME As String = "[dbo].[CreditNoteLine]"

#Region "Foreign Key Record Variables"

    ''' <summary>
    ''' Cache for the OrderLine getter. It holds one OrderLine instance, reloads it only when its ID
    ''' no longer matches OrderLineId, and is reset to Nothing when a load fails.
    ''' </summary>
    Private _orderLine As OrderLine
    ''' <summary>
    ''' Cache for the CreditNote getter, with the same reload rules keyed on CreditNoteId.
    ''' </summary>
    Private _creditNote As CreditNote

#End Region

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored row
    ''' version no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable when OptionalStringArgument is empty. The filter's WHERE clause
    ''' and LIST_SQL_ORDER_BY are handed to Data.CreateCommand as separate pieces, not written into
    ''' this string.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CreditNoteLineId, OrderLineId As [Order Line] FROM [dbo].[CreditNoteLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderLineId"

#Region "Properties as selected in Concur Mode Statement"

#End Region

#Region "Properties implemented from Interface"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Translates a property name taken from a filter expression into its column name. For example,
    ''' a member named GstApplicable returns "GSTApplicable", and OrderLineId matches through the
    ''' DISPLAY_FIELDNAME case. Any other property, such as CreditPacks or OrderLine, throws
    ''' NotSupportedException, so a new filterable property needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.CreditNoteLineId
            Case DISPLAY_FIELDNAME
                fieldName = FieldNames.OrderLineId
            Case "Quantity"
                fieldName = FieldNames.Quantity
            Case "CreditNoteId"
                fieldName = FieldNames.CreditNoteId
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case "Rate"
                fieldName = FieldNames.Rate
            Case "GstApplicable"
                fieldName = FieldNames.GstApplicable
            Case Else
                Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
        End Select
        Return fieldName
    End Function
    ''' <summary>
    ''' OldId holds the id the stored row had when it was last loaded or saved.
    ''' CreateUpdateDbCommand and IsTimeStampCurrent target OldId, not ID. AddNew and Clone set it
    ''' to 0, and SaveRecord and the RecordData setter copy ID into it.
    ''' </summary>
    Public Overrides Property OldId As Object
        Get
            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property
    Public Overloads Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object Implements IBulkTransactionClass.GetPropertyValue
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function
    Public Property LookupField As String Implements IBulkTransactionClass.LookupField

    ''' <summary>
    ''' Always False for this class. Single-record saves and deletes broadcast only when their own
    ''' broadCastEvents argument is True.
    ''' </summary>
    Public ReadOnly Property BroadcastClass() As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return False
        End Get
    End Property
    Public Overrides Property ClassNameAsWords() As String Implements IDataObject.ClassNameAsWords
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the CreditNoteId and OrderLineId columns, both typed Int32, as the lookup key for
    ''' bulk operations. SaveCheckedListData filters on the same pair before it inserts a line.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Dim lst As New Dictionary(Of String, DbType)
        lst.Add(FieldNames.CreditNoteId, DbType.Int32)
        lst.Add(DISPLAY_FIELDNAME, DbType.Int32)
        Return lst
    End Function

    ''' <summary>
    ''' Clone copies the table's columns but no rows. ConcurTimeStamp and CreatedDateTime are then
    ''' removed, which are the two columns CreateInsertDbCommand also leaves out of its INSERT,
    ''' leaving seven columns for callers to fill.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim datTable As DataTable
        datTable = Me.CreateDataRow.Table.Clone()
        datTable.Columns.Remove("ConcurTimeStamp")
        datTable.Columns.Remove("CreatedDateTime")
        Return datTable
    End Function

    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        Dim methodResult As IMethodResult
        Try
            Dim updateList As New List(Of String)
            Dim updateString As String = String.Empty
            Dim updateValues As New List(Of KeyValuePair(Of String, Object))
            Dim fieldNameList As String() = FieldNames.ToArray
            Dim index As Integer = 0
            For Each x As KeyValuePair(Of String, Object) In updateParameters
                Dim key As String = x.Key
                ' The SET clause uses the canonical name from the list, never the caller's key
                ' text, so only known column names reach the SQL. Each value travels as a
                ' parameter numbered by its position.
                Dim fieldName As String = Array.Find(fieldNameList, Function(f) String.Equals(f, key, StringComparison.OrdinalIgnoreCase))
                If fieldName Is Nothing Then Throw New ArgumentException(String.Format("The field '{0}' is not supported for update.", key))
                Dim parameterName As String = "@UpdateValue" & index.ToString()
                updateList.Add(String.Format("[{0}]={1}", fieldName, parameterName))
                updateValues.Add(New KeyValuePair(Of String, Object)(parameterName, x.Value))
                index += 1
            Next
            updateString = String.Join(",", updateList)
            Dim updateSql = "UPDATE CreditNoteLine SET " & updateString
            ' The rows changed are exactly those that args selects. No id or row-version condition
            ' is added, so ConcurTimeStamp is neither compared nor refreshed by this path.
            Dim whereClause = Data.CreateWhereFromArrayList(args)
            Dim orderBy = String.Empty
            Dim groupBy = String.Empty
            Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, updateSql, whereClause, orderBy, groupBy)
                For Each updateValue As KeyValuePair(Of String, Object) In updateValues
                    Dim param As Common.DbParameter = cmd.CreateParameter()
                    param.ParameterName = updateValue.Key
                    ' A Nothing value is sent as DBNull, which sets the column to NULL rather than
                    ' leaving the parameter without a value.
                    param.Value = If(updateValue.Value, DBNull.Value)
                    cmd.Parameters.Add(param)
                Next
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            methodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' Any exception, whether from the key lookup, command creation or execution, is
            ' returned inside the MethodResult instead of being thrown.
            methodResult = New MethodResult(ex)
        End Try
        Return methodResult
    End Function

#End Region

#Region "Overidden Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Core Properties (Display, Delete Warning etc... )"

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' Built from OrderLineId alone, so an order line id of 17 gives "17", not the order line's
    ''' LineNumber. ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.OrderLineId.ToString)
            Return sb.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both resolve to CreditNoteLineId, while FindMember and
    ''' DisplayMember resolve to OrderLineId. Bound lists therefore carry the line id as the value
    ''' and show the order line id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.CreditNoteLineId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.CreditNoteLineId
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
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' The getter returns 0 for a DBNull id, which matches the 0 default that marks an unsaved row.
    ''' Setting Nothing or DBNull stores DBNull, which the getter again reports as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.CreditNoteLineId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CreditNoteLineId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.CreditNoteLineId) = DBNull.Value
            Else
                mDataRow(FieldNames.CreditNoteLineId) = value
            End If
        End Set
    End Property

    <DisplayName("Order Line")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.OrderLineId)> _
    <Required(ErrorMessage:="Order Line is required")> _
    <UIHint("DDLOrderLines")> _
    <RadListFilter(True, 0)> _
    Public Property OrderLineId() As Integer
        Get
            ' A new row holds -1 here from mDataTableInit until it is set. ValidateRecord rejects
            ' any value of 0 or less, and the OrderLine getter treats -1 as "no order line".
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Foreign Key Record
    ''' </summary>
    Public ReadOnly Property OrderLine() As OrderLine
        Get
            ' The related OrderLine is created once, in this object's transaction, and then
            ' reused. If OrderLineId changes from 5 to 7, the cached ID 5 no longer matches, so
            ' OpenRecord(7) reloads the cache. A value of -1 gives a blank new OrderLine instead.
            ' A failed load clears the cache before throwing, so the next read starts from
            ' scratch.
            If _orderLine Is Nothing Then
                _orderLine = New OrderLine(mSysArgs, mDbTransaction)
                _orderLine.AddNew()
            End If
            With _orderLine
                If CInt(.ID) <> Me.OrderLineId Then
                    If Me.OrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.OrderLineId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.success Then
                            _orderLine = Nothing
                            Throw New ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, methodResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _orderLine
        End Get
    End Property

    <DisplayName("Quantity")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Quantity)> _
    <Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Integer
        Get
            ' ValidateRecord rejects exactly 0 here, and only while EnableOrderlineDespatching is
            ' off. Negative quantities pass validation.
            Return mDataRow(FieldNames.Quantity)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.Quantity) = Value
        End Set
    End Property

    <DisplayName("Credit Note")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreditNoteId)> _
    <Required(ErrorMessage:="Credit Note is required")> _
    <UIHint("DDLCreditNotes")> _
    <RadListFilter(True, 0)> _
    Public Property CreditNoteId() As Integer
        Get
            Return mDataRow(FieldNames.CreditNoteId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CreditNoteId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Foreign Key Record
    ''' </summary>
    Public ReadOnly Property CreditNote() As CreditNote
        Get
            ' Follows the same load-and-cache rules as the OrderLine getter, keyed on
            ' CreditNoteId, whose unset default is also -1.
            If _creditNote Is Nothing Then
                _creditNote = New CreditNote(mSysArgs, mDbTransaction)
                _creditNote.AddNew()
            End If
            With _creditNote
                If CInt(.ID) <> Me.CreditNoteId Then
                    If Me.CreditNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.CreditNoteId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.success Then
                            _creditNote = Nothing
                            Throw New ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, methodResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _creditNote
        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' A Nothing date is replaced by Constants.EmptyDateValue, and RecordIsDeleted follows
            ' the result: the empty value means live, and any other date means deleted. Setting
            ' Nothing leaves RecordIsDeleted False, while setting a real date makes it True.
            ' ReActivateRecord relies on this by assigning EmptyDateValue before it saves.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so it stays DBNull until AddNew stamps DateTime.Now or a
            ' loaded row supplies a value. While it is DBNull, the getter returns Nothing, the
            ' zero Date.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Stays DBNull until a save reads the row version back or a loaded row supplies one.
            ' CreateUpdateDbCommand sends this value as @ConcurTimeStamp, so an update matches
            ' only if it equals the version currently stored.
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

    <DisplayName("Rate")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Rate)> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            ' FetchList multiplies this value by Quantity to produce its Amount column.
            Return mDataRow(FieldNames.Rate)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.Rate) = Value
        End Set
    End Property

    <DisplayName("GSTApplicable")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.GstApplicable)> _
    <UIHint("CheckBox")> _
    Public Property GstApplicable() As Boolean
        Get
            ' Stored under the column name "GSTApplicable" from FieldNames, and defaults to False
            ' in a new row.
            Return mDataRow(FieldNames.GstApplicable)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.GstApplicable) = Value
        End Set
    End Property

    Public ReadOnly Property CreditPacks As List(Of CreditPack)
        Get
            ' Runs a fresh query on every read, with no caching. It passes this line's id, and its
            ' CreatedDateTime as the date argument, to ListAsCreditPacksByCreditNoteLineId.
            Dim obj As New CreditPack(mSysArgs, mDbTransaction)
            Return obj.ListAsCreditPacksByCreditNoteLineId(Id, Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Overidden Methods"

    ''' <summary>
    ''' Replaces the whole row with a fresh one that carries the column defaults, so earlier values
    ''' and OldId are lost. mbIsNew True makes the next SaveRecord insert. CreatedDateTime is
    ''' stamped here locally, but it is not among the INSERT's columns.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every field value but zeroes the id and OldId and marks the object new, so the next
    ''' SaveRecord inserts a copy instead of updating the original. The old ConcurTimeStamp stays in
    ''' the row, but an insert uses that parameter only as output.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.CreditNoteLineId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without running a query. Any other value is converted with CInt and
    ''' looked up by CreditNoteLineId through the filter overload above.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds an empty row from a new instance's table, which carries the defaults set in
    ''' mDataTableInit. That row and the full column list go to the base overload, which initialises
    ''' the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow
        Dim obj As New CreditNoteLine(mSysArgs, mDbTransaction)
        newRow = obj.mDataTable.NewRow
        Me.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An id of 0 is refused with InvalidArguments before any query runs. Other values pass through
    ''' CInt, so a value that cannot be converted throws instead of returning a MethodResult.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = New MethodResult
        ' The action is fixed from mbIsNew before anything runs, so an insert is audited and
        ' broadcast as Insert even though mbIsNew is cleared at the end.
        Dim rsAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rsAction = IObjectEvents.zalbeRexAction.Insert
        Else
            rsAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Remote client types hand the whole save to DalvaVanProvider. Validation, the
        ' concurrency check, audit and the stored-cost queue in the other branch do not run
        ' for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(rsAction, Me.ID)
                    mr.Result = IMethodResult.MethodResultStatus.success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.DatabaseFailure
                End If
                Return mr

            Case Else
                ' ReOpenRequired is cleared at the start and set only when the write matches no
                ' row, so a caller can tell a concurrency miss apart from other failures.
                ReOpenRequired = False
                ' Both checks feed one list, so field errors and a stale row version come back
                ' together, and nothing is written while any error remains.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' When nothing has changed, the save reports Success without building a command,
                ' auditing, broadcasting or queueing costs.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Try
                    Dim cmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's id and row-version condition matched
                    ' nothing. The result is then RecordModifiedByOtherUser, with no audit,
                    ' broadcast or queueing.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        methodResult = New MethodResult(IMethodResult.MethodResultStatus.RecordModifiedByOtherUser)
                        Return methodResult
                    End If
                    ' Only inserts read ReturnId, which is the SCOPE_IDENTITY value selected by
                    ' CreateInsertDbCommand. The new row version is kept either way, so the next
                    ' update can match it.
                    If mbIsNew Then mDataRow(FieldNames.CreditNoteLineId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    If "ConcurTimeStamp" <> String.Empty Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    ' After a successful write the order is: audit, AcceptChanges, broadcast,
                    ' queue costs, then set OldId and clear mbIsNew.
                    SaveRecordAudit(rsAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(rsAction, Me.ID)
                    ' Queues the owning credit note's pallet lines in the same transaction,
                    ' passing a one-element array that holds this line's CreditNoteId.
                    Dim sprocessQueue As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    sprocessQueue.QueueCreditNotePalletLines({CreditNoteId})
                    ' OldId becomes the saved id, so the next save's @WhereId and its
                    ' IsTimeStampCurrent check both use it, and mbIsNew False turns that save into
                    ' an UPDATE. For example, a new line saved with id 42 is next updated WHERE
                    ' CreditNoteLineId = 42.
                    Me.OldId = Me.ID
                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' An exception from the command, the audit, the broadcast or the cost queue
                    ' comes back as a failed result and is not rethrown.
                    methodResult = New MethodResult("Error Saving Credit Note Line", ex)
                End Try
                Return methodResult
        End Select

    End Function
    ''' <summary>
    ''' Outside the remote branch, this brings the order lines linked to credit note parentId into
    ''' line with the two arrays. Each checked value is inserted unless that CreditNoteId and
    ''' OrderLineId pair already exists, and each unchecked value that exists is deleted. This
    ''' object serves as the working record, so AddNew replaces its current row. Work stops at the
    ''' first failed save or delete and returns that result, and any rows already written remain.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.DatabaseFailure
                End If
                Return mr
            Case Else
                Dim n As Integer
                n = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    Dim s As Integer
                    For s = 0 To checkedValues.Length - 1
                        n = CInt(checkedValues(s))
                        .ClearFilterParameters()
                        .CreditNoteId("=") = CInt(parentId)
                        .OrderLineId("=") = n
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            Me.CreditNoteId = CInt(parentId)
                            Me.OrderLineId = n
                            ' Saved with broadCastEvents False, so these inserts raise no
                            ' broadcast.
                            Dim mr As IMethodResult = Me.SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.success Then Return mr
                        End If
                    Next
                    Dim i As Integer
                    For i = 0 To unCheckedValues.Length - 1
                        n = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .CreditNoteId("=") = CInt(parentId)
                        .OrderLineId("=") = n
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set to True before the filtered delete and is not
                            ' reset afterwards, so it stays True on this instance for later calls.
                            Me.EnforceDelete = True
                            Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.success Then Return mr
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.success)
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        Dim myDbCommand As Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sSQL As New System.Text.StringBuilder
        sSQL.Append("INSERT INTO [dbo].[CreditNoteLine](")
        sSQL.Append(FieldNames.OrderLineId)
        sSQL.Append(", " & FieldNames.Quantity)
        sSQL.Append(", " & FieldNames.CreditNoteId)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(", " & FieldNames.Rate)
        sSQL.Append(", " & FieldNames.GstApplicable)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @OrderLineId")
        sSQL.Append(", @Quantity")
        sSQL.Append(", @CreditNoteId")
        sSQL.Append(", @DeletedDate")
        sSQL.Append(", @Rate")
        sSQL.Append(", @GSTApplicable")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditNoteLine] WHERE CreditNoteLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sSQL As New System.Text.StringBuilder
        sSQL.Append("UPDATE [dbo].[CreditNoteLine] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE CreditNoteLineId = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditNoteLine] WHERE CreditNoteLineId=@WhereId")
        Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderLineId, DbType.Int32, Me.OrderLineId)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Int32, Me.Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.CreditNoteId, DbType.Int32, Me.CreditNoteId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Rate, DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, DbType.Boolean, Me.GstApplicable)

        Dim oParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            oParam.Direction = ParameterDirection.Output
        Else
            oParam.Direction = ParameterDirection.InputOutput
            oParam.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' A stale row version is reported as a validation error on ConcurTimeStamp, so SaveRecord
        ' returns it together with any field errors before any write takes place.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp" = String.Empty Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The lookup pairs OldId with the row version held in memory, so a match means no one
            ' has saved the stored row since this object loaded or last saved it.
            .ID("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' An id of 0 is refused before any branch. Locally the steps run in a fixed order, and each
    ''' failure returns early: open the record, stop if it is already deleted, DeleteRecordOK,
    ''' DeleteChildren, run the delete command, then flag, audit, broadcast and queue costs. Because
    ''' OpenRecord loads the row into this object first, the CreditNoteId queued at the end belongs
    ''' to the deleted line.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, String.Format("Unable to delete {0} & record where {1} has not been specified.", ClassNameAsWords, FieldNames.CreditNoteLineId))
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    mr.Result = IMethodResult.MethodResultStatus.success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.DatabaseFailure
                End If
                Return mr
            Case Else
                Dim methodResult As IMethodResult
                Try
                    methodResult = OpenRecord(value)
                    ' A DeletedDate earlier than the server date means the line is already
                    ' soft-deleted. Unless EnforceDelete is set, the call then reports success
                    ' without touching children or rows.
                    If methodResult.Result = IMethodResult.MethodResultStatus.success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        'Record already deleted & EnforceDelete still false, simply return success
                        Return New MethodResult(IMethodResult.MethodResultStatus.success)
                    End If
                    If methodResult.Result <> IMethodResult.MethodResultStatus.success Then Return methodResult
                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so only its errors, such as linked credit packs, stop the delete at
                    ' this step.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.success Then Return methodResult
                    ' Credit packs are removed before the line itself, and DeleteChildren passes
                    ' this object's EnforceDelete on to them.
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.success Then Return methodResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .ID("=") = CInt(value)
                    End With
                    Using cmd As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Dim sprocesscosts As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    sprocesscosts.QueueCreditNotePalletLines({CreditNoteId})
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only an SqlException with this Number gets the foreign-key wording
                    ' from CreateForeignKeyConstraintErrorMessage. Every other failure is
                    ' returned with the generic delete message.
                    If TypeOf ex Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Credit Note Line' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Outside the remote branch, this counts the credit packs linked to the line, with Date.Now as
    ''' the date argument. Any count above zero is appended to ErrorMessage and the result stays
    ''' InvalidArguments. For example, three linked packs give "Credit Note Line is currently
    ''' assigned to 3", followed by the CreditPack class's own display name and "record(s), cannot
    ''' delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)
        Dim classNameAsWordsTemp As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.InvalidArguments
                End If
                Return mr
            Case Else
                classNameAsWordsTemp = Me.ClassNameAsWords

                Dim recordCount As Integer
                Dim creditPackTemp As New CreditPack(mSysArgs, mDbTransaction)
                With creditPackTemp
                    recordCount = .RecordCountByCreditNoteLineId(value, Date.Now)
                    If recordCount > 0 Then mr.ErrorMessage &= String.Format("{0} is currently assigned to {1} {2} record(s), cannot delete{3}",
                                                                             classNameAsWordsTemp, recordCount, .ClassNameAsWords, vbCrLf)
                End With

                If Len(mr.ErrorMessage) > 0 Then Return mr

                ' With ignoreWarnings True, a fresh success is returned once no error text was
                ' built.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.success)
                If Len(mr.WarningMessage) > 0 Then Return mr
                mr.Result = IMethodResult.MethodResultStatus.success
                Return mr
        End Select
    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a new CreditNoteLine built from mSysArgs as its working
        ' object.
        Return DeleteRecordsByIds(New CreditNoteLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A bare FilterArguments carries only the default deleted-date parameter from its
        ' constructor. The delete runs without broadcasts and without ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Deletes every CreditPack of this line through DeleteRecordsByCreditNoteLineId, after copying
    ''' this object's EnforceDelete to it. A failure is returned unchanged, and an exception is
    ''' wrapped in a failed result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Dim obj As New CreditPack(mSysArgs, mDbTransaction)
            With obj
                .EnforceDelete = Me.EnforceDelete
                Dim methodResult As IMethodResult = .DeleteRecordsByCreditNoteLineId(CInt(value), broadCastEvents, ignoreWarnings)
                If methodResult.Result <> IMethodResult.MethodResultStatus.success Then Return methodResult

            End With
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Credit Note Line", ex)
        End Try
    End Function
    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters drops what the FilterArguments constructor
    ''' added, including the default deleted-date parameter, before the caller adds its parent
    ''' filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function


    ''' <summary>
    ''' Both by-parent deletes start from GetDeleteFilterArguments and add one equality on the
    ''' parent column. For example, DeleteRecordsByCreditNoteId(12, ...) targets every line whose
    ''' CreditNoteId is 12.
    ''' </summary>
    Public Function DeleteRecordsByOrderLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderLineId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCreditNoteId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CreditNoteId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "Record Restore"
    ''' <summary>
    ''' Restores a soft-deleted line through a separate instance in the same transaction: it clears
    ''' DeletedDate to the empty value, saves, then restores the line's credit packs. The cut-off
    ''' passed for the children is one minute before the line's DeletedDate, so a line deleted at
    ''' 10:30 passes 10:29. Any failed open or save throws ApplicationException, and the children
    ''' are then not restored.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If Not FieldNames.DeletedDate = String.Empty Then
            Dim creditNoteLineTemp As New CreditNoteLine(mSysArgs, mDbTransaction)
            Dim methodResult As IMethodResult = creditNoteLineTemp.OpenRecord(value)
            If methodResult.Result <> IMethodResult.MethodResultStatus.success Then
                Throw New ApplicationException(methodResult.ErrorMessage)
            Else
                Dim oldDeletedDate As Date
                oldDeletedDate = creditNoteLineTemp.DeletedDate.AddMinutes(-1)
                creditNoteLineTemp.DeletedDate = Constants.EmptyDateValue
                methodResult = creditNoteLineTemp.SaveRecord
                If methodResult.Result <> IMethodResult.MethodResultStatus.success Then
                    Throw New ApplicationException(methodResult.ErrorMessage)
                Else
                    ReActivateChildRecords(value, oldDeletedDate)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists this line's packs using originalDeletedDate as the date argument and calls
    ''' ReActivateRecord on each pack in turn. An exception from one pack stops the remaining ones.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

        Dim creditPackTemp As New CreditPack(mSysArgs, mDbTransaction)
        Dim records As List(Of CreditPack) = creditPackTemp.ListAsCreditPacksByCreditNoteLineId(CInt(value), originalDeletedDate)
        For Each drow As CreditPack In records
            drow.ReActivateRecord(drow.ID)
        Next
    End Sub
#End Region

#Region "Fetch and Open Valueobjects"

#Region "IQueryable List of Valueobjects (called by ListAsCreditNoteLines())"

    Public Function CreditNoteLines() As IQueryable(Of CreditNoteLine)
        ' Passes a new FilterArguments, so its default deleted-date parameter applies to this
        ' listing.
        Return CreditNoteLines(New FilterArguments)
    End Function
    ''' <summary>
    ''' The query runs once, and every returned row becomes its own CreditNoteLine through
    ''' OpenRecordByDataRow in the shared transaction. The list is materialised before AsQueryable,
    ''' so later LINQ operators run in memory rather than as SQL. No ORDER BY is given, so the row
    ''' order is whatever the database returns.
    ''' </summary>
    Private Function CreditNoteLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of CreditNoteLine)
        Dim list As New List(Of CreditNoteLine)
        Dim sSql As String
        Dim orderBySql As String = String.Empty

        sSql = "SELECT  CreditNoteLineId, OrderLineId, Quantity, CreditNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GSTApplicable FROM [dbo].[CreditNoteLine]"
        Dim datTable As DataTable
        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim obj As CreditNoteLine
        For Each drow As DataRow In datTable.Rows
            obj = New CreditNoteLine(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(drow)
            list.Add(obj)
        Next
        Return list.ToArray.AsQueryable()
    End Function

#End Region

#Region "ListAnFetchListForComboControl methods"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim orderBySql As String
        Dim sGroupBy As String

        ' Remote clients receive the provider's table. Locally only an empty
        ' OptionalStringArgument is supported, and any other value throws SystemException. The
        ' local result has two columns, CreditNoteLineId and [Order Line], ordered by OrderLineId.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, whereClause, orderBySql, sGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim orderBySql, sSql, groupBySql As String
        ' Unlike ListAsDataTable, this method has no client-type branch. The LEFT OUTER JOIN keeps
        ' a line whose order line is missing, showing a null [Order Line]. The label shown is
        ' OrderLine.LineNumber, not the id, sorted ascending.
        Select Case filterArgs.OptionalStringArgument
            Case ""

                groupBySql = ""
                orderBySql = ""
                sSql = "SELECT  [dbo].[CreditNoteLine].CreditNoteLineId As [ID], [dbo].[OrderLine].LineNumber AS [Order Line] FROM [dbo].[CreditNoteLine] " & _
                          " LEFT OUTER JOIN [dbo].[OrderLine] ON [dbo].[CreditNoteLine].OrderLineId = [dbo].[OrderLine].OrderLineID"
                orderBySql = " ORDER BY dbo.OrderLine.LineNumber ASC"


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, whereSql, orderBySql, groupBySql)
    End Function
    ''' <summary>
    ''' Tests whether row duplicates another row in datTable on the field names returned by
    ''' GetMappedFieldNames, which starts from an empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mappedFieldNames As String() = {}
        mappedFieldNames = Me.GetMappedFieldNames(mappedFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sortBySql As String = String.Empty
        Return Me.FetchList(filterArgs, sortBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a new FilterArguments, so the default deleted-date parameter
        ' applies. Only an empty OptionalStringArgument is accepted, and any other value throws
        ' SystemException.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT [dbo].[CreditNoteLine].CreditNoteLineId AS [ID], [dbo].[OrderLine].OrderLineID, [dbo].[OrderLine].LineNumber AS [Order Line], [dbo].[CreditNoteLine].Quantity AS [Quantity], [dbo].[CreditNote].CreditNoteID, [dbo].[CreditNote].CreditRef AS [Credit Note], [dbo].[CreditNoteLine].DeletedDate AS [Deleted Date], [dbo].[CreditNoteLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CreditNoteLine].Rate AS [Rate], [dbo].[CreditNoteLine].GSTApplicable AS [GST Applicable] FROM [dbo].[CreditNoteLine]  INNER JOIN dbo.[OrderLine] ON [dbo].[CreditNoteLine].[OrderLineId] = dbo.[OrderLine].[OrderLineID] INNER JOIN dbo.[CreditNote] ON [dbo].[CreditNoteLine].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID]"

                ' INNER JOINs to OrderLine, CreditNote and Product leave out any line missing one
                ' of those rows. Product is reached through OrderLine.ProductId. Amount is Rate
                ' times Quantity, so Rate 2.50 and Quantity 4 give 10.00.
                sSql = "SELECT [dbo].[CreditNoteLine].CreditNoteLineId AS [ID], [dbo].[OrderLine].OrderLineID, [dbo].[OrderLine].LineNumber AS [Order Line], [dbo].[CreditNoteLine].GSTApplicable AS [GST Applicable], [dbo].[CreditNoteLine].Quantity AS [Quantity], [dbo].[CreditNote].CreditNoteID, [dbo].[CreditNote].CreditRef AS [Credit Note], [dbo].[CreditNoteLine].DeletedDate AS [Deleted Date], [dbo].[CreditNoteLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CreditNoteLine].Rate AS [Rate], [dbo].[Product].ProductDescription AS [Product], [dbo].[CreditNoteLine].Rate * [dbo].[CreditNoteLine].Quantity AS [Amount] FROM [dbo].[CreditNoteLine]  INNER JOIN dbo.[OrderLine] ON [dbo].[CreditNoteLine].[OrderLineId] = dbo.[OrderLine].[OrderLineID] INNER JOIN dbo.[CreditNote] ON [dbo].[CreditNoteLine].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID]  INNER JOIN dbo.[Product] ON [dbo].[OrderLine].[ProductId] = dbo.[Product].[ProductID]"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, whereSql, orderBySql, "")
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim dsData As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' No fetch name is handled locally, so every name throws SystemException. Only
                ' remote clients get a DataSet from this method.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
        Return dsData
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method name is handled locally. errmsg receives the reason and False is
                ' returned, without an exception.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataExchange, ISystemArguments.ClientTypeIndex.FreshPlatformApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' As with the string overload, every local fetchName sets errMsg and returns
                ' False.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region "Additional Fetch and Open Valueobjects"

    Public Function ListAsCreditNoteLines() As List(Of CreditNoteLine)
        ' Passes Nothing instead of a new FilterArguments, so, unlike CreditNoteLines(), no
        ' default deleted-date parameter is built for this call.
        Return ListAsCreditNoteLines(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as the private CreditNoteLines, one object per row in the shared
    ''' transaction, but returns the List itself.
    ''' </summary>
    Private Function ListAsCreditNoteLines(ByVal filterArgs As IFilterArguments) As List(Of CreditNoteLine)
        Dim list As New List(Of CreditNoteLine)
        Dim sSql As String
        Dim orderBySql As String = String.Empty
        sSql = "SELECT  CreditNoteLineId, OrderLineId, Quantity, CreditNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GSTApplicable FROM [dbo].[CreditNoteLine]"
        Dim datTable As DataTable
        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim obj As CreditNoteLine
        For Each drow As DataRow In datTable.Rows
            obj = New CreditNoteLine(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(drow)
            list.Add(obj)
        Next

        Return list
    End Function

#End Region

#End Region

    Public Function CreditNoteLinesByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CreditNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return CreditNoteLines(filterArgs)
    End Function
    Public Function ListAsDataTableByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCreditNoteLinesByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CreditNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return ListAsCreditNoteLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function CreditNoteLinesByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CreditNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return CreditNoteLines(filterArgs)
    End Function
    Public Function ListAsDataTableByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCreditNoteLinesByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CreditNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return ListAsCreditNoteLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The ByDeletedDate forms apply only the DeletedDate &gt;= filter, with no parent id, so they
    ''' span all credit notes and order lines.
    ''' </summary>
    Public Function CreditNoteLinesByDeletedDate(ByVal value As Date) As IQueryable(Of CreditNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CreditNoteLines(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCreditNoteLinesByDeletedDate(ByVal value As Date) As List(Of CreditNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCreditNoteLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts go through the base RecordCount with the same filters the list helpers build.
    ''' </summary>
    Public Function RecordCountByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region "Class Maintenance"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        ' After the base setup, the display name is set from ClassNameToText and UsesDeletedDate
        ' is turned on for this class.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same nine-column SELECT, with no WHERE, that the list loaders use.
        Return FieldNames.OpenRecordSelect
    End Function


#Region "Data Row access as a Dictionary object"

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates a row if none exists and copies the dictionary into it. The object's state
            ' is then derived from the result: OldId takes the id, mbIsNew is True only when the
            ' id is 0, and RecordIsDeleted follows DeletedDate. For example, data with
            ' CreditNoteLineId 42 makes the next save an UPDATE WHERE CreditNoteLineId = 42.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.Id
            mbIsNew = (CInt(mDataRow(FieldNames.CreditNoteLineId)) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region
    Protected Overrides Sub mDataTableInit()
        ' Defaults carry meaning elsewhere in the class. An id of 0 marks a new row. A value of -1
        ' in OrderLineId or CreditNoteId means unset to the foreign-key getters and fails
        ' ValidateRecord. DeletedDate starts at the empty value, which means live. CreatedDateTime
        ' has no default and stays DBNull until set. The column order follows FieldNames.ToArray.
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.CreditNoteLineId, GetType(System.Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.OrderLineId, GetType(System.Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.Quantity, GetType(System.Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.CreditNoteId, GetType(System.Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.Rate, GetType(System.Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.GstApplicable, GetType(System.Boolean)) With {.DefaultValue = False})
        End With
    End Sub

#End Region

#Region "Validation"

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Zero and negative ids, including the -1 default, are rejected here.
        If Me.OrderLineId <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Order Line must be specified."))
        End If
        If Me.CreditNoteId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CreditNoteId, "Credit Note must be specified."))
        End If
        ' The Quantity check runs only while the EnableOrderlineDespatching registry setting is
        ' off. When it is on, a quantity of 0 passes.
        If Not Registry.AppReg(mSysArgs).EnableOrderlineDespatching Then
            If Me.Quantity = 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
            End If
        End If

        Return errors
    End Function

#End Region

#Region "Filter Parameters"
    ''' <summary>
    ''' Each property records a filter value keyed by table and column, with "=" as the operator
    ''' unless another is given. Each getter returns the stored value, or the fallback shown (0,
    ''' Nothing or False) when none is set. The constructor adds the default deleted-date parameter,
    ''' which the outer class's list helpers keep and GetDeleteFilterArguments may clear.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CreditNoteLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CreditNoteLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CreditNoteId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate in one call, instead of pairing two operator filters
        ''' by hand.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

    ''' <summary>
    ''' A structure containing all the field names for CreditNoteLine
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and CreditNoteLineId name the same column, and ToArray lists only CreditNoteLineId,
        ''' so its nine names cover the nine table columns once each.
        ''' </summary>
        Public Const Id As String = "CreditNoteLineId"
        Public Const CreditNoteLineId As String = "CreditNoteLineId"
        Public Const OrderLineId As String = "OrderLineId"
        Public Const Quantity As String = "Quantity"
        Public Const CreditNoteId As String = "CreditNoteId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Rate As String = "Rate"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const OpenRecordSelect As String = "SELECT  CreditNoteLineId, OrderLineId, Quantity, CreditNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GSTApplicable FROM [dbo].[CreditNoteLine]"
        ''' <summary>
        ''' Returns a new array in table-column order on every call. BulkUpdate, GetFieldNames and
        ''' InitDataRow depend on it, so a new column must be added here as well as in
        ''' mDataTableInit, OpenRecordSelect and the SQL strings.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim strArray As String() = {CreditNoteLineId, OrderLineId, Quantity, CreditNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GstApplicable}
            Return strArray
        End Function
    End Class

End Class
