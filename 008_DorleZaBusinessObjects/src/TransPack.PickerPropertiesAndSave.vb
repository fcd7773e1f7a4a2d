' Holds part of a pack transaction record: typed properties over the shared data row, lazily
' loaded picker objects, record setup, and the save path that writes the row to the TransPack
' table. Every column property reads and writes mDataRow, mapping DBNull to 0, False or Nothing
' and back. For desktop and mobile clients, SaveRecord and SaveCheckedListData pass the work to
' the data provider. For other clients, SaveRecord validates, builds an INSERT or UPDATE through
' SaveRecordDbCommandCreate, runs it, then copies the new key and concurrency timestamp back into
' the row. The flags mbIsNew and OldId link these steps: they choose the statement and the row an
' update targets, and a successful save resets them.
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports Torvovia.Core
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class TransPack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    Public Const DISPLAY_FIELDNAME As String = "TransHeaderID"

#Region " Direct table references "

    ''' <summary>
    ''' A NULL column reads as 0, so callers cannot tell NULL from a stored 0. The setter always
    ''' writes the integer and never writes DBNull.
    ''' </summary>
    <RadPropertyKey("[dbo].[TransPack]", "OldPickRateId")>
    <RadListFilter(True, 0)>
    <DisplayName("Old Pick Rate")>
    Public Property OldPickRateId As Integer
        Get
            If IsDBNull(mDataRow("OldPickRateId")) Then
                Return 0
            Else
                Return CInt(mDataRow("OldPickRateId"))
            End If
        End Get
        Set(ByVal Value As Integer)
            mDataRow("OldPickRateId") = Value
        End Set
    End Property

    <RadPropertyKey("[dbo].[TransPack]", "PickRateId")>
    <RadListFilter(True, 0)>
    <DisplayName("Pick Rate")>
    Public Property PickRateId As Integer
        Get
            If IsDBNull(mDataRow("PickRateId")) Then
                Return 0
            Else
                Return CInt(mDataRow("PickRateId"))
            End If
        End Get
        Set(ByVal value As Integer)
            mDataRow("PickRateId") = value
        End Set
    End Property

    ''' <summary>
    ''' A NULL flag reads as False, so a row never marked is treated as not exported.
    ''' </summary>
    <RadPropertyKey("[dbo].[TransPack]", "PayrollExported")>
    <DisplayName("Payroll Exported")>
    Public Property PayrollExported As Boolean
        Get
            If IsDBNull(mDataRow("PayrollExported")) Then
                Return False
            Else
                Return CBool(mDataRow("PayrollExported"))
            End If
        End Get
        Set(ByVal value As Boolean)
            mDataRow("PayrollExported") = value
        End Set
    End Property


    ''' <summary>
    ''' Nullable on both sides: Nothing is stored as DBNull, and DBNull reads back as Nothing.
    ''' </summary>
    <RadPropertyKey("[dbo].[TransPack]", "PickerID")>
    <RadListFilter(True, 0)>
    <UIHint("DDLPickers")>
    <DisplayName("Picker")>
    Public Property PickerId As Integer?
        Get
            If IsDBNull(mDataRow("PickerID")) Then
                Return Nothing
            Else
                Return CInt(mDataRow("PickerID"))
            End If
        End Get
        Set(ByVal value As Integer?)
            If Value Is Nothing Then
                mDataRow("PickerID") = DBNull.Value
            Else
                mDataRow("PickerID") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Caches one Picker that shares this record's system arguments and transaction. On first
    ''' access it is created as a new blank record, then reloaded only when its ID no longer matches
    ''' PickerId. Example: with PickerId 12 and a cached picker whose ID is 12, the cached object is
    ''' returned without a database call. After PickerId changes to 15, OpenRecord(15) reloads it.
    ''' The value -1 makes it a blank new Picker instead.
    ''' </summary>
    Public ReadOnly Property Picker As Picker
        Get
            If _picker Is Nothing Then
                _picker = New Picker(mSysArgs, mDbTransaction)
                _picker.AddNew()
            End If
            With _picker
                If (.ID Is Nothing And Not IsDBNull(PickerId)) OrElse CInt(.ID) <> PickerId Then
                    If PickerId = -1 Then
                        .AddNew()
                    Else
                        Dim rslt = .OpenRecord(PickerId)
                        ' Any result other than 1 drops the cache so the next access starts over,
                        ' and raises an exception that carries the class name and the provider's
                        ' error message.
                        If rslt.Result <> 1 Then
                            _picker = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _picker
        End Get
    End Property

    <RadPropertyKey("[dbo].[TransPack]", "OldPickerId")>
    <DisplayName("Old Picker")>
    <UIHint("DDLPickers")>
    Public Property OldPickerId As Integer?
        Get
            If IsDBNull(mDataRow("OldPickerId")) Then
                Return Nothing
            Else
                Return CInt(mDataRow("OldPickerId"))
            End If
        End Get
        Set(ByVal value As Integer?)
            If value Is Nothing Then
                mDataRow("OldPickerId") = DBNull.Value
            Else
                mDataRow("OldPickerId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works like Picker but keeps a separate cache keyed on OldPickerId, so the current and
    ''' previous picker can both be held at once.
    ''' </summary>
    Public ReadOnly Property OldPicker As Picker
        Get
            If _oldPicker Is Nothing Then
                _oldPicker = New Picker(mSysArgs, mDbTransaction)
                _oldPicker.AddNew()
            End If
            With _oldPicker
                If (.ID Is Nothing And Not IsDBNull(OldPickerId)) OrElse CInt(.ID) <> OldPickerId Then
                    If OldPickerId = -1 Then
                        .AddNew()
                    Else
                        Dim rslt = .OpenRecord(OldPickerId)
                        If rslt.Result <> 1 Then
                            _oldPicker = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _oldPicker
        End Get
    End Property

    ''' <summary>
    ''' Uses the same Nothing-to-DBNull mapping as PickerId.
    ''' </summary>
    Public Property SequenceNumber As Integer?
        Get
            If IsDBNull(mDataRow("SequenceNumber")) Then
                Return Nothing
            Else
                Return CInt(mDataRow("SequenceNumber"))
            End If
        End Get
        Set(ByVal value As Integer?)
            If value Is Nothing Then
                mDataRow("SequenceNumber") = DBNull.Value
            Else
                mDataRow("SequenceNumber") = value
            End If
        End Set
    End Property
