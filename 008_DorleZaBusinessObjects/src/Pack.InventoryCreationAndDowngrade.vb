' Holds the inventory-side operations of the pack business object: bulk creation of instore packs
' onto pallets for a pack job, single pack creation, lookups by number and ID, listing, and the
' rework-run steps of adding a pack, creating a downgrade pack and removing a pack. Most writes
' build a TransHeader through TransactionManager, fill one TransPack per pack, and hand the header
' to Process inside one database transaction. Methods that take an optional transaction open,
' commit and close their own only when none is passed, so they can be nested inside a caller's
' unit of work. DowngradePack uses this by running CreateDowngradePack and the pallet move in a
' single transaction.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects.Transactions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations

Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Creates a pack or packs to inventory (instore) and allocated them to a pallet
    ''' </summary>
    ''' <param name="errMsg"></param>
    ''' <param name="palletNumbers">List of pallet numbers for the packs to be allocated to</param>
    ''' <param name="unitsPerPallet">Label count per pallet, used as number of packs to create per pallet.</param>
    ''' <param name="palletIds"></param>
    ''' <param name="unitWeight"></param>
    ''' <param name="packjob"></param>
    ''' <param name="palletPacksMap"></param>
    ''' <param name="trans"></param>
    ''' <param name="palletise"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InventoryCreationComplete(ByRef errMsg As String, palletNumbers As List(Of String), unitsPerPallet As Integer, ByRef palletIds As List(Of Integer), ByRef packNumbers As List(Of String), unitWeight As Decimal, packjob As PackJob, ByRef palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), trans As Common.DbTransaction, packstatus As PackStatus.PackStatusIndex, palletise As Boolean, Optional tempPalletId As Integer = 0, Optional nextSequenceNumber As Integer = 0, Optional fairTrade As Boolean = False) As Boolean
        ' check trans is nothing -- to prevent recursively used.
        Dim noTrans As Boolean = trans Is Nothing
        ' The connection is only created when this call owns the transaction; a caller-supplied
        ' transaction is never committed, rolled back or closed here, and the caller still sees
        ' False and errMsg on failure.
        Dim conn As Common.DbConnection = Nothing

        Try

            ' The object event cache is started only alongside an owned transaction, and is
            ' committed or dropped with it below.
            If noTrans Then
                conn = mSysArgs.Db.CreateConnection
                conn.Open()
                trans = conn.BeginTransaction
                mSysArgs.ObjectEvents.CacheStart()
            End If

            ' Both checks run before any transaction header or pack number is created, so a
            ' rejected pack job leaves nothing to undo; errMsg is set here and set again from the
            ' exception in the catch.
            If packjob.Packrun.Facility.PackerId <= 0 Then
                errMsg = $"Cannot create packs: Packer not set for facility {packjob.Packrun.Facility.FacilityDescription}"
                Throw New Exception(errMsg)
            End If

            If packjob.Product.NoPackingAllowed Then
                errMsg = $"Cannot create packs: Packing not allowed for product {packjob.Product.ProductCode}"
                Throw New Exception(errMsg)
            End If

            Dim transmanager As New TransactionManager(mSysArgs, trans)
            transmanager.UseBulkMethods = Registry.AppReg(mSysArgs, trans).UseBulkMethods
            ' The UseBulkMethods setting is copied onto the manager before the header is made, so
            ' every TransPack added below is processed under the same mode.
            Dim header As TransHeader = transmanager.CreateTransHeader(DorleZaConstants.TransTypeIndex.InventoryCreation, "")

            ' Pack count is unitsPerPallet times the number of pallet numbers, or times one when
            ' the list is empty; for example 4 per pallet over 3 pallets needs 12 numbers.
            Dim numberOfPacksToCreate As Integer = unitsPerPallet * If(palletNumbers.Count > 0, palletNumbers.Count, 1)
            ' Caller-supplied pack numbers are used as given and are not checked against the
            ' count, so they must hold at least unitsPerPallet entries for every pallet found
            ' below or GetRange throws.
            If packNumbers Is Nothing OrElse packNumbers.Count = 0 Then
                packNumbers = GeneratePackNumbers(mSysArgs, packjob.Packrun.FacilityId, numberOfPacksToCreate)
            End If

            'Get QC Lot 
            Dim qcLotId As Integer = -1
            If Registry.AppReg(mSysArgs).UseMarketRequirements Then
                ' With market requirements on, the packrun must have at least one QC lot and an
                ' active one must resolve, or the whole creation fails before any pack is built.
                If packjob.Packrun.PackrunQcLots.Count = 0 Then Throw New Exception("Can not create stock for a packrun without a QC lot set, please set the QC lot on the packrun")
                Dim result = PackrunQCLot.GetActiveQCLotForPackrun(mSysArgs, packjob.PackrunId, qcLotId, trans)
                If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                    Throw New Exception(String.Format("Could not find active QC Lot for packrun {0}: {1}", packjob.Packrun.DescriptionField, result.ErrorMessage))
                End If
            End If

            ' Running offset into packNumbers; each pallet takes the next unitsPerPallet numbers,
            ' so with 4 per pallet the pallets get indexes 0-3, 4-7 and 8-11.
            Dim rowNumber As Integer = 0
            ' Maps the key packs will later be grouped by (pallet ID when palletising, otherwise
            ' the temp pallet ID) back to the pallet number used as the key of palletPacksMap.
            Dim palletNumberMap As New Dictionary(Of Integer, String)

            Dim palletHelper = New Pallet(mSysArgs, trans)
            Dim palletFilter As New Pallet.FilterArguments()
            palletFilter.PalletNumbers("=") = palletNumbers
            ' Only pallets that exist are visited, in the order the list returns them, so packs
            ' are created only for pallet numbers that are found.
            For Each thisPallet In palletHelper.ListAsPalletsWithProperties(palletFilter, {"PalletNumber", "CreatedDateTime"})

                ' A pallet with an add-packs hold stops the whole call, including packs already
                ' built for earlier pallets, since nothing is processed until after the loop.
                If thisPallet.IsOnHold(PalletIndicatorType.HoldTypes.HoldAddPacks) Then Throw New System.Exception(String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", thisPallet.LookupField))

                If palletise Then
                    palletNumberMap.Add(CInt(thisPallet.ID), thisPallet.LookupField)
                ElseIf tempPalletId > 0 Then
                    palletNumberMap.Add(tempPalletId, thisPallet.LookupField)
                End If

                ' GetRange copies a slice of the pack numbers for this pallet and throws
                ' ArgumentException if fewer than unitsPerPallet numbers remain from rowNumber.
                Dim palletIndexes As List(Of String) = packNumbers.GetRange(rowNumber, unitsPerPallet)

                For Each packnumber In palletIndexes
                    Dim tPack As TransPack = header.CreateTransPack()
                    ' PackId -1 marks a new pack; the ID values read back after Process are the
                    ' ones used in palletPacksMap.
                    tPack.PackId = -1
                    tPack.LookupField = packnumber
                    tPack.PlantingId = packjob.Packrun.PlantingId
                    tPack.PackrunId = packjob.PackrunId
                    tPack.PackedOnDate = packjob.PackedOnDate
                    tPack.BestBeforeDate = packjob.BestBeforeDate
                    tPack.ProductId = packjob.ProductId
                    ' Packs only get a real pallet when palletise is True; otherwise they carry -1
                    ' here and are tied to the pallet through TempPalletId instead.
                    tPack.PalletId = If(palletise, CInt(thisPallet.ID), -1)
                    tPack.PackStatusId = packstatus
                    tPack.PackedOrderLineId = packjob.OrderLineId
                    tPack.ReTippedPackrunId = -1
                    tPack.DespatchOrderLineId = -1
                    tPack.DespatchDate = Constants.EmptyDateValue
                    tPack.PackJobId = CInt(packjob.ID)
                    tPack.DespatchId = -1
                    tPack.Reprint = packjob.Reprint
                    tPack.Contract = packjob.Packrun.PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Contract
                    tPack.BatchId = packjob.Packrun.BatchId
                    tPack.FacilityId = packjob.Packrun.FacilityId
                    tPack.Weight = unitWeight
                    tPack.DisplayUntilDate = packjob.DisplayUntilDate
                    tPack.HarvestDate = packjob.HarvestDate
                    ' Zero is stored as -1, so packs with no temp pallet all share -1 as their
                    ' TempPalletId.
                    tPack.TempPalletId = If(tempPalletId = 0, -1, tempPalletId)
                    tPack.FairTrade = fairTrade

                    ' nextSequenceNumber is passed by value, so the increment runs across all
                    ' pallets in this call but is not returned; starting at 5 with 2 pallets of 3
                    ' packs numbers them 5 to 10, while 0 leaves SequenceNumber unset.
                    If nextSequenceNumber > 0 Then
                        tPack.SequenceNumber = nextSequenceNumber
                        nextSequenceNumber = nextSequenceNumber + 1
                    End If
                    tPack.PackrunQcLotId = qcLotId
                Next
                ' Copies the pack job's pallet indicators onto the pallet; each entry's Value is
                ' compared with indicator type IDs and its Key is passed to SetPalletIndicator.
                If Registry.AppReg(mSysArgs).ApplyIndicatorsOnPackMove Then
                    Dim packjobPalletIndicatorsWithType = PackJobPalletIndicator.LoadPackjobPalletIndicatorsWithType(mSysArgs, CInt(packjob.ID))
                    Dim palletPalletIndicatorTypesList = thisPallet.PalletToPalletIndicators.AsEnumerable.Select(Function(x) x.PalletIndicator.PalletIndicatorTypeId).ToList
                    For Each palletIndicator In packjobPalletIndicatorsWithType
                        ' Adding the type to the local list after setting it means a second pack
                        ' job entry of the same type is not applied to the same pallet again.
                        If Not palletPalletIndicatorTypesList.Contains(palletIndicator.Value) Then
                            palletHelper.SetPalletIndicator({CInt(thisPallet.ID)}.ToList, palletIndicator.Value, palletIndicator.Key, False, True, trans)
                            'Add pallet indicator type id to list.
                            palletPalletIndicatorTypesList.Add(palletIndicator.Value)
                        End If
                    Next
                End If

                ' Advanced once per pallet so the next pallet starts on unused pack numbers.
                rowNumber += unitsPerPallet

                If palletise Then
                    ' palletIds is appended to rather than replaced, so the caller's list must
                    ' already exist and keeps any earlier entries.
                    palletIds.Add(CInt(thisPallet.ID))
                End If

            Next

            Dim transprocessobjects = New TransactionManagerProcessObjects(mSysArgs, trans, header)

            ' Process is skipped when no pallet was found, leaving the header empty and
            ' palletPacksMap unchanged.
            If header.TransPack.Count > 0 Then
                transmanager.Process(transprocessobjects)
            End If

            'map between pallet and their pack ids
            If palletise Then
                ' Groups by the PalletId set above, which equals the pallet IDs used as keys in
                ' palletNumberMap, so every group resolves to its pallet number.
                For Each palletGroup In header.TransPack.GroupBy(Function(tp) tp.PalletId)
                    Dim palletNumber As String = palletNumberMap(palletGroup.Key)
                    Dim packIds As IEnumerable(Of Integer) = palletGroup.Select(Function(tp) tp.PackId).ToList
                    palletPacksMap.Add(palletNumber, packIds)
                Next
            Else
                ' Groups by TempPalletId; when palletise is False, packs are only keyed in
                ' palletNumberMap if tempPalletId was positive, so the lookup below needs that ID
                ' to succeed.
                For Each tempPalletGroup In header.TransPack.GroupBy(Function(tp) tp.TempPalletId)
                    Dim palletNumber As String = palletNumberMap(tempPalletGroup.Key)
                    Dim packIds As IEnumerable(Of Integer) = tempPalletGroup.Select(Function(tp) tp.PackId).ToList
                    palletPacksMap.Add(palletNumber, packIds)
                Next
            End If

            ' Commit and cache commit happen only for an owned transaction, after palletPacksMap
            ' is filled, so a lookup failure above still rolls everything back.
            If noTrans Then
                trans.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True
        Catch ex As Exception
            ' Rollback and cache drop are limited to owned transactions; with a caller's
            ' transaction the error is only reported through errMsg and the return value.
            If trans IsNot Nothing AndAlso noTrans Then
                trans.Rollback()
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errMsg = ex.Message
            Return False
        Finally
            If conn IsNot Nothing AndAlso noTrans Then
                conn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the label layout for a pack, taken from the pack job's label type by default or from
    ''' the product's label type when takeFromProduct is True.
    ''' </summary>
    Public Function GetLayoutDefinition(packId As Integer, takeFromProduct As Boolean) As String

        Dim sqlstr As String = " SELECT LabelType.LayoutDefinition " &
         "FROM PackJob INNER JOIN LabelType ON PackJob.LabelTypeId = LabelType.LabelTypeID INNER JOIN Pack ON PackJob.PackJobID = Pack.PackJobID WHERE (Pack.PackID = @PackId)"
        If takeFromProduct Then
            sqlstr = " SELECT LabelType.LayoutDefinition " &
                     "FROM Product INNER JOIN LabelType ON Product.LabelTypeId = LabelType.LabelTypeID INNER JOIN Pack ON Product.ProductID = Pack.ProductID WHERE (Pack.PackID = @PackId)"
        End If


        Dim db = CType(mSysArgs, SystemArguments).Db

        Try

            Dim cmd As DbCommand = db.GetSqlStringCommand(sqlstr)
            db.AddInParameter(cmd, "PackId", DbType.Int32, packId)

            ' Runs on this object's own transaction, with String.Empty passed as the fallback
            ' value for the scalar.
            Return Data.ExecuteScalar(Of String)(mSysArgs, mDbTransaction, cmd, String.Empty)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds one pack in a PackIntoInventory transaction on the caller's transaction tran, which
    ''' is neither committed nor rolled back here; failures come back as a failed IMethodResult
    ''' instead of an exception.
    ''' </summary>
    Public Function CreatePack(packNumber As String, facilityId As Integer, packjobId As Integer, productId As Integer, batchId As Integer, plantingId As Integer, weight As Decimal, packDate As Date, harvestDate As Date, bestBeforeDate As Date, displayUntilDate As Date, packerId As Integer, tran As Common.DbTransaction, packstatus As PackStatus.PackStatusIndex, ByRef newPackNum As String, Optional isFairTrade As Boolean = False) As IMethodResult
        Try

            Dim transmanager As New TransactionManager(mSysArgs, tran)
            Dim packMoveHeader As TransHeader = transmanager.CreateTransHeader(DorleZaConstants.TransTypeIndex.PackIntoInventory, "")
            Dim newPack As TransPack = packMoveHeader.CreateTransPack

            ' A blank packNumber gets one generated number for the facility, and only then is
            ' newPackNum set; a supplied number leaves newPackNum untouched.
            If packNumber = String.Empty Then
                packNumber = GeneratePackNumbers(mSysArgs, facilityId, 1).First
                newPackNum = packNumber
            End If

            ' Unlike the bulk path, the TransPack is explicitly started with AddNew, and packrun,
            ' order line, pallet and QC lot are all left at -1.
            newPack.AddNew()
            newPack.LookupField = packNumber
            newPack.PlantingId = plantingId
            newPack.PackrunId = -1
            newPack.PackedOnDate = packDate
            newPack.BestBeforeDate = bestBeforeDate
            newPack.ProductId = productId
            newPack.PalletId = -1
            newPack.PackStatusId = packstatus
            newPack.PackedOrderLineId = -1
            newPack.ReTippedPackrunId = -1
            newPack.DespatchOrderLineId = -1
            newPack.DespatchDate = Constants.EmptyDateValue
            newPack.PackJobId = packjobId
            newPack.DespatchId = -1
            newPack.Reprint = False
            newPack.Contract = False
            newPack.BatchId = batchId
            newPack.FacilityId = facilityId
            newPack.Weight = weight
            newPack.DisplayUntilDate = displayUntilDate
            newPack.HarvestDate = harvestDate
            newPack.SequenceNumber = 0
            newPack.PackrunQcLotId = -1
            newPack.FairTrade = If(isFairTrade, True, False)

            Dim transprocessobjects = New TransactionManagerProcessObjects(mSysArgs, tran, packMoveHeader)

            Dim result As IMethodResult
            transmanager.Process(transprocessobjects)
            result = New MethodResult(IMethodResult.MethodResultStatus.Pass)
            Return result
        Catch ex As Exception
            Dim result As IMethodResult = New MethodResult(ex)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Loads every matching row into its own Pack object, each sharing this object's transaction,
    ''' so the list is a snapshot of the rows read.
    ''' </summary>
    Public Function ListAsPacks(filterArgs As IFilterArguments) As List(Of Pack)

        Dim thisPack As Pack
        Dim s As String = "SELECT  PackID, PackNumber, PackedOnDate, BestBeforeDate, " &
                                   "PackStatusID, ProductID, PackJobID, PlantingID, PalletID, PackedOrderLineID, " &
                                   "DeletedDate, CreatedDateTime, ConcurTimeStamp, ReasonForLossID, WriteOffValue, " &
                                   "Reprint, Contract, FacilityId, Weight, BatchId, ReworkRunId, PackrunQcLotId, " &
                                   "DisplayUntilDate, ExternalPackNumber, PickerId, PayrollExported, FieldPackQualityId, " &
                                   "PickRateId, HarvestDate, TempPalletId, SequenceNumber, PrintingStationAreaId, " &
                                   "PaymentPoolId, PoolManuallyAssigned, FairTrade, PaymentAccountId " &
                           "FROM [dbo].[Pack]"
        ' Left empty so the WHERE clause comes only from what CreateCommand builds out of
        ' filterArgs.
        Dim s2 As String = String.Empty

        Dim myList As New List(Of Pack)
        Dim dTb As DataTable

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, s, s2)
            dTb = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dRow As DataRow In dTb.Rows
            thisPack = New Pack(mSysArgs, mDbTransaction)
            thisPack.OpenRecordByDataRow(dRow)
            myList.Add(thisPack)
        Next

        Return myList

    End Function

    Public Function FindFirstPackId() As Integer

        ' MIN without GROUP BY returns one row even on an empty table, so the empty case reaches
        ' NzInt as a NULL ID rather than reaching the -1 return.
        Dim sSql As String = " Select Min(PackId) as ID From Pack"


        Try
            Dim myList As New List(Of IFilterParameter)
            Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, myList, sSql, "", "")



                Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

                If dt.Rows.Count > 0 Then

                    Return dt.Rows(0).NzInt("ID")

                End If

                Return -1
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Looks a pack up by its own number and, on failure, may retry by external pack number; the
    ''' returned result is from whichever lookup ran last.
    ''' </summary>
    Public Function OpenRecordByPackNumber(packNumber As String) As IMethodResult

        Dim filtArgs = New FilterArguments
        With filtArgs
            .ClearFilterParameters()
            .PackNumber("=") = packNumber
        End With
        Dim result As IMethodResult = OpenRecordByFilterArguments(filtArgs)
        ' The external retry needs collaborative marketing enabled and a number at least 14
        ' characters long; an 18-character number is retried by its last 14 characters.
        If result.Result <> IMethodResult.MethodResultStatus.Pass AndAlso packNumber.Length >= 14 AndAlso Registry.AppReg(mSysArgs, mDbTransaction).EnableCollaborativeMarketing Then
            With filtArgs
                .ClearFilterParameters()
                .ExternalPackNumber("=") = Microsoft.VisualBasic.Right(packNumber, 14)
            End With
            result = OpenRecordByFilterArguments(filtArgs)
        End If
        Return result
    End Function

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackID"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' A new row whose PackID is still DBNull reads as 0; Nothing or DBNull written back clears the
    ''' key to DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackID")) Then
                Return 0
            Else
                Return mDataRow("PackID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackID") = DBNull.Value
            Else
                mDataRow("PackID") = value
            End If
        End Set
    End Property

    <DisplayName("Number")>
    <RadPropertyKey("[dbo].[Pack]", "PackNumber")>
    <StringLength(8)>
    <Required(ErrorMessage:="Number is required")>
    Public Property LookupField() As String Implements IBulkTransactionClass.LookupField
        Get
            ' Reads the pack number column named by DISPLAY_FIELDNAME; the setter trims the value
            ' before storing it, so padded input is saved without spaces.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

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

    ''' <summary>
    ''' When set, HasChanges reports True regardless of the row state, so a save treats the pack as
    ''' changed even if no field differs.
    ''' </summary>
    Public Property OverrideHasChangedCheck As Boolean

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            If OverrideHasChangedCheck Then
                Return True
            Else
                Return MyBase.HasChanges
            End If
        End Get
    End Property

    ''' <summary>
    ''' WinForm and WebForm clients delegate to the DalvaVanProvider; every other client type builds
    ''' the query here from LIST_SQL.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Windows and web clients list through DalvaVanProvider. Other clients build the SQL here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm,
                 ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim s As String
                Dim sOrderBy As String
                Dim sGroupBy As String
                ' Only an empty OptionalStringArgument is accepted; any other value throws rather
                ' than falling back to the default list.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        s = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim s2 As String = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, s, s2, sOrderBy, sGroupBy)
                    ' The timeout is raised to 60 seconds for this list query only.
                    myDbCommand.CommandTimeout = 60
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Adds one instore pack to a rework run through an AddToReworkRun transaction, opening its own
    ''' transaction when none is passed; no object event cache calls are made here.
    ''' </summary>
    Public Function AddPackToReworkRun(packNum As String, runId As Integer, ByRef errMsg As String, Optional trans As DbTransaction = Nothing) As Boolean
        Dim conn As DbConnection = Nothing
        Dim noTran As Boolean = trans Is Nothing
        Try
            If noTran Then
                conn = mSysArgs.Db.CreateConnection
                conn.Open()
                trans = conn.BeginTransaction
            End If

            Dim transmanager As New TransactionManager(mSysArgs, trans)
            Dim header As TransHeader = transmanager.CreateTransHeader(DorleZaConstants.TransTypeIndex.AddToReworkRun, "")

            Dim pkOut As New Pack(mSysArgs, trans)
            'Get the packout record
            If pkOut.OpenRecordByPackNumber(packNum).Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException("Unable to open pack record with pack number " & packNum)
            End If

            ' Only instore packs can be added; the status set on the TransPack below keeps the
            ' pack Instore.
            If pkOut.PackStatusId <> PackStatus.PackStatusIndex.Instore Then
                Throw New ApplicationException("Pack " & packNum & " is not instore")
            End If

            Dim tPack As TransPack = header.CreateTransPack
            tPack.LookupField = packNum
            tPack.PackId = CInt(pkOut.ID)
            tPack.ReworkRunId = runId
            ' Result and rework run pack link start at -1, as the pack has not yet been graded on
            ' the run.
            tPack.ReworkResultId = -1
            tPack.ReworkRunPackId = -1
            tPack.PackStatusId = PackStatus.PackStatusIndex.Instore


            Dim transprocessobjects = New TransactionManagerProcessObjects(mSysArgs, trans, header)
            transmanager.Process(transprocessobjects)

            If noTran Then
                trans.Commit()
            End If

            Return True

        Catch Ex As Exception
            If noTran AndAlso trans IsNot Nothing Then
                trans.Rollback()
            End If
            errMsg = Ex.Message
            Return False
        Finally
            If noTran AndAlso conn IsNot Nothing Then
                conn.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Function used by the Downgrade Grading utility - creates a downgrade pack and optionally moves it to the stated pallet.
    ''' </summary>
    ''' <param name="reworkRunId">ID of the reworkrun being graded.</param>
    ''' <param name="downgradeProductId">Product ID to ScrapPack product for the result pallet.</param>
    ''' <param name="downgradedPackNumber">New Pack number used as output parameter. Expects a blank string.</param>
    ''' <param name="errMsg">Error message Output field</param>
    ''' <param name="palletNumber">Number of target pallet for the downgrade Pack to go on.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DowngradePack(reworkRunId As Integer, downgradeProductId As Integer, ByRef downgradedPackNumber As String, ByRef errMsg As String, palletNumber As String) As Boolean

        ' Always owns its transaction, so pack creation and the optional pallet move succeed or
        ' roll back together.
        Dim conn As DbConnection = Nothing
        Dim trans As DbTransaction = Nothing

        Try
            conn = mSysArgs.Db.CreateConnection
            conn.Open()
            trans = conn.BeginTransaction

            ' The shared transaction is passed down so CreateDowngradePack neither commits nor
            ' closes it, and it fills downgradedPackNumber before the move below uses it.
            If Not CreateDowngradePack(downgradedPackNumber, downgradeProductId, reworkRunId, errMsg, trans) Then
                errMsg = "Unable to create downgrade pack. " + errMsg
                Throw New Exception(errMsg)
            End If

            ' An empty palletNumber leaves the new pack unpalletised, matching what
            ' CreateDowngradePack alone produces.
            If palletNumber <> String.Empty Then
                Dim newPallet As New Pallet(mSysArgs, trans)
                Dim palletMoveResult = newPallet.MovePackToPallet(palletNumber, downgradedPackNumber, errMsg, trans, "", False, DorleZaConstants.TransTypeIndex.MovePackToPallet, True, False, False)
                If palletMoveResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                    ' The prefixed message is thrown, so the catch sets errMsg to the same text
                    ' after the rollback.
                    errMsg = "Error palletising pack. " + errMsg
                    Throw New Exception(errMsg)
                End If
            End If

            trans.Commit()
            Return True
        Catch e As Exception
            If trans IsNot Nothing Then
                trans.Rollback()
            End If
            errMsg = e.Message
            Return False
        Finally
            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try


    End Function

    ''' <summary>
    ''' Secondary function anticipating future need that may occur not at rebinning. Creates a downgrade pack without attempting to palletise the pack.
    ''' </summary>
    ''' <param name="downGradedPackNumber">Number of the downgraded Pack. Expects a blank string.</param>
    ''' <param name="downgradeProductId">Product Id of the pack graded down to</param>
    ''' <param name="reworkRunId">ID of the Rework Run the pack creation is for</param>
    ''' <param name="errMsg">Error message output</param>
    ''' <param name="trans">DbTransaction Optional - used by calling script.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateDowngradePack(ByRef downGradedPackNumber As String, downgradeProductId As Integer, reworkRunId As Integer, ByRef errMsg As String, Optional trans As Common.DbTransaction = Nothing) As Boolean
        ' Opens its own transaction only when the caller passes none; returning False early skips
        ' the commit, and with a caller's transaction the rollback is left to the caller.
        Dim conn As DbConnection = Nothing
        Dim noTran As Boolean = trans Is Nothing

        Try
            If noTran Then
                conn = mSysArgs.Db.CreateConnection
                conn.Open()
                trans = conn.BeginTransaction
            End If

            'get the rework run details optimally we would ask the user for this separately
            Dim thisReworkRun As New ReworkRun(mSysArgs, trans)
            If thisReworkRun.OpenRecord(reworkRunId).Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException("Unable to open rework run record with ID " & reworkRunId.ToString)
            End If

            ' A balanced rework run has no product left to process, so no further downgrade pack
            ' may be created for it.
            If thisReworkRun.IsBalanced Then
                Throw New ApplicationException("All product on rework run has been processed")
            End If


            Dim prod As New Product(mSysArgs, trans)
            ' The product is loaded so its weight can be used for the new pack.
            If prod.OpenRecord(downgradeProductId).Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException("Unable to product record with ID " & downgradeProductId.ToString)
            End If

            Dim nPack As New Pack(mSysArgs, trans)
            ' nPack is filled by CreateReceiptedPacks using the run batch's planting and batch,
            ' the downgrade product and its weight, the run start time, the current time, the
            ' user's default facility and Instore status, all on the same transaction.
            If Not CreateReceiptedPacks(thisReworkRun.Batch.PlantingId, thisReworkRun.BatchId, downgradeProductId, thisReworkRun.StartDateTime, Registry.UserReg(mSysArgs).UserDefaultFacilityId, errMsg, nPack, prod.Weight, Now(), PackStatus.PackStatusIndex.Instore, trans) Then
                Return False
            End If

            ' The rework run link is set after creation and saved as a second step, so a failed
            ' save returns False with the pack not yet committed.
            nPack.ReworkRunId = reworkRunId
            Dim ser As IMethodResult = nPack.SaveRecord
            If ser.Result <> IMethodResult.MethodResultStatus.Pass Then
                errMsg = "Unable to save new pack " & ser.ErrorMessage
                Return False
            End If

            'output the pack number created
            downGradedPackNumber = nPack.LookupField

            If noTran Then
                trans.Commit()
            End If


            Return True

        Catch ex As Exception
            If trans IsNot Nothing Then
                If noTran Then
                    trans.Rollback()
                End If
            End If
            errMsg = ex.Message
            Return False
        Finally
            If conn IsNot Nothing Then
                If noTran Then conn.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Function used by the Remove From Rework Run utility - Create a downgrade pack without attempting to palletise the newly created Pack.
    ''' </summary>
    ''' <param name="packId">PackID of the Pack being removed from the Rework Run</param>
    ''' <param name="errmsg">Error message output</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UnprocessDowngradePack(packId As Integer, ByRef errmsg As String) As Boolean
        ' Always owns its transaction and records a RemoveFromReworkRun transaction for one
        ' existing pack.
        Dim conn As DbConnection = Nothing
        Dim trans As DbTransaction = Nothing

        Try
            conn = mSysArgs.Db.CreateConnection
            conn.Open()
            trans = conn.BeginTransaction

            Dim transmanager As New TransactionManager(mSysArgs, trans)
            Dim header As TransHeader = transmanager.CreateTransHeader(DorleZaConstants.TransTypeIndex.RemoveFromReworkRun, "")
            Dim tran As TransPack = header.CreateTransPack()

            Dim existingPack As New Pack(mSysArgs, trans)
            If existingPack.OpenRecord(packId).Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException("Unable to open pack record.")
            End If

            ' Rework run and product are copied from the stored pack, so the transaction refers to
            ' the run the pack is currently on.
            tran.PackId = packId
            tran.LookupField = existingPack.LookupField
            tran.ReworkRunPackId = -1
            tran.ReworkRunId = existingPack.ReworkRunId
            ' The pack is recorded with the TransferPack result, and the rework run pack link is
            ' left at -1.
            tran.ReworkResultId = ReworkResult.ReworkResultIndex.TransferPack
            tran.ProductId = existingPack.ProductId

            Dim transprocessobjects = New TransactionManagerProcessObjects(mSysArgs, trans, header)
            transmanager.Process(transprocessobjects)

            trans.Commit()

            Return True

        Catch ex As Exception
            If trans IsNot Nothing Then
                trans.Rollback()
            End If
            errmsg = ex.Message
            Return False
        Finally
            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try


    End Function


End Class
