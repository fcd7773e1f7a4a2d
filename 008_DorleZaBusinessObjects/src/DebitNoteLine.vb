' Maps one row of the DebitNoteLine table onto a business object that links an order line to a
' debit note, with a quantity, a rate and a GST flag; every field lives in the single DataRow
' mDataRow. Reads go through OpenRecord and the list helpers. These build a nested FilterArguments
' and hand it to base-class command helpers. Writes go through SaveRecord, which validates, checks
' the concurrency timestamp, runs the INSERT or UPDATE built here, and reads back the new id and
' timestamp. For the Windows RAD and smart-client client types, save, delete, list, fetch and
' generic operations are passed whole to mSysArgs.DalvaVanProvider. OldId, mbIsNew and
' ConcurTimeStamp together decide whether the next save inserts or updates, and which row an
' update targets.
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Z.BulkOperations
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
''' <summary>
''' Each instance holds one record in mDataRow, whose columns come from mDataTableInit, and every
''' mapped property reads and writes that row directly. The IBulkTransactionClass members let bulk
''' tools match a line by its DebitNoteId and OrderLineId pair and update many rows with one
''' statement.
''' </summary>
<DataContract>
Public Class DebitNoteLine
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass

#Region "Fields, Constants & Enums"

    ''' <summary>
    ''' This column name does several jobs at once. It is the DisplayMember and the FindMember, the
    ''' column and parameter name for OrderLineId in the INSERT, and the key the filter class uses
    ''' for OrderLineId; changing it changes all of them.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OrderLineId"
    Public Const ClassNameToText As String = "Debit Note Line"
    ''' <summary>
    ''' Passed with every field by FilterArguments, so each stored filter is tied to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DebitNoteLine]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that the stored
    ''' timestamp no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable when OptionalStringArgument is empty. The [Order Line] alias is
    ''' the heading callers see, while the id column keeps its own name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DebitNoteLineId, OrderLineId As [Order Line] FROM [dbo].[DebitNoteLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderLineId"

    ''' <summary>
    ''' Lets the base class create filters of this table's nested type, so they start with the
    ''' default deleted-date parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region


    ''' <summary>
    ''' Translates a property name found in a filter expression into its column name. Most
    ''' properties share their column's name. OrderLineId goes through DISPLAY_FIELDNAME and ID maps
    ''' to DebitNoteLineId. GstApplicable maps to the differently cased "GSTApplicable", so a member
    ''' named "GstApplicable" yields "GSTApplicable". Any other member, including the navigation
    ''' properties OrderLine and DebitNote, throws NotSupportedException rather than producing a
    ''' guessed column.
    ''' </summary>
    Overloads Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim sFieldName As String
        Select Case m.Name
            Case "ID"
                sFieldName = FieldNames.Id
            Case DISPLAY_FIELDNAME
                sFieldName = DISPLAY_FIELDNAME
            Case FieldNames.Quantity
                sFieldName = FieldNames.Quantity
            Case FieldNames.DebitNoteId
                sFieldName = FieldNames.DebitNoteId
            Case FieldNames.DeletedDate
                sFieldName = FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                sFieldName = FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                sFieldName = FieldNames.ConcurTimeStamp
            Case FieldNames.Rate
                sFieldName = FieldNames.Rate
            Case "GstApplicable"
                sFieldName = "GSTApplicable"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return sFieldName
    End Function

    Public Property LookupField As String Implements DorleZa.Interfaces.IBulkTransactionClass.LookupField
    ''' <summary>
    ''' Passes straight through to the base value. SaveRecord sets it to the saved ID, and the
    ''' UPDATE finds its row by it through the WhereId parameter, so it must hold the stored id even
    ''' when ID is changed.
    ''' </summary>
    Public Overrides Property OldId As Object Implements DorleZa.Interfaces.IBulkTransactionClass.OldId
        Get
            Return MyBase.OldId
        End Get
        Set(ByVal value As Object)
            MyBase.OldId = value
        End Set
    End Property

    Public Shadows Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object Implements DorleZa.Interfaces.IBulkTransactionClass.GetPropertyValue
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    ''' <summary>
    ''' Fixed at False for this class, while SaveRecord and DeleteRecord still call Broadcast when
    ''' their broadCastEvents argument is True.
    ''' </summary>
    Public ReadOnly Property BroadcastClass As Boolean Implements DorleZa.Interfaces.IBulkTransactionClass.BroadcastClass
        Get
            Return False
        End Get
    End Property

    Public Overrides Property ClassNameAsWords As String Implements DorleZa.Interfaces.IBulkTransactionClass.ClassNameAsWords
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(ByVal value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

#Region "Non-Generic Methods & Functions"

    ''' <summary>
    ''' Return a dictionary defining a unique key for a table (as it is in the database)
    ''' The key being the field name and the value being the DbType
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements DorleZa.Interfaces.IBulkTransactionClass.LookupFields
        ' The pair DebitNoteId plus OrderLineId is reported as the unique key, so bulk tools match
        ' existing rows on both columns. SaveCheckedListData checks the same pair before
        ' inserting.
        Dim uniqueFields As New Dictionary(Of String, DbType)
        uniqueFields.Add(DebitNoteLine.FieldNames.DebitNoteId, DbType.Int32)
        uniqueFields.Add(DebitNoteLine.DISPLAY_FIELDNAME, DbType.Int32)
        Return uniqueFields
    End Function


    Public Function GetDataTableForBulkInsert() As DataTable Implements DorleZa.Interfaces.IBulkTransactionClass.GetDataTableForBulkInsert
        ' DataTable.Clone copies the columns of a fresh row's table but no rows, which gives an
        ' empty table in mDataTableInit's layout for bulk rows.
        Dim datTable As DataTable = Me.CreateDataRow.Table.Clone
        ' Both columns are dropped, matching CreateInsertDbCommand, which also leaves
        ' ConcurTimeStamp and CreatedDateTime out of its column list.
        datTable.Columns.Remove(DebitNoteLine.FieldNames.ConcurTimeStamp)
        datTable.Columns.Remove(DebitNoteLine.FieldNames.CreatedDateTime)
        Return datTable
    End Function

    Public Function BulkUpdate(ByVal updateParameters As Dictionary(Of String, Object), ByVal args As IFilterArguments) As IMethodResult Implements DorleZa.Interfaces.IBulkTransactionClass.BulkUpdate
        Try
            Dim UpdateString As String = String.Empty
            Dim UpdateList As New List(Of String)
            Dim updateValues As New List(Of Object)
            For Each x As KeyValuePair(Of String, Object) In updateParameters
                Dim key As String = x.Key
                ' The match returns the spelling from FieldNames.ToArray, so a key of
                ' "gstapplicable" becomes "GSTApplicable" in the SQL.
                Dim fieldName As String = FieldNames.ToArray.FirstOrDefault(Function(f) String.Equals(f, key, StringComparison.OrdinalIgnoreCase))
                If fieldName Is Nothing Then Throw New ArgumentException("Field '" & key & "' is not a field of " & TABLE_NAME & ".", NameOf(updateParameters))
                ' The placeholder number is the count of values already added, which keeps each
                ' @UpdateValue index equal to that value's position in updateValues for the
                ' parameter loop below.
                UpdateList.Add(String.Format("[{0}]=@UpdateValue{1}", fieldName, updateValues.Count))
                updateValues.Add(x.Value)
            Next
            UpdateString = String.Join(",", UpdateList)
            Dim sql As String = "UPDATE DebitNoteLine SET " & UpdateString
            ' The rows touched are exactly those matched by the WHERE clause built from args,
            ' including any default parameters args carries.
            Dim whereSql As String = CreateWhereFromArrayList(args)
            Dim orderBySql As String = String.Empty
            Dim groupBySql As String = String.Empty
            Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, args, sql, whereSql, orderBySql, groupBySql)
                For i As Integer = 0 To updateValues.Count - 1
                    Dim parameter As System.Data.Common.DbParameter = dbCommand.CreateParameter()
                    parameter.ParameterName = "@UpdateValue" & i.ToString()
                    ' ADO.NET parameters need DBNull.Value rather than Nothing to send SQL NULL,
                    ' so a Nothing value is swapped for it here.
                    parameter.Value = If(updateValues(i), DBNull.Value)
                    dbCommand.Parameters.Add(parameter)
                Next
                ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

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
    ''' The text is just the OrderLineId number; for example, 42 gives "42". ToString returns the
    ''' same, so anything that shows the object displays the order line id, not the line's own id.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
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
    ''' The primary key and the ValueMember are the line's own id, while DisplayMember and
    ''' FindMember use OrderLineId. A picker therefore shows order line ids but returns debit note
    ''' line ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.DebitNoteLineId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.DebitNoteLineId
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

#Region "Properties that are not mapped to data-fields & its backing variable"
#End Region

#Region "Properties that are mapped to data-fields"

    ''' <summary>
    ''' Reads 0 when the column holds DBNull, and stores DBNull when given Nothing or DBNull, so the
    ''' getter never hands DBNull to callers.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("DebitNoteLineId")) Then
                Return 0
            Else
                Return mDataRow("DebitNoteLineId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DebitNoteLineId") = DBNull.Value
            Else
                mDataRow("DebitNoteLineId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backed by the DISPLAY_FIELDNAME column, whose default in mDataTableInit is -1 rather than 0.
    ''' ValidateRecord treats both -1 and 0 as unspecified.
    ''' </summary>
    <DisplayName("Order Line"), RadPropertyKey(TABLE_NAME, FieldNames.OrderLineId), Required(ErrorMessage:="Order Line is required"), UIHint("DDLOrderLines"), RadListFilter(True)>
    Public Property OrderLineId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache behind the OrderLine property; it is set back to Nothing when loading fails, so the
    ''' next access starts over.
    ''' </summary>
    Dim _orderLine As OrderLine
    ''' <summary>
    ''' Loads the related order line lazily and re-syncs it whenever OrderLineId changes. A cached
    ''' object whose ID already equals OrderLineId is returned with no database call. A value of -1
    ''' gives a blank new record, and any other id is opened; for example, a cached ID of 12 with
    ''' OrderLineId 15 triggers OpenRecord(15). The object shares this record's mSysArgs and
    ''' mDbTransaction.
    ''' </summary>
    Public ReadOnly Property OrderLine As OrderLine
        Get
            If _orderLine Is Nothing Then
                _orderLine = New OrderLine(mSysArgs, mDbTransaction)
                _orderLine.AddNew()
            End If
            With _orderLine
                If CInt(.ID) <> Me.OrderLineId Then
                    If Me.OrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.OrderLineId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The With block evaluated _orderLine once at its start, so
                            ' .ClassNameAsWords in the message below still reaches the object
                            ' after the field is cleared.
                            _orderLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderLine
        End Get
    End Property

    <DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, FieldNames.Quantity), [Required](ErrorMessage:="Quantity is required")>
    Public Property Quantity As Integer
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("Quantity") = Value
        End Set
    End Property

    <DisplayName("Debit Note"), RadPropertyKey(TABLE_NAME, FieldNames.DebitNoteId), Required(ErrorMessage:="Debit Note is required"), UIHint("DDLDebitNotes"), RadListFilter(True)>
    Public Property DebitNoteId As Integer
        Get
            Return mDataRow("DebitNoteId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("DebitNoteId") = Value
        End Set
    End Property

    Dim _debitNote As DebitNote
    ''' <summary>
    ''' Same lazy loading and re-syncing as OrderLine, keyed on DebitNoteId; -1 gives a blank new
    ''' record and any other id is opened.
    ''' </summary>
    Public ReadOnly Property DebitNote As DebitNote
        Get
            If _debitNote Is Nothing Then
                _debitNote = New DebitNote(mSysArgs, mDbTransaction)
                _debitNote.AddNew()
            End If
            With _debitNote
                If CInt(.ID) <> Me.DebitNoteId Then
                    If Me.DebitNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.DebitNoteId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Clearing the cache before throwing makes the next access rebuild the
                            ' object; the With target still supplies the message text.
                            _debitNote = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _debitNote
        End Get
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is stored as Constants.EmptyDateValue. RecordIsDeleted follows the
            ' stored value, so the soft-delete flag and the date always agree after a set.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew stamps it with the local Date.Now, but neither the INSERT nor the
    ''' UPDATE sends it. A DBNull column reads as Nothing, which for a Date is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' A DBNull column reads as Nothing. The update command sends this value as the expected
    ''' timestamp, and SaveRecord replaces it with the value the batch reads back after each write.
    ''' </summary>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    <DisplayName("Rate"), RadPropertyKey(TABLE_NAME, FieldNames.Rate), StringLength(12)>
    Public Property Rate As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property

    <DisplayName("GSTApplicable"), RadPropertyKey(TABLE_NAME, "GSTApplicable"), UIHint("CheckBox")>
    Public Property GstApplicable As Boolean
        Get
            Return mDataRow("GSTApplicable")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("GSTApplicable") = Value
        End Set
    End Property

#End Region

#Region "Properties that return other BusinessClass objects"

    ''' <summary>
    ''' Runs a new query and builds a fresh list on every access, so edits to the returned list are
    ''' not kept. It passes this line's ID and its CreatedDateTime to
    ''' ListAsDebitPacksByDebitNoteLineId.
    ''' </summary>
    Public ReadOnly Property DebitPacks As List(Of DebitPack)
        Get
            Dim x As New DebitPack(mSysArgs, mDbTransaction)
            Return x.ListAsDebitPacksByDebitNoteLineId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

#End Region

#End Region

#Region "Class methods"

    ''' <summary>
    ''' Prepares the object for an insert. mbIsNew makes SaveRecord choose the INSERT, OldId 0 marks
    ''' that no stored row exists yet, and the new row takes the mDataTableInit defaults.
    ''' OrderLineId therefore starts at -1 and DebitNoteId at 0, which ValidateRecord rejects until
    ''' both are set.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the loaded record but zeroes the id and sets mbIsNew, so the next
    ''' SaveRecord inserts a copy. The insert treats ConcurTimeStamp as output only, so the copied
    ''' timestamp is never sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("DebitNoteLineId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False at once without a query. Otherwise ClearFilterParameters runs before Id
    ''' is set, the same sequence that OpenRecord and IsTimeStampCurrent follow.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway DebitNoteLine supplies a table with this class's columns. A new row from it
        ' goes, with the caller's row and the full field list, to the base InitDataRow.
        Dim table As DataTable = New DebitNoteLine(mSysArgs, mDbTransaction).mDataTable
        Dim dr As DataRow = table.NewRow
        InitDataRow(dataRow, dr, DebitNoteLine.FieldNames.ToArray)
    End Sub

    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so Nothing is rejected exactly like 0, with InvalidData and no query. A
    ''' DBNull value makes CInt throw InvalidCastException instead.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    'Note: Will cause Broadcast Event to be fired if successful.
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    'Note: Will cause Broadcast Event to be fired if successful.
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Performs one save, and the order of steps matters. Validation and the timestamp check
        ' run before any SQL, and HasChanges is tested only after validation. The new id and
        ' timestamp are written into mDataRow before AcceptChanges. OldId is updated last, so the
        ' next UPDATE targets the saved row. Exceptions raised after validation are caught and
        ' returned with the message "Error Saving Debit Note Line".
        Dim result As New MethodResult()
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        ' The action given to SaveRecordAudit and Broadcast is fixed here from mbIsNew, before the
        ' save clears that flag.
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Insert
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' For the Windows RAD and smart-client types the whole save is handed to DalvaVanProvider.
        ' None of the validation, timestamp check, audit or stored-cost queueing below runs in
        ' that case.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(zalbeRexAction, Me.ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult
        End Select

        ' Cleared at the start of every save and set only when the UPDATE affects no rows, which
        ' tells callers the record must be reloaded.
        ReOpenRequired = False
        ' Field errors and the database timestamp check are gathered into one list, so the caller
        ' sees both kinds together; any entry stops the save before SQL runs.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New MethodResult(errors)
        ' An unchanged record returns success without touching the database, writing an audit,
        ' broadcasting or queuing stored costs.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Try
            Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The UPDATE's WHERE requires the stored ConcurTimeStamp to match, so zero affected
            ' rows means the row changed or vanished after it was loaded. This is reported as
            ' ConcurrencyFailure.
            If (ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0) Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
            End If

            If mbIsNew Then
                ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch, giving the identity
                ' value this INSERT created.
                mDataRow("DebitNoteLineId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The timestamp that the batch reads back after the write is kept, so the next
                ' update's WHERE compares against the row as it now stands.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If
            SaveRecordAudit(zalbeRexAction)
            ' AcceptChanges runs after the output values are written into the row, so those writes
            ' are not left as pending changes.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Me.Broadcast(zalbeRexAction, Me.ID)
            End If
            Dim x As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
            ' After each successful write, the parent debit note is queued by DebitNoteId for
            ' stored-cost processing; DeleteRecord does the same after a delete.
            x.QueueDebitNotePalletLines({Me.DebitNoteId})

            ' OldId now equals the saved id, which CreateUpdateDbCommand and IsTimeStampCurrent
            ' use to find the row on the next save.
            Me.OldId = Me.ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            result = New MethodResult("Error Saving Debit Note Line", ex)
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Fetch records listed in parentId.
    ''' For records in checkedValues, insert new record if it does not exist
    ''' For records in unCheckedValues, delete record if it exists.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, _
        ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, _
        ByVal optionalArgument As Object) As IMethodResult

        ' Like SaveRecord, this hands the whole operation to DalvaVanProvider for these client
        ' types and maps only its success or failure to a status.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult
        End Select

        ' parentId is taken as a DebitNoteId and each checked or unchecked value as an
        ' OrderLineId. For example, with parentId 7, checked {3, 5} and unchecked {9}, if (7,3)
        ' already exists only (7,5) is inserted, and (7,9) is deleted if it exists.
        Dim lId As Integer = CType(parentId, Integer)

        Dim filterArgs As New FilterArguments
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim relatedId As Integer = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                .DebitNoteId = lId
                .OrderLineId = relatedId
                If Not RecordExists(filterArgs) Then
                    ' This object itself is reused for each insert, so AddNew discards whatever
                    ' record it held, and these inserts are saved without broadcasting events.
                    AddNew()
                    Me.DebitNoteId = lId
                    Me.OrderLineId = relatedId
                    Dim methodResult As IMethodResult = SaveRecord(False)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        ' The first failure returns at once; rows inserted earlier in this call
                        ' stay inserted.
                        Return methodResult
                    End If
                End If
            Next
            '------- Delete Records -------
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim relatedId As Integer = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .DebitNoteId = lId
                .OrderLineId = relatedId
                If RecordExists(filterArgs) Then
                    ' EnforceDelete stays True after this method returns, which affects later
                    ' DeleteRecord and GetDeleteFilterArguments calls on this object.
                    EnforceDelete = True
                    Dim methodResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodResult
                    End If
                End If
            Next

        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the parameters follow bIsInsert. SaveRecord passes
    ''' mbIsNew for both, which keeps the ConcurTimeStamp direction consistent with the SQL chosen.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
        ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim dbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQL As New System.Text.StringBuilder
        sbSQL.Append("INSERT INTO [dbo].[DebitNoteLine](")
        sbSQL.Append(DISPLAY_FIELDNAME)
        sbSQL.Append(", Quantity")
        sbSQL.Append(", DebitNoteId")
        sbSQL.Append(", DeletedDate")
        sbSQL.Append(", Rate")
        sbSQL.Append(", GSTApplicable")
        sbSQL.Append(") VALUES(")
        sbSQL.Append(" @OrderLineId")
        sbSQL.Append(", @Quantity")
        sbSQL.Append(", @DebitNoteId")
        sbSQL.Append(", @DeletedDate")
        sbSQL.Append(", @Rate")
        sbSQL.Append(", @GSTApplicable")
        sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitNoteLine] WHERE DebitNoteLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbSQL As New System.Text.StringBuilder
        sbSQL.Append("UPDATE [dbo].[DebitNoteLine] SET ")
        sbSQL.Append(SaveRecordUpdateSQLGet())

        sbSQL.Append(" WHERE DebitNoteLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitNoteLine] WHERE DebitNoteLineId=@WhereId")

        Dim result As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)
        myDb.AddInParameter(result, "WhereId", DbType.Int32, Me.OldId)
        Return result
    End Function

    ''' <summary>
    ''' These parameter names match the @ placeholders in both the insert and the update, so the two
    ''' commands share this list. DeletedDate is sent as stored, which for a live line is
    ''' Constants.EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
            ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.OrderLineId)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Int32, Me.Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.DebitNoteId, DbType.Int32, Me.DebitNoteId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Rate, DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, DbType.Boolean, Me.GstApplicable)

        ' Timestamp and Return Fields ...
        Dim myConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output only. On update it is InputOutput, so it carries the
        ' expected value into the WHERE and returns the new one. The CType to SqlCommand throws
        ' InvalidCastException if the command is not a SqlCommand.
        If bIsInsert Then
            myConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            myConcurTimeStamp.Direction = ParameterDirection.InputOutput
            myConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Returns an empty list when the record is valid; each entry names the failing field and its
    ''' message.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim myResults As New List(Of IValidateRecordResult)
        ' Zero means not specified; for Order Line the -1 column default also does. Quantity is
        ' checked only for zero, so negative quantities pass.
        If Me.OrderLineId = 0 OrElse Me.OrderLineId = -1 Then myResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Order Line must be specified."))
        If Me.Quantity = 0 Then myResults.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        If Me.DebitNoteId = 0 Then myResults.Add(New ValidateRecordResult(FieldNames.DebitNoteId, "Debit Note must be specified."))
        Return myResults
    End Function

    ''' <summary>
    ''' Adds to the caller's list rather than returning a new one, so SaveRecord sees field and
    ''' concurrency errors in a single list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter of OldId, not ID, plus the timestamp this object holds, and returns the base
    ''' overload's answer for that filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


    Public Overrides Function DeleteRecord(ByVal value As Object, _
            ByVal broadCastEvents As Boolean, _
            ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) is True only for a boxed Integer zero. A zero of another numeric type passes
        ' this check, but OpenRecord then rejects it through CInt and its result is returned.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & Me.ClassNameAsWords & " record where " & FieldNames.DebitNoteLineId & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return methodResult
        End Select

        Try
            ' OpenRecord loads the line into this object, so the DebitNoteId queued for stored
            ' costs after the delete is the deleted line's own.
            Dim result As IMethodResult = OpenRecord(value)
            ' A line whose DeletedDate is already before the server date is treated as deleted. It
            ' returns success with no further work unless EnforceDelete is set. This test runs
            ' only after OpenRecord succeeded.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' check if we can delete this record.
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            'Delete child records
            result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The statement itself comes from the base CreateDeleteDbCommand, filtered by this id
            ' alone.
            Using dbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using
            Me.RecordIsDeleted = True

            DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Dim x As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
            x.QueueDebitNotePalletLines({Me.DebitNoteId})
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch myException As Exception
            If TypeOf myException Is SqlClient.SqlException Then
                ' lets check if this error is due to a foreign key constraint being breached ...
                If CType(myException, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(myException.Message), myException)
                End If
            End If
            Return New MethodResult("Error Deleting 'Debit Note Line' Record: " & myException.Message, myException)
        End Try
    End Function

    'Unlike delete-Actions, DeleteRecordOK IS allowed to
    ' have a msgbox in it BEFORE the transaction.
    ' This allows the user to continue without
    ' rolling back the transaction.

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' For these client types the result starts as InvalidData, and the provider's error and
        ' warning text is passed back through the same MethodResult.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.InvalidData
                End If
                Return methodResult
        End Select

        Dim ClassName As String
        Dim myResult As MethodResult
        Dim myDebitPack As DebitPack
        Dim cnt As Integer
        myResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
        ClassName = Me.ClassNameAsWords

        myDebitPack = New DebitPack(mSysArgs, mDbTransaction)
        ' Counts DebitPack rows for this line, with Date.Now as the date argument. A count of 3
        ' adds "Debit Note Line is currently assigned to 3 … record(s), cannot delete", worded
        ' with the pack class's own name.
        cnt = myDebitPack.RecordCountByDebitNoteLineId(value, Date.Now)
        If cnt > 0 Then
            myResult.ErrorMessage &= ClassName & " is currently assigned to " & cnt & " " & myDebitPack.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' An error always wins over ignoreWarnings. Nothing in this method sets WarningMessage, so
        ' when no error is found the result is success either way.
        If Len(myResult.ErrorMessage) > 0 Then
            Return myResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(myResult.WarningMessage) > 0 Then
            Return myResult
        Else
            myResult.Result = IMethodResult.MethodResultStatus.Successful
            Return myResult
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
            ByVal broadCastEvents As Boolean, _
            ByVal ignoreWarnings As Boolean, _
            ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The template instance is built with mSysArgs only, without mDbTransaction, and handed to
        ' the base overload together with the ids.
        Return DeleteRecordsByIds(New DebitNoteLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' A new FilterArguments carries only its constructor's default deleted-date parameter. The
        ' delete runs with no broadcast and with warnings not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, _
            ByVal broadCastEvents As Boolean, _
            ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch myException As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, myException)
        End Try
    End Function

    ''' <summary>
    ''' The FilterArguments constructor adds a default deleted-date parameter. ClearFilterParameters
    ''' is called only when EnforceDelete is set, before the caller adds its own condition, so the
    ''' two helpers below build different filters in enforced mode.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As DorleZa.BusinessObjects.DebitNoteLine.FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByOrderLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderLineId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByDebitNoteId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DebitNoteId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance opened by value, so this object's own data is left untouched.
    ''' Clearing DeletedDate through the property also resets RecordIsDeleted, and the save runs the
    ''' full SaveRecord path, including its timestamp check. A failure to open or save throws
    ''' InvalidOperationException with the result's message before any child is touched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Reactivate transaction record and all it's children...
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim parentRecord As New DebitNoteLine(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = parentRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        Dim originalDeletedDate As Date = parentRecord.DeletedDate.AddMinutes(-1) ' Minus one minute to ensure that all records deleted within one minute of the deletedDate are restored.

        parentRecord.DeletedDate = Constants.EmptyDateValue
        result = parentRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Children are found by DebitPack.ListAsDebitPacksByDebitNoteLineId with the adjusted date and
    ''' reactivated one at a time through their own ReActivateRecord. An exception from one child
    ''' stops the rest, and children already reactivated stay reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim listClass As New DebitPack(mSysArgs, mDbTransaction)
        Dim recList As List(Of DebitPack) = listClass.ListAsDebitPacksByDebitNoteLineId(value, originalDeletedDate)
        For Each child As DebitPack In recList
            child.ReActivateRecord(child.ID)
        Next
    End Sub

#End Region

#Region "Generic Fetch Methods"

#Region "List methods"

    ''' <summary>
    ''' Passes a new FilterArguments, which carries its constructor's default deleted-date
    ''' parameter; ListAsDebitNoteLines() passes Nothing instead.
    ''' </summary>
    Public Function DebitNoteLines() As IQueryable(Of DorleZa.BusinessObjects.DebitNoteLine)
        Return Me.DebitNoteLines(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each row becomes its own DebitNoteLine through OpenRecordByDataRow, sharing this object's
    ''' mSysArgs and transaction. The result is an in-memory array exposed as IQueryable, so any
    ''' further LINQ runs over the loaded objects, not in the database.
    ''' </summary>
    Private Function DebitNoteLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim recordList As New List(Of DorleZa.BusinessObjects.DebitNoteLine)()
        Dim sql As String = "SELECT  DebitNoteLineId, OrderLineId, Quantity, DebitNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GSTApplicable FROM [dbo].[DebitNoteLine]"
        Dim orderBySql As String = String.Empty
        Dim mydatTable As DataTable
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            mydatTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim mydatRow As DataRow
        For Each mydatRow In mydatTable.Rows
            Dim [myClass] As New DorleZa.BusinessObjects.DebitNoteLine(mSysArgs, mDbTransaction)
            [myClass].OpenRecordByDataRow(mydatRow)
            recordList.Add([myClass])
        Next
        Return recordList.ToArray.AsQueryable
    End Function

    Public Overloads Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overloads Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' For these client types the provider builds the whole table, and none of the SQL below is
        ' used.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String

        ' Only an empty OptionalStringArgument is recognised; any other value throws
        ' NotImplementedException before any SQL is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = DebitNoteLine.LIST_SQL
                orderBySql = DebitNoteLine.LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, _
            whereSql, orderBySql, groupBySql)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' The LEFT OUTER JOIN keeps lines whose order line row is missing, with a null
                ' [Order Line]. The list is sorted by the order line's LineNumber.
                sql = "SELECT  [dbo].[DebitNoteLine].DebitNoteLineId As [ID], [dbo].[OrderLine].LineNumber AS [Order Line] FROM [dbo].[DebitNoteLine]  LEFT OUTER JOIN [dbo].[OrderLine] ON [dbo].[DebitNoteLine].OrderLineId = [dbo].[OrderLine].OrderLineID"
                orderBySql = " ORDER BY dbo.OrderLine.LineNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Starts from an empty array and lets the base GetMappedFieldNames supply the fields that
    ''' IsRecordUniqueInDataTable compares.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = {}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim OrderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, OrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced by a new FilterArguments with its defaults. The INNER JOINs
    ''' to OrderLine, DebitNote and Product drop any line that lacks one of those rows. Amount is
    ''' computed in SQL as Rate times Quantity, so Rate 2.50 with Quantity 4 gives 10.00.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sql As String
        Dim whereSql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[DebitNoteLine].DebitNoteLineId AS [ID], dbo.OrderLine.OrderLineID, dbo.OrderLine.LineNumber AS [Order Line], [dbo].[DebitNoteLine].GSTApplicable AS [GST Applicable], [dbo].[DebitNoteLine].Quantity AS [Quantity], dbo.DebitNote.DebitNoteID, dbo.DebitNote.DebitRef AS [Debit Note], [dbo].[DebitNoteLine].DeletedDate AS [Deleted Date], [dbo].[DebitNoteLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DebitNoteLine].Rate AS [Rate], [dbo].[Product].ProductDescription AS [Product], [dbo].[DebitNoteLine].Rate * [dbo].[DebitNoteLine].Quantity AS [Amount] FROM [dbo].[DebitNoteLine]  INNER JOIN dbo.OrderLine ON [dbo].[DebitNoteLine].[OrderLineId] = dbo.OrderLine.[OrderLineID] INNER JOIN dbo.DebitNote ON [dbo].[DebitNoteLine].[DebitNoteId] = dbo.DebitNote.[DebitNoteID] INNER JOIN dbo.[Product] ON [dbo].[OrderLine].[ProductId] = dbo.[Product].[ProductID]"
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)
        Return (FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql))
    End Function

    ''' <summary>
    ''' Apart from the provider case, no fetch name is handled, so every call on other client types
    ''' throws NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' On other client types every methodName fails: errmsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: the provider handles it for its client types; otherwise
    ''' errMsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsRadProvider, _
                ISystemArguments.ClientTypeIndex.WindowsSmartClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so no default deleted-date parameter is supplied;
    ''' DebitNoteLines() passes a new FilterArguments instead.
    ''' </summary>
    Public Function ListAsDebitNoteLines() As List(Of DorleZa.BusinessObjects.DebitNoteLine)
        Return Me.ListAsDebitNoteLines(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same SELECT and row loading as DebitNoteLines but returns the List itself instead
    ''' of an IQueryable.
    ''' </summary>
    Private Function ListAsDebitNoteLines(ByVal filterArgs As IFilterArguments) As List(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim recordList As New List(Of DorleZa.BusinessObjects.DebitNoteLine)()
        Dim sql As String = "SELECT  DebitNoteLineId, OrderLineId, Quantity, DebitNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GSTApplicable FROM [dbo].[DebitNoteLine]"
        Dim orderBySql As String = String.Empty
        Dim mydatTable As DataTable
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            mydatTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim mydatRow As DataRow
        For Each mydatRow In mydatTable.Rows
            Dim [myClass] As New DorleZa.BusinessObjects.DebitNoteLine(mSysArgs, mDbTransaction)
            [myClass].OpenRecordByDataRow(mydatRow)
            recordList.Add([myClass])
        Next
        Return recordList
    End Function

    ''' <summary>
    ''' Passes propertyList to the base FetchListWithProperties and loads each returned row into a
    ''' new DebitNoteLine through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsDebitNoteLinesWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim recordList As New List(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim [myClass] As DorleZa.BusinessObjects.DebitNoteLine
        For Each mydatRow As DataRow In datTable.Rows
            [myClass] = New DorleZa.BusinessObjects.DebitNoteLine(mSysArgs, mDbTransaction)
            [myClass].OpenRecordByDataRow(mydatRow)
            recordList.Add([myClass])
        Next
        Return recordList
    End Function

#End Region

#Region "~.OrderLineId"

    ''' <summary>
    ''' Filters on OrderLineId equal to value and DeletedDate on or after deletedDate. The helpers
    ''' in this region build the same pair of conditions and differ only in which list method
    ''' receives them.
    ''' </summary>
    Public Function DebitNoteLinesByOrderLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId = value
        Return DebitNoteLines(filterArgs)
    End Function

    Public Function ListAsDataTableByOrderLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDebitNoteLinesByOrderLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId = value
        Return Me.ListAsDebitNoteLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByOrderLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "~.DebitNoteId"

    ''' <summary>
    ''' Same two conditions as the OrderLineId helpers, with DebitNoteId in place of OrderLineId,
    ''' sent to each list method in turn.
    ''' </summary>
    Public Function DebitNoteLinesByDebitNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitNoteId = value
        Return DebitNoteLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDebitNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitNoteId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDebitNoteLinesByDebitNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitNoteId = value
        Return Me.ListAsDebitNoteLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDebitNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitNoteId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "~.DeletedDate"

    ''' <summary>
    ''' Only the DeletedDate lower bound is set, on top of the constructor's default parameter.
    ''' </summary>
    Public Function DebitNoteLinesByDeletedDate(ByVal value As DateTime) As IQueryable(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DebitNoteLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDebitNoteLinesByDeletedDate(ByVal value As DateTime) As List(Of DorleZa.BusinessObjects.DebitNoteLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDebitNoteLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Record Count methods"

#Region "~.OrderLineId"

    ''' <summary>
    ''' Returns the base RecordCount for the same two conditions that the OrderLineId list helpers
    ''' use.
    ''' </summary>
    Public Function RecordCountByOrderLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region "~.DebitNoteId"

    ''' <summary>
    ''' Returns the base RecordCount for DebitNoteId equal to value and DeletedDate on or after
    ''' deletedDate.
    ''' </summary>
    Public Function RecordCountByDebitNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DebitNoteId = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region "~.DeletedDate"

    ''' <summary>
    ''' Counts with only the DeletedDate lower bound added to the default parameter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#End Region

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, sets the wording used in messages such as DeleteRecordOK's and turns
    ''' on UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = DebitNoteLine.ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Overridable methods"

    Public Overrides Function GetOpenRecordSelect() As String
        Return DebitNoteLine.FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary through the base helper. The setter creates the
    ''' row if none exists, copies the dictionary in, and derives state from it. OldId becomes the
    ''' loaded id, a DebitNoteLineId of 0 marks the record new, and a DeletedDate other than
    ''' Constants.EmptyDateValue marks it deleted. A dictionary with DebitNoteLineId 0 therefore
    ''' makes the next SaveRecord insert.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("DebitNoteLineId")) = 0
            Me.RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Column order matches FieldNames.ToArray and OpenRecordSelect. The id, Quantity, DebitNoteId
    ''' and Rate default to 0, OrderLineId to -1, DeletedDate to EmptyDateValue and GSTApplicable to
    ''' False. CreatedDateTime has no default, so it is DBNull until AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dataColumn As DataColumn
            dataColumn = New DataColumn("DebitNoteLineId", GetType(System.Int32))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 is the unset marker that ValidateRecord rejects and that makes the OrderLine
            ' property open a blank record.
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("Quantity", GetType(System.Int32))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("DebitNoteId", GetType(System.Int32))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            dataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("Rate", GetType(Decimal))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("GSTApplicable", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Columns.Add(dataColumn)
        End With
    End Sub

#End Region

#Region "FilterArguments & FieldNames"

    ''' <summary>
    ''' Each filter value is stored against TABLE_NAME and a column, together with a DbType and an
    ''' operator. Each getter returns the stored value, or a type default (0, Date.MinValue,
    ''' Nothing, 0D or False) when none is set. The optional operator lets one property express
    ''' other comparisons, as the list helpers do with DeletedDate("&gt;=").
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteLine.TABLE_NAME, DebitNoteLine.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DebitNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.DebitNoteId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.DebitNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range through the base SetDateRange in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.Rate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the base's default deleted-date parameter on the
        ''' DeletedDate column.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(DebitNoteLine.TABLE_NAME, DebitNoteLine.FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Column names used throughout the class; Id and DebitNoteLineId hold the same text and name
    ''' the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DebitNoteLineId"
        Public Const DebitNoteLineId As String = "DebitNoteLineId"
        Public Const OrderLineId As String = "OrderLineId"
        Public Const Quantity As String = "Quantity"
        Public Const DebitNoteId As String = "DebitNoteId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Rate As String = "Rate"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const OpenRecordSelect As String = "SELECT  DebitNoteLineId, OrderLineId, Quantity, DebitNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GSTApplicable FROM [dbo].[DebitNoteLine]"

        ''' <summary>
        ''' Lists each mapped column once. BulkUpdate checks its keys against this list, and
        ''' InitDataRow and GetFieldNames pass it to the base class.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DebitNoteLineId, OrderLineId, Quantity, DebitNoteId, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, GstApplicable}
        End Function
    End Class

#End Region

End Class
