' Holds the column-backed properties and the persistence logic of a Pack record. Each scalar
' property reads and writes a named column of the shared mDataRow, and each foreign-key Id has a
' companion read-only property that lazily loads the related business object under the same system
' arguments and database transaction. AddNew and Clone prepare the row for an insert, while
' OpenRecord and the RecordExists overloads build Id or pack-number filters and pass them to the
' base class. For WinForms and WebDev clients, SaveRecord and SaveCheckedListData hand the work to
' the client provider; otherwise they validate, build and run database commands themselves.
' mbIsNew links these steps: AddNew and Clone set it, SaveRecordDbCommandCreate reads it, and a
' successful save clears it.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports Newtonsoft.Json
Imports DorleZa.Interfaces

Imports System.ComponentModel
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data

Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Lazily loads the related facility and keeps it in step with FacilityId. The cached object is
    ''' reused while its ID matches, reset to a blank record when FacilityId is -1, and otherwise
    ''' reopened from the database. Example: with FacilityId 7 and a cached facility whose ID is 7,
    ''' no query runs; after FacilityId changes to 9, the next read calls OpenRecord(9).
    ''' </summary>
    Public Overloads ReadOnly Property Facility As Facility
        Get
            ' A first read creates the object on the same system arguments and transaction, then
            ' starts it as a new record so that its ID can be compared below.
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        ' Any Id other than -1 that differs from the cached ID is looked up,
                        ' including Ids that may not exist; a lookup that does not succeed goes to
                        ' the throw below.
                        Dim methResult As IMethodResult = .OpenRecord(FacilityId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read builds a
                            ' fresh object rather than reusing one left by a failed open. The With
                            ' block still refers to the original object, so the message can read
                            ' ClassNameAsWords from it.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    ''' <summary>
    ''' Each scalar property goes straight to its column in mDataRow, so a value set here lives only
    ''' in the row until SaveRecord writes it. The CDec conversion throws InvalidCastException if
    ''' the column holds DBNull.
    ''' </summary>
    <DisplayName("Weight"), RadPropertyKey("[dbo].[Pack]", "Weight"), StringLength(12), Required(ErrorMessage:="Weight is required")>
    Public Property Weight As Decimal
        Get
            Return CDec(mDataRow("Weight"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Weight") = value
        End Set
    End Property

    <DisplayName("Batch"), RadPropertyKey("[dbo].[Pack]", "BatchId"), Required(ErrorMessage:="Batch is required"), UIHint("DDLBatchs"), RadListFilter(True, 0)>
    Public Property BatchId As Integer
        Get
            Return CInt(mDataRow("BatchId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("BatchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading as Facility, keyed on BatchId. A value of -1 gives a blank Batch, any
    ''' other mismatched Id is opened, and a failed open clears the cache and throws
    ''' ApplicationException.
    ''' </summary>
    Public Overloads ReadOnly Property Batch As Batch
        Get
            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If
            With _batch
                If CInt(.ID) <> BatchId Then
                    If BatchId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(BatchId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _batch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property

    <DisplayName("Rework Run"), RadPropertyKey("[dbo].[Pack]", "ReworkRunId"), Required(ErrorMessage:="Rework Run is required"), UIHint("DDLReworkRuns"), RadListFilter(True, 0)>
    Public Property ReworkRunId As Integer
        Get
            Return CInt(mDataRow("ReworkRunId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ReworkRunId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on ReworkRunId; the cached ReworkRun is reused only while its ID
    ''' equals ReworkRunId.
    ''' </summary>
    Public Overloads ReadOnly Property ReworkRun As ReworkRun
        Get
            If _reworkRun Is Nothing Then
                _reworkRun = New ReworkRun(mSysArgs, mDbTransaction)
                _reworkRun.AddNew()
            End If
            With _reworkRun
                If CInt(.ID) <> ReworkRunId Then
                    If ReworkRunId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(ReworkRunId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _reworkRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkRun
        End Get
    End Property

    <DisplayName("run Qc Lot"), RadPropertyKey("[dbo].[Pack]", "PackrunQcLotId"), Required(ErrorMessage:="run Qc Lot is required"), UIHint("DDLPackrunQcLots"), RadListFilter(True, 0)>
    Public Property PackrunQcLotId As Integer
        Get
            Return CInt(mDataRow("PackrunQcLotId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunQcLotId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on PackrunQcLotId, sharing this object's transaction so that
    ''' uncommitted rows in it are visible to the lookup.
    ''' </summary>
    Public Overloads ReadOnly Property PackrunQcLot As PackrunQcLot
        Get
            If _packrunQcLot Is Nothing Then
                _packrunQcLot = New PackrunQcLot(mSysArgs, mDbTransaction)
                _packrunQcLot.AddNew()
            End If
            With _packrunQcLot
                If CInt(.ID) <> PackrunQcLotId Then
                    If PackrunQcLotId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(PackrunQcLotId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrunQcLot = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunQcLot
        End Get
    End Property

    ''' <summary>
    ''' The display format shows day, month and a two-digit year separated by slashes; the row
    ''' itself keeps the full Date value.
    ''' </summary>
    <DisplayName("Display Until Date"), RadPropertyKey("[dbo].[Pack]", "DisplayUntilDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Display Until Date is required")>
    Public Property DisplayUntilDate As Date
        Get
            Return CDate(mDataRow("DisplayUntilDate"))
        End Get
        Set(ByVal value As Date)
            mDataRow("DisplayUntilDate") = value
        End Set
    End Property

    <DisplayName("External Number"), RadPropertyKey("[dbo].[Pack]", "ExternalPackNumber"), StringLength(20), Required(ErrorMessage:="External Number is required")>
    Public Property ExternalPackNumber As String
        Get
            Return CStr(mDataRow("ExternalPackNumber"))
        End Get
        Set(ByVal value As String)
            ' Leading and trailing spaces are removed before storing, so " AB12 " is kept as
            ' "AB12".
            mDataRow("ExternalPackNumber") = Trim(value)
        End Set
    End Property

    <DisplayName("Picker"), RadPropertyKey("[dbo].[Pack]", "PickerId"), Required(ErrorMessage:="Picker is required"), UIHint("DDLPickers"), RadListFilter(True, 0)>
    Public Property PickerId As Integer
        Get
            Return CInt(mDataRow("PickerId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PickerId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on PickerId; -1 resets the cached Picker to a new blank record
    ''' instead of querying.
    ''' </summary>
    Public Overloads ReadOnly Property Picker As Picker
        Get
            If _picker Is Nothing Then
                _picker = New Picker(mSysArgs, mDbTransaction)
                _picker.AddNew()
            End If
            With _picker
                If CInt(.ID) <> PickerId Then
                    If PickerId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(PickerId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _picker = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _picker
        End Get
    End Property

    ''' <summary>
    ''' Boolean flags carry no Required attribute, unlike the Id columns, and are read with CBool
    ''' from the row.
    ''' </summary>
    <DisplayName("Payroll Exported"), RadPropertyKey("[dbo].[Pack]", "PayrollExported"), UIHint("CheckBox")>
    Public Property PayrollExported As Boolean
        Get
            Return CBool(mDataRow("PayrollExported"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("PayrollExported") = value
        End Set
    End Property

    <DisplayName("Field Quality"), RadPropertyKey("[dbo].[Pack]", "FieldPackQualityId"), Required(ErrorMessage:="Field Quality is required"), UIHint("DDLFieldPackQualitys"), RadListFilter(True, 0)>
    Public Property FieldPackQualityId As Integer
        Get
            Return CInt(mDataRow("FieldPackQualityId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("FieldPackQualityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on FieldPackQualityId.
    ''' </summary>
    Public Overloads ReadOnly Property FieldPackQuality As FieldPackQuality
        Get
            If _fieldPackQuality Is Nothing Then
                _fieldPackQuality = New FieldPackQuality(mSysArgs, mDbTransaction)
                _fieldPackQuality.AddNew()
            End If
            With _fieldPackQuality
                If CInt(.ID) <> FieldPackQualityId Then
                    If FieldPackQualityId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(FieldPackQualityId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _fieldPackQuality = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _fieldPackQuality
        End Get
    End Property

    <DisplayName("Pick Rate"), RadPropertyKey("[dbo].[Pack]", "PickRateId"), Required(ErrorMessage:="Pick Rate is required"), UIHint("DDLPickRates"), RadListFilter(True, 0)>
    Public Property PickRateId As Integer
        Get
            Return CInt(mDataRow("PickRateId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PickRateId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on PickRateId.
    ''' </summary>
    Public Overloads ReadOnly Property PickRate As PickRate
        Get
            If _pickRate Is Nothing Then
                _pickRate = New PickRate(mSysArgs, mDbTransaction)
                _pickRate.AddNew()
            End If
            With _pickRate
                If CInt(.ID) <> PickRateId Then
                    If PickRateId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(PickRateId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _pickRate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pickRate
        End Get
    End Property

    <DisplayName("Harvest Date"), RadPropertyKey("[dbo].[Pack]", "HarvestDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Harvest Date is required")>
    Public Property HarvestDate As Date
        Get
            Return CDate(mDataRow("HarvestDate"))
        End Get
        Set(ByVal value As Date)
            mDataRow("HarvestDate") = value
        End Set
    End Property

    ''' <summary>
    ''' TempPalletId has no loader property in this class, only the raw integer column.
    ''' </summary>
    <DisplayName("Temp Pallet"), RadPropertyKey("[dbo].[Pack]", "TempPalletId"), Required(ErrorMessage:="Temp Pallet is required")>
    Public Property TempPalletId As Integer
        Get
            Return CInt(mDataRow("TempPalletId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("TempPalletId") = value
        End Set
    End Property

    <DisplayName("Sequence Number"), RadPropertyKey("[dbo].[Pack]", "SequenceNumber"), Required(ErrorMessage:="Sequence Number is required")>
    Public Property SequenceNumber As Integer
        Get
            Return CInt(mDataRow("SequenceNumber"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("SequenceNumber") = value
        End Set
    End Property

    <DisplayName("Printing Station Area"), RadPropertyKey("[dbo].[Pack]", "PrintingStationAreaId"), Required(ErrorMessage:="Printing Station Area is required"), UIHint("DDLPrintingStationAreas"), RadListFilter(True, 0)>
    Public Property PrintingStationAreaId As Integer
        Get
            Return CInt(mDataRow("PrintingStationAreaId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PrintingStationAreaId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on PrintingStationAreaId.
    ''' </summary>
    Public Overloads ReadOnly Property PrintingStationArea As PrintingStationArea
        Get
            If _printingStationArea Is Nothing Then
                _printingStationArea = New PrintingStationArea(mSysArgs, mDbTransaction)
                _printingStationArea.AddNew()
            End If
            With _printingStationArea
                If CInt(.ID) <> PrintingStationAreaId Then
                    If PrintingStationAreaId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(PrintingStationAreaId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _printingStationArea = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printingStationArea
        End Get
    End Property

    <DisplayName("Payment Pool"), RadPropertyKey("[dbo].[Pack]", "PaymentPoolId"), Required(ErrorMessage:="Payment Pool is required"), UIHint("DDLPaymentPools"), RadListFilter(True, 0)>
    Public Property PaymentPoolId As Integer
        Get
            Return CInt(mDataRow("PaymentPoolId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentPoolId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on PaymentPoolId.
    ''' </summary>
    Public Overloads ReadOnly Property PaymentPool As PaymentPool
        Get
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                If CInt(.ID) <> PaymentPoolId Then
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(PaymentPoolId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property

    <DisplayName("Pool Manually Assigned"), RadPropertyKey("[dbo].[Pack]", "PoolManuallyAssigned"), UIHint("CheckBox")>
    Public Property PoolManuallyAssigned As Boolean
        Get
            Return CBool(mDataRow("PoolManuallyAssigned"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("PoolManuallyAssigned") = value
        End Set
    End Property

    <DisplayName("Fair Trade"), RadPropertyKey("[dbo].[Pack]", "FairTrade"), UIHint("CheckBox")>
    Public Property FairTrade As Boolean
        Get
            Return CBool(mDataRow("FairTrade"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("FairTrade") = value
        End Set
    End Property

    <DisplayName("Payment Account"), RadPropertyKey("[dbo].[Pack]", "PaymentAccountId"), Required(ErrorMessage:="Payment Account is required"), UIHint("DDLPaymentAccounts"), RadListFilter(True, 0)>
    Public Property PaymentAccountId As Integer
        Get
            Return CInt(mDataRow("PaymentAccountId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentAccountId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy loading keyed on PaymentAccountId, the last of the foreign-key loaders in this
    ''' class.
    ''' </summary>
    Public Overloads ReadOnly Property PaymentAccount As PaymentAccount
        Get
            If _paymentAccount Is Nothing Then
                _paymentAccount = New PaymentAccount(mSysArgs, mDbTransaction)
                _paymentAccount.AddNew()
            End If
            With _paymentAccount
                If CInt(.ID) <> PaymentAccountId Then
                    If PaymentAccountId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(PaymentAccountId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentAccount = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentAccount
        End Get
    End Property

    ''' <summary>
    ''' Resets the object to an unsaved record, so the next SaveRecord builds an insert command
    ''' because mbIsNew is True.
    ''' </summary>
    Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' Replacing the row discards any unsaved column values. The cached related objects are not
        ' reset, but each loader compares its ID with the new row's foreign keys on its next read.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        ' DeletedDate gets the shared empty-date constant rather than DBNull, so a Date read of
        ' that column does not fail on a new row.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the currently loaded row into a copy to be inserted: the column values stay, the key
    ''' becomes 0, and mbIsNew makes the next save an insert that receives a new PackID.
    ''' </summary>
    Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PackID") = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for a Pack with the given Id. DBNull returns False without a query; any other value
    ''' goes through CInt, so a value that cannot convert throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a template row from the table of a brand-new Pack on the same transaction and hands
    ''' it, with this class's field names, to the three-argument overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dataRowTemp As DataRow = (New Pack(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, dataRowTemp, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the generic base lookup with Integer as the Id type.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens the Pack with the given Id. CInt turns Nothing into 0, so both 0 and Nothing return a
    ''' Failure result without querying; any other value, including -1, is looked up by an Id
    ''' filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim methResult As IMethodResult
        If CInt(value) = 0 Then
            methResult = New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            methResult = OpenRecordByFilterArguments(filterArgs)
        End If
        Return methResult
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same filter mechanism as RecordExists but matches on pack number with an equality
    ''' test.
    ''' </summary>
    Public Function RecordExistsForPackNumber(ByVal packNumber As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackNumber("=") = packNumber
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the row and returns a result instead of throwing. Validation failures, an unchanged
    ''' row, zero affected rows and exceptions each produce their own result.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methResult As IMethodResult = New MethodResult()
        ' The action is fixed before saving because mbIsNew is cleared on success, and the audit
        ' and broadcast below must still report an insert.
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.DbInsert
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.DbUpdate
        End If
        ' WinForms and WebDev clients pass the whole object to the provider and return its
        ' outcome. For them the local validation, change check and command below never run, and
        ' mbIsNew and OldId are not updated here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebDev

                Dim mr = New MethodResult
                ' The provider writes any error text into the result's ErrorMessage; a False
                ' return maps to ProviderFailure.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ProviderFailure
                End If
                Return mr
        End Select


        ' Cleared on every direct save, so a caller only sees True after the zero-rows case
        ' further down.
        ReOpenRequired = False
        Dim validExceptions As List(Of IValidateRecordResult) = ValidateRecord()
        ' Database-backed checks add to the same list, so one result can report both kinds of
        ' failure. Any entry stops the save before a command is built.
        ValidateRecordUsingDatabase(validExceptions)
        If validExceptions.Count > 0 Then
            Return New MethodResult(validExceptions)
        End If
        ' A row with no pending changes returns Success without touching the database, and without
        ' audit or broadcast.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
            ' mbIsNew decides here whether an insert or an update command is built.
            Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The count of affected rows is checked; 0 means the update matched nothing, so the
            ' row is flagged for requery and the save stops before audit or broadcast.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                'No records updated. We will need to requery this row
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.WriteFailedNoOnline)
            End If

            If mbIsNew Then
                ' Only inserts copy back the generated key from the ReturnId output parameter;
                ' updates keep the existing PackID.
                mDataRow("PackID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If
            ' The literal is non-empty, so this check always passes and the ConcurTimeStamp output
            ' value is copied into the row after every direct save.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If
            ' Audit runs before AcceptChanges. Accepting the changes afterwards makes HasChanges
            ' false, so an immediate second save returns early.
            SaveRecordAudit(zalbeRexAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(zalbeRexAction, ID)
            End If
            ' OldId takes the saved Id, and clearing mbIsNew makes later saves of this object
            ' build update commands.
            OldId = ID
            mbIsNew = False
            methResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception, from the command or the audit, becomes a result wrapping it. Row
            ' values already written back before the failure, such as a new PackID, stay in the
            ' row.
            methResult = New MethodResult("Error Saving Pack", ex)
        End Try
        Return methResult
    End Function

    ''' <summary>
    ''' Syncs rows against two Id lists: each checked Id with no existing Pack leads to an insert,
    ''' and each unchecked Id that exists is deleted. Empty arrays skip both loops and return
    ''' Success.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebDev

                Dim mr = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) = True Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ProviderFailure
                End If
                Return mr
        End Select

        Dim filterArgs As FilterArguments

        Dim methResult As IMethodResult
        Dim iParentId As Integer
        ' iParentId is only computed here; the loops match on Id alone.
        iParentId = CInt(parentId)
        filterArgs = New FilterArguments
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim iCheckedValue As Integer
                iCheckedValue = CInt(checkedValues(i))
                .ClearFilterParameters()
                .Id("=") = iCheckedValue
                ' The filter object is reused, so ClearFilterParameters runs before each new Id to
                ' stop the conditions from stacking.
                If RecordExists(filterArgs) = False Then
                    AddNew()
                    ' The insert comes from a fresh AddNew row with events suppressed. The first
                    ' failed insert returns at once, and earlier inserts in the loop are not
                    ' undone here.
                    methResult = SaveRecord(False)
                    If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methResult
                    End If
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim iCheckedValue As Integer
                iCheckedValue = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = iCheckedValue
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set before each delete and is not reset afterwards. As with
                    ' inserts, the first failed delete returns its result and leaves earlier
                    ' deletes in place.
                    EnforceDelete = True
                    methResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methResult
                    End If
                End If
            Next
        End With
        ' Reached only when every insert and delete succeeded, or when there was nothing to do.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' The insert or update choice follows mbIsNew, not bIsInsert; bIsInsert only reaches the
    ''' parameter step. SaveRecord passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

End Class
