' Keeps one row of [dbo].[Batch] in mDataRow, a DataRow whose columns and defaults come from
' mDataTableInit, and exposes its fields as properties that read and write that row. Opening,
' listing, counting and validation build a nested FilterArguments and hand it to base query
' helpers. Saving builds a parameterised INSERT or UPDATE that is guarded by the ConcurTimeStamp
' column. When mSysArgs reports an AsClient or AsClientMultiDb client type, saving, deleting,
' listing and generic operations go to mSysArgs.DalvaVanProvider instead of the database. Related
' objects are built with the same mSysArgs and mDbTransaction, so their reads and writes join this
' object's transaction, and the shared CreateBatch finds or creates a batch for a planting and
' harvest date.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers

<DataContract()>
Public Class Batch

    Inherits BaseBusinessClass

    ''' <summary>
    ''' The BatchCode property reads and writes mDataRow through this constant, so it is both the
    ''' display and find name and the column name for the code.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "BatchCode"
    Public Const ClassNameToText As String = "Batch"
    Public Const TABLE_NAME As String = "[dbo].[Batch]"

    ''' <summary>
    '''  By default the Db uniquness rules are checked before the record is saved.
    '''  Set this to True to skip this check (by default false)
    ''' </summary>
    Public SkipDbUniquesness As Boolean

#Region "Child Objects"
    ''' <summary>
    ''' Caches for the Planting and PaymentRun properties. Each object is reused until its ID no
    ''' longer equals the matching foreign key in mDataRow, and is then reopened in place.
    ''' </summary>
    Private _planting As Planting
    Private _paymentRun As PaymentRun

#End Region

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when IsTimeStampCurrent reports that the
    ''' stored row no longer carries the timestamp this object loaded.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Only ListAsDataTable uses these two strings. The WHERE text built from the filter goes to
    ''' CreateCommand along with them, so neither string carries a filter of its own.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT BatchId, BatchCode As [Batch Code] FROM [dbo].[Batch]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BatchCode"

    ''' <summary>
    ''' Each constructor forwards its system arguments and optional transaction to
    ''' BaseBusinessClass. Every related object this class creates receives mSysArgs and
    ''' mDbTransaction, so a transaction passed here also covers the child lookups, saves and
    ''' deletes started from this instance.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords is spliced into the error text of DeleteRecord and DeleteRecordOK.
    ''' UsesDeletedDate marks this table as one whose rows carry a DeletedDate, which the
    ''' DeletedDate setter and the RecordData setter keep in step with RecordIsDeleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name into its column for filter expressions. "ID" maps to BatchId, and
    ''' the DISPLAY_FIELDNAME case matches the property name "BatchCode". For example, a member
    ''' named HarvestDate yields "HarvestDate", while Planting or BatchMarkets, which have no column
    ''' of their own, throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.BatchId
            Case Batch.DISPLAY_FIELDNAME
                Return FieldNames.BatchCode
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "PaymentRunId"
                Return FieldNames.PaymentRunId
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
    ''' Because this returns UniqueDescription, formatting a Batch as text can open its Planting
    ''' record and can throw if that open fails.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            ' The first length test always sees an empty builder, so there is no leading comma.
            ' The second adds ", " only when BatchCode was non-empty. For code "B7" the result is
            ' "B7, " followed by Planting.UniqueDescription, and for an empty code it is the
            ' planting text alone. Reading Planting may query the database.
            Dim sb As New Text.StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.BatchCode)

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.Planting.UniqueDescription)

            Return sb.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return Batch.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "BatchId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "BatchId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return Batch.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return Batch.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' DBNull becomes 0. OpenRecord and DeleteRecord treat 0 as no id given, and the
            ' RecordData setter treats a BatchId of 0 as a record that has not been saved yet.
            If IsDBNull(mDataRow(FieldNames.BatchId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.BatchId)
            End If

        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.BatchId) = DBNull.Value
            Else
                mDataRow(FieldNames.BatchId) = value
            End If

        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.BatchCode)>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property BatchCode As String
        Get
            Return mDataRow(Batch.DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Values are stored trimmed, so " AB12 " is saved, validated and checked for
            ' uniqueness as "AB12", and a code of spaces only becomes empty and fails
            ' ValidateRecord.
            mDataRow(Batch.DISPLAY_FIELDNAME) = Trim(value)

        End Set
    End Property

    <DisplayName("Planting")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PlantingId)>
    <Required(ErrorMessage:="Planting is required")>
    <UIHint("DDLPlantings")>
    <RadListFilter(True)>
    Public Property PlantingId As Integer
        Get
            Return mDataRow(FieldNames.PlantingId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.PlantingId) = value

        End Set
    End Property

    Public ReadOnly Property Planting() As Planting
        Get
            ' The Planting object is created once, started with AddNew, and then kept in step with
            ' PlantingId. When the cached ID differs from PlantingId, a PlantingId of -1 (the
            ' column default) gives a blank new Planting and any other value is opened. For
            ' example, after PlantingId changes from 5 to 9, the next read opens record 9.
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If

            With _planting
                If CInt(.ID) <> Me.PlantingId Then

                    If Me.PlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult

                        mr = .OpenRecord(Me.PlantingId)

                        ' _planting is cleared before throwing so that the next read starts from a
                        ' fresh object. The With block still holds the old reference, which is why
                        ' .ClassNameAsWords still resolves in the message.
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _planting = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _planting
        End Get
    End Property

    <DisplayName("Harvest Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HarvestDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Harvest Date is required")>
    Public Property HarvestDate As Date
        Get
            ' This getter has no DBNull guard, unlike ID and CreatedDateTime. New rows take
            ' EmptyDateValue from the column default, and ValidateRecord reports that value as a
            ' missing harvest date.
            Return mDataRow(FieldNames.HarvestDate)
        End Get
        Set(value As Date)
            mDataRow(FieldNames.HarvestDate) = value

        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' Date.MinValue is stored as Constants.EmptyDateValue, so both mean not deleted.
            ' RecordIsDeleted is recomputed on every set, and any other date marks the record
            ' deleted. AddNew and the RecordData setter use the same EmptyDateValue convention.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value

        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default value, so a row that did not come from the database holds
            ' DBNull until AddNew stamps DateTime.Now. Until then this getter returns
            ' Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Rows that have never been saved return Nothing here. After a successful save,
            ' SaveRecord copies in the value returned through the command's @ConcurTimeStamp
            ' parameter, and that value is the one the next UPDATE must match.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing Else Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value

        End Set
    End Property

    <DisplayName("Payment Run")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PaymentRunId)>
    <Required(ErrorMessage:="Payment Run is required")>
    <UIHint("DDLPaymentRuns")>
    <RadListFilter(True)>
    Public Property PaymentRunId As Integer
        Get
            Return mDataRow(FieldNames.PaymentRunId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.PaymentRunId) = value

        End Set
    End Property

    Public ReadOnly Property PaymentRun() As PaymentRun
        Get
            ' PaymentRun uses the same lazy open-and-sync pattern as Planting, keyed on
            ' PaymentRunId, and a value of -1 gives a blank new PaymentRun. CreateBatch stores -1
            ' when it does not look up a payment run.
            If _paymentRun Is Nothing Then
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If

            With _paymentRun
                If CInt(.ID) <> Me.PaymentRunId Then

                    If Me.PaymentRunId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult

                        mr = .OpenRecord(Me.PaymentRunId)

                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _paymentRun
        End Get
    End Property

    ReadOnly Property BatchMarkets As List(Of BatchMarket)
        Get
            ' Each read runs a new query and returns a new list, and nothing is cached.
            ' CreatedDateTime is passed as the deleted-date argument, the same slot that
            ' ReActivateChildRecords fills with its reactivation threshold. ReworkRuns and
            ' SalesInvoiceLineBatchQuantitiess below follow the same pattern.
            Dim obj As New BatchMarket(mSysArgs, mDbTransaction)

            Return obj.ListAsBatchMarketsByBatchId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ReadOnly Property ReworkRuns As List(Of ReworkRun)
        Get
            Dim obj As New ReworkRun(mSysArgs, mDbTransaction)

            Return obj.ListAsReworkRunsByBatchId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ReadOnly Property SalesInvoiceLineBatchQuantitiess As List(Of SalesInvoiceLineBatchQuantities)
        Get
            Dim obj As New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)

            Return obj.ListAsSalesInvoiceLineBatchQuantitiessByBatchId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' The setter creates a row when none exists and copies the dictionary into it. It then
            ' derives the object's state from the copied values: OldId from ID, new when BatchId
            ' is 0, and deleted when DeletedDate differs from EmptyDateValue. CInt throws if the
            ' copied BatchId is DBNull.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)

            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow(FieldNames.BatchId)) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the columns of mDataRow in the same order as FieldNames.ToArray and
    ''' OpenRecordSelect. The defaults carry meaning: BatchId 0 marks an unsaved row, PlantingId and
    ''' PaymentRunId -1 make the Planting and PaymentRun properties return blank new objects, and
    ''' both dates start at EmptyDateValue. InitDataRow reuses these defaults through a new Batch.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        Dim col As DataColumn

        With mDataTable
            col = New DataColumn(FieldNames.BatchId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.BatchCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PlantingId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.HarvestDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' DataColumn stores a Nothing default as DBNull, which is why the ConcurTimeStamp
            ' getter tests IsDBNull and returns Nothing for a row that has not been saved.
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PaymentRunId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so any fields set before AddNew are lost.
    ''' CreatedDateTime gets the local clock time here, and DeletedDate is set explicitly so that
    ''' the row starts out not deleted. The cached Planting and PaymentRun objects are kept, and
    ''' they resync on their next read because the row's foreign keys are back at -1.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True 'Never an old record if we are to add a new one.
        Me.OldId = 0 'Why bother assigning a value to the obsolete property, well old behaviour dictated that we had to set this to some value (not used anymore)
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Clone keeps every field of the current row, including ConcurTimeStamp and CreatedDateTime,
    ''' but zeroes BatchId and marks the object new. The next SaveRecord therefore inserts a copy
    ''' instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True 'Never an old record if we are to add a new one.
        Me.OldId = 0 'Why bother assigning a value to the obsolete property, well old behaviour dictated that we had to set this to some value (not used anymore)

        mDataRow("BatchId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key returns False without a query. Any other value becomes an Id-only filter
        ' for the base existence test.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return Me.RecordExists(filterArgs)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim fullDataRow As DataRow

        ' A new Batch supplies a blank row carrying the defaults from mDataTableInit. The base
        ' InitDataRow receives that row together with FieldNames.ToArray as the column list.
        fullDataRow = New Batch(mSysArgs, mDbTransaction).mDataTable.NewRow

        MyBase.InitDataRow(dataRow, fullDataRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CInt turns 0, Nothing and "0" into 0, and each of these returns InvalidData without a
        ' query. A non-numeric string makes CInt throw before any filter is built.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            Return OpenRecordByFilterArguments(filterArgs)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Opens the batch that matches both code and planting. This is the same pair that
    ''' ValidateRecordUsingDatabase and FetchListTestUnique treat as unique.
    ''' </summary>
    Public Function OpenRecordByBatchCodePlantingId(batchCode As String,
                                                    plantingId As Integer) As IMethodResult

        Dim o As New FilterArguments

        With o
            .ClearFilterParameters()
            .BatchCode = batchCode
            .PlantingId = plantingId
        End With

        Return OpenRecordByFilterArguments(o)

    End Function

    ''' <summary>
    ''' HarvestDate is matched exactly, time of day included. CreateBatch stores harvestDate.Date,
    ''' so batches it created are found only with a value at midnight.
    ''' </summary>
    Function OPenRecordByPlantingIdHarvestDate(plantingId As Integer, harvestDate As Date) As IMethodResult

        Dim o As New FilterArguments

        With o
            .ClearFilterParameters()
            .PlantingId = plantingId
            .HarvestDate = harvestDate
        End With

        Return OpenRecordByFilterArguments(o)

    End Function

    Public Function RecordExistsForBatchCodePlantingId(batchCode As String, plantingId As Integer) As Boolean
        Dim o As New FilterArguments

        With o
            .ClearFilterParameters()
            .BatchCode = batchCode
            .PlantingId = plantingId
        End With

        ' Returns a Boolean instead of loading the row, and runs the same code-and-planting match
        ' that OpenRecordByBatchCodePlantingId uses.
        Return RecordExists(o)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim mr As New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)
        Dim cmd As Common.DbCommand

        ' The action is fixed before anything runs because a successful insert clears mbIsNew,
        ' while audit and broadcast must still report Add.
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.Add
        Else
            saveAction = IObjectEvents.zalbeRexAction.Update

        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AsClient,
                    ISystemArguments.ClientTypeIndex.AsClientMultiDb

                Dim mr2 As MethodResult = New MethodResult

                ' In client modes the provider does the whole save and only its True or False
                ' result is visible here. Events are broadcast only when the provider succeeds.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr2.ErrorMessage) = True Then

                    If broadCastEvents Then
                        'Broadcast action to all interested objects (Including local subscribers
                        'which are not supported when connecting by the service)
                        Broadcast(saveAction, Me.ID)
                    End If

                    mr2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr2.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return mr2

            Case Else

                ' ReOpenRequired is reset on every attempt and set only when the statement touches
                ' no rows. Errors from ValidateRecord and from the database checks are returned
                ' together. A row without changes returns Success and never reaches the database.
                Me.ReOpenRequired = False
                errors = Me.ValidateRecord

                'Need additional code here to validate record against current database contents
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    If HasChanges = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try

                            cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

                            ' The UPDATE matches both the old id and the loaded timestamp. A row
                            ' that was changed elsewhere after loading therefore updates zero
                            ' rows, and this branch asks the caller to reopen it.
                            If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then

                                'Can only assume that the timestamp has been changed by another user.
                                Me.ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseUpdateFailure)

                            Else

                                If mbIsNew Then
                                    ' The new identity arrives through the ReturnId output
                                    ' parameter. It is stored before auditing and broadcasting so
                                    ' that both see the real id instead of 0.
                                    mDataRow(FieldNames.BatchId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                                End If

                                ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new
                                ' timestamp is always copied back. Without it, the next UPDATE
                                ' would send the old value and match no rows.
                                If FieldNames.ConcurTimeStamp.Length > 0 Then
                                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                                End If

                                SaveRecordAudit(saveAction)

                                ' AcceptChanges runs after SaveRecordAudit, so the audit still
                                ' sees the row's original and current values, which become equal
                                ' afterwards. OldId and mbIsNew are updated last, so a later save
                                ' becomes an UPDATE keyed on this id.
                                mDataRow.AcceptChanges()

                                If broadCastEvents Then
                                    'Broadcast action to all interested objects
                                    Broadcast(saveAction, Me.ID)

                                End If

                                Me.OldId = Me.ID
                                mbIsNew = False

                                mr.Result = IMethodResult.MethodResultStatus.Success

                            End If

                        Catch e As Exception
                            ' Exceptions from building or running the command, or from the audit,
                            ' come back as a failed MethodResult and are not rethrown.
                            mr = New MethodResult("Error Saving Batch", e)
                        End Try


                        Return mr

                    End If
                End If
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues As Object(),
                                                  unCheckedValues As Object(),
                                                  optionalArgument As Object) As IMethodResult


        ' In client modes the provider handles the whole checked and unchecked list. Otherwise the
        ' work runs locally and raises no events, as the note below says.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AsClient,
                 ISystemArguments.ClientTypeIndex.AsClientMultiDb

                Dim mr As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                parentObjectTypeName,
                                                                parentId,
                                                                checkedValues,
                                                                unCheckedValues,
                                                                optionalArgument,
                                                                mr.ErrorMessage) = True Then

                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return mr

            Case Else

                'Note: The calling object throws events therefore dont throw any events here.

                Dim inParentId As Integer = parentId

                Dim elementId As Integer
                Dim filterArgs As New FilterArguments

                With filterArgs

                    ' For each checked value, the filter is cleared and RecordExists is asked with
                    ' it. When that returns False, AddNew starts a fresh row and SaveRecord(False)
                    ' saves it without broadcasting. The first failed save ends the method and
                    ' returns its result, and saves made before it stay in place.
                    For idx As Integer = 0 To checkedValues.Length - 1
                        elementId = CInt(checkedValues(idx))

                        .ClearFilterParameters()

                        If Me.RecordExists(filterArgs) = False Then
                            Me.AddNew()

                            Dim mr As IMethodResult = Me.SaveRecord(False)

                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If

                        End If

                    Next

                    ' Unchecked values are deleted by id, with no broadcast and with warnings
                    ' ignored. EnforceDelete is switched on before the first delete and stays True
                    ' on this instance afterwards, which also changes later DeleteRecord and
                    ' GetDeleteFilterArguments behaviour.
                    For idx As Integer = 0 To unCheckedValues.Length - 1
                        elementId = CInt(unCheckedValues(idx))
                        .ClearFilterParameters()
                        .Id = elementId

                        If Me.RecordExists(filterArgs) Then

                            Me.EnforceDelete = True

                            Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)

                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If

                        End If

                    Next

                End With


                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Defers to the base class, which SaveRecord consults to skip the database when
            ' nothing has changed.
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database,
                                        bIsInsert As Boolean) As Common.DbCommand

        Dim cmd As Common.DbCommand

        ' The SQL text is chosen by mbIsNew and the parameter directions by bIsInsert. SaveRecord
        ' passes mbIsNew for both, so they agree. Parameter names added later must match the @
        ' names in the chosen text.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As Common.DbCommand
        Dim SQL1 As System.Text.StringBuilder = New System.Text.StringBuilder()


        ' Only the five writable columns are sent. BatchId, ConcurTimeStamp and CreatedDateTime
        ' are left out, so the CreatedDateTime stamp that AddNew sets is not part of the INSERT.
        ' The trailing SELECT reads SCOPE_IDENTITY, the identity produced by this INSERT in the
        ' same scope, into @ReturnId and fetches that row's fresh timestamp.
        SQL1.Append("INSERT INTO [dbo].[Batch](")
        '### Another concatenation is required here (SaveRecords)
        SQL1.Append(FieldNames.BatchCode)
        '### Another concatenation is required here (SaveRecords)
        SQL1.Append(", ")
        SQL1.Append(FieldNames.PlantingId)
        '### Another concatenation is required here (SaveRecords)
        SQL1.Append(", ")
        SQL1.Append(FieldNames.HarvestDate)
        '### Another concatenation is required here (SaveRecords)
        SQL1.Append(", ")
        SQL1.Append(FieldNames.DeletedDate)
        '### Another concatenation is required here (SaveRecords)
        SQL1.Append(", ")
        SQL1.Append(FieldNames.PaymentRunId)
        '### Another concatenation is required here (SaveRecords)
        SQL1.Append(") VALUES(")
        SQL1.Append(" @" & FieldNames.BatchCode)
        SQL1.Append(", @" & FieldNames.PlantingId)
        SQL1.Append(", @" & FieldNames.HarvestDate)
        SQL1.Append(", @" & FieldNames.DeletedDate)
        SQL1.Append(", @" & FieldNames.PaymentRunId)
        SQL1.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Batch] WHERE BatchId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(SQL1.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As Common.DbCommand
        Dim SQL1 As System.Text.StringBuilder = New System.Text.StringBuilder()
        ' The SET list comes from the base SaveRecordUpdateSQLGet and uses the parameter names
        ' added in SaveRecordDbCommandCreateAddParameters. The trailing SELECT sends the new
        ' timestamp back through @ConcurTimeStamp and repeats @WhereId as @ReturnId, so both
        ' command kinds fill the same outputs.
        SQL1.Append("UPDATE [dbo].[Batch] SET ")
        SQL1.Append(SaveRecordUpdateSQLGet())
        SQL1.Append(" WHERE BatchId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SQL1.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Batch] WHERE BatchId=@WhereId")

        Dim cmd As Common.DbCommand = myDb.GetSqlStringCommand(SQL1.ToString)

        ' WhereId comes from OldId, not ID, so the row that gets updated is always the one that
        ' was loaded or last saved.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)

        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
                                                    myDbCommand As Common.DbCommand,
                                                    bIsInsert As Boolean)

        ' Each value is read through its property, so BatchCode goes out trimmed and the dates go
        ' out as EmptyDateValue when they are unset.
        myDb.AddInParameter(myDbCommand, FieldNames.BatchCode, DbType.String, Me.BatchCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PlantingId, DbType.Int32, Me.PlantingId)
        myDb.AddInParameter(myDbCommand, FieldNames.HarvestDate, DbType.DateTime, Me.HarvestDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentRunId, DbType.Int32, Me.PaymentRunId)

        ' The cast to SqlClient.SqlCommand limits this to SQL Server commands, and any other
        ' provider's command throws InvalidCastException. For an insert the timestamp is output
        ' only; for an update it carries the loaded value in for the WHERE match and the new value
        ' out.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If

        'Out parameter
        'Return type i.e. needed when inserting a new record.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only the in-memory values and never queries the database. Each missing field adds one
    ''' result keyed by its property name, and every check runs, so a record with no code and no
    ''' harvest date returns two results.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.BatchCode) Then
            errors.Add(New ValidateRecordResult(Batch.DISPLAY_FIELDNAME, "Code must be specified."))
        End If

        If Me.PlantingId = 0 Then
            errors.Add(New ValidateRecordResult("PlantingId", "Planting must be specified."))
        End If

        If Me.HarvestDate = Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult("HarvestDate", "Harvest Date must be specified."))
        End If

        If Me.PaymentRunId = 0 Then
            errors.Add(New ValidateRecordResult("PaymentRunId", "Payment Run must be specified."))
        End If

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' The uniqueness check runs unless SkipDbUniquesness is True and the record is new, so
        ' existing records are always checked. The query counts other rows with the same code and
        ' planting, and Id("<>") excludes this row. For example, a new batch "B7" on planting 3
        ' collides with a stored "B7" on planting 3, giving a count of 1 and an error.
        If SkipDbUniquesness = False Or IsNew = False Then
            Dim filterArgs As New FilterArguments

            With filterArgs
                .BatchCode = Me.BatchCode
                .PlantingId = Me.PlantingId
                .Id("<>") = Me.ID
            End With

            Dim rowCount As Integer

            Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(BatchId) AS Tally FROM [dbo].[Batch] ")
                rowCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using

            If rowCount > 0 Then
                errors.Add(New ValidateRecordResult("BatchId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        '==== To check if someone else has updated this record. if no timestamp, bypass check
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        '+++ if no timestamp for comparison, bypass check
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' The comparison uses OldId and the timestamp held in the row. For a new record these are
        ' 0 and Nothing. The guard above returns True only when the constant is empty, so with the
        ' constant as declared the base check always runs.
        Dim filterargs As New FilterArguments

        With filterargs
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return MyBase.IsTimeStampCurrent(filterargs)

    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim mr As IMethodResult

        ' Equals(0) is True only for a boxed Integer zero. A Long 0 or the string "0" passes this
        ' guard and is then stopped by OpenRecord with InvalidData. The local order is open, check
        ' blockers, delete children, delete the row, audit, then broadcast, so blockers are found
        ' before any child is removed.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & Me.ClassNameAsWords & " record where " & Batch.FieldNames.Id & " has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.AsClient,
                     ISystemArguments.ClientTypeIndex.AsClientMultiDb

                    Dim mr2 As MethodResult = New MethodResult

                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr2.ErrorMessage) = True Then

                        If broadCastEvents Then
                            'Broadcast action to all interested objects (Including local subscribers
                            'which are not supported when connecting by the service)
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                        End If

                        mr2.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        mr2.Result = IMethodResult.MethodResultStatus.Failure
                    End If

                    Return mr2

                Case Else

                    Try

                        mr = OpenRecord(value)

                        '+++ used to be OK but we dont allow reactivation via deletion now.
                        If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And
                                     EnforceDelete = False Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If

                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                        ' DeleteRecordOK is always called with ignoreWarnings True, so only hard
                        ' blockers stop the delete here. The caller's ignoreWarnings flag goes on
                        ' to DeleteChildren.
                        mr = DeleteRecordOK(value, True)

                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return mr
                        End If

                        'Delete all children recursively
                        mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                        Dim filterArgs As New FilterArguments

                        With filterArgs
                            .ClearFilterParameters()
                            .Id = value
                        End With

                        ' The row is removed by an Id-only filter, and the number of affected rows
                        ' is not checked.
                        Using cmd As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using

                        Me.RecordIsDeleted = True
                        DeleteRecordAudit()

                        If broadCastEvents Then
                            'Broadcast action to all interested objects
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If

                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    Catch ex As Exception
                        'Catch the foreign key constraint violation sql error and return constant error message.  UI will gracefully handle...
                        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                            ' SQL Server error 547 is a constraint conflict, for example another
                            ' table still referencing this batch. It is turned into
                            ' CoreApplication's standard foreign-key message, and any other
                            ' exception gets a generic message.
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult("Error Deleting 'Batch' Record: " & ex.Message, ex)
                        End If
                    End Try

            End Select
        End If

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as InvalidData, so returning mr while errors exist keeps that status.
        ' The ReworkRun and SalesInvoiceLineBatchQuantities counts each use DateTime.Now as the
        ' deleted-date argument, and each non-zero count appends one line. For example, 2 rework
        ' runs and no invoice lines give the single line "Batch is currently assigned to 2 …
        ' record(s), cannot delete". BatchMarket rows are not counted because DeleteChildren
        ' removes them.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
        Dim className As String
        Dim oReworkRun As ReworkRun
        Dim reworkRunCount As Integer
        Dim oSalesInvoiceLineBatchQuantities As SalesInvoiceLineBatchQuantities
        Dim salesInvoiceLineBatchQuantitiesCount As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AsClient,
                    ISystemArguments.ClientTypeIndex.AsClientMultiDb

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) = True Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.InvalidData
                End If

                Return mr

            Case Else
                className = Me.ClassNameAsWords

                'Check that Batch is not currently only child has
                oReworkRun = New ReworkRun(mSysArgs, mDbTransaction)
                'pass date.now as deleted date to getreworkrunrecordcountbybatchid to ensure same result as previous behaviour.
                'getrecordcount apply same criteria not to check for deleted objects
                reworkRunCount = oReworkRun.RecordCountByBatchId(value, DateTime.Now)

                If reworkRunCount > 0 Then
                    mr.ErrorMessage &= className & " is currently assigned to " &
                        reworkRunCount & " " & oReworkRun.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                'Check that Batch is not currently only child has
                oSalesInvoiceLineBatchQuantities = New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)
                'pass date.now as deleted date to getsalesinvoicelinebatchquantitiesrecordcountbybatchid to ensure same result as previous behaviour.
                'getrecordcount apply same criteria not to check for deleted objects
                salesInvoiceLineBatchQuantitiesCount = oSalesInvoiceLineBatchQuantities.RecordCountByBatchId(value, DateTime.Now)

                If salesInvoiceLineBatchQuantitiesCount > 0 Then
                    mr.ErrorMessage &= className & " is currently assigned to " &
                        salesInvoiceLineBatchQuantitiesCount & " " & oSalesInvoiceLineBatchQuantities.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                Else
                    If ignoreWarnings = True Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    ElseIf Len(mr.WarningMessage) > 0 Then
                        Return mr
                    Else
                        mr.Result = IMethodResult.MethodResultStatus.Success
                        Return mr
                    End If
                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object,
                                                 broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult

        Return MyBase.DeleteRecordsByIds(New Batch(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        '=== If called with NO filter args this meNod deletes ALL records!!!
        Dim filterArgs As New FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(value As Object,
                                                broadCastEvents As Boolean,
                                                ignoreWarnings As Boolean) As IMethodResult


        '=== first delete Children in Child tables
        Try
            Dim mr As IMethodResult
            ' BatchMarket is the only child table deleted here, and it inherits this object's
            ' EnforceDelete so that the child delete runs in the same mode as the parent. An
            ' exception becomes a failed result and is not rethrown.
            Dim oBatchMarket As New BatchMarket(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }
            mr = oBatchMarket.DeleteRecordsByBatchId(value, broadCastEvents,
                                                         ignoreWarnings)

            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                Return mr
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Batch", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        ' ClearFilterParameters runs only under EnforceDelete. Otherwise the default deleted-date
        ' parameter that the FilterArguments constructor adds stays in the filter beside the key
        ' set by the callers below.
        Dim filterArgs As New FilterArguments
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()

        Return filterArgs
    End Function

    Public Function DeleteRecordsByPlantingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        ' Bulk delete through the base filter helper for every batch of one planting. The same
        ' pattern below keys on PaymentRunId.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PlantingId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByPaymentRunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentRunId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        ' The guard returns only when the DeletedDate constant is empty, which it never is as
        ' declared. A separate Batch instance does the work, so this object's own row is left
        ' unchanged, and an open or save failure throws ApplicationException before any child is
        ' touched.
        If FieldNames.DeletedDate.Length = 0 Then Return

        Dim obj As New Batch(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult
        Dim originalDeletedDate As Date

        mr = obj.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)

        ' Children receive a bound one minute earlier than the parent's stored deleted date. For
        ' example, a parent deleted at 10:30 passes 10:29 to each child list method. The parent's
        ' date is then cleared and saved before any child is reactivated.
        originalDeletedDate = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue

        mr = obj.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' The three child types are handled one after another, and each child's own
        ' ReActivateRecord handles its own children. Nothing here catches exceptions, so the first
        ' failure stops the remaining reactivations.
        Dim oBatchMarkets As BatchMarket = New BatchMarket(mSysArgs, mDbTransaction)
        Dim oBatchMarketList As List(Of BatchMarket)

        oBatchMarketList = oBatchMarkets.ListAsBatchMarketsByBatchId(value, originalDeletedDate)

        'Where child has been deleted with the parent retrieve list and reactivate them
        For Each o As BatchMarket In oBatchMarketList
            o.ReActivateRecord(o.ID)
        Next

        Dim oReworkRuns As ReworkRun = New ReworkRun(mSysArgs, mDbTransaction)
        Dim oReworkRunList As List(Of ReworkRun)

        oReworkRunList = oReworkRuns.ListAsReworkRunsByBatchId(value, originalDeletedDate)

        'Where child has been deleted with the parent retrieve list and reactivate them
        For Each o As ReworkRun In oReworkRunList
            o.ReActivateRecord(o.ID)
        Next

        Dim oSalesInvoiceLineBatchQuantitiess As SalesInvoiceLineBatchQuantities = New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)
        Dim oSalesInvoiceLineBatchQuantitiesList As List(Of SalesInvoiceLineBatchQuantities)

        oSalesInvoiceLineBatchQuantitiesList = oSalesInvoiceLineBatchQuantitiess.ListAsSalesInvoiceLineBatchQuantitiessByBatchId(value, originalDeletedDate)

        'Where child has been deleted with the parent retrieve list and reactivate them
        For Each o As SalesInvoiceLineBatchQuantities In oSalesInvoiceLineBatchQuantitiesList
            o.ReActivateRecord(o.ID)
        Next

    End Sub


    Public Function FetchListForComboControlByVarietyId(value As Integer,
                                                        deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments

        ' A variety id of 0 or less adds no variety filter, so every variety passes. VarietyId is
        ' a [dbo].[Planting] column, and FetchListForComboControl joins that table.
        With filterArgs
            .DeletedDate(">=") = deletedDate
            If value > 0 Then .VarietyId = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function FetchListForComboControlByPlantingIdAndVarietyId(plantingId As Integer,
                                                                     varietyId As Integer,
                                                                     deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments

        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PlantingId = plantingId
            If varietyId > 0 Then .VarietyId = varietyId
        End With

        Return FetchListForComboControl(filterArgs)

    End Function

    ''// Begin - ListAs function with IQueryable return type................
    Public Function Batchs() As IQueryable(Of Batch)

        ' A new FilterArguments is passed here, so the constructor's default deleted-date
        ' parameter takes part in this query.
        Return Batchs(New FilterArguments)

    End Function

    Private Function Batchs(filterArgs As IFilterArguments) As IQueryable(Of Batch)

        Dim datResults As DataTable

        'Use a List(Of type) - An IQueryable cannot be used to fill a report...
        Dim objListCollection As New List(Of Batch)

        Dim datRow As DataRow, obj As Batch

        Dim SQL1 As String
        Dim SQL2 As String

        '### Another concatenation is required here (ListAsDataTable)
        SQL1 = "SELECT  " & FieldNames.BatchId & ", " & FieldNames.BatchCode & ", " & FieldNames.PlantingId & ", " & FieldNames.HarvestDate & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.PaymentRunId & " FROM [dbo].[Batch]"
        SQL2 = String.Empty


        Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL1, SQL2)
            datResults = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow In datResults.Rows
            obj = New Batch(mSysArgs, mDbTransaction)

            obj.OpenRecordByDataRow(datRow)

            objListCollection.Add(obj)
        Next

        Return objListCollection.ToArray.AsQueryable

    End Function
    ''// End - ListAs function with IQueryable return type


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim datResults As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AsClient,
                 ISystemArguments.ClientTypeIndex.AsClientMultiDb

                datResults = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)


            Case Else
                Dim SQL1 As String
                Dim SQL2 As String
                Dim SQL3 As String
                Dim FilterSQL As String

                ' Only an empty OptionalStringArgument is supported, and any other value throws
                ' SystemException. The result has two columns, BatchId and [Batch Code], ordered
                ' by code.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        SQL1 = LIST_SQL
                        SQL2 = LIST_SQL_ORDER_BY
                        SQL3 = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                FilterSQL = CreateWhereFromArrayList(filterArgs)

                Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL1, FilterSQL, SQL2, SQL3)
                    datResults = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select


        Return datResults

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strSQL, strOrderBySQL, strGroupBySQL, filterSQL As String

        'Use Case in event that SQL varies depending on specific
        'criteria specified in filterArgs e.g. Id, Description field etc...
        Select Case filterArgs.OptionalStringArgument

            ' The second strSQL assignment replaces the first, so the query in effect joins
            ' Planting and SupplierModule. Those joins let the VarietyId and SeasonId filters
            ' (Planting columns) and the SupplierId filter (a SupplierModule column) resolve.
            ' Because the joins are inner, batches without a matching planting and supplier module
            ' are left out. The result has ID and Code columns, ordered by code.
            Case ""

                strGroupBySQL = ""
                strOrderBySQL = ""

                strSQL = "SELECT  [dbo].[Batch].BatchId As [ID], [dbo].[Batch].BatchCode AS [Code]" &
                         " FROM [dbo].[Batch]"

                strOrderBySQL = " ORDER BY [dbo].[Batch].BatchCode ASC"

                strSQL = "SELECT  [dbo].[Batch].BatchId As [ID], [dbo].[Batch].BatchCode AS [Code]" &
                         " FROM [dbo].[Batch]" &
                         " INNER JOIN [dbo].[Planting] ON [dbo].[Batch].PlantingId = [dbo].[Planting].PlantingId " &
                         " INNER JOIN [dbo].[SupplierModule] ON [dbo].[Planting].SupplierModuleId = [dbo].[SupplierModule].SupplierModuleId"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterSQL = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs,
                                        strSQL,
                                        filterSQL,
                                        strOrderBySQL,
                                        strGroupBySQL)

    End Function

    Public Function FetchListForComboControlNoNA(filterArgs As IFilterArguments) As DataTable
        ' Adds Id > 0 to the caller's own filter object, so the change stays on it after the call.
        ' DirectCast throws unless the argument is a Batch.FilterArguments. The query that runs is
        ' the same joined one as in FetchListForComboControl.
        DirectCast(filterArgs, FilterArguments).Id(">") = 0

        Dim strSQL, strOrderBySQL, strGroupBySQL, filterSQL As String

        'Use Case in event that SQL varies depending on specific
        'criteria specified in filterArgs e.g. Id, Description field etc...

        Select Case filterArgs.OptionalStringArgument

            Case ""

                strGroupBySQL = ""
                strOrderBySQL = ""

                strSQL = "SELECT , [dbo].[Batch].BatchCode AS [Code]" &
                         " FROM [dbo].[Batch]"

                strOrderBySQL = " ORDER BY [dbo].[Batch].BatchCode ASC"

                strSQL = "SELECT  [dbo].[Batch].BatchId As [ID], [dbo].[Batch].BatchCode AS [Code]" &
                         " FROM [dbo].[Batch]" &
                         " INNER JOIN [dbo].[Planting] ON [dbo].[Batch].PlantingId = [dbo].[Planting].PlantingId " &
                         " INNER JOIN [dbo].[SupplierModule] ON [dbo].[Planting].SupplierModuleId = [dbo].[SupplierModule].SupplierModuleId"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterSQL = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs,
                                        strSQL,
                                        filterSQL,
                                        strOrderBySQL,
                                        strGroupBySQL)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable,
                                                    row As DataRow) As Boolean
        'Return false if another record exists in the datatable (obtained through a separate call to fetchList)
        'with same Description field (enforce this by development and UI code but check again here)
        'Allow for additional field names to be combined if necessary.
        Dim keyFields() As String = {Batch.DISPLAY_FIELDNAME, FieldNames.PlantingId}

        keyFields = GetMappedFieldNames(keyFields)

        Return IsRecordUniqueInDataTable(datTable, row, keyFields)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderbySql As String = String.Empty
        Return FetchList(filterArgs, orderbySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A null filter becomes a fresh FilterArguments carrying its default deleted-date
        ' parameter. The caller's orderBySql passes through unchanged, and the one-argument
        ' overload sends an empty string.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        'Use Case in event that SQL varies depending on specific
        'criteria specified in filterArgs e.g. Id, Description field etc...
        Dim strSQL, strGroupBySQL, filterSQL As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                strGroupBySQL = ""


                ' Planting, Season and PaymentRun are all inner joins, so a batch is listed only
                ' when all three have matching rows. A batch saved with PaymentRunId -1 therefore
                ' appears only if a PaymentRun row with that id exists.
                strSQL = "SELECT [dbo].[Batch].BatchId AS [ID], [dbo].[Batch].BatchCode AS [Code], [dbo].[Planting].PlantingId, [dbo].[Planting].PlantingCode AS [Planting], [dbo].[Season].SeasonCode AS [Season], [dbo].[Batch].HarvestDate AS [Harvest Date], [dbo].[Batch].DeletedDate AS [Deleted Date], [dbo].[Batch].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PaymentRun].PaymentRunID, [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run] FROM [dbo].[Batch]  INNER JOIN dbo.[Planting] ON [dbo].[Batch].[PlantingId] = dbo.[Planting].[PlantingId] INNER JOIN dbo.[Season] ON Season.SeasonId = Planting.SeasonId INNER JOIN dbo.[PaymentRun] ON [dbo].[Batch].[PaymentRunId] = dbo.[PaymentRun].[PaymentRunID]"


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        filterSQL = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSQL, filterSQL, orderBySql, strGroupBySQL)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Dim datSet As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AsClient,
                 ISystemArguments.ClientTypeIndex.AsClientMultiDb

                datSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' No fetch names are defined for the local path, so every fetchName reaching it
                ' throws SystemException.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select

        End Select

        Return datSet

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AsClient,
                 ISystemArguments.ClientTypeIndex.AsClientMultiDb

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' No operation names are defined locally, so every name returns False with errmsg
                ' set and no exception is thrown. The DataSet overload below behaves the same way.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AsClient,
                 ISystemArguments.ClientTypeIndex.AsClientMultiDb

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select

    End Function


    '// Begin - ListAs function with List(Of type) return type................
    Public Function ListAsBatchs() As List(Of Batch)
        ' Passes Nothing instead of a new FilterArguments, so the constructor's default
        ' deleted-date parameter is not built for this call, unlike Batchs().
        Return ListAsBatchs(Nothing)
    End Function

    Private Function ListAsBatchs(filterArgs As IFilterArguments) As List(Of Batch)

        Dim datResults As DataTable

        'Use a List(Of type)
        Dim objListCollection As New List(Of Batch)

        Dim datRow As DataRow, obj As Batch

        Dim SQL1 As String
        Dim SQL2 As String

        '### Another concatenation is required here (ListAsDataTable)
        SQL1 = "SELECT  " & FieldNames.BatchId & ", " & FieldNames.BatchCode & ", " & FieldNames.PlantingId & ", " & FieldNames.HarvestDate & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.PaymentRunId & " FROM [dbo].[Batch]"
        SQL2 = String.Empty

        Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL1, SQL2)
            datResults = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow In datResults.Rows
            ' Each row becomes its own Batch that shares this transaction. The list is returned as
            ' loaded, so later changes to the database do not update it.
            obj = New Batch(mSysArgs, mDbTransaction)

            obj.OpenRecordByDataRow(datRow)

            objListCollection.Add(obj)
        Next

        Return objListCollection

    End Function
    '// End - ListAs function with List(Of type) return type

#Region "PropertyListAs functions"

#Region "PlantingId property"

    ''// Begin - ListAs function with IQueryable return type................
    Public Function BatchsByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Batch)

        ' Each ByPlantingId variant combines the planting key with a DeletedDate(">=") bound taken
        ' from the caller. The variants differ only in the helper they call: Batchs,
        ' ListAsDataTable, ListAsBatchs or FetchListForComboControl.
        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PlantingId = value

        End With

        Return Batchs(filterArgs)

    End Function
    ''// End - ListAs function with IQueryable return type

    Public Function ListAsDataTableByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PlantingId = value

        End With

        Return ListAsDataTable(filterArgs)

    End Function

    '//// Begin - ListAs function with List(Of type) return type
    Public Function ListAsBatchsByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Batch)

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PlantingId = value

        End With

        Return ListAsBatchs(filterArgs)

    End Function
    '//// End - ListAs function with List(Of type) return type

    Public Function FetchListForComboControlByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PlantingId = value

        End With

        Return FetchListForComboControl(filterArgs)

    End Function


#End Region

#Region "DeletedDate property"

    ''// Begin - ListAs function with IQueryable return type................
    Public Function BatchsByDeletedDate(ByVal value As DateTime) As IQueryable(Of Batch)

        ' The DeletedDate variants filter on the bound alone, so they cover every planting and
        ' payment run.
        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = value

        End With

        Return Batchs(filterArgs)

    End Function
    ''// End - ListAs function with IQueryable return type


    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = value

        End With

        Return ListAsDataTable(filterArgs)

    End Function


    '//// Begin - ListAs function with List(Of type) return type
    Public Function ListAsBatchsByDeletedDate(ByVal value As DateTime) As List(Of Batch)

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = value

        End With

        Return ListAsBatchs(filterArgs)

    End Function
    '//// End - ListAs function with List(Of type) return type

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = value

        End With

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDateNoNA(ByVal value As DateTime) As DataTable

        ' Goes through FetchListForComboControlNoNA, which also excludes id 0 on top of the
        ' deleted-date bound.
        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = value

        End With

        Return FetchListForComboControlNoNA(filterArgs)

    End Function


#End Region

#Region "PaymentRunId property"

    ''// Begin - ListAs function with IQueryable return type................
    Public Function BatchsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Batch)

        ' Same four-way pattern as the PlantingId region, keyed on PaymentRunId.
        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value

        End With

        Return Batchs(filterArgs)

    End Function
    ''// End - ListAs function with IQueryable return type

    Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value

        End With

        Return ListAsDataTable(filterArgs)

    End Function

    '//// Begin - ListAs function with List(Of type) return type
    Public Function ListAsBatchsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Batch)

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value

        End With

        Return ListAsBatchs(filterArgs)

    End Function
    '//// End - ListAs function with List(Of type) return type

    Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value

        End With

        Return FetchListForComboControl(filterArgs)

    End Function


#End Region

#End Region

#Region " Record Count Functions ... "


    Public Function RecordCountByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        ' Counts batches for one planting within the caller's deleted-date bound. The other two
        ' counts use the bound alone or pair it with PaymentRunId.
        Dim filterArgs As New FilterArguments
        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PlantingId = value
        End With

        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs

            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value
        End With

        Return RecordCount(filterArgs)

    End Function


#End Region

    Public Shared Function CreateBatch(sysArgs As ISystemArguments,
                                       plantingId As Integer,
                                       harvestDate As Date,
                                       packerId As Integer,
                                       ByRef batchId As Integer,
                                       Optional trans As Common.DbTransaction = Nothing) As IMethodResult

        Dim conn As Common.DbConnection = Nothing
        ' The method owns the connection and transaction only when the caller passes none. Only in
        ' that case does it commit, roll back and close. Otherwise all work joins the caller's
        ' transaction and committing is left to the caller.
        Dim ownsTransaction As Boolean = (trans Is Nothing)

        Try
            If ownsTransaction Then
                conn = sysArgs.Db.CreateConnection()
                conn.Open()
                trans = conn.BeginTransaction()
            End If

            Dim mr As IMethodResult
            Dim obj As New Batch(sysArgs, trans)
            Dim oPacker As New Packer(sysArgs, trans)

            ' With a packerId of 0 or less the Packer is never opened, so BatchCreationRuleId
            ' below is whatever a fresh Packer reports. A packerId that does not open throws, and
            ' the exception becomes an InvalidData result.
            If packerId > 0 Then
                mr = oPacker.OpenRecord(packerId)

                If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(String.Format("No packer found with id {0}.", packerId))
                End If
            End If

            Dim filterArgs As New FilterArguments

            ' Rule 1 keeps one batch per planting per harvest day, matching on the date part only.
            ' Any other rule matches on planting alone, so every later call for that planting
            ' reuses the first batch, whatever its date.
            Select Case oPacker.BatchCreationRuleId
                Case 1
                    filterArgs.HarvestDate = harvestDate.Date
                    filterArgs.PlantingId = plantingId
                Case Else
                    filterArgs.PlantingId = plantingId
            End Select

            ' When a match opens, no new batch is created, and batchId receives the existing
            ' batch's ID. Otherwise the payment run, code and markets are prepared before saving.
            If obj.OpenRecordByFilterArguments(filterArgs).Result <> IMethodResult.MethodResultStatus.Success Then

                Dim paymentRunId As Integer = -1
                Dim oPlanting As Planting
                Dim paymentRunFilterArgs As PaymentRun.FilterArguments

                ' A payment run is looked up only when payments are in use and the registry asks
                ' for runs from inwards receipts. It must span the harvest date inclusively at
                ' both ends. Otherwise PaymentRunId stays -1.
                If Application.SessionCache.UsePayments AndAlso Registry.AppReg(sysArgs, trans).PaymentRunFromInwards Then
                    Dim oPaymentRun As New PaymentRun(sysArgs, trans)

                    paymentRunFilterArgs = New PaymentRun.FilterArguments
                    paymentRunFilterArgs.StartDate("<=") = harvestDate
                    paymentRunFilterArgs.EndDate(">=") = harvestDate

                    mr = oPaymentRun.OpenRecordByFilterArguments(paymentRunFilterArgs)

                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException("Could not find a payment run spanning the inwards receipt date of " & harvestDate.ToShortDateString() & ". Unable to create Batch record.")
                    End If

                    paymentRunId = CInt(oPaymentRun.ID)
                End If

                oPlanting = New Planting(sysArgs, trans)
                mr = oPlanting.OpenRecord(plantingId)

                If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException("Could not open planting record")
                End If

                obj.AddNew()
                obj.PlantingId = plantingId
                obj.HarvestDate = harvestDate.Date
                ' The code joins the supplier code, supplier module code, variety code and six
                ' digits of harvest date as two-digit year, month and day. For example, codes
                ' "S1", "M2" and "V3" give "S1M2V3" followed by those six digits. SaveRecord then
                ' enforces that code and planting are unique together.
                obj.BatchCode = String.Format("{3}{0}{1}{2}",
                                              oPlanting.SupplierModule.SupplierModuleCode,
                                              oPlanting.Variety.VarietyCode,
                                              harvestDate.ToString("yyMMdd"),
                                              oPlanting.SupplierModule.Supplier.SupplierCode)
                obj.PaymentRunId = paymentRunId

                With obj.SaveRecord()
                    If .Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException(.ErrorMessage)
                    End If
                End With

                ' When market requirements are enabled, every current PlantingMarket of the
                ' planting is copied into a BatchMarket on the new batch. This happens only for
                ' batches created here, so reused batches are left as they are.
                If Registry.AppReg(sysArgs, trans).UseMarketRequirements Then
                    Dim plantingMarkets As New List(Of PlantingMarket)

                    plantingMarkets = New PlantingMarket(sysArgs, trans).ListAsPlantingMarketsByPlantingId(CInt(oPlanting.ID), Now)

                    For Each oPlantingMarket As PlantingMarket In plantingMarkets
                        Dim oBatchMarket As New BatchMarket(sysArgs, trans)

                        oBatchMarket.AddNew()
                        oBatchMarket.BatchId = CInt(obj.ID)
                        oBatchMarket.MarketId = oPlantingMarket.MarketId

                        mr = oBatchMarket.SaveRecord()

                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New ApplicationException(String.Format("Error saving Batch Market record: {0}", mr.ErrorMessage))
                        End If
                    Next
                End If
            End If

            If ownsTransaction Then
                trans.Commit()
            End If

            ' batchId is set only on success, after any commit. On failure the caller's variable
            ' keeps its previous value.
            batchId = CInt(obj.ID)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Any failure, including a failed save or a missing planting or payment run, rolls
            ' back an owned transaction and returns InvalidData with the exception's message.
            If ownsTransaction Then
                trans.Rollback()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, ex.Message)
        Finally
            If ownsTransaction Then
                conn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the market codes shared by every batch that has markets. For example, batch A with
    ''' {EU, US} and batch B with {US, UK} give {US}. Batches without BatchMarket rows are skipped
    ''' instead of emptying the result, and when no batch has markets the list is empty.
    ''' </summary>
    Public Shared Function CalculateCommonMarkets(sysArgs As ISystemArguments,
                                                  batches As List(Of Batch),
                                                  tran As Common.DbTransaction) As List(Of String)

        Dim commonMarkets As New List(Of String)
        Dim marketCodeLists As New List(Of List(Of String))

        For Each oBatch As Batch In batches
            Dim currentBatchId As Integer = CInt(oBatch.ID)
            Dim batchMarketList As List(Of BatchMarket) = New BatchMarket(sysArgs, tran).ListAsBatchMarketsByBatchId(currentBatchId, Now)
            Dim marketIds As List(Of Integer) = batchMarketList.Select(Function(bm) bm.MarketId).ToList()

            If marketIds.Count <> 0 Then
                Dim markets As List(Of Market) = New Market(sysArgs, tran).ListAsMarketsByMarketIds(marketIds)

                marketCodeLists.Add(markets.Select(Function(m) m.MarketCode).ToList())
            End If
        Next

        If marketCodeLists.Count > 0 Then
            ' commonMarkets becomes the same list object as the first entry. ToList materialises
            ' the intersection before Clear runs, which is why Clear and AddRange can refill the
            ' list without losing values.
            commonMarkets = marketCodeLists(0)

            For idx As Integer = 1 To marketCodeLists.Count - 1
                Dim intersection As List(Of String) = commonMarkets.Intersect(marketCodeLists(idx)).ToList()

                commonMarkets.Clear()
                commonMarkets.AddRange(intersection)
            Next
        End If

        Return commonMarkets

    End Function

    Public Shared Function GetBatchMarkets(sysArgs As ISystemArguments,
                                           tran As Common.DbTransaction,
                                           batchIds As List(Of Integer)) As List(Of String)

        ' Unlike CalculateCommonMarkets, this returns the union: every distinct market code linked
        ' to any of the given batch ids, with a code shared by several batches listed once.
        Dim marketCodes As List(Of String)
        Dim filterArgs As New BatchMarket.FilterArguments

        filterArgs.BatchIds = batchIds

        Dim strSQL As String = "SELECT Market.MarketCode FROM BatchMarket INNER JOIN Market ON BatchMarket.MarketId = Market.MarketId"
        Dim filterSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As Common.DbCommand = Data.CreateCommand(sysArgs, tran, filterArgs, strSQL, filterSQL, "", "")
            marketCodes = Data.ExecuteDataTable(sysArgs, tran, cmd).AsEnumerable().Select(Function(row) row.NzStr("MarketCode")).Distinct().ToList()
        End Using

        Return marketCodes

    End Function

    ''' <summary>
    ''' Each property pairs a table with a column for the base SetFilter. The optional argument sets
    ''' the comparison, so Id("&lt;&gt;") = 5 filters BatchId &lt;&gt; 5. Getters return the stored
    ''' filter value, or the third argument (0, "", Date.MinValue or Nothing) when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' VarietyId and SeasonId target [dbo].[Planting], and SupplierId targets
        ''' [dbo].[SupplierModule]. They only work with queries that join those tables, such as
        ''' FetchListForComboControl.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("[dbo].[Planting]", "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter("[dbo].[Planting]", "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("[dbo].[Planting]", "SeasonId", 0)
            End Get
            Set(value As Integer)
                SetFilter("[dbo].[Planting]", "SeasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("[dbo].[SupplierModule]", "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter("[dbo].[SupplierModule]", "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Batch.TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(Batch.TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Batch.TABLE_NAME, Batch.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(Batch.TABLE_NAME, Batch.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Batch.TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(value As Integer)
                SetFilter(Batch.TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Batch.TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Batch.TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on HarvestDate through the base SetDateRange. DeletedDateRangeSet
        ''' and CreatedDateTimeRangeSet do the same for their columns.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Batch.TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Batch.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Batch.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Batch.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Batch.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Batch.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Batch.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(Batch.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(Batch.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Batch.TABLE_NAME, FieldNames.PaymentRunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(Batch.TABLE_NAME, FieldNames.PaymentRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the base default deleted-date parameter on
            ' Batch.DeletedDate. Callers that need it gone call ClearFilterParameters first.
            MyBase.AddDefaultDeletedDateParameter(Batch.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column names used for the row, the parameters and the SQL text. Id and BatchId both name the
    ''' key column. ToArray must keep the same columns as OpenRecordSelect and mDataTableInit,
    ''' because InitDataRow and GetFieldNames pass it on as the column list.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "BatchId"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const PlantingId As String = "PlantingId"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PaymentRunId As String = "PaymentRunId"
        Public Const OpenRecordSelect As String = "SELECT  BatchId, BatchCode, PlantingId, HarvestDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentRunId FROM [dbo].[Batch]"

        Public Shared Function ToArray() As String()
            Return New String() {BatchId, BatchCode, PlantingId, HarvestDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentRunId}
        End Function
    End Class

End Class