#End Region

#Region " Indirect table references "

#End Region

#Region " Alterations to base functionality "
    ''' <summary>
    ''' The getter always returns the default Date value and the setter discards what it is given,
    ''' so no deleted date is ever held.
    ''' </summary>
    Public Property DeletedDate As Date
        Get
            Return Nothing
        End Get
        Set(value As Date)
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole data row with a fresh one, so values from a previously opened record do
    ''' not carry over. CreatedDateTime is stamped with the local clock at creation, not at save.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        'us an arbitary non zero number otherwise the code wil not searchfor an existing despatch record
        DespatchPackId = -1
        DespatchId = -1
        BatchId = -1
        FieldPackQualityId = -1
        OldFieldPackQualityId = -1
        OldPickRateId = -1
        PickRateId = -1
        ' HarvestDate starts at the shared empty-date constant rather than at a real date.
        HarvestDate = Torvovia.Interfaces.Constants.EmptyDateValue
        TempPalletId = -1
        DebitNoteId = -1
        PrintingStationAreaId = -1
        FairTrade = False
    End Sub

    ''' <summary>
    ''' Keeps every current column value but zeroes the key and marks the record new, so the next
    ''' SaveRecord runs an INSERT and creates a copy.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("TransPackID") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query; any other value is converted with CInt and
    ''' looked up by Id.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                'switch directly to the boolean filter, '=' will automatically be inserted...
                .Id("=") = CInt(value)
            End With
            Return RecordExists(args)
        End If
    End Function

    ''' <summary>
    ''' has a dissimilar name to the table to prevent collisions with the  database fields
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway TransPack supplies an empty row from its own table as the template, so the
        ' caller's row gets this table's columns from the same FieldNames list that GetFieldNames
        ' returns.
        Dim tempDataRow As DataRow = (New TransPack(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, tempDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the base lookup's key type to Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An Id of 0 returns NoRecordIdSpecified at once and never queries the database, which
        ' matches the 0 key that Clone leaves behind.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordIdSpecified, "Unable to open record where Id has not been specified.")
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            'switch directly to the boolean filter, '=' will automatically be inserted...
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns Result 1 on success. Validation errors, a concurrency error, a provider failure
    ''' (Result 10) or a caught exception each come back as a non-1 result rather than being thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim res As IMethodResult = New MethodResult
        Dim eSoftAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before anything is written. It is passed on to the provider
        ' broadcast, the audit and the local broadcast, so an insert is reported as aNew and an
        ' update as aEdit.
        If mbIsNew Then
            eSoftAction = IObjectEvents.zalbeRexAction.aNew
        Else
            eSoftAction = IObjectEvents.zalbeRexAction.aEdit
        End If

        ' Desktop and mobile clients skip local validation and SQL entirely. The provider saves
        ' the record and fills the result's error message, and success is 1, failure 10.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Mob
                Dim providerResult As New MethodResult
                With providerResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(eSoftAction, ID)
                        End If
                        .Result = 1
                    Else
                        .Result = 10
                    End If
                End With
                Return providerResult
        End Select

        'VALIDATE: test for errors before
        ReOpenRequired = False
        ' ReOpenRequired is cleared first so that it reflects only this attempt. Both validation
        ' passes add to the same collection before it is checked.
        Dim validErrors = ValidateRecord()
        ValidateRecordUsingDatabase(validErrors)
        If validErrors.Count > 0 Then
            Return New MethodResult(validErrors)
        ElseIf Not Me.HasChanges Then
            Return New MethodResult(1)
        Else
            Try
                Dim cmdSave As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                ' Zero affected rows means the UPDATE's WHERE found no row with both the key and
                ' the timestamp, typically because another save changed ConcurTimeStamp. The
                ' caller is told to reopen the record.
                If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdSave) = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                Else
                    If mbIsNew Then
                        ' Only an insert reads back ReturnId, which the INSERT batch fills from
                        ' SCOPE_IDENTITY. For example, an identity of 57 becomes this row's
                        ' TransPackID.
                        mDataRow("TransPackID") = CInt(mDb.GetParameterValue(cmdSave, "ReturnId"))
                    End If
                    ' The test is on a literal string, so the server's new timestamp is always
                    ' copied back. The next UPDATE must send it to pass its concurrency check.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdSave, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(eSoftAction)

                    ' Changes are accepted only after the audit, so the audit still sees the row's
                    ' pending state, and HasChanges is false for an immediate second save.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(eSoftAction, ID)
                    End If
                    ' OldId becomes the saved key, which CreateUpdateDbCommand binds as @WhereId.
                    ' Clearing mbIsNew makes the next save an UPDATE of this same row.
                    OldId = ID
                    mbIsNew = False

                    res.Result = 1
                End If
            Catch exSave As Exception
                res = New MethodResult("Error Saving Trans Pack", exSave)
            End Try
        End If
        Return res
    End Function

    ''' <summary>
    ''' Desktop and mobile clients hand the checked and unchecked lists to the provider. Otherwise
    ''' checked values are handled first and unchecked values second, and the first failed save or
    ''' delete is returned immediately. Empty arrays leave nothing to do and return 1.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.Mob
                Dim providerResult As New MethodResult
                With providerResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = 1
                    Else
                        .Result = 10
                    End If
                End With
                Return providerResult
        End Select

        Dim iParentId As Integer
        Dim iCheckedId As Integer
        Dim iUncheckedId As Integer
        Dim args As FilterArguments

        iParentId = CInt(parentId)
        args = New FilterArguments()
        With args
            For count As Integer = 0 To checkedValues.Length - 1
                iCheckedId = CInt(checkedValues(count))
                .ClearFilterParameters()
                ' The filter was cleared just before this test. A new blank record is added and
                ' saved without broadcasting only when RecordExists reports false.
                If Not RecordExists(args) Then
                    AddNew()
                    Dim res = SaveRecord(False)
                    If res.Result <> 1 Then
                        Return res
                    End If
                End If
            Next
            For count As Integer = 0 To unCheckedValues.Length - 1
                iUncheckedId = CInt(unCheckedValues(count))
                .ClearFilterParameters()
                ' Each unchecked value is matched by Id alone, and is deleted only if such a
                ' record exists.
                .Id("=") = iUncheckedId
                If RecordExists(args) Then
                    'EnforceDelete = True is used here to ensure that the record is dleeted rather than just set 'inactive'
                    EnforceDelete = True
                    ' The flags passed here, together with EnforceDelete, make this a real delete.
                    ' EnforceDelete stays set on the object after the loop.
                    Dim res = DeleteRecordsByFilterArguments(args, False, True)
                    If res.Result <> 1 Then
                        Return res
                    End If
                End If
            Next
        End With

        Return New MethodResult(1)
    End Function


