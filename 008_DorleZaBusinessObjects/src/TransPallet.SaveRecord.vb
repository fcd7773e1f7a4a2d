' Maps one TransPallet data row to typed properties and saves it to the [dbo].[TransPallet] table,
' or hands the save to DalvaVanProvider when running as a server client type. Each Id property
' reads and writes mDataRow directly, and a matching read-only property lazily opens the related
' record and caches it, reopening it whenever the Id changes. SaveRecord validates the row, then
' builds an insert or update command through SaveRecordDbCommandCreate, executes it in
' mDbTransaction, and writes the new identity and ConcurTimeStamp back into the row. Updates match
' on OldId and the last read ConcurTimeStamp, so AddNew or OpenRecord must have filled the row
' first.
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Partial Public Class TransPallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region "Other Table Fields"
    ''' <summary>
    ''' Nullable foreign key: a DBNull column reads as Nothing, and assigning Nothing writes DBNull
    ''' back, so the row never holds a null Integer.
    ''' </summary>
    <RadPropertyKey("[dbo].[TransPallet]", "DebitNoteId"), UIHint("DDLDebitNotes"), RadListFilter(True, 0)>
    <ComponentModel.DisplayName("Debit Note")>
    Public Property DebitNoteId As Integer?
        Get
            If IsDBNull(mDataRow("DebitNoteId")) Then
                Return Nothing
            Else
                Return CType(mDataRow("DebitNoteId"), Integer)
            End If
        End Get
        Set(value As Integer?)
            If Not value.HasValue Then
                mDataRow("DebitNoteId") = DBNull.Value
            Else
                mDataRow("DebitNoteId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates one DebitNote that shares this object's system arguments and transaction,
    ''' then keeps it in step with DebitNoteId on every read.
    ''' </summary>
    Public ReadOnly Property DebitNote() As DebitNote
        Get
            If _debitNote Is Nothing Then
                _debitNote = New DebitNote(mSysArgs, mDbTransaction)
                _debitNote.AddNew()
            End If
            With _debitNote
                ' CType(Nothing, Integer) gives 0, so a cached note with no ID and no DebitNoteId
                ' still enters this branch (0 <> -1) and is reset by AddNew. With DebitNoteId = 5
                ' and a cached note whose ID is 3, the IDs differ and record 5 is opened.
                If (.ID Is Nothing AndAlso DebitNoteId.HasValue) OrElse CType(.ID, Integer) <> DebitNoteId.GetValueOrDefault(-1) Then
                    If DebitNoteId.GetValueOrDefault(-1) = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(DebitNoteId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read builds a fresh
                            ' DebitNote instead of returning a half-opened one.
                            _debitNote = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", myResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _debitNote
        End Get
    End Property

    <RadPropertyKey("[dbo].[TransPallet]", "LocationColumnId"), UIHint("DDLLocationColumns"), RadListFilter(True, 0), Required(ErrorMessage:="Location Column is required")>
    <ComponentModel.DisplayName("Location Column")>
    Public Property LocationColumnId As Integer
        Get
            ' Required column; the getter assumes the row holds a value and does not check for
            ' DBNull.
            Return CType(mDataRow("LocationColumnId"), Integer)
        End Get
        Set(value As Integer)
            mDataRow("LocationColumnId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as DebitNote: the cached LocationColumn is reopened only when its ID
    ''' differs from LocationColumnId, so repeated reads with an unchanged Id do not hit the
    ''' database.
    ''' </summary>
    Public ReadOnly Property LocationColumn() As LocationColumn
        Get
            If _locationColumn Is Nothing Then
                _locationColumn = New LocationColumn(mSysArgs, mDbTransaction)
                _locationColumn.AddNew()
            End If
            With _locationColumn
                If CType(.ID, Integer) <> LocationColumnId Then
                    ' -1 means no column is chosen, so a blank LocationColumn is returned rather
                    ' than trying to open record -1.
                    If LocationColumnId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(LocationColumnId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache on a failed open means a later read retries from
                            ' a blank object.
                            _locationColumn = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", myResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _locationColumn
        End Get
    End Property
    <RadPropertyKey("[dbo].[TransPallet]", "LocationHeightId"), UIHint("DDLLocationHeights"), RadListFilter(True, 0), Required(ErrorMessage:="Location Height is required")>
    <ComponentModel.DisplayName("Location Height")>
    Public Property LocationHeightId As Integer
        Get
            Return CType(mDataRow("LocationHeightId"), Integer)
        End Get
        Set(value As Integer)
            mDataRow("LocationHeightId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the LocationHeight named by LocationHeightId; -1 gives a blank new record, any
    ''' other differing ID opens that record and throws if the open fails.
    ''' </summary>
    Public ReadOnly Property LocationHeight() As LocationHeight
        Get
            If _locationHeight Is Nothing Then
                _locationHeight = New LocationHeight(mSysArgs, mDbTransaction)
                _locationHeight.AddNew()
            End If
            With _locationHeight
                If CType(.ID, Integer) <> LocationHeightId Then
                    If LocationHeightId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(LocationHeightId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _locationHeight = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", myResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _locationHeight
        End Get
    End Property
    <RadPropertyKey("[dbo].[TransPallet]", "LocationRoomAreaId"), UIHint("DDLLocationRoomAreas"), RadListFilter(True, 0), Required(ErrorMessage:="Location Room Area is required")>
    <ComponentModel.DisplayName("Location Room Area")>
    Public Property LocationRoomAreaId As Integer
        Get
            Return CType(mDataRow("LocationRoomAreaId"), Integer)
        End Get
        Set(value As Integer)
            mDataRow("LocationRoomAreaId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the LocationRoomArea named by LocationRoomAreaId, following the same
    ''' reopen-on-change and -1-means-blank rules as the other location properties.
    ''' </summary>
    Public ReadOnly Property LocationRoomArea() As LocationRoomArea
        Get
            If _locationRoomArea Is Nothing Then
                _locationRoomArea = New LocationRoomArea(mSysArgs, mDbTransaction)
                _locationRoomArea.AddNew()
            End If
            With _locationRoomArea
                If CType(.ID, Integer) <> LocationRoomAreaId Then
                    If LocationRoomAreaId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(LocationRoomAreaId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _locationRoomArea = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", myResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _locationRoomArea
        End Get
    End Property

    <RadPropertyKey("[dbo].[TransPallet]", "ExternalPalletNumber"), StringLength(50)>
    <ComponentModel.DisplayName("External Pallet Number")>
    Public Property ExternalPalletNumber As String
        Get
            Return CType(mDataRow("ExternalPalletNumber"), String)
        End Get
        Set(value As String)
            ' VB Trim turns Nothing into an empty string, so assigning Nothing stores "" rather
            ' than DBNull, and leading and trailing spaces are never stored.
            mDataRow("ExternalPalletNumber") = Trim(value)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Not backed by the data row: reads always give Date.MinValue and assignments are discarded.
    ''' </summary>
    Public Property DeletedDate As Date
        Get
            Return Date.MinValue
        End Get
        Set(value As Date)
        End Set
    End Property

    ''' <summary>
    ''' Looks up the inwards receipt named by this pallet's InwardsReceiptId and returns its
    ''' SourceFacilityId, running inside the same transaction as the pallet so uncommitted receipt
    ''' changes are visible.
    ''' </summary>
    Public Function GetReceiptSourceFacility() As Integer
        Dim sSQLString As String = "SELECT SourceFacilityId FROM InwardsReceipt WHERE InwardsReceiptId = @InwardsReceiptId"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim dbCommand As DbCommand = db.GetSqlStringCommand(sSQLString)
            db.AddInParameter(dbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
            ' -1 is passed to ExecuteScalar alongside the command and transaction, next to the
            ' Integer result type.
            Return ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, -1)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Same single-value lookup as GetReceiptSourceFacility, returning the receipt's
    ''' InwardsReceiptTypeId instead.
    ''' </summary>
    Public Function GetReceiptType() As Integer
        Dim sSQLString As String = "SELECT InwardsReceiptTypeId FROM InwardsReceipt WHERE InwardsReceiptId = @InwardsReceiptId"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim dbCommand As DbCommand = db.GetSqlStringCommand(sSQLString)
            db.AddInParameter(dbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
            Return ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, -1)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Resets the object to an unsaved pallet: a fresh row, OldId 0 so no update can target an old
    ''' record, and the deleted flag cleared.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is stamped from the local clock when the row is made, not when it is
        ' saved.
        mDataRow("CreatedDateTime") = Date.Now
        ' DespatchId and CreditNoteId start at -1 rather than being left at the fresh row's
        ' defaults.
        DespatchId = -1
        CreditNoteId = -1
    End Sub

    ''' <summary>
    ''' Turns the loaded row into an unsaved copy: keeping the field values but zeroing the key and
    ''' OldId so the next SaveRecord inserts a new row instead of updating the source.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("TransPalletID") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key cannot match any row, so the database is not queried.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New TransPallet.FilterArguments
            ' Any non-DBNull value must convert to Integer; a value that cannot convert raises a
            ' cast exception here.
            filterArgs.Id("=") = CType(value, Integer)
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway TransPallet supplies a blank row from its own table, so dataRow can be
        ' initialised with that table's defaults for every name in FieldNames.
        Dim tempRow As DataRow = New TransPallet(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, tempRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Id 0 is refused with Denied and no query is run; AddNew and Clone both leave the key at 0,
    ''' so an unsaved pallet cannot be opened by its own Id.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult With {.Result = IMethodResult.MethodResultStatus.Denied,
                                          .ErrorMessage = String.Concat("Unable to open record where Id has not been specified.")}
        Else
            Dim myFilterArgs As New TransPallet.FilterArguments
            myFilterArgs.Id("=") = CType(value, Integer)
            Return OpenRecordByFilterArguments(myFilterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens the pallet whose PalletNumber equals the given text exactly, through the same filter
    ''' path as OpenRecord.
    ''' </summary>
    Public Function OpenRecordByPalletNumber(palletNumber As String) As IMethodResult
        Dim filterArgs As New TransPallet.FilterArguments
        filterArgs.PalletNumber("=") = palletNumber
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' True when any pallet row has exactly this PalletNumber.
    ''' </summary>
    Public Function RecordExistsForPalletNumber(palletNumber As String) As Boolean
        Dim filterArgs As New TransPallet.FilterArguments
        filterArgs.PalletNumber("=") = palletNumber
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is chosen before saving because a successful save clears mbIsNew; computed
        ' afterwards, every save would be reported as an Update.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' Server client types hand the whole save to DalvaVanProvider. The validation, change
        ' check and concurrency handling below do not run on this path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobiusServer, ISystemArguments.ClientTypeIndex.TCPServer
                Dim myMethodResult As New MethodResult
                ' DalvaVanProvider fills ErrorMessage on the result object directly; Broadcast
                ' runs only after the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.DBError
                End If
                Return myMethodResult

            Case Else
                ' Cleared at the start so the flag only reflects a concurrency miss from this
                ' save.
                ReOpenRequired = False
                Dim myErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database-side checks add to the same list, so in-memory and database errors are
                ' returned together and nothing is written while either list has entries.
                ValidateRecordUsingDatabase(myErrors)
                If myErrors.Count > 0 Then
                    Return New MethodResult(myErrors)
                Else
                    If Not HasChanges() Then
                        ' An unchanged row is reported as Success without running a command,
                        ' auditing or broadcasting.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Dim myResult As New MethodResult
                        Try
                            Dim mySaveRecordDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' Zero affected rows means the update matched no row, because another
                            ' save changed ConcurTimeStamp or the record is gone; ReOpenRequired
                            ' tells the caller to reload before trying again.
                            If ExecuteNonQuery(mSysArgs, mDbTransaction, mySaveRecordDbCommand) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.Denied)
                            End If
                            If mbIsNew Then
                                ' New rows get their key from the ReturnId output parameter that
                                ' the insert fills from SCOPE_IDENTITY().
                                mDataRow("TransPalletID") = CType(mDb.GetParameterValue(mySaveRecordDbCommand, "ReturnId"), Integer)
                            End If
                            If "ConcurTimeStamp".Length > 0 Then
                                ' The refreshed timestamp must be stored, or the next update would
                                ' compare against the old value and be denied.
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(mySaveRecordDbCommand, "ConcurTimeStamp")
                            End If
                            ' The audit runs before AcceptChanges, while the row still carries its
                            ' pending changes.
                            SaveRecordAudit(action)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Broadcast(action, ID)
                            End If
                            ' OldId becomes the saved key, which CreateUpdateDbCommand binds to
                            ' @WhereId on the next save.
                            OldId = ID
                            mbIsNew = False
                            myResult.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' Exceptions are caught and returned in the result rather than thrown;
                            ' on this path mbIsNew and OldId keep their values, so the save can be
                            ' repeated.
                            myResult = New MethodResult("Error Saving Trans Pallet", ex)
                        End Try
                        Return myResult
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Adds and removes pallets for a parent's checked list. Each pass returns at the first failed
    ''' save or delete; changes already made in earlier passes are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            ' Server client types pass the whole checked-list update to DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.MobiusServer, ISystemArguments.ClientTypeIndex.TCPServer
                Dim myMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMethodResult.ErrorMessage) Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.DBError
                End If
                Return myMethodResult

            Case Else
                ' parentId must convert to Integer even when no list entry uses it.
                Dim myParentId As Integer = CType(parentId, Integer)
                Dim filterArgs As New TransPallet.FilterArguments
                With filterArgs
                    For index As Integer = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CType(checkedValues(index), Integer)
                        ' The filter is cleared each pass so no earlier criterion carries into
                        ' this existence check.
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            ' False suppresses a broadcast for each row added.
                            Dim myResult As IMethodResult = SaveRecord(False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        End If
                    Next
                    For index As Integer = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = CType(unCheckedValues(index), Integer)
                        .ClearFilterParameters()
                        ' Each unchecked value is treated as a TransPallet key; a key with no row
                        ' is skipped rather than reported.
                        .Id("=") = childId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set before the delete and stays set on this object
                            ' after the loop.
                            EnforceDelete = True
                            Dim myResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        End If
                    Next
                End With

                Return New MethodResult With {.Result = IMethodResult.MethodResultStatus.Success}
        End Select
    End Function

    ' ****************************************************************
    '  Save The Record
    ' ****************************************************************
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        ' The choice follows mbIsNew while the parameters follow bIsInsert; SaveRecord passes
        ' mbIsNew for both, so the statement and its parameters agree.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' Each @name in the statement needs a matching parameter, which is attached here after the
        ' statement text is chosen.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function


    ' ****************************************************************
    '  Create and Return SQL Insert Command
    ' ****************************************************************
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim sInsertSQLString As New Text.StringBuilder
        ' Builds one batch: the insert, then a select that reads back the new identity and its
        ' ConcurTimeStamp into the @ReturnId and @ConcurTimeStamp parameters.
        sInsertSQLString.Append("INSERT INTO [dbo].[TransPallet](")

        ' Column order here must match the VALUES list below position by position; adding a column
        ' means adding it to both lists and supplying its parameter.
        sInsertSQLString.Append("TransHeaderID")
        sInsertSQLString.Append(", PalletID")
        sInsertSQLString.Append(", PalletNumber")
        sInsertSQLString.Append(", PalletStatusID")
        sInsertSQLString.Append(", PalletTypeID")
        sInsertSQLString.Append(", DespatchID") 'DespatchId
        sInsertSQLString.Append(", SortOrder") 'SortOrder
        sInsertSQLString.Append(", InwardsReceiptId")
        sInsertSQLString.Append(", FacilityId")
        sInsertSQLString.Append(", TippedPackrunId")
        sInsertSQLString.Append(", FullPalletNumber")
        sInsertSQLString.Append(", AllowMixedMaterial")
        sInsertSQLString.Append(", MixedMaterial")
        sInsertSQLString.Append(", LocationRoomId")
        sInsertSQLString.Append(", LocationRowId")
        sInsertSQLString.Append(", LocationColumn")
        sInsertSQLString.Append(", CreditNoteId")
        sInsertSQLString.Append(", TruckLoadId")
        sInsertSQLString.Append(", LoadedDate")
        sInsertSQLString.Append(", TruckLoadPosition")
        sInsertSQLString.Append(", CustomerId")
        sInsertSQLString.Append(", OrderId")
        sInsertSQLString.Append(", PartialReturn")
        sInsertSQLString.Append(", MarketId")
        sInsertSQLString.Append(", SkipReceiptValidation")
        sInsertSQLString.Append(", Weight")
        sInsertSQLString.Append(", TemperatureTypeId")
        sInsertSQLString.Append(", PalletTemperatureValue")
        sInsertSQLString.Append(", PalletIndicatorId")
        sInsertSQLString.Append(", PalletTreatmentId")
        sInsertSQLString.Append(", HarvestEventId")
        sInsertSQLString.Append(", StorageTypeId")
        sInsertSQLString.Append(", PickTypeId")
        sInsertSQLString.Append(", DespatchDate")
        sInsertSQLString.Append(", SourcePalletId")
        sInsertSQLString.Append(", AlternatePalletNumber")
        sInsertSQLString.Append(", DebitNoteId")
        sInsertSQLString.Append(", LocationRoomAreaId")
        sInsertSQLString.Append(", LocationColumnId")
        sInsertSQLString.Append(", LocationHeightId")
        sInsertSQLString.Append(", ProductIssueId")
        sInsertSQLString.Append(", ExternalPalletNumber")

        sInsertSQLString.Append(") VALUES(")
        sInsertSQLString.Append(" @TransHeaderID")
        sInsertSQLString.Append(", @PalletID")
        sInsertSQLString.Append(", @PalletNumber")
        sInsertSQLString.Append(", @PalletStatusID")
        sInsertSQLString.Append(", @PalletTypeID")
        sInsertSQLString.Append(", @DespatchID") 'DespatchId
        sInsertSQLString.Append(", @SortOrder") 'SortOrder
        sInsertSQLString.Append(", @InwardsReceiptId")
        sInsertSQLString.Append(", @FacilityId")
        sInsertSQLString.Append(", @TippedPackrunId")
        sInsertSQLString.Append(", @FullPalletNumber")
        sInsertSQLString.Append(", @AllowMixedMaterial")
        sInsertSQLString.Append(", @MixedMaterial")
        sInsertSQLString.Append(", @LocationRoomId")
        sInsertSQLString.Append(", @LocationRowId")
        sInsertSQLString.Append(", @LocationColumn")
        sInsertSQLString.Append(", @CreditNoteId")
        sInsertSQLString.Append(", @TruckLoadId")
        sInsertSQLString.Append(", @LoadedDate")
        sInsertSQLString.Append(", @TruckLoadPosition")
        sInsertSQLString.Append(", @CustomerId")
        sInsertSQLString.Append(", @OrderId")
        sInsertSQLString.Append(", @PartialReturn")
        sInsertSQLString.Append(", @MarketId")
        sInsertSQLString.Append(", @SkipReceiptValidation")
        sInsertSQLString.Append(", @Weight")
        sInsertSQLString.Append(", @TemperatureTypeId")
        sInsertSQLString.Append(", @PalletTemperatureValue")
        sInsertSQLString.Append(", @PalletIndicatorId")
        sInsertSQLString.Append(", @PalletTreatmentId")
        sInsertSQLString.Append(", @HarvestEventId")
        sInsertSQLString.Append(", @StorageTypeId")
        sInsertSQLString.Append(", @PickTypeId")
        sInsertSQLString.Append(", @DespatchDate")
        sInsertSQLString.Append(", @SourcePalletId")
        sInsertSQLString.Append(", @AlternatePalletNumber")
        sInsertSQLString.Append(", @DebitNoteId")
        sInsertSQLString.Append(", @LocationRoomAreaId")
        sInsertSQLString.Append(", @LocationColumnId")
        sInsertSQLString.Append(", @LocationHeightId")
        sInsertSQLString.Append(", @ProductIssueId")
        sInsertSQLString.Append(", @ExternalPalletNumber")
        ' SCOPE_IDENTITY() returns the identity created in this scope, so identities produced by
        ' other sessions or triggers are not picked up. The WHERE clause finds the inserted row to
        ' read its database-generated ConcurTimeStamp.
        sInsertSQLString.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPallet] WHERE TransPalletID= SCOPE_IDENTITY()")
        myDbCommand = myDb.GetSqlStringCommand(sInsertSQLString.ToString)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Builds an optimistic-concurrency update: the SET list comes from SaveRecordUpdateSQLGet, and
    ''' the row is matched on both its key and the timestamp read when it was loaded.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim sUpdateSQLString As New Text.StringBuilder
        sUpdateSQLString.Append("UPDATE [dbo].[TransPallet] SET ")

        sUpdateSQLString.Append(SaveRecordUpdateSQLGet())

        ' If another save changed ConcurTimeStamp, this WHERE matches nothing and SaveRecord sees
        ' zero affected rows and returns Denied.
        sUpdateSQLString.Append(" WHERE TransPalletID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing select reports the key back through @ReturnId and reloads the new
        ' timestamp, matching the outputs the insert batch produces.
        sUpdateSQLString.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPallet] WHERE TransPalletID=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sUpdateSQLString.ToString)
        ' OldId rather than the row's current key is bound, so the update targets the row as it
        ' was opened.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function
End Class
