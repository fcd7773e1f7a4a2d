' Maps one pallet record onto its backing data row, with each column exposed as a typed property
' whose attributes give its display name, table and column key, validation and UI editor. Each
' foreign key has a lazy companion property that loads the related record through the same system
' arguments and database transaction. Each child collection is queried fresh on every read. The
' methods fetch pack rows for receipt transactions, find a pallet's latest truck load, list
' pallets by ID or by a chosen set of properties, derive product and location, and check whether a
' pallet can go on an inwards receipt.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Models

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' The key of no related record: a lazy property given it returns a blank new record.
    ''' </summary>
    Private Const NEW_RECORD_ID As Integer = -1


#Region " Member variables "

#End Region

#Region " Properties "

    ''' <summary>
    ''' Foreign key to another pallet; the getter and setter go straight to mDataRow with no
    ''' caching, so SourcePallet notices a change on its next read.
    ''' </summary>
    <DisplayName("Source")> _
    <RadPropertyKey("[dbo].[Pallet]", "SourcePalletId")> _
    <Required(ErrorMessage:="Source is required")> _
    <UIHint("DDLPallets")> _
    Public Property SourcePalletId As Integer
        Get
            Return mDataRow("SourcePalletId")
        End Get
        Set(value As Integer)

            mDataRow("SourcePalletId") = value

        End Set
    End Property

    ''' <summary>
    ''' Lazy load: one Pallet instance is created on first read, then reopened only when its ID
    ''' differs from SourcePalletId. For example, a cached ID of 42 with SourcePalletId 42 returns
    ''' the cached object untouched; after setting SourcePalletId to 57 the next read calls
    ''' OpenRecord(57) on that same instance.
    ''' </summary>
    Public ReadOnly Property SourcePallet As Pallet
        Get

            ' The companion object shares mSysArgs and mDbTransaction, so it reads inside the same
            ' transaction as this pallet.
            If _sourcePallet Is Nothing Then _
                _sourcePallet = New Pallet(mSysArgs, mDbTransaction)

            With _sourcePallet

                If .ID <> SourcePalletId Then
                    If SourcePalletId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(SourcePalletId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            ' The cache is cleared before throwing so the next read starts over
                            ' with a fresh instance instead of a half-opened one; the With block
                            ' still holds the old object, so .ClassNameAsWords on the next line
                            ' still works.
                            _sourcePallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _sourcePallet
        End Get
    End Property

    <DisplayName("Part")> _
    <RadPropertyKey("[dbo].[Pallet]", "PartPallet")> _
    <UIHint("CheckBox")> _
    Public Property PartPallet As Boolean
        Get
            Return mDataRow("PartPallet")
        End Get
        Set(value As Boolean)

            mDataRow("PartPallet") = value

        End Set
    End Property

    <DisplayName("Harvest Event")> _
    <RadPropertyKey("[dbo].[Pallet]", "HarvestEventId")> _
    <RadListFilter(True, 0I)> _
    <Required(ErrorMessage:="Harvest Event is required")> _
    <UIHint("DDLHarvestEvents")> _
    Public Property HarvestEventId As Integer
        Get
            Return mDataRow("HarvestEventId")
        End Get
        Set(value As Integer)

            mDataRow("HarvestEventId") = value

        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as SourcePallet: the HarvestEvent is created once, reloaded only when its
    ''' ID no longer matches HarvestEventId, given AddNew for the no-record key, and cleared before
    ''' the exception when opening fails.
    ''' </summary>
    Public ReadOnly Property HarvestEvent As HarvestEvent
        Get

            If _harvestEvent Is Nothing Then _
                _harvestEvent = New HarvestEvent(mSysArgs, mDbTransaction)

            With _harvestEvent

                If .ID <> HarvestEventId Then
                    If HarvestEventId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(HarvestEventId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            _harvestEvent = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _harvestEvent
        End Get
    End Property

    ''' <summary>
    ''' Setting this key does not touch the cached Packrun; AllocatedPackrun compares IDs on its
    ''' next read and reloads then.
    ''' </summary>
    <DisplayName("Allocated Packrun")> _
    <RadPropertyKey("[dbo].[Pallet]", "AllocatedPackrunId")> _
    <Required(ErrorMessage:="Allocated Packrun is required")> _
    <UIHint("DDLPackruns")> _
    Public Property AllocatedPackrunId As Integer
        Get
            Return mDataRow("AllocatedPackrunId")
        End Get
        Set(value As Integer)

            mDataRow("AllocatedPackrunId") = value

        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the allocated packrun by the same ID-compare, open-or-AddNew, clear-on-failure
    ''' sequence used for SourcePallet.
    ''' </summary>
    Public ReadOnly Property AllocatedPackrun As Packrun
        Get

            If _allocatedPackrun Is Nothing Then _
                _allocatedPackrun = New Packrun(mSysArgs, mDbTransaction)

            With _allocatedPackrun

                If .ID <> AllocatedPackrunId Then
                    If AllocatedPackrunId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(AllocatedPackrunId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            _allocatedPackrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _allocatedPackrun
        End Get
    End Property

    <DisplayName("Storage Type")> _
    <RadPropertyKey("[dbo].[Pallet]", "StorageTypeId")> _
    <RadListFilter(True, 0I)> _
    <Required(ErrorMessage:="Storage Type is required")> _
    <UIHint("DDLStorageTypes")> _
    Public Property StorageTypeId As Integer
        Get
            Return mDataRow("StorageTypeId")
        End Get
        Set(value As Integer)

            mDataRow("StorageTypeId") = value

        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the storage type by the same ID-compare, open-or-AddNew, clear-on-failure
    ''' sequence used for SourcePallet.
    ''' </summary>
    Public ReadOnly Property StorageType As StorageType
        Get

            If _storageType Is Nothing Then _
                _storageType = New StorageType(mSysArgs, mDbTransaction)

            With _storageType

                If .ID <> StorageTypeId Then
                    If StorageTypeId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(StorageTypeId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            _storageType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _storageType
        End Get
    End Property

    <DisplayName("Pick Type")> _
    <RadPropertyKey("[dbo].[Pallet]", "PickTypeId")> _
    <RadListFilter(True, 0I)> _
    <Required(ErrorMessage:="Pick Type is required")> _
    <UIHint("DDLPickTypes")> _
    Public Property PickTypeId As Integer
        Get
            Return mDataRow("PickTypeId")
        End Get
        Set(value As Integer)

            mDataRow("PickTypeId") = value

        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the pick type by the same ID-compare, open-or-AddNew, clear-on-failure sequence
    ''' used for SourcePallet.
    ''' </summary>
    Public ReadOnly Property PickType As PickType
        Get

            If _pickType Is Nothing Then _
                _pickType = New PickType(mSysArgs, mDbTransaction)

            With _pickType

                If .ID <> PickTypeId Then
                    If PickTypeId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(PickTypeId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            _pickType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _pickType
        End Get
    End Property

    <DisplayName("Alternate Number")> _
    <RadPropertyKey("[dbo].[Pallet]", "AlternatePalletNumber")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Alternate Number is required")> _
    Public Property AlternatePalletNumber As String
        Get
            Return mDataRow("AlternatePalletNumber")
        End Get
        Set(value As String)

            ' Leading and trailing spaces are trimmed on write, so " A12 " is stored as "A12" and
            ' the StringLength(50) limit applies to the trimmed value.
            mDataRow("AlternatePalletNumber") = Trim(value)

        End Set
    End Property

    ''' <summary>
    ''' The number the customer knows the pallet by: the alternate number printed on despatch documents.
    ''' </summary>
    Public ReadOnly Property CustomerPalletNum As String
        Get
            Return AlternatePalletNumber
        End Get
    End Property

    <DisplayName("Exported Over Api")> _
    <RadPropertyKey("[dbo].[Pallet]", "ExportedOverApi")> _
    <UIHint("CheckBox")> _
    Public Property ExportedOverApi As Boolean
        Get
            Return mDataRow("ExportedOverApi")
        End Get
        Set(value As Boolean)

            mDataRow("ExportedOverApi") = value

        End Set
    End Property

    ''' <summary>
    ''' Unlike the keys above, the location keys carry no Required attribute; CalculateLocation
    ''' writes the no-record key into this one and the other location keys when the pallet has no
    ''' packs.
    ''' </summary>
    <DisplayName("Location Column")> _
    <RadPropertyKey("[dbo].[Pallet]", "LocationColumnId")> _
    <RadListFilter(True, 0I)> _
    <UIHint("DDLLocationColumns")> _
    Public Property LocationColumnId As Integer
        Get
            Return mDataRow("LocationColumnId")
        End Get
        Set(value As Integer)

            mDataRow("LocationColumnId") = value

        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the location column by the same ID-compare, open-or-AddNew, clear-on-failure
    ''' sequence used for SourcePallet.
    ''' </summary>
    Public ReadOnly Property LocationColumn As LocationColumn
        Get

            If _locationColumn Is Nothing Then _
                _locationColumn = New LocationColumn(mSysArgs, mDbTransaction)

            With _locationColumn

                If .ID <> LocationColumnId Then
                    If LocationColumnId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(LocationColumnId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            _locationColumn = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _locationColumn
        End Get
    End Property

    <DisplayName("Location Height")> _
    <RadPropertyKey("[dbo].[Pallet]", "LocationHeightId")> _
    <RadListFilter(True, 0I)> _
    <UIHint("DDLLocationHeights")> _
    Public Property LocationHeightId As Integer
        Get
            Return mDataRow("LocationHeightId")
        End Get
        Set(value As Integer)

            mDataRow("LocationHeightId") = value

        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the location height by the same ID-compare, open-or-AddNew, clear-on-failure
    ''' sequence used for SourcePallet.
    ''' </summary>
    Public ReadOnly Property LocationHeight As LocationHeight
        Get

            If _locationHeight Is Nothing Then _
                _locationHeight = New LocationHeight(mSysArgs, mDbTransaction)

            With _locationHeight

                If .ID <> LocationHeightId Then
                    If LocationHeightId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(LocationHeightId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            _locationHeight = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _locationHeight
        End Get
    End Property

    <DisplayName("Location Room Area")> _
    <RadPropertyKey("[dbo].[Pallet]", "LocationRoomAreaId")> _
    <RadListFilter(True, 0I)> _
    <UIHint("DDLLocationRoomAreas")> _
    Public Property LocationRoomAreaId As Integer
        Get
            Return mDataRow("LocationRoomAreaId")
        End Get
        Set(value As Integer)

            mDataRow("LocationRoomAreaId") = value

        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the location room area by the same ID-compare, open-or-AddNew, clear-on-failure
    ''' sequence used for SourcePallet.
    ''' </summary>
    Public ReadOnly Property LocationRoomArea As LocationRoomArea
        Get

            If _locationRoomArea Is Nothing Then _
                _locationRoomArea = New LocationRoomArea(mSysArgs, mDbTransaction)

            With _locationRoomArea

                If .ID <> LocationRoomAreaId Then
                    If LocationRoomAreaId = NEW_RECORD_ID Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(LocationRoomAreaId)
                        If myResult.Result <> MethodResultStatus.Success Then

                            _locationRoomArea = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)

                        End If
                    End If
                End If

            End With

            Return _locationRoomArea
        End Get
    End Property

    <DisplayName("External Number")> _
    <RadPropertyKey("[dbo].[Pallet]", "ExternalPalletNumber")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="External Number is required")> _
    Public Property ExternalPalletNumber As String
        Get
            Return mDataRow("ExternalPalletNumber")
        End Get
        Set(value As String)

            ' Trimmed on write like AlternatePalletNumber, so the stored value never keeps
            ' surrounding spaces.
            mDataRow("ExternalPalletNumber") = Trim(value)

        End Set
    End Property

    ''' <summary>
    ''' Child collections are not cached: each read builds a new helper object in this pallet's
    ''' transaction and runs a new list query keyed by ID and CreatedDateTime, so callers that loop
    ''' over the result should keep it in a local variable.
    ''' </summary>
    Public ReadOnly Property CreditPacks As List(Of CreditPack)
        Get
            Dim [myClass] = New CreditPack(mSysArgs, mDbTransaction)
            Return [myClass].ListAsCreditPacksByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern as CreditPacks, keyed by this pallet's ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property CreditPallets As List(Of CreditPallet)
        Get
            Dim [myClass] = New CreditPallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsCreditPalletsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern as CreditPacks, keyed by this pallet's ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property DespatchAllocatePacks As List(Of DespatchAllocatePack)
        Get
            Dim [myClass] = New DespatchAllocatePack(mSysArgs, mDbTransaction)
            Return [myClass].ListAsDespatchAllocatePacksByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DespatchAllocatePallets As List(Of DespatchAllocatePallet)
        Get
            Dim [myClass] = New DespatchAllocatePallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsDespatchAllocatePalletsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DespatchAllocatePartPallets As List(Of DespatchAllocatePartPallet)
        Get
            Dim [myClass] = New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsDespatchAllocatePartPalletsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern as CreditPacks, keyed by this pallet's ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property DespatchPacks As List(Of DespatchPack)
        Get
            Dim [myClass] = New DespatchPack(mSysArgs, mDbTransaction)
            Return [myClass].ListAsDespatchPacksByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DespatchPallets As List(Of DespatchPallet)
        Get
            Dim [myClass] = New DespatchPallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsDespatchPalletsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DespatchPalletsAtFronts As List(Of DespatchPalletsAtFront)
        Get
            Dim [myClass] = New DespatchPalletsAtFront(mSysArgs, mDbTransaction)
            Return [myClass].ListAsDespatchPalletsAtFrontsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern as CreditPacks, keyed by this pallet's ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property InwardsReceiptPacks As List(Of InwardsReceiptPack)
        Get
            Dim [myClass] = New InwardsReceiptPack(mSysArgs, mDbTransaction)
            Return [myClass].ListAsInwardsReceiptPacksByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property InwardsReceiptPallets As List(Of InwardsReceiptPallet)
        Get
            Dim [myClass] = New InwardsReceiptPallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsInwardsReceiptPalletsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackJobs As List(Of PackJob)
        Get
            Dim [myClass] = New PackJob(mSysArgs, mDbTransaction)
            Return [myClass].ListAsPackJobsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern as CreditPacks, keyed by this pallet's ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property PalletLines As List(Of PalletLine)
        Get
            Dim [myClass] = New PalletLine(mSysArgs, mDbTransaction)
            Return [myClass].ListAsPalletLinesByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PalletMarkets As List(Of PalletMarket)
        Get
            Dim [myClass] = New PalletMarket(mSysArgs, mDbTransaction)
            Return [myClass].ListAsPalletMarketsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PalletTemperatures As List(Of PalletTemperature)
        Get
            Dim [myClass] = New PalletTemperature(mSysArgs, mDbTransaction)
            Return [myClass].ListAsPalletTemperaturesByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PalletToPalletIndicators As List(Of PalletToPalletIndicator)
        Get
            Dim [myClass] = New PalletToPalletIndicator(mSysArgs, mDbTransaction)
            Return [myClass].ListAsPalletToPalletIndicatorsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkRunPacks As List(Of ReworkRunPack)
        Get
            Dim [myClass] = New ReworkRunPack(mSysArgs, mDbTransaction)
            Return [myClass].ListAsReworkRunPacksByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TemplatePackJobs As List(Of TemplatePackJob)
        Get
            Dim [myClass] = New TemplatePackJob(mSysArgs, mDbTransaction)
            Return [myClass].ListAsTemplatePackJobsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TempRecorderPallets As List(Of TempRecorderPallet)
        Get
            Dim [myClass] = New TempRecorderPallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsTempRecorderPalletsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other child lists, TransPacks and TransPallets query by the pallet ID alone, with
    ''' no CreatedDateTime argument.
    ''' </summary>
    Public ReadOnly Property TransPacks As List(Of TransPack)
        Get
            Dim [myClass] = New TransPack(mSysArgs, mDbTransaction)
            Return [myClass].ListAsTransPacksByPalletId(ID)
        End Get
    End Property

    Public ReadOnly Property TransPallets As List(Of TransPallet)
        Get
            Dim [myClass] = New TransPallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsTransPalletsByPalletId(ID)
        End Get
    End Property

    ''' <summary>
    ''' Same uncached pattern as CreditPacks; the shared truck-load helpers below call this same
    ''' list method, but pass Now instead of CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property TruckLoadPallets As List(Of TruckLoadPallet)
        Get
            Dim [myClass] = New TruckLoadPallet(mSysArgs, mDbTransaction)
            Return [myClass].ListAsTruckLoadPalletsByPalletId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property WriteOffPacks As List(Of WriteOffPack)
        Get
            Dim [myClass] = New WriteOffPack(mSysArgs, mDbTransaction)
            Return [myClass].ListAsWriteOffPacksByPalletId(ID, CreatedDateTime)
        End Get
    End Property

#End Region

#Region " Methods "

#Region "Fetch Functions"

    ''' <summary>
    ''' Returns one row per pack on the matching pallets, with two ExcludeFromSummaries flags: one
    ''' from the pack's product handling unit and one from the pallet type. PackagingMaterial is
    ''' joined twice under an alias for this. Because every join is INNER, a pallet with no packs,
    ''' or a pack whose product, handling unit, pallet type or packaging material row is missing,
    ''' yields no row.
    ''' </summary>
    Public Function FetchDataForReceiptTransaction(args As IFilterArguments) As DataTable


        Dim SQLQuery As String = "SELECT Pallet.PalletId, Pallet.PalletNumber, Pallet.FullPalletNumber, Pallet.PalletTypeId, Pallet.PalletStatusId, Pack.PackID, Pack.PackNumber, " & _
                        "Pack.PickerId, HandlingUnit.HandlingUnitId, " & _
                        "PackagingMaterial.ExcludeFromSummaries AS PackExcludeFromSummaries, PackagingMaterial_1.ExcludeFromSummaries AS PalletExcludeFromSummaries " & _
                        "FROM Pallet INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN Product ON Pack.ProductID = Product.ProductId INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN " & _
                        "PackagingMaterial ON HandlingUnit.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN " & _
                        "PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN " & _
                        "PackagingMaterial AS PackagingMaterial_1 ON PalletType.PackagingMaterialId = PackagingMaterial_1.PackagingMaterialId "

        ' The WHERE clause comes entirely from the filter arguments, so the columns it names must
        ' be reachable through the joined tables above.
        Dim SQLWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Try

            Return CType(FetchList(args, SQLQuery, SQLWhere, String.Empty, String.Empty), DataTable)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Shared, so it opens its own TruckLoadPallet without this instance's transaction. It returns
    ''' 0 when the pallet was never loaded; otherwise it takes the greatest LoadedDate and returns
    ''' the TruckLoadId of the first row with that date. For example, loads 5 on day 1 and 9 on day
    ''' 3 give 9; if two loads tie on the latest date, list order decides.
    ''' </summary>
    Public Shared Function GetLatestTruckLoadId(mSysArgs As Torvovia.Interfaces.ISystemArguments, nPalletId As Integer) As Integer
        Dim tp = New TruckLoadPallet(mSysArgs)
        Dim truckLoadPallets = tp.ListAsTruckLoadPalletsByPalletId(nPalletId, Now)
        If truckLoadPallets.Count = 0 Then Return 0
        Dim latestDate = truckLoadPallets.Max(Function(p) p.LoadedDate)
        Return (From loadPallet In truckLoadPallets
            Where loadPallet.LoadedDate = latestDate Select loadPallet.TruckLoadId).FirstOrDefault
    End Function

    ''' <summary>
    ''' Same selection as GetLatestTruckLoadId, but it returns the truck load's number, and ""
    ''' rather than 0 when there are no loads. The TruckLoad navigation on each matching row loads
    ''' that related record to read its number.
    ''' </summary>
    Public Shared Function GetLatestTruckLoadNumber(mSysArgs As Torvovia.Interfaces.ISystemArguments, nPalletId As Integer) As String
        Dim tp = New TruckLoadPallet(mSysArgs)
        Dim truckLoadPallets = tp.ListAsTruckLoadPalletsByPalletId(nPalletId, Now)
        If truckLoadPallets.Count = 0 Then Return ""
        Dim latestDate = truckLoadPallets.Max(Function(p) p.LoadedDate)
        Return (From loadPallet In truckLoadPallets
            Where loadPallet.LoadedDate = latestDate Select loadPallet.TruckLoad.TruckLoadNumber).FirstOrDefault
    End Function


    ''' <summary>
    ''' Builds a filter that matches any of the given IDs with "=" and reuses the general
    ''' ListAsPallets query, so the order of the result is whatever that query returns.
    ''' </summary>
    Public Function ListAsPalletsByPalletIDs(IDs As List(Of Int32)) As List(Of Pallet)
        Dim args As New FilterArguments
        args.PalletIDs("=") = IDs
        Return ListAsPallets(args)
    End Function

    ''' <summary>
    ''' Only the listed properties are fetched; the other fields keep their column defaults.
    ''' </summary>
    Public Function ListAsPalletsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Pallet)
        Dim results As New List(Of Pallet)
        ' Each fetched row is wrapped in a new Pallet that shares this instance's system arguments
        ' and transaction and is filled from the row directly, with no second query per pallet.
        For Each row As DataRow In CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable).Rows
            Dim record As New Pallet(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            results.Add(record)
        Next
        Return results
    End Function

    ''' <summary>
    ''' Applicible for Receipt transaction pallet
    ''' </summary>
    ''' <returns></returns>
    Public Function CalculateProduct() As Integer
        ' Takes the ProductId of the first row of the pallet's pack list, so on a mixed pallet
        ' only that row's product is returned. An empty pack list returns the no-record key: a
        ' pallet with no packs gives -1, one whose first pack row has product 12 gives 12.
        Dim palletPackList As DataTable = GetPalletPackList(True)

        If palletPackList.Rows.Count > 0 Then
            Return palletPackList.Rows(0).NzInt("ProductId")
        Else
            Return NEW_RECORD_ID
        End If
    End Function

    ''' <summary>
    ''' Clears location only when the pallet has some location set and no packs. A room or row key
    ''' above 0 passes the guard; for example room 3 and row -1 with zero packs sets room, row,
    ''' column and height to -1. A pallet with packs, or with room and row both 0 or below, is left
    ''' unchanged. LocationRoomAreaId is not touched here.
    ''' </summary>
    Public Sub CalculateLocation()
        If LocationRoomId <= 0 AndAlso LocationRowId <= 0 Then Exit Sub
        If Packs.Count = 0 Then
            LocationRoomId = -1
            LocationRowId = -1
            LocationColumnId = -1
            LocationHeightId = -1
        End If
    End Sub


    ''' <summary>
    ''' Finds the distinct IDs of pallets that hold in-store packs for the given products. With
    ''' strictValidation the IDs are matched against each pack's exact ProductID; without it they
    ''' are matched as ProduceId on the Product table, so any product of the same produce counts.
    ''' For example, packs on pallets 7, 7 and 9 give the list 7, 9.
    ''' </summary>
    Public Function GetPalletsIdsFromOrderProducts(productIds As IList(Of Integer), strictValidation As Boolean) As IList(Of Integer)
        Dim packData As New Pack(mSysArgs)
        Dim filter As New Pallet.FilterArguments()
        Dim fieldName, tableName As String
        If strictValidation Then
            fieldName = "ProductID"
            tableName = "[dbo].[Pack]"
        Else
            fieldName = "ProduceId"
            tableName = "[dbo].[Product]"
        End If
        ' The first filter matches any ID in the list with "="; the second keeps only packs whose
        ' status is Instore, so despatched or written-off packs never bring their pallet into the
        ' result.
        filter.SetFilter(tableName, fieldName, DbType.Int32, productIds, "=")
        filter.SetFilter("[dbo].[Pack]", "PackStatusID", DbType.Int32, PackStatus.PackStatusIndex.Instore, "=")
        ' The query runs through a Pack object, not this pallet, and only the PalletID column of
        ' each row is used.
        Return CType(packData.FetchList(filter), DataTable).AsEnumerable().Select(Function(dr) CInt(dr("PalletID"))).Distinct().ToList()
    End Function


    ''' <summary>
    ''' Throws an ApplicationException on the first rule the pallet breaks when it is added to the
    ''' given inwards receipt, and returns normally only if all pass. The status rule depends on the
    ''' UseTransitStatus registry setting: with it on, the pallet must be InTransit, and an
    ''' auto-transfer facility must transfer to the receipt's destination; with it off, the pallet
    ''' must be InStore.
    ''' </summary>
    Public Sub ValidatePalletOperation(receipt As InwardsReceipt)
        If Registry.AppReg(mSysArgs).UseTransitStatus Then
            If PalletStatusId <> PalletStatus.PalletStatusIndex.InTransit Then
                Throw New ApplicationException($"Pallet {LookupField} has a status of {PalletStatus.PalletStatusDescription}. Only 'InTransit' pallets may be receipted.")
            End If
            If Facility.AutoTransfer AndAlso Facility.TransferToFacilityId <> receipt.DestinationFacilityId Then
                Throw New ApplicationException($"Pallet {LookupField} is in Facility {Facility.FacilityCode} which has a Transfered To Facility of {Facility.TransferToFacility.FacilityCode}. Ensure the Destination Facility and Transfered To Facility are the same")
            End If
        Else
            If PalletStatusId <> PalletStatus.PalletStatusIndex.InStore Then
                Throw New ApplicationException($"Pallet {LookupField} has a status of {PalletStatus.PalletStatusDescription}. Only 'InStore' pallets may be receipted.")
            End If
        End If

        ' Checked in either mode: the pallet must sit in the receipt's source facility, whatever
        ' its status.
        If FacilityId <> receipt.SourceFacilityId Then
            Throw New ApplicationException($"Pallet {LookupField} is not in facility {receipt.SourceFacility.FacilityDescription}. Pallet facility must match the source facility of the receipt")
        End If

        ' Last check: the latest despatch order for the receipt's destination facility must be a
        ' Transfer order; any other order type, or none found, rejects the pallet.
        Dim transferOrderId = GetLatestDespatchOrderType(receipt.DestinationFacilityId)
        If transferOrderId <> OrderType.OrderTypeIndex.Transfer Then
            Throw New ApplicationException($"Pallet {LookupField} is not on a valid transfer for this receipt.")
        End If
    End Sub

#End Region

End Class