#End Region

#Region " Create"
    ''' <summary>
    ''' The statement type follows mbIsNew, while bIsInsert is passed only to the parameter builder.
    ''' The parameters that builder adds must match the @ names used in the SQL.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim cmdSave As DbCommand
        If mbIsNew Then
            cmdSave = CreateInsertDbCommand(myDb)
        Else
            cmdSave = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmdSave, bIsInsert)
        Return cmdSave
    End Function

    ''' <summary>
    ''' The column list and the VALUES list are matched by position. Any column added or removed
    ''' must change both lists in the same place, plus the parameter builder.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim build As New StringBuilder
        build.Append("INSERT INTO [dbo].[TransPack](")
        build.Append(DISPLAY_FIELDNAME)
        build.Append(", PackID")
        build.Append(", PackNumber")
        build.Append(", PlantingID")
        build.Append(", PackrunID")
        build.Append(", PackedOnDate")
        build.Append(", BestBeforeDate")
        build.Append(", ProductID")
        build.Append(", PalletID")
        build.Append(", PackStatusID")
        build.Append(", PackedOrderLineID")
        build.Append(", ReTippedPackrunID")
        build.Append(", PackJobID")
        build.Append(", DespatchDate")
        build.Append(", DespatchRef")
        build.Append(", OrderID")
        build.Append(", DespatchStatusID")
        build.Append(", Truck")
        build.Append(", Driver")
        build.Append(", EntityAddressID")
        build.Append(", DeliveryNote")
        build.Append(", DespatchID")
        build.Append(", DespatchOrderLineID")
        build.Append(", ReasonForLossID")
        build.Append(", WriteOffValue")
        build.Append(", ConsignmentID")
        build.Append(", SupplierID")
        build.Append(", Exported")
        build.Append(", LocalTransportCompanyID")
        build.Append(", OutofTownTransportCompanyID")
        build.Append(", CharageableFreight")
        build.Append(", Reprint")
        build.Append(", Contract")
        build.Append(", BatchId")
        build.Append(", FacilityId")
        build.Append(", InwardsReceiptId")
        build.Append(", Weight")
        build.Append(", DespatchPackId")
        build.Append(", CreditNoteId")
        build.Append(", CreditRate")
        build.Append(", DebitRate")
        build.Append(", ReworkRunPackId")
        build.Append(", ReworkResultId")
        build.Append(", ReworkRunId")
        build.Append(", CustomerId")
        build.Append(", PackrunQcLotId")
        build.Append(", CustomerPackingNumber")
        build.Append(", GSTApplicable")
        build.Append(", DisplayUntilDate")
        build.Append(", HarvestDate")
        build.Append(", FirstPackAdded")
        build.Append(", LastPackRemoved")
        build.Append(", PalletSpaces")
        build.Append(", ChepDocketNumber")
        build.Append(", PackrunChargeTypeId")
        build.Append(", LoadingComplete")
        build.Append(", InProgress")
        build.Append(", PackagingTransTypeId")
        build.Append(", ExternalPackNumber")
        build.Append(", PickerID")
        build.Append(", OldPickerId")
        build.Append(", PayrollExported")
        build.Append(", FieldPackQualityId")
        build.Append(", OldFieldPackQualityId")
        build.Append(", OldPickRateId")
        build.Append(", PickRateId")
        build.Append(", TempPalletId")
        build.Append(", DebitNoteId")
        build.Append(", SequenceNumber")
        build.Append(", FairTrade")
        build.Append(", PrintingStationAreaId")
        build.Append(") VALUES(")
        build.Append(" @TransHeaderID")
        build.Append(", @PackID")
        build.Append(", @PackNumber")
        build.Append(", @PlantingID")
        build.Append(", @PackrunID")
        build.Append(", @PackedOnDate")
        build.Append(", @BestBeforeDate")
        build.Append(", @ProductID")
        build.Append(", @PalletID")
        build.Append(", @PackStatusID")
        build.Append(", @PackedOrderLineID")
        build.Append(", @ReTippedPackrunID")
        build.Append(", @PackJobID")
        build.Append(", @DespatchDate")
        build.Append(", @DespatchRef")
        build.Append(", @OrderID")
        build.Append(", @DespatchStatusID")
        build.Append(", @Truck")
        build.Append(", @Driver")
        build.Append(", @EntityAddressID")
        build.Append(", @DeliveryNote")
        build.Append(", @DespatchID")
        build.Append(", @DespatchOrderLineID")
        build.Append(", @ReasonForLossID")
        build.Append(", @WriteOffValue")
        build.Append(", @ConsignmentID")
        build.Append(", @SupplierID")
        build.Append(", @Exported")
        build.Append(", @LocalTransportCompanyID")
        build.Append(", @OutofTownTransportCompanyID")
        build.Append(", @CharageableFreight")
        build.Append(", @Reprint")
        build.Append(", @Contract")
        build.Append(", @BatchId")
        build.Append(", @FacilityId")
        build.Append(", @InwardsReceiptId")
        build.Append(", @Weight")
        build.Append(", @DespatchPackId")
        build.Append(", @CreditNoteId")
        build.Append(", @CreditRate")
        build.Append(", @DebitRate")
        build.Append(", @ReworkRunPackId")
        build.Append(", @ReworkResultId")
        build.Append(", @ReworkRunId")
        build.Append(", @CustomerId")
        build.Append(", @PackrunQcLotId")
        build.Append(", @CustomerPackingNumber")
        build.Append(", @GSTApplicable")
        build.Append(", @DisplayUntilDate")
        build.Append(", @HarvestDate")
        build.Append(", @FirstPackAdded")
        build.Append(", @LastPackRemoved")
        build.Append(", @PalletSpaces")
        build.Append(", @ChepDocketNumber")
        build.Append(", @PackrunChargeTypeId")
        build.Append(", @LoadingComplete")
        build.Append(", @InProgress")
        build.Append(", @PackagingTransTypeId")
        build.Append(", @ExternalPackNumber")
        build.Append(", @PickerID")
        build.Append(", @OldPickerId")
        build.Append(", @PayrollExported")
        build.Append(", @FieldPackQualityId")
        build.Append(", @OldFieldPackQualityId")
        build.Append(", @OldPickRateId")
        build.Append(", @PickRateId")
        build.Append(", @TempPalletId")
        build.Append(", @DebitNoteId")
        build.Append(", @SequenceNumber")
        build.Append(", @FairTrade")
        build.Append(", @PrintingStationAreaId")
        ' The trailing SELECT fills the output parameters ReturnId and ConcurTimeStamp from the
        ' inserted row, so SaveRecord can read the new key and server timestamp in the same round
        ' trip.
        build.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPack] WHERE TransPackID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(build.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim build As New StringBuilder
        build.Append("UPDATE [dbo].[TransPack] SET ")
        ' The SET clause comes from the base class, so this method adds only the key-and-timestamp
        ' WHERE and the read-back of the new timestamp.
        build.Append(SaveRecordUpdateSQLGet())
        build.Append(" WHERE TransPackID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        build.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPack] WHERE TransPackID=@WhereId")
        Dim cmdSave As DbCommand = myDb.GetSqlStringCommand(build.ToString())
        ' OldId, not the row's current key, picks the row to update. It holds the key of the
        ' record as it was opened or last saved.
        myDb.AddInParameter(cmdSave, "WhereId", DbType.Int32, OldId)
        Return cmdSave
    End Function


#End Region


End Class
