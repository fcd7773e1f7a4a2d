' Imports inventory sent as web API pallet-transfer requests into the local database, recreating
' packs and, optionally, pallets inside one database transaction. ProcessImport flattens the
' requests, imports suppliers for growers not yet known, then hands the pallets to ProcessPallets.
' ProcessPallets walks each pallet: it creates the pallet with its markets and indicators, then
' its packs via CreatePacks, then moves the packs onto the pallet. CreatePacks resolves packer,
' planting, batch and product for each pack, and creates missing plantings, supplier modules,
' indicators and indicator types on the way. Lookup lists are cached on the instance and grow as
' records are created, so one instance keeps reference data across calls.
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports ResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

Public Class WebApiInventoryImporter
    ''' <summary>
    ''' Shared system arguments; every business object and lookup below is built from these.
    ''' </summary>
    Private _sysargs As ISystemArguments
    ''' <summary>
    ''' Transaction from the constructor; the lazily loaded lists (Varieties, Suppliers,
    ''' SupplierModules, Plantings) read through it, not through the transaction later passed to
    ''' ProcessImport or ProcessPallets.
    ''' </summary>
    Private _tran As DbTransaction
    ''' <summary>
    ''' Reused by ProcessPallets for every pallet, and by PalletisePacks to move packs.
    ''' </summary>
    Private _palletObj As DorleZa.BusinessObjects.Pallet
    Private _packObj As DorleZa.BusinessObjects.Pack
    ''' <summary>
    ''' Reference lists loaded once in the constructor and searched by code; the indicator and
    ''' indicator-type lists also gain each record this class creates, so later pallets reuse it.
    ''' </summary>
    Private _palletTypes As List(Of PalletType)
    Private _packers As List(Of Packer)
    Private _markets As List(Of Market)
    Private _produces As List(Of Produce)
    Private _seasons As List(Of Season)
    Private _marketers As List(Of Marketer)
    Private _growingRegions As List(Of GrowingRegion)
    Private _palletIndicators As List(Of PalletIndicator)
    Private _palletIndicatorTypes As List(Of PalletIndicatorType)
    Private _masterDataManager As WebApiMasterDataManager
    ''' <summary>
    ''' Set from the registry at the start of each ProcessPallets call; fair-trade flags are copied
    ''' from growers only when this is on.
    ''' </summary>
    Private _useFairTrade As Boolean = False
    Public Event MessageChanged(message As String)
    Public Event ProgressChanged(progress As Decimal, message As String)

    ''' <summary>
    ''' Product rows for the codes in the current batch of pallets, filled by
    ''' CacheProductsForSohPallets and read by CreatePacks.
    ''' </summary>
    Private _productCache As DataTable

    Private ReadOnly Property Products As DataTable
        Get
            If _productCache IsNot Nothing Then
                Return _productCache
            End If
            Return Nothing
        End Get
    End Property

    Private _varieties As List(Of DorleZa.BusinessObjects.Variety)
    ''' <summary>
    ''' Loaded on first use and then kept for the life of the instance.
    ''' </summary>
    Public ReadOnly Property Varieties As List(Of DorleZa.BusinessObjects.Variety)
        Get
            If _varieties Is Nothing Then _varieties = New Variety(_sysargs, _tran).ListAsVarietys
            Return _varieties
        End Get
    End Property

    Private _suppliers As List(Of Supplier)
    ''' <summary>
    ''' Loaded on first use; GetPlantingId appends suppliers it creates, so later packs from the
    ''' same grower find them.
    ''' </summary>
    Public ReadOnly Property Suppliers As List(Of Supplier)
        Get
            If _suppliers Is Nothing Then _suppliers = New Supplier(_sysargs, _tran).ListAsSuppliers
            Return _suppliers
        End Get
    End Property

    Private _supplierModules As List(Of SupplierModule)
    ''' <summary>
    ''' Loaded on first use; GetOrCreatePlantingIdForInwards appends modules it creates so a grower
    ''' gets only one module per run.
    ''' </summary>
    Public ReadOnly Property SupplierModules As List(Of SupplierModule)
        Get
            If _supplierModules Is Nothing Then _supplierModules = New SupplierModule(_sysargs, _tran).ListAsSupplierModules
            Return _supplierModules
        End Get
    End Property

    Private _plantings As List(Of Planting)
    Public ReadOnly Property Plantings As List(Of Planting)
        Get
            If _plantings Is Nothing Then _plantings = New Planting(_sysargs, _tran).ListAsPlantings
            Return _plantings
        End Get
    End Property

    ''' <summary>
    ''' Loads every eagerly used lookup list up front, so a new instance reflects the reference data
    ''' at construction time.
    ''' </summary>
    Public Sub New(ByVal sysargs As ISystemArguments, Optional tran As DbTransaction = Nothing)

        _sysargs = sysargs
        _tran = tran
        _palletTypes = New PalletType(sysargs, tran).ListAsPalletTypes()
        _packers = New Packer(sysargs, tran).ListAsPackers()
        _markets = New Market(sysargs, tran).ListAsMarkets()
        _produces = New Produce(sysargs, tran).ListAsProduces
        _seasons = New Season(sysargs, tran).ListAsSeasons
        _palletIndicators = New PalletIndicator(sysargs, tran).ListAsPalletIndicators
        _palletIndicatorTypes = New PalletIndicatorType(sysargs, tran).ListAsPalletIndicatorTypes
        _growingRegions = New GrowingRegion(sysargs, tran).ListAsGrowingRegions
        _marketers = New Marketer(sysargs, tran).ListAsMarketers()
        _masterDataManager = New WebApiMasterDataManager(sysargs)

    End Sub


    ''' <summary>
    ''' Maps an incoming pack number to the number generated for it when packs are created with
    ''' generated numbers; PalletisePacks uses it to find the created packs.
    ''' </summary>
    Private _PackNumberDict As New Dictionary(Of String, String)

    Public ReadOnly Property PackNumberDict As Dictionary(Of String, String)
        Get
            Return _PackNumberDict
        End Get
    End Property

    ''' <summary>
    ''' Supplier under which inwards-inventory supplier modules are looked up and created.
    ''' </summary>
    Public Property DefaultSupplierId As Integer

    ''' <summary>
    ''' When true, packs take their packer from the default facility, and plantings and fair-trade
    ''' flags come from the pack's production area and grower.
    ''' </summary>
    Public Property CreatingInwardsInventory As Boolean = False

    Private _facilityId As Integer
    Private _defaultFacility As Facility
    ''' <summary>
    ''' Opened on first use with the facility id last set by ProcessImport or ProcessPallets, so one
    ''' of those must run first; once opened it is kept even if a later call uses another facility.
    ''' </summary>
    Public ReadOnly Property DefaultFacility As Facility
        Get
            If _defaultFacility Is Nothing Then
                _defaultFacility = New Facility
                If _defaultFacility.OpenRecord(_facilityId).Result <> ResultStatus.Success Then
                    Throw New Exception("Unable to open Default GardeLin Facility Record")
                End If
            End If
            Return _defaultFacility
        End Get
    End Property

    ''' <summary>
    ''' Runs the whole import and never throws: any exception becomes a failed result. When no
    ''' transaction is given it opens its own connection and transaction, commits on success and
    ''' rolls back on failure; with a caller's transaction, commit and rollback are left to the
    ''' caller.
    ''' </summary>
    Public Function ProcessImport(transferData As IEnumerable(Of WebApiRequestJson),
                                  facility As Facility,
                                  generatePackNumbers As Boolean,
                                  Optional tran As DbTransaction = Nothing) As IMethodResult
        _facilityId = facility.ID
        Dim result As IMethodResult
        Dim conn As DbConnection = Nothing
        Dim createDbTran As Boolean = False

        Try

            ' Owning the transaction also means owning the object-event cache, which is started
            ' here and always dropped in the Finally block.
            If tran Is Nothing Then
                conn = _sysargs.Db.CreateConnection
                conn.Open()
                tran = conn.BeginTransaction
                _sysargs.ObjectEvents.CacheStart()
                createDbTran = True
            End If

            Dim sohPallets As List(Of SohPalletJson) = New List(Of SohPalletJson)
            Dim masterData As List(Of SupplierJson) = New List(Of SupplierJson)
            ' Gathers the pallets and the supplier master data from every request into two flat
            ' lists.
            For Each request As WebApiRequestJson In transferData
                sohPallets.AddRange(request.PalletTransfer.TransferData.TransferData)
                masterData.AddRange(request.PalletTransfer.TransferData.Suppliers)
            Next

            Dim growersWithoutSuppliers As New Dictionary(Of String, GrowerJson)
            ' Left lazy, so it is re-enumerated for every grower checked below.
            Dim supplierCodes As IEnumerable(Of String) = Me.Suppliers.Select(Function(s) s.SupplierCode)
            For Each soh In sohPallets
                For Each grp In soh.Packs.GroupBy(Function(g) g.Grower.Code)
                    ' Keys by grower code so each unknown grower is recorded once, with the grower
                    ' of the first pack in its group.
                    If Not growersWithoutSuppliers.ContainsKey(grp.Key) _
                    AndAlso Not supplierCodes.Any(Function(s) s = grp.Key) Then
                        growersWithoutSuppliers.Add(grp.Key, grp(0).Grower)
                    End If
                Next
            Next

            ' Only master-data suppliers whose code matches the SupplierCode of an unknown grower
            ' are passed on to the supplier import.
            Me._masterDataManager.Suppliers = masterData.
                Where(Function(s) growersWithoutSuppliers.Values.Select(Function(g) g.SupplierCode).Contains(s.Code))

            Dim supplierImport As New WebApiSupplierImport
            ' Suppliers are imported before pallets so packs from the new growers can be resolved
            ' in GetPlantingId.
            supplierImport.ImportData(_sysargs, _masterDataManager, tran)

            ' Pallets are created only when pack numbers are not generated; with generated numbers
            ' only packs are created.
            ProcessPallets(facility, sohPallets, generatePackNumbers, tran, Not generatePackNumbers)

            ' Commit happens only after every pallet has been processed, so a failure on any
            ' pallet rolls back the whole import.
            If createDbTran Then
                tran.Commit()
                conn.Close()
            End If
            result = New MethodResult(ResultStatus.Success)
        Catch ex As Exception
            ' Rollback and close are done only for a transaction this method opened.
            If createDbTran Then
                If tran IsNot Nothing Then
                    tran.Rollback()
                End If
                If conn IsNot Nothing Then
                    conn.Close()
                End If
                tran = Nothing
                conn = Nothing
            End If
            result = New MethodResult(ex)
        Finally
            If createDbTran Then
                _sysargs.ObjectEvents.CacheDrop()
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Processes each pallet in order and throws on the first failure, leaving rollback to whoever
    ''' owns the transaction. inwardsReceiptId is passed through to pallet creation; -1 is its
    ''' default.
    ''' </summary>
    Public Sub ProcessPallets(facility As Facility,
                              sohpalletJson As List(Of SohPalletJson),
                              generatePackNumbers As Boolean,
                              ByVal tran As DbTransaction,
                              createPallets As Boolean,
                              Optional inwardsReceiptId As Integer = -1)
        _facilityId = facility.ID
        ' Read per call, so a registry change takes effect on the next import.
        _useFairTrade = Registry.AppReg(_sysargs).UseFairTrade

        ' Loads all needed products in one query before the loop, so CreatePacks can look them up
        ' without a query per pack.
        CacheProductsForSohPallets(sohpalletJson, tran)

        ' Create a pallet object outside of the loop to optimise for performance
        _palletObj = New BusinessObjects.Pallet(_sysargs, tran)
        _packObj = New BusinessObjects.Pack(_sysargs, tran)
        Dim errMsg As String = String.Empty
        Dim palletId As Integer
        Dim result As IMethodResult = New MethodResult(ResultStatus.Success)
        RaiseEvent MessageChanged("Importing Inventory")
        Dim n As Integer = 0
        For Each soh As SohPalletJson In sohpalletJson
            n += 1
            ' Progress is the share of pallets started, e.g. the third of twelve pallets reports
            ' 0.25.
            RaiseEvent ProgressChanged(n / sohpalletJson.Count, String.Empty)
            palletId = 0

            ' A pallet type code not found in the cached list gives -1, which goes to
            ' CreateNewPallet unchanged.
            Dim palletTypeId As Integer = DataImportHelper.GetBusinessObjectId(_palletTypes, "PalletTypeCode", soh.PalletType.Code, -1)

            ' Markets and indicators are attached only to pallets this method creates.
            If createPallets Then
                If Not _palletObj.CreateNewPallet(palletTypeId, errMsg, palletId, , inwardsReceiptId, tran, facility.ID, , soh.PalletNumber, , , , , False) _
                Then Throw New ApplicationException("Could not create pallet: " & errMsg)

                ' A pallet with no market list gets no market records.
                If soh.Markets IsNot Nothing Then
                    result = CreatePalletMarkets(palletId, soh.Markets, tran)
                    If result.Result <> ResultStatus.Success Then
                        Throw New ApplicationException("Could not create pack: " & result.ErrorMessage)
                    End If
                End If
                If soh.PalletIndicators IsNot Nothing Then
                    result = CreatePalletIndicators(palletId, soh.PalletIndicators, tran)
                    If result.Result <> ResultStatus.Success Then
                        Throw New ApplicationException("Could not create pallet indicators: " & result.ErrorMessage)
                    End If
                End If
            End If

            ' Packs are created for every pallet, whether or not the pallet itself was created.
            result = CreatePacks(tran, facility.ID, errMsg, result, soh, generatePackNumbers)
            If result.Result <> ResultStatus.Success Then
                Throw New ApplicationException("Could not create packs: " & result.ErrorMessage)
            End If

            ' Moving packs needs the pallet to exist, so it is done only when the pallet was
            ' created above.
            If createPallets Then
                result = PalletisePacks(tran, soh)
                If result.Result <> ResultStatus.Success Then
                    Throw New ApplicationException("Could not palletise packs after creation: " & result.ErrorMessage)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves the pallet's packs onto the pallet under a new inventory-transfer transaction header,
    ''' then processes that header with the same transaction manager.
    ''' </summary>
    Private Function PalletisePacks(tran As DbTransaction, pallet As SohPalletJson) As IMethodResult
        Dim result As IMethodResult
        Dim errMsg As String = String.Empty
        ' Bulk methods are turned on for the transaction manager that creates and later processes
        ' the header.
        Dim tm As New TransactionManager(_sysargs, tran) With {.UseBulkMethods = True}
        Dim newTransHeader As TransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.InventoryTransfer)
        ' Packs made with generated numbers are found by those (PackNumberDict), not by the incoming ones.
        Dim packNumberList As List(Of String) = pallet.Packs.Select(Function(p) If(PackNumberDict.ContainsKey(p.PackNumber), PackNumberDict(p.PackNumber), p.PackNumber)).ToList()
        ' When the move fails the header is not processed and the error text becomes the result.
        If Not _palletObj.MovePacksToPallet(pallet.PalletNumber, packNumberList, errMsg, tran, newTransHeader) _
        Then
            result = New MethodResult(ResultStatus.UnknownError, errMsg)
        Else
            Dim processObjects As New TransactionManagerProcessObjects(_sysargs, tran, newTransHeader)
            tm.Process(processObjects)
            result = New MethodResult(ResultStatus.Success)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Creates every pack of one pallet, catching any exception and returning it as a failed
    ''' result. errMsg must be empty on entry, because GetPlantingId signals failure only by filling
    ''' it. Packs are grouped by packhouse, then by batch, production area and harvest date, then by
    ''' product, so each packer, batch and product is resolved once per group.
    ''' </summary>
    Private Function CreatePacks(tran As DbTransaction,
                                 facilityId As Integer,
                                 ByRef errMsg As String,
                                 ByRef result As IMethodResult,
                                 pallet As SohPalletJson,
                                 generatePackNumbers As Boolean) As IMethodResult
        Dim PRmanager As New DorleZa.BusinessObjects.Packrun(_sysargs, tran)
        Dim packObject As New DorleZa.BusinessObjects.Pack(_sysargs, tran)

        Try
            ' One group per packhouse code, each mapped to a packer with its own dummy packrun.
            For Each packr In pallet.Packs.GroupBy(Function(p) p.PackHouse.Code)

                Dim packerId As Integer = 0
                ' Inwards inventory ignores the packhouse code and uses the default facility's
                ' packer.
                If CreatingInwardsInventory Then
                    packerId = DefaultFacility.PackerId
                Else
                    packerId = DataImportHelper.GetBusinessObjectId(_packers, "PackerCode", packr.Key, 0)
                End If
                If packerId <= 0 Then _
                Throw New ApplicationException("Could not find packer: " & packr.Key)

                Dim dummyPackJobId As Integer = 0
                ' Each packer needs a dummy pack job id, which every pack in this group is created
                ' under.
                result = PRmanager.GetDummyRunForPacker(_sysargs, packerId, dummyPackJobId, tran)
                If result.Result <> ResultStatus.Success Then
                    Throw New ApplicationException("Could not find/create dummy packrun for packer: " & result.ErrorMessage)
                End If

                ' Anonymous key with Key fields, so packs with the same batch id, production area
                ' and harvest date share one group.
                For Each batchPacks In packr.GroupBy(Function(p) New With {Key p.BatchId, Key .Planting = p.ProductionAreaCode, Key p.HarvestDate})

                    ' The planting is resolved from the first pack in the group and used for all
                    ' of them.
                    Dim plantingId As Integer = GetPlantingId(batchPacks.First(), errMsg, tran)
                    If errMsg.Length > 0 Then Throw New ApplicationException(errMsg)

                    Dim batchId As Integer = -1

                    ' A new batch is created for every group, using the group's harvest date and
                    ' packer.
                    result = Batch.CreateBatch(_sysargs, plantingId, batchPacks.Key.HarvestDate, packerId, batchId, tran)
                    If result.Result <> ResultStatus.Success Then
                        Throw New ApplicationException("Could not create batch: " & result.ErrorMessage)
                    End If

                    ' Groups by product code so each product row is looked up once per batch
                    ' group.
                    For Each productGroup In batchPacks.GroupBy(Function(p) New With {Key .Product = p.ProductCode})

                        ' Searches the cached product rows by their Code column.
                        Dim productRow = (From dr As DataRow In Products Where NzStr(dr, "Code") = productGroup.Key.Product).FirstOrDefault

                        Dim productID As Integer = NzInt(productRow, "ID")
                        ' A product id of 0 counts as not found and aborts this pallet.
                        If productID = 0 Then Throw New ApplicationException("Could not find product: " & productGroup.Key.Product)

                        For Each pack In productGroup
                            Dim newPackNumber As String = String.Empty
                            ' A best-before date earlier than the pack date is replaced by pack
                            ' date plus the product's BestBeforeDays, e.g. 14 days after packing
                            ' when BestBeforeDays is 14; the display-until date below follows the
                            ' same rule.
                            If pack.BestBeforeDate < pack.PackDate Then
                                pack.BestBeforeDate =
                            DateAdd(DateInterval.Day, NzDec(productRow, "BestBeforeDays"), pack.PackDate)
                            End If

                            If pack.DisplayUntilDate < pack.PackDate Then
                                pack.DisplayUntilDate =
                                DateAdd(DateInterval.Day, NzDec(productRow, "DisplayUntilDays"), pack.PackDate)
                            End If
                            Dim fairTrade As Boolean = False
                            ' The grower's fair-trade flag is used only for inwards inventory with
                            ' fair trade enabled; otherwise packs are created without it.
                            If CreatingInwardsInventory AndAlso _useFairTrade Then
                                fairTrade = pack.ProductionArea.Grower.FairTrade
                            End If

                            ' With generated numbers an empty number is passed, and the number
                            ' created for the pack comes back in newPackNumber.
                            result = packObject.CreatePack(
                                If(generatePackNumbers, String.Empty, pack.PackNumber),
                                facilityId, dummyPackJobId, productID, batchId, plantingId, pack.Weight,
                                pack.PackDate, batchPacks.Key.HarvestDate, pack.BestBeforeDate,
                                pack.DisplayUntilDate, packerId, tran,
                                PackStatus.PackStatusIndex.Available, newPackNumber, fairTrade)

                            If result.Result <> ResultStatus.Success Then
                                Throw New ApplicationException("Could not create pack: " & result.ErrorMessage)
                            End If

                            ' An incoming pack with no number takes the created number, so later
                            ' lookups by pack number work.
                            If String.IsNullOrEmpty(pack.PackNumber) Then
                                pack.PackNumber = newPackNumber
                            End If

                            ' The first mapping of an incoming number wins; a repeated number
                            ' keeps its earlier generated number.
                            If generatePackNumbers AndAlso Not PackNumberDict.ContainsKey(pack.PackNumber) Then
                                PackNumberDict.Add(pack.PackNumber, newPackNumber)
                            End If

                        Next
                    Next
                Next
            Next
            Return New MethodResult(ResultStatus.Success)
        Catch ex As Exception
            ' Only the exception message is kept; ProcessPallets wraps it in its own exception.
            Return New MethodResult(ResultStatus.UnknownError, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Collects the product code of every pack across all pallets and fetches the matching products
    ''' in one query with an IN filter on the distinct codes.
    ''' </summary>
    Private Sub CacheProductsForSohPallets(sohPallets As List(Of SohPalletJson), tran As DbTransaction)
        Dim productCodes As New List(Of String)
        For Each soh In sohPallets
            For Each pack In soh.Packs
                productCodes.Add(pack.ProductCode)
            Next
        Next
        Dim filter = New Product.FilterArguments()
        filter.AddParameter("[dbo].[Product]", "ProductCode", DbType.String,
                            productCodes.Distinct.ToList, "IN")
        _productCache = New Product(_sysargs, tran).FetchList(filter)
    End Sub

    ''' <summary>
    ''' Creates one link record per indicator, resolving or creating each indicator first, then
    ''' recalculates pallet indicators for reporting once all links are saved. A failed save throws,
    ''' with any lookup error text in front of the save error.
    ''' </summary>
    Public Function CreatePalletIndicators(palletId As Integer,
                                            palletIndicators As IEnumerable(Of PalletIndicatorJson),
                                            tran As DbTransaction) As IMethodResult

        Dim errmsg As String = String.Empty

        For Each indicator In palletIndicators

            Dim obj = New BusinessObjects.PalletToPalletIndicator(_sysargs, tran)
            obj.AddNew()
            obj.PalletId = palletId
            ' errmsg accumulates the lookup error, if any, and is only reported when the save
            ' fails.
            obj.PalletIndicatorId = GetPalletIndicatorId(indicator, errmsg, tran)
            Dim result = obj.SaveRecord
            If result.Result <> ResultStatus.Success Then _
                        Throw New ApplicationException(errmsg & " " & result.ErrorMessage)
            result = Nothing
        Next

        ' Recalculation runs once per pallet after all its links exist; its result is returned
        ' only when it fails.
        Dim recalcResult As IMethodResult =
            New BusinessObjects.PalletToPalletIndicator(_sysargs, tran).CalculatePalletIndicatorsForReporting()

        If Not recalcResult.IsSuccessful Then Return recalcResult

        Return New MethodResult(ResultStatus.Success)

    End Function

    ''' <summary>
    ''' Creates a pallet-market link for each cached market whose code is not among the market codes
    ''' in the incoming list; each failed save throws.
    ''' </summary>
    Public Function CreatePalletMarkets(palletId As Integer,
                                         markets As IEnumerable(Of SohPalletMarketJson),
                                         tran As DbTransaction) As IMethodResult

        Dim result As IMethodResult
        For Each market In _markets.Where(Function(m) Not markets.Select(Function(mj) mj.Market.Code).Contains(m.MarketCode))
            ' Cached markets without a positive id are skipped.
            If market.ID <= 0 Then Continue For
            Dim obj = New PalletMarket(_sysargs, tran)
            obj.AddNew()
            obj.PalletId = palletId
            obj.MarketId = market.ID
            result = obj.SaveRecord
            If result.Result <> ResultStatus.Success Then _
            Throw New ApplicationException(result.ErrorMessage)
            result = Nothing
        Next
        Return New MethodResult(ResultStatus.Success)
    End Function

    ''' <summary>
    ''' Returns the id of the indicator with this code, creating it and its type if the cache has
    ''' none. On a failed save it fills errmsg and returns 0 instead of throwing.
    ''' </summary>
    Private Function GetPalletIndicatorId(indicator As PalletIndicatorJson, ByRef errmsg As String, tran As DbTransaction) As Integer
        Dim palletIndicatorId As Integer = DataImportHelper.GetBusinessObjectId(_palletIndicators, "PalletIndicatorCode", indicator.Code, -1)

        If palletIndicatorId > 0 Then
            Return palletIndicatorId
        End If

        Dim result As IMethodResult = New MethodResult(ResultStatus.Success)
        Dim obj As New PalletIndicator(_sysargs, tran)
        obj.AddNew()
        obj.PalletIndicatorCode = indicator.Code
        obj.PalletIndicatorDescription = indicator.Description
        ' The type is resolved before the indicator is saved; its error text, if any, is carried
        ' into errmsg.
        obj.PalletIndicatorTypeId = GetPalletIndicatorTypeId(indicator.PalletIndicatorType, errmsg, tran)
        result = obj.SaveRecord()

        If result.Result <> ResultStatus.Success Then
            errmsg = $"Error creating Pallet Indicator {indicator.Code}: {errmsg} {result.ErrorMessage}"
            Return 0
        End If

        palletIndicatorId = obj.ID
        ' Added to the cache so the next pallet with this code finds it without another insert.
        _palletIndicators.Add(obj)

        Return palletIndicatorId
    End Function

    ''' <summary>
    ''' Same lookup-or-create pattern as GetPalletIndicatorId, for indicator types: cached id when
    ''' found, otherwise a new saved type, or 0 with errmsg on failure.
    ''' </summary>
    Private Function GetPalletIndicatorTypeId(indicatorType As PalletIndicatorTypeJson, ByRef errmsg As String, tran As DbTransaction) As Integer
        Dim indicatorTypeId As Integer = DataImportHelper.GetBusinessObjectId(_palletIndicatorTypes, "PalletIndicatorTypeCode", indicatorType.Code, -1)

        If indicatorTypeId > 0 Then
            Return indicatorTypeId
        End If

        Dim result As IMethodResult = New MethodResult(ResultStatus.Success)
        Dim obj As New PalletIndicatorType(_sysargs, tran)
        obj.AddNew()
        obj.PalletIndicatorTypeCode = indicatorType.Code
        obj.PalletIndicatorTypeDescription = indicatorType.Description
        ' Copies the incoming SendToPackhouse flag into SentFromMarketer.
        obj.SentFromMarketer = indicatorType.SendToPackhouse

        result = obj.SaveRecord()
        If result.Result <> ResultStatus.Success Then
            errmsg = $"Error creating PalletIndicatorType {indicatorType.Code}: {result.ErrorMessage}"
            Return 0
        End If

        indicatorTypeId = obj.ID
        ' Cached so later indicators of this type reuse the new record.
        _palletIndicatorTypes.Add(obj)
        Return indicatorTypeId
    End Function

    ''' <summary>
    ''' Finds or creates the planting for a pack and returns its id; on failure it returns 0 and
    ''' fills errMsg, which callers check instead of an exception. Inwards inventory goes through
    ''' GetOrCreatePlantingIdForInwards. Otherwise it looks up the grower's supplier, creating it
    ''' when missing, tries the default supplier module for inventory import, and otherwise saves a
    ''' new planting under the supplier's first module.
    ''' </summary>
    Private Function GetPlantingId(pack As SohPackJson, ByRef errMsg As String, tran As DbTransaction) As Integer

        Dim result As IMethodResult = New MethodResult(ResultStatus.Success)
        Dim obj As New BusinessObjects.Planting(_sysargs, tran)
        ' Produce and variety default to 0 when not found; only a missing season stops the method
        ' here.
        Dim produceId As Integer = DataImportHelper.GetBusinessObjectId(_produces, "ProduceCode", pack.Variety.ProduceCode, 0)
        Dim varietyId As Integer = DataImportHelper.GetBusinessObjectId(Varieties, "VarietyCode", pack.Variety.Code, 0)
        Dim seasonId As Integer = DataImportHelper.GetBusinessObjectId(_seasons, "SeasonCode", pack.SeasonCode, 0)
        Dim plantingId As Integer

        If seasonId = 0 Then
            errMsg = "Cannot create planting, unable to find season with code " & pack.SeasonCode
            Return 0
        End If

        ' The inwards path has its own lookups and never falls through to the supplier logic
        ' below.
        If CreatingInwardsInventory Then
            result = GetOrCreatePlantingIdForInwards(pack, tran, produceId, varietyId, seasonId, plantingId)
            If Not result.Result = ResultStatus.Success Then
                errMsg =
                    $"Unable to fetch or create planting/supplier module when importing inventory for inwards receipt: {result.ErrorMessage}"
                Return plantingId
            End If
            Return plantingId
        End If

        Dim supplierRecord As New Supplier(_sysargs, tran)
        ' The supplier is matched by the grower code against supplier codes.
        Dim supplierId As Integer = DataImportHelper.GetBusinessObjectId(Suppliers, "SupplierCode", pack.Grower.Code, 0)
        If supplierId > 0 Then
            result = supplierRecord.OpenRecord(supplierId)
            ' An existing planting under the default import module is returned; when it is not
            ' found, or no module is marked default, control falls through to create a planting
            ' below.
            If supplierRecord.SupplierModules.Count > 0 Then
                If supplierRecord.SupplierModules.Where(Function(w) w.DefaultForInventoryImport).Count > 0 Then
                    result =
                        obj.OpenRecordByProduceIdVarietyIdSeasonIdPlantingCodeSupplierModule(produceId, varietyId,
                                                                                             seasonId,
                                                                                             pack.ProductionAreaCode,
                                                                                             supplierRecord.SupplierModules _
                                                                                                 .Where(Function(w) w.DefaultForInventoryImport) _
                                                                                                 .Select(Function(s) s.ID) _
                                                                                                 .FirstOrDefault)
                    If result.Result = ResultStatus.Success Then
                        Return obj.ID
                    End If
                End If
            Else
                ' A supplier with no modules gets one marked as the default for inventory import.
                result = CreateSupplierModule(tran, pack.Grower, supplierId)
                If result.Result <> ResultStatus.Success Then
                    errMsg = "Unable to create supplier module for supplier " & pack.Grower.Code & ": " &
                             result.ErrorMessage
                    Return 0
                End If

                If supplierRecord.SupplierModules.Where(Function(w) w.DefaultForInventoryImport).Count > 0 Then

                    result =
                        obj.OpenRecordByProduceIdVarietyIdSeasonIdPlantingCodeSupplierModule(produceId, varietyId,
                                                                                             seasonId,
                                                                                             pack.ProductionAreaCode,
                                                                                             supplierRecord.SupplierModules _
                                                                                                 .Where(Function(w) w.DefaultForInventoryImport) _
                                                                                                 .Select(Function(s) s.ID) _
                                                                                                 .FirstOrDefault)
                    If result.Result = ResultStatus.Success Then
                        Return obj.ID
                    End If
                End If
            End If
        End If

        ' A grower with no supplier is imported as a new supplier, which needs its marketer and
        ' growing region to exist already; either missing aborts with errMsg.
        If supplierId = 0 Then
            ' create supplier here lookup supplier module default =true
            _masterDataManager.Growers = {pack.Grower}
            Dim exporterId As Integer = DataImportHelper.GetBusinessObjectId(_marketers, "MarketerCode", pack.Grower.ExporterCode, 0)
            If exporterId = 0 Then
                errMsg = "Unable to create supplier " & pack.Grower.Code &
                         ": Marketer " & pack.Grower.ExporterCode & " not found"
                Return 0
            End If
            Dim growingRegionId As Integer = DataImportHelper.GetBusinessObjectId(_growingRegions, "GrowingRegionCode", pack.Grower.GrowingRegionCode, 0)
            If growingRegionId = 0 Then
                errMsg = "Unable to create supplier " & pack.Grower.Code &
                         ": Growing Region " & pack.Grower.GrowingRegionCode & " not found"
                Return 0
            End If
            ' The import is given only this pack's grower, marketer and growing region.
            _masterDataManager.Exporters = {New ExporterJson With {.Code = pack.Grower.ExporterCode, .Id = exporterId}}
            _masterDataManager.GrowingRegions = {
                    New GrowingRegionJson _
                    With {.Code = pack.Grower.GrowingRegionCode, .Id = growingRegionId}}
            Dim growerImport = New WebApiGrowerImport()
            growerImport.ImportData(_sysargs, _masterDataManager, tran)
            ' The new supplier id is read from the single grower entry passed to the import, and
            ' the supplier is added to the cache for later packs.
            supplierId = _masterDataManager.Growers.First.Id
            result = supplierRecord.OpenRecord(supplierId)
            Suppliers.Add(supplierRecord)
        End If

        ' Reopened so the module count below reflects any module created above.
        result = supplierRecord.OpenRecord(supplierId)
        If result.Result <> ResultStatus.Success Then
            errMsg = "Unable to create supplier record. " & result.ErrorMessage
            Return 0
        End If

        ' Guarantees at least one module, so the FirstOrDefault below has a record to read.
        If supplierRecord.SupplierModules.Count = 0 Then
            result = CreateSupplierModule(tran, pack.Grower, supplierId)
            If result.Result <> ResultStatus.Success Then
                errMsg = "Unable to create supplier module for supplier " & pack.Grower.Code & ": " &
                         result.ErrorMessage
                Return 0
            End If
        End If

        ' The new planting goes under the supplier's first module, not necessarily the default
        ' one.
        Dim supplierModuleId As Integer = supplierRecord.SupplierModules.FirstOrDefault.ID

        ' New plantings are dated now in UTC, with growing method -1 and the empty-date constant
        ' as deleted date.
        With obj
            .AddNew()
            .PlantedDate = Date.UtcNow
            .SupplierModuleId = supplierModuleId
            .GrowingMethodId = -1
            .ProduceId = produceId
            .VarietyId = varietyId
            .SeasonId = seasonId
            .PlantingCode = pack.ProductionAreaCode
            .DeletedDate = Constants.EmptyDateValue

            result = .SaveRecord
        End With
        If result.Result <> ResultStatus.Success Then
            errMsg = $"Error creating planting {pack.ProductionAreaCode}: {result.ErrorMessage}"
            Return 0
        End If
        Return obj.ID
    End Function

    ''' <summary>
    ''' Validates variety, produce, production area and grower, then finds or creates the grower's
    ''' supplier module under DefaultSupplierId and finds or creates the planting under it. The
    ''' planting id is returned through plantingId; a failed result leaves it unchanged.
    ''' </summary>
    Private Function GetOrCreatePlantingIdForInwards(pack As SohPackJson, tran As DbTransaction, produceId As Integer, varietyId As Integer, seasonId As Integer, Optional ByRef plantingId As Integer = -1) As IMethodResult
        If varietyId <= 0 Then
            Return _
                New MethodResult _
                (New Exception($"The specified Variety {pack.Variety.Code}, does not exist"))
        End If
        If produceId <= 0 Then
            Return _
                New MethodResult _
                (New Exception($"The specified Produce {pack.Variety.ProduceCode}, does not exist"))
        End If

        If pack.ProductionArea Is Nothing Then
            Return _
                New MethodResult _
                (New Exception("No production area is specified for Pack in the data received from the API"))
        End If

        If pack.ProductionArea.Grower Is Nothing Then
            Return _
                New MethodResult _
                (New Exception("No Grower is specified for Pack data received from the API"))
        End If

        Dim result As IMethodResult
        Dim obj As New BusinessObjects.Planting(_sysargs, tran)

        ' Matches on the grower code and DefaultSupplierId; DefaultIfEmpty(0) makes no match give
        ' 0 instead of throwing.
        Dim supplierModuleId As Integer =
                    SupplierModules _
                    .AsEnumerable _
                    .Where _
                    (Function(x) _
                        x.SupplierModuleCode = pack.ProductionArea.Grower.Code _
                        AndAlso x.SupplierId = DefaultSupplierId) _
                    .Select(Function(x) Convert.ToInt32(x.ID)) _
                    .DefaultIfEmpty(0) _
                    .First
        ' A new module copies code, description, address and deleted date from the grower, and
        ' takes the fair-trade flag only when fair trade is on.
        If supplierModuleId <= 0 Then
            Dim sm As New SupplierModule(_sysargs, tran)

            With sm
                .AddNew()
                .SupplierModuleCode = pack.ProductionArea.Grower.Code
                .SupplierModuleDescription = pack.ProductionArea.Grower.Description
                .SupplierModuleAddress = pack.ProductionArea.Grower.PhysicalAddress
                .SupplierId = DefaultSupplierId
                .DeletedDate = pack.ProductionArea.Grower.DeletedDate
                If _useFairTrade Then
                    .FairTrade = pack.ProductionArea.Grower.FairTrade
                Else
                    .FairTrade = False
                End If
                result = .SaveRecord()
                If result.Result <> ResultStatus.Success Then _
                    Return result
                supplierModuleId = Convert.ToInt32(.ID)
            End With
            SupplierModules.Add(sm)
        Else
            ' An existing module has its fair-trade flag refreshed from the grower on every pack
            ' when fair trade is on.
            If _useFairTrade Then
                Dim sm As New SupplierModule(_sysargs, tran)

                result = sm.OpenRecord(supplierModuleId)
                If Not result.IsSuccessful Then _
                    Return result
                sm.FairTrade = pack.ProductionArea.Grower.FairTrade
                result = sm.SaveRecord()
                If Not result.IsSuccessful Then _
                    Return result

            End If
        End If
        ' The planting is matched by module, produce, variety, production area code and season; a
        ' match is returned as is.
        result =
            obj.OpenRecordBySupplierModuleIdProduceIdVarietyIdPlantingCodeSeasonId(
                supplierModuleId,
                produceId,
                varietyId,
                pack.ProductionArea.Code,
                seasonId)

        If result.Result =
                ResultStatus.Success _
        Then
            plantingId = Convert.ToInt32(obj.ID)
            Return result
        End If

        ' No match, so a planting is created with the same defaults GetPlantingId uses.
        With obj
            .AddNew()
            .PlantedDate = Date.UtcNow
            .SupplierModuleId = supplierModuleId
            .GrowingMethodId = -1
            .ProduceId = produceId
            .VarietyId = varietyId
            .SeasonId = seasonId
            .PlantingCode = pack.ProductionArea.Code
            .DeletedDate = Constants.EmptyDateValue

            result = .SaveRecord()
            If result.Result = ResultStatus.Success Then
                plantingId = Convert.ToInt32(obj.ID)
            End If

            Return result
        End With


    End Function

    ''' <summary>
    ''' Saves a new module for the given supplier from the grower's code, description and address,
    ''' and prefixes the grower code to any error message.
    ''' </summary>
    Private Function CreateSupplierModule(trans As DbTransaction, jsonObject As GrowerJson,
                                          supplierId As Integer) As IMethodResult

        Dim obj As New SupplierModule(_sysargs, trans)
        obj.AddNew()
        obj.SupplierId = supplierId
        obj.SupplierModuleCode = jsonObject.Code
        obj.SupplierModuleDescription = jsonObject.Description
        obj.SupplierModuleAddress = jsonObject.PhysicalAddress
        ' Marked as the default for inventory import, so GetPlantingId's default-module lookup can
        ' pick it.
        obj.DefaultForInventoryImport = True
        Dim result As IMethodResult = obj.SaveRecord()

        If result.Result <> ResultStatus.Success Then
            result.ErrorMessage = $"Error saving supplier module for grower '{jsonObject.Code}': {result.ErrorMessage}"
        End If

        Return result
    End Function

End Class
