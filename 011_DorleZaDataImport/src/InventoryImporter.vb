' Imports inventory from an external file into one inwards receipt, creating pallets, batches,
' packruns, packjobs and packs, moving the packs onto their pallets, and receipting the pallets to
' the receipt's destination facility. ImportFile picks the path by format: two XML readers chosen
' by an app registry flag, a ten-field CSV reader and an eighteen-column loadout CSV reader. Each
' path validates numbers, supplier, supplier module and products. ValidateProduct and
' UpdateMappingDictionaries build a product-code map of ProductMapping entries, and SetupBatch
' stamps batch and planting IDs into those entries before packs are created from them. All writes
' share one transaction committed as the last step, and any exception is returned as a FatalError
' result, so an import that fails part way commits nothing written through that transaction.
Imports System.Data.OleDb
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Linq
Imports DorleZa.BusinessObjects.BurrotronicsImport
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Holds one inwards receipt and imports files into it. The constructor fixes the receipt, the
''' packing code and the pack date override. _packHash is rebuilt at the start of each CSV path, so
''' its duplicate check covers one file at a time.
''' </summary>
Public Class InventoryImporter
    ''' <summary>
    ''' Database access and registry lookups come through this, and every business object is built
    ''' from it together with the open transaction.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The receipt being filled. Its ID tags each created pallet, and its receipted date is the XML
    ''' pack-date fallback and the XML mapping date. Its source facility's packer supplies the
    ''' packing code and the batch creation rule, and its destination facility supplies the grader
    ''' and the receipting target.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    ''' <summary>
    ''' Two-character prefix that pallet and pack numbers must start with for the XML and ten-field
    ''' CSV formats. SetupBatch also uses it as the key to find the packer that owns new batches.
    ''' </summary>
    Private _packingCode As String
    Private _importFormat As InventoryImportFormat
    ''' <summary>
    ''' Pack numbers already accepted in the current file; ValidatePackNumber rejects a repeat. It
    ''' is only created in ImportCsvFile and ImportAvoPlusFile, so it must be set before
    ''' ValidatePackNumber runs or the Contains call throws NullReferenceException.
    ''' </summary>
    Private _packHash As HashSet(Of String)
    ''' <summary>
    ''' Pack date for the XML paths. A default DateTime (compared with Nothing) means the receipt's
    ''' receipted date is used instead.
    ''' </summary>
    Private ReadOnly _packDate As DateTime
    Public Sub New(sysArgs As ISystemArguments, inwardsReceipt As InwardsReceipt, ByVal packDate As DateTime)
        _sysArgs = sysArgs
        _inwardsReceipt = inwardsReceipt
        ' Reading through SourceFacility.Packer here means the receipt must already have a source
        ' facility with a packer when the importer is built.
        _packingCode = _inwardsReceipt.SourceFacility.Packer.PackerPackingCode
        _packDate = packDate
    End Sub

    ''' <summary>
    ''' Returns whatever the chosen path returns. An unknown format ID returns BusinessRuleViolation
    ''' without opening a connection. locationRoomId is only passed on to the loadout path.
    ''' </summary>
    Public Function ImportFile(ByVal importFormat As InventoryImportFormat, ByVal filePath As String, ByVal locationRoomId As Integer) As IMethodResult
        _importFormat = importFormat
        Select Case importFormat.ID
            Case InventoryImportFormat.InventoryImportFormatIndex.BurrotronicsImport
                ' The app registry flag picks the XML method. ImportXmlFile reuses pallets already
                ' on file and gathers per-pallet errors before failing. ImportXmlFileOriginal
                ' validates every product and sets up every batch before it creates any pallet,
                ' and it stops at the first pallet error.
                If DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).UseBurrotronicsV2 Then
                    Return ImportXmlFile(importFormat, filePath)
                Else
                    Return ImportXmlFileOriginal(importFormat, filePath)
                End If
            Case InventoryImportFormat.InventoryImportFormatIndex.IntritecImport
                Return ImportCsvFile(importFormat, filePath)
            Case InventoryImportFormat.InventoryImportFormatIndex.AvoPlusLoadout
                Return ImportAvoPlusFile(importFormat, filePath, locationRoomId)
            Case Else
                Return New MethodResult(MethodResultStatus.BusinessRuleViolation, "Import format not supported")
        End Select
    End Function

    ''' <summary>
    ''' Walks the file as harvest load, then pallet, then product group. Each group is validated,
    ''' given a batch if its mapping has none, and turned into packs. A pallet whose groups all
    ''' succeed has its packs moved onto it. Errors from pallets and groups are collected and thrown
    ''' together at the end, so one run reports every failing pallet but still commits nothing if
    ''' any failed.
    ''' </summary>
    Public Function ImportXmlFile(ByVal importFormat As InventoryImportFormat, ByVal filePath As String) As IMethodResult
        Try
            ' User setting, not per file. It is checked after the transaction is opened, and a
            ' value of zero or below aborts before the file is read.
            Dim defaultPalletTypeId = DorleZa.BusinessObjects.Registry.UserReg(_sysArgs).UserDefaultImportPalletTypeId
            Dim inwardsReceiptId As Integer = _inwardsReceipt.ID
            Dim sbError As New System.Text.StringBuilder
            Dim curPallet As Pallet
            Dim curPack As Pack
            Dim curSupplier As Supplier
            Dim PackerCode As String = String.Empty
            Dim errMsg = ""
            Dim allPallets As New List(Of String)

            ' Every business object below is bound to tran, and Commit is the final step, so an
            ' exception anywhere leaves all of this run's writes uncommitted.
            Using conn = _sysArgs.Db.CreateConnection
                Dim tran As DbTransaction = Nothing
                conn.Open()
                tran = conn.BeginTransaction()

                If defaultPalletTypeId <= 0 Then Throw New ApplicationException("Please set the default import pallet type in user settings.")

                Dim importDs As New DataSet
                Dim burroImport As New BurrotronicsImport
                ' The file is read twice. The typed object drives the loops through its row
                ' accessors, and the plain DataSet supplies the DataTables that the column-name
                ' validators need.
                Dim burroImportSerializer As New XmlSerializer(GetType(BurrotronicsImport))
                Using reader As StreamReader = New StreamReader(filePath)
                    burroImport = DirectCast(burroImportSerializer.Deserialize(reader), BurrotronicsImport)
                End Using

                Dim readResult = XmlFileReader.ReadXmlFileToDataSet(importDs, filePath)
                If readResult.Result <> MethodResultStatus.Successful Then
                    Throw New Exception(readResult.ErrorMessage)
                Else
                    Dim burroHarvestLoad As DataTable = importDs.Tables("HarvestLoad")
                    Dim burroPallets As DataTable = importDs.Tables("Pallet")
                    Dim burroBoxes As DataTable = importDs.Tables("Box")

                    ' Emptiness is checked on the typed object. The plain tables from the second
                    ' read are only used by the two validators.
                    If burroImport.HarvestLoad.Rows.Count = 0 Then
                        Throw New Exception("No Harvest Load data found in import file")
                    End If
                    If burroImport.Pallet.Rows.Count = 0 Then
                        Throw New Exception("No Pallet data found in import file")
                    End If
                    If burroImport.Box.Rows.Count = 0 Then
                        Throw New Exception("No Pack data found in import file")
                    End If

                    ' Compares the first two characters of every distinct SSCCNo and SerialNo with
                    ' _packingCode. That result carries no message, so a fixed one is thrown.
                    readResult = ValidatePackerCodes(burroPallets, burroBoxes)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception("Could not complete the import: there are invalid pallets or packs for the source facility packer")
                    End If

                    ' Pallet numbers must be exactly 9 characters and pack serials exactly 10. The
                    ' message lists every offender.
                    readResult = Me.ValidateNumberLengths(burroPallets, burroBoxes)
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception(readResult.ErrorMessage)

                    ' One Pallet and one Pack object, both bound to tran, are reused for every
                    ' pallet and product group in the file.
                    curPallet = New Pallet(_sysArgs, tran)
                    curPack = New Pack(_sysArgs, tran)

                    Dim curSupplierModules As List(Of SupplierModule)

                    ' Shared across all harvest loads, so a product already mapped for this
                    ' supplier module and date is not added twice.
                    Dim allProducts As New Dictionary(Of String, List(Of ProductMapping))

                    For Each b As BurrotronicsImport.HarvestLoadRow In burroImport.HarvestLoad
                        ' Rebuilt for each harvest load, so variety details record this load's
                        ' default supplier module.
                        Dim BatchDetails As New Dictionary(Of Integer, BatchDetails)
                        Dim curSupplierModule As SupplierModule

                        Dim inventoryImportProduct As String

                        ' PlantingName is looked up as a supplier description (isCode False). The
                        ' same variable is later reused for each box group's product name.
                        inventoryImportProduct = b.PlantingName

                        curSupplier = New Supplier(_sysArgs, tran)
                        readResult = ValidateSupplier(inventoryImportProduct, curSupplier, False)
                        If readResult.Result <> MethodResultStatus.Successful Then
                            Throw New Exception($"Error validating supplier {inventoryImportProduct}: {readResult.ErrorMessage}")
                        End If


                        Dim inventoryImportVariety = burroBoxes.AsEnumerable.Select(Function(row) row.NzStr("OuterProductName")).Distinct.ToList

                        curSupplierModules = curSupplier.SupplierModules
                        If curSupplierModules.Count = 0 Then Throw New Exception("No supplier modules set up for the import supplier.")

                        ' The first module flagged DefaultForInventoryImport is used for every
                        ' pallet of this load. Having none aborts the whole import, not just this
                        ' load.
                        curSupplierModule = curSupplierModules.Where(Function(x) x.DefaultForInventoryImport = True).FirstOrDefault
                        If curSupplierModule Is Nothing Then Throw New Exception("Please set the default import supplier module for the import supplier.")

                        For Each p As BurrotronicsImport.PalletRow In b.GetPalletRows
                            ' Reset for each pallet. True means this pallet's packs are not moved,
                            ' and the text already added to sbError still fails the import at the
                            ' end.
                            Dim hasError = False
                            Dim curPackrunNumbers As List(Of String)

                            With curPallet 'this the highest level now - each pallet gets it's own packjob, with one product per pallet (will need to change once we introduce variable box sizes)
                                ' A pallet already on file is opened and reused. Only newly
                                ' created pallets go into allPallets, so only they are receipted
                                ' to the destination facility.
                                readResult = .OpenRecordByPalletNumber(p.SSCCNo)
                                If readResult.Result <> MethodResultStatus.Successful Then
                                    readResult = .CreateInventoryImportPallet(defaultPalletTypeId, p.SSCCNo, inwardsReceiptId, tran)
                                    If readResult.Result <> MethodResultStatus.Successful Then
                                        BuildError($"Error creating pallet {p.SSCCNo}: {readResult.ErrorMessage}", sbError)
                                        hasError = True
                                        ' Goes to the next pallet; none of this pallet's boxes are
                                        ' processed.
                                        Continue For
                                    End If
                                    allPallets.Add(p.SSCCNo)
                                End If
                            End With

                            curPackrunNumbers = New List(Of String)
                            ' Boxes are grouped by OuterProductName, giving one validation and one
                            ' pack-creation call per product. For example, a pallet of 40 boxes of
                            ' product A and 20 of product B gives two groups.
                            For Each grp As IGrouping(Of String, BurrotronicsImport.BoxRow) In p.GetBoxRows.GroupBy(Function(p1) p1.OuterProductName)
                                ' Lazy query over the group, enumerated twice: once by ToList for
                                ' pack creation and once by AddRange for the move list.
                                Dim pallettoBoxesSerials As IEnumerable(Of String) = grp.Select(Function(b1) b1.SerialNo)
                                inventoryImportProduct = grp.Key
                                ' Adds or keeps a mapping keyed by this load's supplier, its
                                ' default module and the receipted date. The lookup below uses
                                ' those same three keys, so it finds that entry.
                                readResult = ValidateProduct(inventoryImportProduct, importFormat, tran, BatchDetails, curSupplierModule, _inwardsReceipt.ReceiptedDate, allProducts)
                                If readResult.Result <> MethodResultStatus.Successful Then
                                    BuildError($"Error validating import product {inventoryImportProduct}: {readResult.ErrorMessage}", sbError)
                                    hasError = True
                                    ' Goes to the next product group on the same pallet.
                                    Continue For
                                End If

                                Dim mymapping = allProducts(inventoryImportProduct)
                                ' UpdateMappingDictionaries never sets BatchId, so a value of 0
                                ' means no batch has been set up yet for this product, module and
                                ' date.
                                Dim mapping = mymapping.Where(Function(p1) p1.SupplierCode = curSupplier.SupplierCode AndAlso p1.SupplierModuleCode = curSupplierModule.SupplierModuleCode AndAlso p1.HarvestDate = _inwardsReceipt.ReceiptedDate).FirstOrDefault
                                If mapping.BatchId <= 0 Then
                                    ' Finds the planting for the variety and creates a batch. It
                                    ' then writes BatchId and PlantingId into every mapping with
                                    ' the same variety, module, supplier and date, so later groups
                                    ' of that variety skip this call. The BatchDetails entry
                                    ' exists because ValidateProduct added it for this variety.
                                    readResult = SetupBatch(mapping.VarietyId, BatchDetails(mapping.VarietyId), allProducts, _inwardsReceipt.ReceiptedDate, tran)
                                    If readResult.Result <> MethodResultStatus.Successful Then
                                        BuildError(readResult.ErrorMessage, sbError)
                                        hasError = True
                                        Continue For
                                    End If
                                    'update the batchid, planting id in the map
                                End If

                                ' Read again after SetupBatch so the IDs it stamped are picked up
                                ' for pack creation.
                                Dim mymapping2 = allProducts(inventoryImportProduct)
                                Dim mapping2 = mymapping2.Where(Function(p1) p1.SupplierCode = curSupplier.SupplierCode AndAlso p1.SupplierModuleCode = curSupplierModule.SupplierModuleCode AndAlso p1.HarvestDate = _inwardsReceipt.ReceiptedDate).FirstOrDefault
                                mapping = Nothing

                                Dim bid As Integer = mapping2.BatchId
                                Dim plantingid As Integer = mapping2.PlantingId
                                Dim productId As Integer = mapping2.ProductId
                                Dim uomQuantity As Decimal = mapping2.PackWeight

                                ' Creates one pack per serial number in the group, using the
                                ' mapping's planting, batch and product, with the product weight
                                ' as the unit quantity. The pack date is _packDate unless it was
                                ' left at its default.
                                readResult = curPack.CreateInventoryImportPacks(plantingid, bid, productId, If(_packDate = Nothing, _inwardsReceipt.ReceiptedDate, _packDate), _inwardsReceipt.SourceFacilityId, pallettoBoxesSerials.ToList, uomQuantity, _inwardsReceipt.ReceiptedDate, tran, PackStatus.PackStatusIndex.Instore, Nothing, Nothing, #12/31/2099#)

                                If (readResult.Result <> MethodResultStatus.Successful) Then
                                    BuildError($"Error creating packs with product {inventoryImportProduct} for pallet {p.SSCCNo}: {readResult.ErrorMessage}", sbError)
                                    hasError = True
                                    Continue For
                                End If
                                curPackrunNumbers.AddRange(pallettoBoxesSerials)
                            Next
                            If Not hasError Then
                                ' Runs only when every group on this pallet succeeded, and moves
                                ' all of the pallet's serial numbers onto it in one call with no
                                ' transaction header.
                                If Not curPallet.MovePacksToPallet(p.SSCCNo, curPackrunNumbers, errMsg, tran, Nothing, False, False, TransTypeIndex.PackToPallet, False, True, False, True, False, True, False, False, "", False) Then Throw New Exception(errMsg)
                            End If
                        Next
                    Next
                End If
                ' The accumulated errors are thrown as one message, one failure per line. Throwing
                ' before Commit leaves the pallets and packs created earlier in this run
                ' uncommitted.
                If sbError.Length > 0 Then
                    Throw New Exception(sbError.ToString)
                End If

                Dim inwardsReceipt = New InwardsReceipt(_sysArgs, tran)
                ' Receipts the newly created pallets to the destination facility inside the same
                ' transaction, then commits everything at once.
                If Not inwardsReceipt.ReceiptPalletToFacility(allPallets, _inwardsReceipt.DestinationFacilityId, _inwardsReceipt.ID, errMsg, False, tran, True, "", -1) Then Throw New Exception(errMsg)
                tran.Commit()

            End Using

        Catch ex As Exception
            ' Any exception, including a missing file or a failed deserialization, becomes a
            ' FatalError carrying only the exception message.
            Return New MethodResult(MethodResultStatus.FatalError, ex.Message)
        End Try

        Return New MethodResult(MethodResultStatus.Successful)
    End Function



    ''' <summary>
    ''' Reads the XML file into a plain DataSet only. It takes the supplier from the first harvest
    ''' load, validates every distinct product in the file and creates a batch per variety before
    ''' touching pallets. It then creates a new pallet for each Pallet row, attaches boxes by
    ''' PalletKey and creates packs per product. Each pallet's move runs under its own InwardsLoad
    ''' transaction header. Any error throws at once.
    ''' </summary>
    Public Function ImportXmlFileOriginal(ByVal importFormat As InventoryImportFormat, ByVal filePath As String) As IMethodResult
        Try
            Dim defaultPalletTypeId = DorleZa.BusinessObjects.Registry.UserReg(_sysArgs).UserDefaultImportPalletTypeId
            Dim inwardsReceiptId As Integer = _inwardsReceipt.ID
            Dim sbError As New System.Text.StringBuilder
            Dim curPallet As Pallet
            Dim curPack As Pack
            Dim curSupplier As Supplier
            Dim PackerCode As String = String.Empty
            Dim curSupplierModules As List(Of SupplierModule)
            Dim curSupplierModule As SupplierModule
            Dim errMsg = ""
            Dim allPallets As New List(Of String)
            ' Starts False. It is set by any failed product validation or batch setup, and each
            ' phase throws all collected messages before the next phase begins.
            Dim hasError As Boolean
            Dim batchId, plantingId, productId As Integer
            Dim qtyCapacity As Decimal

            Using conn = _sysArgs.Db.CreateConnection
                Dim tran As DbTransaction = Nothing
                conn.Open()
                tran = conn.BeginTransaction()

                If defaultPalletTypeId <= 0 Then Throw New ApplicationException("Please set the default import pallet type in user settings.")

                Dim importDs As New DataSet
                ' The only read of the file here. The HarvestLoad, Pallet and Box tables are taken
                ' by name from the resulting DataSet.
                Dim readResult = XmlFileReader.ReadXmlFileToDataSet(importDs, filePath)
                If readResult.Result <> MethodResultStatus.Successful Then
                    Throw New Exception(readResult.ErrorMessage)
                Else
                    Dim burroHarvestLoad As DataTable = importDs.Tables("HarvestLoad")
                    Dim burroPallets As DataTable = importDs.Tables("Pallet")
                    Dim burroBoxes As DataTable = importDs.Tables("Box")

                    If burroHarvestLoad.Rows.Count = 0 Then
                        Throw New Exception("No Harvest Load data found in import file")
                    End If
                    If burroPallets.Rows.Count = 0 Then
                        Throw New Exception("No Pallet data found in import file")
                    End If
                    If burroBoxes.Rows.Count = 0 Then
                        Throw New Exception("No Pack data found in import file")
                    End If


                    readResult = ValidatePackerCodes(burroPallets, burroBoxes)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception("Could not complete the import: there are invalid pallets or packs for the source facility packer")
                    End If

                    readResult = Me.ValidateNumberLengths(burroPallets, burroBoxes)
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception(readResult.ErrorMessage)


                    ' Only the first HarvestLoad row's PlantingName is used, looked up as a
                    ' supplier description. Other harvest load rows are not consulted.
                    Dim inventoryImportProduct = burroHarvestLoad.AsEnumerable.Select(Function(row) row.NzStr("PlantingName")).FirstOrDefault

                    curSupplier = New Supplier(_sysArgs, tran)
                    readResult = ValidateSupplier(inventoryImportProduct, curSupplier, False)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating supplier {inventoryImportProduct}: {readResult.ErrorMessage}")
                    End If


                    Dim inventoryImportVariety = burroBoxes.AsEnumerable.Select(Function(row) row.NzStr("OuterProductName")).Distinct.ToList
                    ' One dictionary for the whole file, so every variety's details record the
                    ' single default module chosen below.
                    Dim BatchDetails As New Dictionary(Of Integer, BatchDetails) 'this is a batch variety level 



                    curSupplierModules = curSupplier.SupplierModules
                    If curSupplierModules.Count = 0 Then Throw New Exception("No supplier modules set up for the import supplier.")

                    curSupplierModule = curSupplierModules.Where(Function(x) x.DefaultForInventoryImport = True).FirstOrDefault
                    If curSupplierModule Is Nothing Then Throw New Exception("Please set the default import supplier module for the import supplier.")


                    Dim allProducts As New Dictionary(Of String, List(Of ProductMapping))

                    ' Every distinct product name in the whole Box table is validated against the
                    ' receipted date before anything is created. Failures are collected so all bad
                    ' products are reported together.
                    For Each inventoryImportVarietyitem As String In inventoryImportVariety
                        readResult = ValidateProduct(inventoryImportVarietyitem, importFormat, tran, BatchDetails, curSupplierModule, _inwardsReceipt.ReceiptedDate, allProducts)
                        If readResult.Result <> MethodResultStatus.Successful Then
                            BuildError($"Error validating import product {inventoryImportVarietyitem}: {readResult.ErrorMessage}", sbError)
                            hasError = True
                        End If
                    Next

                    If hasError Then
                        Throw New Exception(sbError.ToString)
                    End If

                    ' One batch per variety for the receipted date. Each call stamps BatchId and
                    ' PlantingId into the matching mappings used for pack creation below.
                    For Each item In BatchDetails
                        readResult = SetupBatch(item.Key, item.Value, allProducts, _inwardsReceipt.ReceiptedDate, tran)
                        If readResult.Result <> MethodResultStatus.Successful Then
                            BuildError(readResult.ErrorMessage, sbError)
                            hasError = True
                        End If

                    Next

                    If hasError Then
                        Throw New Exception(sbError.ToString)
                    End If


                    ' Every Pallet row creates a new pallet; unlike ImportXmlFile, no existing
                    ' pallet is looked up first.
                    For Each palletRow As DataRow In burroPallets.Rows
                        With palletRow
                            Dim curPalletKey As String = .NzStr("PalletKey")
                            Dim curPalletNo As String = .NzStr("SSCCNo")
                            allPallets.Add(curPalletNo)

                            Dim curPacks As New List(Of String)
                            curPallet = New Pallet(_sysArgs, tran)
                            readResult = curPallet.CreateInventoryImportPallet(defaultPalletTypeId, curPalletNo, inwardsReceiptId, tran)
                            If readResult.Result <> MethodResultStatus.Successful Then
                                Throw New Exception($"Error creating pallet {curPalletNo}: {readResult.ErrorMessage}")
                            End If

                            ' Boxes belong to this pallet when their PalletKey column equals the
                            ' pallet row's PalletKey. A pallet with no matching boxes aborts the
                            ' import.
                            Dim rowview As EnumerableRowCollection(Of DataRow) = From r1 As DataRow In burroBoxes.AsEnumerable() Where r1.NzStr("PalletKey") = curPalletKey
                            If (rowview.Count = 0) Then Throw New Exception($"No packs found for pallet {curPalletNo}, please check all boxes have the correct pallet keys in the import file.")

                            Dim correctGroup As IGrouping(Of String, DataRow)
                            Dim InnerPackRecordIDList As List(Of String)
                            Dim inventoryImportVarietyitem As String
                            For Each grp As IGrouping(Of String, DataRow) In rowview.GroupBy(Function(row) row.NzStr("OuterProductName"))
                                ' The first row's OuterProductName is the same as the group key.
                                inventoryImportVarietyitem = CStr(grp(0)("OuterProductName"))
                                InnerPackRecordIDList = grp.CopyToDataTable.AsEnumerable.Select(Function(row) row.NzStr("SerialNo")).ToList

                                curPacks.AddRange(InnerPackRecordIDList)

                                ' Takes the IDs from the first mapping that matches the supplier,
                                ' module and receipted date. The validation phase added such an
                                ' entry for every product name in the file.
                                For Each item In allProducts(inventoryImportVarietyitem) 'I need the criteria for the correct setup, harvest date, supplier, supplier module code,
                                    If item.SupplierCode = curSupplier.SupplierCode AndAlso item.SupplierModuleCode = curSupplierModule.SupplierModuleCode AndAlso item.HarvestDate = _inwardsReceipt.ReceiptedDate Then
                                        batchId = item.BatchId
                                        plantingId = item.PlantingId
                                        productId = item.ProductId
                                        qtyCapacity = item.PackWeight
                                        Exit For
                                    End If
                                Next

                                readResult = New Pack(_sysArgs, tran).CreateInventoryImportPacks(plantingId, batchId, productId, If(_packDate = Nothing, _inwardsReceipt.ReceiptedDate, _packDate), _inwardsReceipt.SourceFacilityId, InnerPackRecordIDList, qtyCapacity, _inwardsReceipt.ReceiptedDate, tran, PackStatus.PackStatusIndex.Instore, Nothing, Nothing, #12/31/2099#)

                                If (readResult.Result <> MethodResultStatus.Successful) Then
                                    Throw New Exception($"Error creating packs with product {inventoryImportVarietyitem} for pallet {curPalletNo}: {readResult.ErrorMessage}")
                                End If
                            Next

                            ' Each pallet gets its own bulk TransactionManager and InwardsLoad
                            ' header. The header is created before the move so MovePacksToPallet
                            ' can record against it, and Process runs afterwards to handle what
                            ' was recorded under that header.
                            Dim tm As TransactionManager = New TransactionManager(_sysArgs, tran) With {.UseBulkMethods = True}
                            Dim tmh = tm.CreateTransHeader(TransTypeIndex.InwardsLoad, "")
                            If Not (curPallet.MovePacksToPallet(curPalletNo, curPacks, errMsg, tran, tmh, False, False, TransTypeIndex.PackToPallet, False, True, False, False, False, True, False, False, "", False)) Then Throw New Exception(errMsg)

                            Dim tmp As New TransactionManagerProcessObjects(_sysArgs, tran, tmh)
                            tm.Process(tmp)
                        End With
                    Next
                End If
                Dim inwardsReceipt = New InwardsReceipt(_sysArgs, tran)
                If Not inwardsReceipt.ReceiptPalletToFacility(allPallets, _inwardsReceipt.DestinationFacilityId, _inwardsReceipt.ID, errMsg, False, tran, True, "", -1) Then Throw New Exception(errMsg)
                tran.Commit()
            End Using

        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.FatalError, ex.Message)
        End Try

        Return New MethodResult(MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Reads the ten-field CSV line by line. Each line is validated and its planting, batch,
    ''' packrun, grader link and packjob are set up, with pack numbers recorded against packjobs. It
    ''' then checks that there is one external load number and saves it on the receipt. Finally, for
    ''' each pallet number, it creates the pallet, creates packs per product, pack date, supplier,
    ''' block and harvest date, and moves them under an InwardsLoad header before receipting and
    ''' committing.
    ''' </summary>
    Public Function ImportCsvFile(ByVal importFormat As InventoryImportFormat, ByVal filePath As String) As IMethodResult
        Dim sr As StreamReader = Nothing
        Try
            Dim defaultPalletTypeId = DorleZa.BusinessObjects.Registry.UserReg(_sysArgs).UserDefaultImportPalletTypeId
            Dim readResult As IMethodResult
            Dim inwardsReceiptId As Integer = _inwardsReceipt.ID
            Dim sbError As New System.Text.StringBuilder
            Dim curPallet As Pallet
            Dim curSupplier As Supplier
            Dim curSupplierModule As SupplierModule
            Dim curPalletType As PalletType
            Dim curPlanting As Planting
            Dim errMsg = ""
            Dim allPallets As New List(Of String)
            Dim packNumbers As List(Of String)
            Dim allLoadNumbers As New List(Of String)

            ' Checked before the connection is opened, so a missing default fails without starting
            ' a transaction.
            If defaultPalletTypeId <= 0 Then Throw New ApplicationException("Please set the default import pallet type in user settings.")

            Using conn = _sysArgs.Db.CreateConnection
                Dim tran As DbTransaction = Nothing
                conn.Open()
                tran = conn.BeginTransaction()

                ' Kept in the outer variable so both Catch blocks can close it when a line fails
                ' part way through the file.
                sr = New StreamReader(filePath)

                If Not FileIO.FileSystem.FileExists(filePath) Then
                    Return New MethodResult(MethodResultStatus.BusinessRuleViolation, String.Format("Could not find the file at the specified location: {0}.", filePath))
                End If
                Dim intritecData As New dsIntritecImport.ImportDataDataTable
                Dim lineCounter As Integer = 0
                Dim varietyId As Integer
                Dim batchId As Integer
                Dim productId As Integer
                Dim packBatchId, packPlantingId, packProductId As Integer
                Dim packWeight As Decimal

                Dim allVarieties As New Dictionary(Of Integer, BatchDetails)
                Dim allProducts As New Dictionary(Of String, List(Of ProductMapping))
                Dim allPackJobs As New Dictionary(Of String, Integer) '(Of pack key, pack job ID)

                curSupplier = New Supplier(_sysArgs, tran)
                curSupplierModule = New SupplierModule(_sysArgs, tran)
                curPalletType = New PalletType(_sysArgs, tran)
                curPlanting = New Planting(_sysArgs, tran)
                _packHash = New HashSet(Of String)

                ' Every line is treated as data; there is no header skip, so a header line would
                ' fail the field checks.
                Do Until sr.EndOfStream
                    Dim record = sr.ReadLine()
                    ' Double quotes are removed before splitting on commas, so a field containing
                    ' a comma splits in two and the line fails the ten-field check. Order: 0 load
                    ' number, 1 pack number, 2 pallet number, 3 product, 4 pallet type, 5 supplier
                    ' code, 6 supplier block, 7 pack date, 8 harvest date, 9 best-before.
                    Dim field = record.Replace(Chr(34), String.Empty).Split(",".ToCharArray)

                    If field.Length <> 10 Then Throw New ApplicationException("Incorrect number of fields in import file on line " & lineCounter.ToString)

                    Dim drow As dsIntritecImport.ImportDataRow = intritecData.NewImportDataRow

                    drow.ExternalLoadNumber = field(0)
                    allLoadNumbers.Add(drow.ExternalLoadNumber)

                    ' For this format the pallet number must be 9 digits starting with
                    ' _packingCode.
                    readResult = ValidatePalletNumber(field(2), CType(importFormat.ID, InventoryImportFormat.InventoryImportFormatIndex))
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating pallet number {field(2)}: {readResult.ErrorMessage}")
                    End If
                    drow.PalletNumber = field(2)

                    ' Must be 10 digits, start with _packingCode and not have appeared earlier in
                    ' the file; on success it is added to _packHash.
                    readResult = ValidatePackNumber(field(1))
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating pack number {field(1)}: {readResult.ErrorMessage}")
                    End If
                    drow.PackNumber = field(1)

                    drow.PalletType = field(4)

                    ' The shared curSupplier and curSupplierModule objects are reloaded for every
                    ' line, so the later steps for this line see this line's records.
                    readResult = ValidateSupplier(field(5), curSupplier, True)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating supplier {field(5)}: {readResult.ErrorMessage}")
                    End If
                    drow.SupplierCode = field(5)

                    readResult = ValidateSupplierModule(field(6), curSupplierModule, curSupplier, sbError)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating supplier block {field(6)}: {readResult.ErrorMessage}")
                    End If
                    drow.SupplierBlock = field(6)

                    If field(8) = String.Empty Then
                        Throw New ApplicationException("Harvest date is required.  No harvest date found on line " & lineCounter.ToString)
                    Else
                        ' Assigning the text to the typed Date column converts it, and unparsable
                        ' text raises InvalidCastException. That is caught below and reported as
                        ' data of the incorrect type.
                        drow.HarvestDate = field(8)
                    End If

                    ' Mappings are keyed by this line's harvest date, so the same product
                    ' harvested on two dates gets two mapping entries and, later, two batches.
                    readResult = ValidateProduct(field(3), importFormat, tran, allVarieties, curSupplierModule, drow.HarvestDate, allProducts)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating import product {field(3)}: {readResult.ErrorMessage}")
                    End If

                    drow.ProductCode = field(3)

                    ' Variety and product IDs come from the first mapping for this product whose
                    ' module and harvest date match the line.
                    For Each mapping In allProducts(drow.ProductCode)
                        If mapping.SupplierModuleCode = drow.SupplierBlock AndAlso mapping.HarvestDate = drow.HarvestDate Then
                            varietyId = mapping.VarietyId
                            productId = mapping.ProductId
                            Exit For
                        End If
                    Next

                    If field(7) = String.Empty Then
                        Throw New ApplicationException("Pack date is required. No pack date found on line " & lineCounter.ToString)
                    Else
                        drow.PackDate = field(7)
                    End If

                    If field(9) = String.Empty Then
                        ' An empty best-before is stored as EmptyDateValue, which SetupPackrun
                        ' replaces with pack date plus the product's BestBeforeDays.
                        drow.BestBeforeDate = Torvovia.Interfaces.Constants.EmptyDateValue
                    Else
                        drow.BestBeforeDate = field(9)
                    End If

                    ' Needs a planting for this variety and module whose planted and end dates
                    ' strictly enclose the harvest date. It is left loaded in curPlanting for the
                    ' batch step. allVarieties holds the variety because ValidateProduct just
                    ' added it.
                    readResult = ValidatePlanting(curPlanting, varietyId, allVarieties(varietyId).VarietyDescription, curSupplierModule, drow.HarvestDate)
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception(readResult.ErrorMessage)

                    ' Creates the batch for this planting and harvest date on every line. batchId
                    ' comes back ByRef for SetupPackrun, and the IDs are stamped into the matching
                    ' mappings.
                    readResult = SetupBatch(curPlanting, allProducts, curSupplierModule.SupplierModuleCode, batchId, drow.HarvestDate, tran)
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception(readResult.ErrorMessage)
                    ' Opens or creates the packrun, grader link and packjob for this batch and
                    ' product, and records this pack number against the packjob ID in allPackJobs.
                    readResult = SetupPackrun(batchId, curPlanting, tran, productId, drow.PackNumber, allPackJobs, drow.PackDate, drow.BestBeforeDate)
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception(readResult.ErrorMessage)

                    intritecData.AddImportDataRow(drow)
                    lineCounter = lineCounter + 1
                Loop
                sr.Close()

                ' Every line must share one external load number. An empty file also passes, and
                ' FirstOrDefault then stores Nothing on the receipt, saved inside the transaction.
                readResult = Me.ValidateExternalLoadNumber(allLoadNumbers)
                If readResult.Result <> MethodResultStatus.Successful Then
                    Throw New Exception($"Error validating external load number: {readResult.ErrorMessage}")
                Else
                    _inwardsReceipt.ExternalLoadNumber = allLoadNumbers.FirstOrDefault
                    readResult = _inwardsReceipt.SaveRecord
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error saving inwards receipt: {readResult.ErrorMessage}")
                    End If
                End If


                ' Pallets are created only after every line has passed, so a bad line anywhere
                ' stops the import before any pallet exists.
                For Each grp As IGrouping(Of String, dsIntritecImport.ImportDataRow) In intritecData.AsEnumerable.GroupBy(Function(dr) dr.PalletNumber)
                    Dim curPalletNo As String = grp(0).PalletNumber
                    Dim allPacks As New List(Of String)
                    curPallet = New Pallet(_sysArgs, tran)
                    ' Uses the first row's pallet type code for the whole pallet. An empty code
                    ' falls back to the user's default import pallet type.
                    readResult = ValidatePalletType(grp(0).PalletType, curPalletType)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating palletType {grp(0).PalletType}: {readResult.ErrorMessage}")
                    End If
                    readResult = curPallet.CreateInventoryImportPallet(CInt(curPalletType.ID), curPalletNo, inwardsReceiptId, tran)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error creating pallet {curPalletNo}: {readResult.ErrorMessage}")
                    Else
                        allPallets.Add(curPalletNo)
                    End If

                    Dim palletRows = intritecData.AsEnumerable.Where(Function(dr) dr.PalletNumber = curPalletNo)
                    ' Groups by an anonymous type whose properties are all Key, so rows share a
                    ' group only when product, pack date, supplier, block and harvest date are all
                    ' equal. Two packs that differ only in pack date land in separate groups.
                    For Each packGroup In palletRows.GroupBy(Function(dr) New With {Key .ProductCode = dr.ProductCode, Key .PackDate = dr.PackDate, Key .SupplierCode = dr.SupplierCode, Key .SupplierModule = dr.SupplierBlock, Key .HarvestDate = dr.HarvestDate})
                        Dim curProductCode As String = packGroup(0).ProductCode
                        ' Uppercased before comparing with the mapping codes, which come from the
                        ' supplier and supplier module records.
                        Dim curSupplierBlock As String = packGroup(0).SupplierBlock.ToUpper
                        Dim curSupplierCode As String = packGroup(0).SupplierCode.ToUpper
                        Dim curHarvestDate As Date = packGroup(0).HarvestDate

                        packNumbers = packGroup.CopyToDataTable.AsEnumerable.Select(Function(dr) dr.NzStr("PackNumber")).ToList
                        allPacks.AddRange(packNumbers)

                        For Each mapping In allProducts(curProductCode)
                            If mapping.SupplierCode = curSupplierCode AndAlso mapping.SupplierModuleCode = curSupplierBlock AndAlso mapping.HarvestDate = curHarvestDate Then
                                packBatchId = mapping.BatchId
                                packPlantingId = mapping.PlantingId
                                packProductId = mapping.ProductId
                                packWeight = mapping.PackWeight
                                Exit For
                            End If
                        Next

                        ' Passing allPackJobs lets each pack number link to the packjob that
                        ' SetupPackrun recorded for it. The pack date is the group's own date
                        ' rather than _packDate.
                        readResult = New Pack(_sysArgs, tran).CreateInventoryImportPacks(packPlantingId, packBatchId, packProductId, packGroup(0).PackDate, _inwardsReceipt.SourceFacilityId, packNumbers, packWeight, _inwardsReceipt.ReceiptedDate, tran, PackStatus.PackStatusIndex.Instore, allPackJobs, Nothing, #12/31/2099#)
                        If readResult.Result <> MethodResultStatus.Successful Then
                            Throw New Exception($"Error creating packs with product {curProductCode} for pallet {curPalletNo}: {readResult.ErrorMessage}")
                        End If
                    Next

                    Dim tm As New TransactionManager(_sysArgs, tran) With {.UseBulkMethods = True}
                    Dim tmh = tm.CreateTransHeader(TransTypeIndex.InwardsLoad, "")

                    If Not (curPallet.MovePacksToPallet(curPalletNo, allPacks, errMsg, tran, tmh, False, False, TransTypeIndex.PackToPallet, False, True, False, False, False, True, False, False, "", False)) Then Throw New Exception(errMsg)

                    Dim tmp As New TransactionManagerProcessObjects(_sysArgs, tran, tmh)
                    tm.Process(tmp)
                Next
                Dim inwardsReceipt = New InwardsReceipt(_sysArgs, tran)
                If Not inwardsReceipt.ReceiptPalletToFacility(allPallets, _inwardsReceipt.DestinationFacilityId, _inwardsReceipt.ID, errMsg, False, tran, True, "", -1) Then Throw New Exception(errMsg)
                tran.Commit()
            End Using

        Catch ex As InvalidCastException
            If sr IsNot Nothing Then sr.Close()
            Return New MethodResult(MethodResultStatus.FatalError, "Data in the import file was of the incorrect type. " & ex.Message)
        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            Return New MethodResult(MethodResultStatus.FatalError, ex.Message)
        End Try

        Return New MethodResult(MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Reads the loadout CSV into a DataTable and validates each row. Supplier modules come from
    ''' the supplier's default rather than the file, and each row's pack date is used as the mapping
    ''' and batch date. Pallet types come from each product's pallet type link. Each row creates a
    ''' count of new packs rather than naming them, and after receipting, pallets can be located
    ''' into a room in the same transaction.
    ''' </summary>
    Public Function ImportAvoPlusFile(ByVal importFormat As InventoryImportFormat, ByVal filePath As String, ByVal locationRoomId As Integer) As IMethodResult
        Try
            Dim readResult As IMethodResult
            Dim inwardsReceiptId As Integer = _inwardsReceipt.ID
            Dim sbError As New System.Text.StringBuilder
            Dim curPallet As Pallet
            Dim curSupplier As Supplier
            Dim curSupplierModule As SupplierModule
            Dim curPalletType As PalletType
            Dim curPlanting As Planting
            Dim errMsg = ""
            Dim allPallets As New List(Of String)
            Dim allExternalLoadNumbers As List(Of String)
            Dim allLoadNumbers As New List(Of String)

            Using conn = _sysArgs.Db.CreateConnection
                Dim tran As DbTransaction = Nothing
                conn.Open()
                tran = conn.BeginTransaction()

                If Not FileIO.FileSystem.FileExists(filePath) Then
                    Return New MethodResult(MethodResultStatus.BusinessRuleViolation, String.Format("Could not find the file at the specified location: {0}.", filePath))
                End If
                Dim dt As DataTable = DorleZa.DataImport.DataImportMethods.OpenCsvFile(filePath, 0)
                Dim ad As New dsAvoPlusImport.ImportDataDataTable
                Dim lineCounter As Integer = 0
                Dim batchId As Integer

                Dim allVarieties As New Dictionary(Of Integer, BatchDetails)
                Dim allProducts As New Dictionary(Of String, List(Of ProductMapping))
                Dim allPackJobs As New Dictionary(Of String, Integer) '(Of pack key, pack job ID)

                curSupplier = New Supplier(_sysArgs, tran)
                curSupplierModule = New SupplierModule(_sysArgs, tran)
                curPalletType = New PalletType(_sysArgs, tran)
                curPlanting = New Planting(_sysArgs, tran)
                _packHash = New HashSet(Of String)

                If dt.Columns.Count < 18 Then Throw New ApplicationException("Incorrect number of fields in import file on line " & lineCounter.ToString)
                For Each row As DataRow In dt.Rows
                    Dim newRow As dsAvoPlusImport.ImportDataRow = ad.NewImportDataRow()

                    ' Column positions used: 0 supplier code, 1 pack date, 3 pallet number, 4 box
                    ' count, 5 product, 7 load number. The harvest date is read by the column name
                    ' harvestdate.
                    newRow.LoadNumber = CStr(row(7))
                    allLoadNumbers.Add(newRow.LoadNumber)

                    ' For this format the pallet number must be 8 digits, and no packing-code
                    ' prefix is checked.
                    readResult = ValidatePalletNumber(CStr(row(3)), CType(importFormat.ID, InventoryImportFormat.InventoryImportFormatIndex))
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating pallet number {row(3)}: {readResult.ErrorMessage}")
                    End If
                    newRow.PalletNumber = CStr(row(3))

                    readResult = ValidateSupplier(CStr(row(0)), curSupplier, True)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating supplier {row(0)}: {readResult.ErrorMessage}")
                    End If
                    newRow.Supplier = CStr(row(0))

                    'Does supplier have a default inventory import supplier moudle (block)? If so select one.
                    Dim suppModList = curSupplier.SupplierModules
                    ' The supplier's first module flagged DefaultForInventoryImport is used. A
                    ' supplier without one aborts the import.
                    Dim defaultSupplierModule = suppModList.Where(Function(s) s.DefaultForInventoryImport = True)
                    If defaultSupplierModule.Count > 0 Then
                        curSupplierModule = defaultSupplierModule.First()
                    Else
                        Throw New Exception($"No default supplier module found for supplier {row(0)}")
                    End If
                    defaultSupplierModule = Nothing

                    newRow.SupplierModule = curSupplierModule.SupplierModuleCode

                    If row(1) = String.Empty Then
                        Throw New ApplicationException("Pack date is required.  No pack date found on line " & lineCounter.ToString)
                    End If
                    ' CDate converts the text; a non-date value raises InvalidCastException and is
                    ' reported as incorrect data type.
                    newRow.PackDate = CDate(row(1))

                    ' Any failure reading the harvest date, such as a missing column, an empty
                    ' value or unparsable text, falls back to the pack date.
                    Try
                        newRow.HarvestDate = CDate(row.NzStr("harvestdate"))
                    Catch ex As Exception
                        newRow.HarvestDate = newRow.PackDate
                        ' Might be better to strongly type all this stuff and populate a datatable here
                    End Try


                    ' The pack date, not the harvest date, is passed as the mapping date, so the
                    ' planting, batch and pack lookups below also key on the pack date.
                    readResult = ValidateProduct(CStr(row(5)), importFormat, tran, allVarieties, curSupplierModule, CDate(newRow.PackDate), allProducts)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error validating import product {row(5)}: {readResult.ErrorMessage}")
                    End If

                    newRow.Product = CStr(row(5))

                    newRow.Quantity = CInt(row(4))

                    ' curProdId holds a variety ID, taken from the first mapping for this product
                    ' with matching supplier and module on any date.
                    Dim curProdId = allProducts(newRow.Product).Where(Function(p As ProductMapping) p.SupplierCode = newRow.Supplier AndAlso p.SupplierModuleCode = newRow.SupplierModule).First.VarietyId

                    readResult = ValidatePlanting(curPlanting, curProdId, allVarieties(curProdId).VarietyDescription, curSupplierModule, CDate(newRow.PackDate))
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception(readResult.ErrorMessage)

                    ' A batch is created for every row, on the pack date, and its IDs are stamped
                    ' into the mappings that share variety, module, supplier and pack date.
                    readResult = SetupBatch(curPlanting, allProducts, curSupplierModule.SupplierModuleCode, batchId, CDate(newRow.PackDate), tran)
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception(readResult.ErrorMessage)

                    ad.AddImportDataRow(newRow)
                    lineCounter = lineCounter + 1

                Next

                readResult = Me.ValidateExternalLoadNumber(allLoadNumbers)
                If readResult.Result <> MethodResultStatus.Successful Then
                    Throw New Exception($"Error validating external load number: {readResult.ErrorMessage}")
                Else
                    _inwardsReceipt.ExternalLoadNumber = allLoadNumbers.FirstOrDefault
                    readResult = _inwardsReceipt.SaveRecord
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error saving inwards receipt: {readResult.ErrorMessage}")
                    End If
                End If

                For Each grp As IGrouping(Of String, dsAvoPlusImport.ImportDataRow) In ad.AsEnumerable.GroupBy(Function(dr) dr.PalletNumber)
                    Dim curPalletNo As String = grp(0).PalletNumber
                    Dim productPalletType = New ProductToPalletType(_sysArgs, tran)
                    ' The pallet type comes from the product linked to the first mapping of the
                    ' pallet's first row, so a mixed pallet takes the type of whichever product
                    ' comes first.
                    readResult = productPalletType.OpenRecordByProductId(allProducts(grp(0).Product).First.ProductId)
                    curPalletType = productPalletType.PalletType

                    curPallet = New Pallet(_sysArgs, tran)
                    readResult = curPallet.CreateInventoryImportPallet(CInt(curPalletType.ID), curPalletNo, inwardsReceiptId, tran)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        Throw New Exception($"Error creating pallet {curPalletNo}: {readResult.ErrorMessage}")
                    Else
                        allPallets.Add(curPalletNo)
                    End If

                    Dim allPacks As New List(Of String)

                    ' Each row is one product line carrying a box count, not one pack.
                    For Each row As dsAvoPlusImport.ImportDataRow In grp
                        Dim curProductCode As String = row.Product
                        Dim curSupplierBlock As String = row.SupplierModule
                        Dim curSupplierCode As String = row.Supplier
                        Dim curPackDate As Date = row.PackDate
                        Dim noOfBoxes As Integer = row.Quantity
                        Dim curBatchId, plantingid, productID As Integer
                        Dim uomQuantity As Decimal


                        ' The mapping for this row's pack date is used, since mappings and
                        ' batches were keyed on it. If none exists, First throws InvalidOperationException.
                        Dim packMapping = allProducts(curProductCode).Where(Function(p) p.SupplierCode = curSupplierCode AndAlso p.SupplierModuleCode = curSupplierBlock AndAlso p.HarvestDate = curPackDate).First
                        curBatchId = packMapping.BatchId
                        plantingid = packMapping.PlantingId
                        productID = packMapping.ProductId
                        uomQuantity = packMapping.PackWeight

                        Dim newpack = New Pack(_sysArgs, tran)
                        Dim packs As New List(Of String)
                        Dim newpackcreationDate As Date = Torvovia.Interfaces.Constants.EmptyDateValue

                        ' Creation date follows the packer's batch creation rule: 1 uses the row's
                        ' harvest date, 2 uses the receipted date, and any other value leaves
                        ' EmptyDateValue.
                        Select Case _inwardsReceipt.SourceFacility.Packer.BatchCreationRuleId
                            Case 1
                                newpackcreationDate = row.HarvestDate
                            Case 2
                                newpackcreationDate = _inwardsReceipt.ReceiptedDate
                        End Select

                        ' This overload creates noOfBoxes new packs and returns their numbers in
                        ' packs. A row with quantity 50 adds 50 pack numbers to allPacks for the
                        ' move below.
                        readResult = newpack.CreateInventoryImportPacks(plantingid, curBatchId, productID, curPackDate, _inwardsReceipt.SourceFacilityId, noOfBoxes, uomQuantity, tran, packs, newpackcreationDate, PackStatus.PackStatusIndex.Instore, row.HarvestDate)
                        If readResult.Result <> MethodResultStatus.Successful Then
                            Throw New Exception($"Error creating packs with product {curProductCode} for pallet {curPalletNo}: {readResult.ErrorMessage}")
                        End If
                        newpack = Nothing
                        allPacks.AddRange(packs)

                    Next

                    Dim tm As New TransactionManager(_sysArgs, tran) With {.UseBulkMethods = True}
                    Dim tmh = tm.CreateTransHeader(TransTypeIndex.InwardsLoad, "")

                    If Not (curPallet.MovePacksToPallet(curPalletNo, allPacks, errMsg, tran, tmh, False, False, TransTypeIndex.PackToPallet, False, True, False, False, False, True, False, False, "", False)) Then Throw New Exception(errMsg)
                    Dim tmp As New TransactionManagerProcessObjects(_sysArgs, tran, tmh)
                    tm.Process(tmp)

                Next
                Dim inwardsReceipt = New InwardsReceipt(_sysArgs, tran)
                ' Receipting happens before locating, and both run inside the same uncommitted
                ' transaction.
                If Not inwardsReceipt.ReceiptPalletToFacility(allPallets, _inwardsReceipt.DestinationFacilityId, _inwardsReceipt.ID, errMsg, False, tran, True, "", -1) Then Throw New Exception(errMsg)

                'Locate pallets now if receipt room is specified
                If locationRoomId > 0 Then
                    ' Each receipted pallet is reopened by number into its own Pallet object, and
                    ' the whole list is located into locationRoomId in one call, passing -1 for
                    ' the remaining location arguments. A room ID of 0 or below skips locating.
                    Dim curPalletList As New List(Of Pallet)
                    For Each palletNumber As String In allPallets
                        Dim curPallet1 As New Pallet(_sysArgs, tran)
                        readResult = (curPallet1.OpenRecordByPalletNumber(palletNumber))
                        curPalletList.Add(curPallet1)
                    Next 'This code leant from "frmPallet.vb"

                    readResult = Pallet.ApplyPalletLocation(_sysArgs, curPalletList, locationRoomId, -1, -1, -1, -1, tran)
                    If readResult.Result <> MethodResultStatus.Successful Then Throw New Exception($"Error Locating pallets: {readResult.ErrorMessage}")
                End If

                tran.Commit()
            End Using

        Catch ex As InvalidCastException
            Return New MethodResult(MethodResultStatus.FatalError, "Data in the import file was of the incorrect type. " & ex.Message)
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.FatalError, ex.Message)
        End Try

        Return New MethodResult(MethodResultStatus.Successful)
    End Function


    Protected Class AvoPlusFieldNames
        ''' <summary>
        ''' Same text as the column name ImportAvoPlusFile reads the optional harvest date from.
        ''' </summary>
        Public Const HarvestDate As String = "harvestdate"
    End Class

    ''' <summary>
    ''' Reduces both tables to distinct SSCCNo and SerialNo values, then applies the list check.
    ''' </summary>
    Private Function ValidatePackerCodes(palletDt As DataTable, packDt As DataTable) As IMethodResult
        Dim palletNos As List(Of String) = palletDt.AsEnumerable.Select(Function(row) row.NzStr("SSCCNo")).Distinct.ToList
        Dim packNos As List(Of String) = packDt.AsEnumerable.Select(Function(row) row.NzStr("SerialNo")).Distinct.ToList

        Return ValidatePackerCodes(palletNos, packNos)
    End Function

    ''' <summary>
    ''' Collects the distinct two-character prefixes of all pallet and pack numbers. The Where
    ''' filter is evaluated lazily while items are added, so a repeated prefix is skipped as it
    ''' arrives. A number shorter than two characters makes Substring throw, and the caller's Catch
    ''' returns that as a FatalError.
    ''' </summary>
    Private Function ValidatePackerCodes(palletNumbers As List(Of String), packNumbers As List(Of String)) As IMethodResult
        Dim allPackerCodes As New List(Of String)
        For Each packerCode As String In palletNumbers.Select(Function(palletNo) palletNo.Substring(0, 2)).Where(Function(packerCode1) Not allPackerCodes.Contains(packerCode1))
            allPackerCodes.Add(packerCode)
        Next

        For Each packerCode As String In packNumbers.Select(Function(packNo) packNo.Substring(0, 2)).Where(Function(packerCode1) Not allPackerCodes.Contains(packerCode1))
            allPackerCodes.Add(packerCode)
        Next

        ' Any prefix differing from _packingCode fails. For example, with packing code 12, numbers
        ' starting 12 pass and one starting 13 fails. Empty lists give no prefixes and pass.
        If allPackerCodes.Any(Function(packingCode) packingCode <> _packingCode) Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation)
        End If

        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    Private Function ValidateNumberLengths(palletDt As DataTable, packDt As DataTable) As IMethodResult
        Dim palletNos As List(Of String) = palletDt.AsEnumerable.Select(Function(row) row.NzStr("SSCCNo")).Distinct.ToList
        Dim packNos As List(Of String) = packDt.AsEnumerable.Select(Function(row) row.NzStr("SerialNo")).Distinct.ToList

        Return ValidateNumberLengths(palletNos, packNos)
    End Function

    ''' <summary>
    ''' Lengths must be exact: 9 for pallets and 10 for packs. Both kinds of offender are listed in
    ''' one message, each list after its own heading.
    ''' </summary>
    Private Function ValidateNumberLengths(palletNumbers As List(Of String), packNumbers As List(Of String)) As IMethodResult
        Dim errMsg As String = String.Empty

        Dim incorrectLengthPallets = palletNumbers.Where(Function(number) number.Length < 9 Or number.Length > 9)
        If incorrectLengthPallets.Count > 0 Then
            Dim strPallets As String = String.Join(vbNewLine, incorrectLengthPallets.ToArray)
            errMsg &= $"Import file contains pallet numbers of incorrect length:{vbNewLine}{strPallets}{vbNewLine}"
        End If

        Dim incorrectLengthPacks = packNumbers.Where(Function(number) number.Length < 10 Or number.Length > 10)
        If incorrectLengthPacks.Count > 0 Then
            Dim strpacks As String = String.Join(vbNewLine, incorrectLengthPacks.ToArray)
            errMsg &= $"Import file contains pack numbers of incorrect length.{vbNewLine}{strpacks}{vbNewLine}"
        End If

        If errMsg.Length > 0 Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, errMsg)
        End If

        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Checks in order: numeric, then length, then prefix. For the loadout format 12345678 passes
    ''' and 123456789 fails on length. For the other formats 9 digits are needed and the first two
    ''' must equal _packingCode.
    ''' </summary>
    Private Function ValidatePalletNumber(palletNumber As String, importFormat As InventoryImportFormat.InventoryImportFormatIndex) As IMethodResult
        If Not IsNumeric(palletNumber) Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Pallet number {palletNumber} contains non numeric characters")
        ElseIf ((importFormat <> InventoryImportFormat.InventoryImportFormatIndex.AvoPlusLoadout) AndAlso (palletNumber.ToString.Length <> 9)) OrElse ((importFormat = InventoryImportFormat.InventoryImportFormatIndex.AvoPlusLoadout) AndAlso (palletNumber.ToString.Length <> 8)) Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Pallet number {palletNumber} is of incorrect length")
        ElseIf (importFormat <> InventoryImportFormat.InventoryImportFormatIndex.AvoPlusLoadout) AndAlso (palletNumber.ToString.Substring(0, 2) <> _packingCode) Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Pallet {palletNumber} is invalid for the source facility packer")
        End If
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Checks run in order: numeric, exactly 10 characters, packing-code prefix, then not already
    ''' in _packHash. The number is added to the hash only after all checks pass, so a rejected pack
    ''' number is not remembered.
    ''' </summary>
    Private Function ValidatePackNumber(packNumber As String) As IMethodResult
        If Not IsNumeric(packNumber) Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Pack number {packNumber} contains non numeric characters")
        ElseIf packNumber.ToString.Length <> 10 Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Pack number {packNumber} is of incorrect length")
        ElseIf packNumber.ToString.Substring(0, 2) <> _packingCode Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Pack {packNumber} is invalid for the source facility packer")
        ElseIf _packHash.Contains(packNumber) Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Pack {packNumber} is appears multiple times in this file")
        End If
        _packHash.Add(packNumber)
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Looks up by code when isCode is True, otherwise by description. The matching record is
    ''' loaded into the passed object, whose fields and SupplierModules the callers read afterwards.
    ''' </summary>
    Private Function ValidateSupplier(supplierDescription As String, supplier As Supplier, isCode As Boolean) As IMethodResult
        Dim filterArgs As New Supplier.FilterArguments()
        If isCode Then
            filterArgs.SupplierCode("=") = supplierDescription
        Else
            filterArgs.SupplierDescription("=") = supplierDescription
        End If
        Dim readResult = supplier.OpenRecordByFilterArguments(filterArgs)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return readResult
        End If
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Matches both the module code and the ID of the already loaded supplier, so ValidateSupplier
    ''' must run first. The result is loaded into the passed object.
    ''' </summary>
    Private Function ValidateSupplierModule(supplierModuleCode As String, supplierModule As SupplierModule, supplier As Supplier, ByRef errBuilder As System.Text.StringBuilder) As IMethodResult
        Dim filterArgs As New SupplierModule.FilterArguments()

        filterArgs.SupplierModuleCode("=") = supplierModuleCode
        filterArgs.SupplierId("=") = CInt(supplier.ID)

        Dim readResult = supplierModule.OpenRecordByFilterArguments(filterArgs)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return readResult
        End If

        Return New MethodResult(MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' An empty code looks up the user's default import pallet type by ID instead of by code. The
    ''' record is loaded into the passed object for its ID.
    ''' </summary>
    Private Function ValidatePalletType(palletTypeCode As String, palletType As PalletType) As IMethodResult
        Dim filterArgs As New PalletType.FilterArguments()

        If palletTypeCode = String.Empty Then
            filterArgs.Id("=") = DorleZa.BusinessObjects.Registry.UserReg(_sysArgs).UserDefaultImportPalletTypeId
        Else
            filterArgs.PalletTypeCode("=") = palletTypeCode
        End If

        Dim readResult = palletType.OpenRecordByFilterArguments(filterArgs)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return readResult
        End If
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Both date bounds are strict. With planted day 1 and end day 30, a harvest on day 10 matches,
    ''' but one on day 1 or day 30 does not. The message names the variety, the module and the date.
    ''' </summary>
    Private Function ValidatePlanting(planting As Planting, varietyId As Integer, varietyDescription As String, supplierModule As SupplierModule, harvestDate As Date) As IMethodResult
        Dim filterArgs As New Planting.FilterArguments()
        filterArgs.VarietyId("=") = varietyId
        filterArgs.SupplierModuleId("=") = CInt(supplierModule.ID)

        filterArgs.EndDate(">") = harvestDate
        filterArgs.PlantedDate("<") = harvestDate
        Dim readResult = planting.OpenRecordByFilterArguments(filterArgs)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"No planting found for Variety {varietyDescription} and Supplier Module {supplierModule.SupplierModuleDescription} spanning harvest date of {harvestDate}.")
        End If
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Passes when there are zero or one distinct values, so a file whose lines all carry the same
    ''' number passes however many lines it has.
    ''' </summary>
    Private Function ValidateExternalLoadNumber(loadNumber As List(Of String)) As IMethodResult
        If loadNumber.Distinct.Count > 1 Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, "Multiple external load numbers in import file.")
        End If
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Loads the product for an import code and records it in the varieties and product maps.
    ''' Formats needing mapping search ImportProductMapping with a LIKE on '%' + code + '%', so the
    ''' code only has to appear inside a mapping code, and ExecuteScalar takes the first ProductId
    ''' returned. Other formats open the product directly by its code. An empty code is rejected
    ''' after the lookup, whichever branch ran.
    ''' </summary>
    Private Function ValidateProduct(productCode As String, ByVal importFormat As InventoryImportFormat, tran As DbTransaction, ByRef varieties As Dictionary(Of Integer, BatchDetails), ByVal supplierModule As SupplierModule, ByVal harvestDate As Date, ByRef productMap As Dictionary(Of String, List(Of ProductMapping))) As IMethodResult
        Dim mappingB As New ImportProductMapping(_sysArgs, tran)
        Dim productB As New Product(_sysArgs, tran)

        If importFormat.RequiresMapping Then
            'Run ProductMapping lookup
            Dim mappingSelect As String = "SELECT ProductId FROM ImportProductMapping WHERE MappingCode like '%' + @MappingCode + '%' AND InventoryImportFormatId = @FormatId"
            Dim db As Database = DirectCast(_sysArgs, SystemArguments).Db
            Dim command = db.GetSqlStringCommand(mappingSelect)
            db.AddInParameter(command, "MappingCode", DbType.String, productCode)
            db.AddInParameter(command, "FormatId", DbType.Int32, importFormat.ID)
            Dim productId = Torvovia.Core.Data.ExecuteScalar(Of Integer)(_sysArgs, command, 0)
            Dim productResult = productB.OpenRecord(productId)
            If productResult.Result <> MethodResultStatus.Successful OrElse productCode = "" Then
                Return New MethodResult(MethodResultStatus.BusinessRuleViolation, "Product record not found.")
            End If
            UpdateMappingDictionaries(productCode, productB, varieties, supplierModule, harvestDate, productMap)
        Else
            'Select straight from product
            Dim productResult = productB.OpenRecordByProductCode(productCode)
            If productResult.Result <> MethodResultStatus.Successful OrElse productCode = "" Then
                Return New MethodResult(MethodResultStatus.BusinessRuleViolation, "Product record not found.")
            End If
            UpdateMappingDictionaries(productCode, productB, varieties, supplierModule, harvestDate, productMap)
        End If
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Adds the product's variety to varieties, and one ProductMapping per supplier code, module
    ''' code and harvest date under the product code. Both are skipped when already present, so
    ''' validating the same product on every line adds nothing after the first time.
    ''' </summary>
    Private Sub UpdateMappingDictionaries(productCode As String, product As Product, ByRef varieties As Dictionary(Of Integer, BatchDetails), ByVal supplierModule As SupplierModule, ByVal harvestDate As Date, ByRef productMap As Dictionary(Of String, List(Of ProductMapping)))
        'varieties dictionary has variety id, variety code, produce code and variety description. used to create bathces.
        If Not varieties.ContainsKey(product.VarietyId) Then
            ' BatchDetails is a Structure, so the dictionary stores a copy of these values.
            Dim batchDetails As BatchDetails
            batchDetails.VarietyDescription = product.Variety.VarietyDescription
            batchDetails.VarietyCode = product.Variety.VarietyCode
            batchDetails.ProduceId = product.ProduceId
            batchDetails.SupplierModuleId = CInt(supplierModule.ID)
            batchDetails.SupplierModuleCode = supplierModule.SupplierModuleCode
            batchDetails.SupplierModuleDescription = supplierModule.SupplierModuleDescription
            batchDetails.SupplierCode = supplierModule.Supplier.SupplierCode
            varieties.Add(product.VarietyId, batchDetails)
        End If

        ' Entries are deduplicated by supplier code, module code and harvest date.
        If Not productMap.Keys.Contains(productCode) Then
            productMap.Add(productCode, New List(Of ProductMapping))
        End If
        For Each item In productMap(productCode)
            If item.SupplierCode = supplierModule.Supplier.SupplierCode AndAlso item.SupplierModuleCode = supplierModule.SupplierModuleCode AndAlso item.HarvestDate = harvestDate Then Return
        Next
        ' BatchId and PlantingId stay 0 here; SetupBatch fills them in later.
        productMap(productCode).Add(New ProductMapping With {.ProductId = product.ID, .VarietyId = product.VarietyId, .PackWeight = product.Weight, .SupplierModuleCode = supplierModule.SupplierModuleCode, .HarvestDate = harvestDate, .SupplierCode = supplierModule.Supplier.SupplierCode})
    End Sub

    ''' <summary>
    ''' Finds the planting for the variety, produce and supplier module, with no date filter, then
    ''' creates the batch through the planting overload. The batch ID reaches callers only through
    ''' the stamped mappings.
    ''' </summary>
    Private Function SetupBatch(varietyId As Integer, batchDetail As BatchDetails, ByRef productMap As Dictionary(Of String, List(Of ProductMapping)), ByVal harvestDate As DateTime, tran As DbTransaction) As IMethodResult
        ' Built without tran, so this lookup runs outside the import transaction.
        Dim plantingB As New Planting(_sysArgs)
        Dim filterArgs As New Planting.FilterArguments
        filterArgs.VarietyId("=") = varietyId
        filterArgs.ProduceId("=") = batchDetail.ProduceId
        filterArgs.SupplierModuleId("=") = batchDetail.SupplierModuleId
        Dim readResult = plantingB.OpenRecordByFilterArguments(filterArgs)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"No planting found for Variety {batchDetail.VarietyDescription} and Supplier Module {batchDetail.SupplierModuleDescription}.")
        End If
        ' Nothing for the ByRef batch ID passes a temporary, so the ID written back is discarded
        ' here.
        Return SetupBatch(plantingB, productMap, batchDetail.SupplierModuleCode, Nothing, harvestDate, tran)
    End Function

    ''' <summary>
    ''' Opens the packer with _packingCode, creates a batch for the planting, harvest date and
    ''' packer, returns its ID through batchid, and stamps the batch and planting IDs into matching
    ''' mappings.
    ''' </summary>
    Private Function SetupBatch(planting As Planting, ByRef productMap As Dictionary(Of String, List(Of ProductMapping)), supplierModuleCode As String, ByRef batchid As Integer, harvestDate As DateTime, tran As DbTransaction) As IMethodResult
        Dim packerB As New Packer(_sysArgs, tran)
        'open packer by packing code
        Dim filterArgs As New DorleZa.BusinessObjects.Packer.FilterArguments
        filterArgs.PackerPackingCode("=") = _packingCode
        Dim readResult = packerB.OpenRecordByFilterArguments(filterArgs)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"No packer found with packing code {_packingCode}.")
        End If

        readResult = Batch.CreateBatch(_sysArgs, CInt(planting.ID), harvestDate, CInt(packerB.ID), batchid, tran)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return readResult
        End If

        ' Every mapping of any product that shares variety, harvest date, module code and supplier
        ' code gets the new IDs. Two products of one variety on one date therefore share a batch.
        ' ProductMapping is a class, so assigning to map changes the stored entry; as a Structure,
        ' these writes would update a copy only.
        For Each item In productMap
            For Each map In item.Value
                If map.VarietyId = planting.VarietyId AndAlso map.HarvestDate = harvestDate AndAlso map.SupplierModuleCode = supplierModuleCode AndAlso map.SupplierCode = planting.SupplierModule.Supplier.SupplierCode Then
                    map.BatchId = batchid
                    map.PlantingId = CInt(planting.ID)
                End If
            Next
        Next
        Return New MethodResult(MethodResultStatus.Successful)
    End Function
    ''' <summary>
    ''' Opens or creates, in order, the packrun for the batch, its link to the destination
    ''' facility's grader, and the packjob for the product, then records the pack number against
    ''' that packjob. Existing records are reused unchanged, so the first line for a packrun and
    ''' product fixes the packjob's dates.
    ''' </summary>
    Private Function SetupPackrun(batchId As Integer, planting As Planting, tran As DbTransaction, ByVal productId As Integer, ByVal packNumber As String, ByRef packjobMap As Dictionary(Of String, Integer), ByVal packdate As Date, bestBefore As Date) As IMethodResult
        Dim packrunB As New Packrun(_sysArgs, tran)
        Dim defaultGraderId = _inwardsReceipt.DestinationFacility.GraderId

        'Open or Create the packrun:
        Dim filterargs As New Packrun.FilterArguments
        filterargs.BatchId("=") = batchId
        Dim readResult = packrunB.OpenRecordByFilterArguments(filterargs)
        If readResult.Result <> MethodResultStatus.Successful Then
            ' The grader is only checked when a packrun must be created. When one already exists,
            ' a missing grader reaches the link lookup below as the ID it holds.
            If defaultGraderId <= 0 Then
                Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Unable to create packrun, default grader for facility {_inwardsReceipt.DestinationFacility.FacilityCode} not set.")
            End If
            With packrunB
                .AddNew()
                .Active = False 'inventory imports create packjobs, then the grader.dll takes over packrun creation if there is none for them to use.
                .CustomerGroupId = -1
                .FacilityId = _inwardsReceipt.DestinationFacilityId
                .PlantingId = CInt(planting.ID)
                .BatchId = batchId
                .PaymentRunId = -1
                .PackrunChargeTypeId = -1
                ' Packrun harvest date follows the packer's batch creation rule: 1 copies the
                ' batch's harvest date and 2 uses the current time; any other value leaves it
                ' unset.
                Select Case packrunB.Facility.Packer.BatchCreationRuleId
                    Case 1
                        .HarvestDate = .Batch.HarvestDate
                    Case 2
                        .HarvestDate = Now
                End Select
                readResult = .SaveRecord()
                If readResult.Result <> MethodResultStatus.Successful Then
                    Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Unable to create packrun record. {readResult.ErrorMessage}")
                End If

                If DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).UseMarketRequirements Then
                    readResult = PackrunQcLot.CreateNewQcLotForPackrun(_sysArgs, packrunB, tran)
                    If readResult.Result <> MethodResultStatus.Successful Then
                        ' Throws rather than returning a result; the caller's Catch turns this
                        ' into a FatalError.
                        Throw New Exception(readResult.ErrorMessage)
                    End If
                End If
            End With
        End If

        'Open or create the packrun to grader setup:
        Dim packrunToGraderB As New PackrunToGrader(_sysArgs, tran)
        Dim ptgFilterargs As New PackrunToGrader.FilterArguments
        ptgFilterargs.PackrunId("=") = CInt(packrunB.ID)
        ptgFilterargs.GraderId("=") = defaultGraderId
        readResult = packrunToGraderB.OpenRecordByFilterArguments(ptgFilterargs)
        If readResult.Result <> MethodResultStatus.Successful Then
            With packrunToGraderB
                .AddNew()
                .GraderId = defaultGraderId
                .PackrunId = CInt(packrunB.ID)
                readResult = .SaveRecord()
                If readResult.Result <> MethodResultStatus.Successful Then
                    Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Unable to create PackrunToGrader record. {readResult.ErrorMessage}")
                End If
            End With
        End If

        'packjob times:
        Dim productB As New Product(_sysArgs, tran)
        readResult = productB.OpenRecord(productId)
        If readResult.Result <> MethodResultStatus.Successful Then
            Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Unable to open product record. {readResult.ErrorMessage}")
        End If

        ' One packjob per packrun and product, so products sharing a batch each get their own
        ' packjob under the same packrun.
        Dim packjobB As New PackJob(_sysArgs, tran)
        Dim pjFilterargs As New PackJob.FilterArguments
        pjFilterargs.PackrunId("=") = CInt(packrunB.ID)
        pjFilterargs.ProductId("=") = productId
        readResult = packjobB.OpenRecordByFilterArguments(pjFilterargs)
        If readResult.Result <> MethodResultStatus.Successful Then
            With packjobB
                .AddNew()
                .PackrunId = CInt(packrunB.ID)
                .ProductId = productId
                .LabelTypeId = productB.LabelTypeId
                .OrderLineId = -1
                .PackedOnDate = packdate
                ' An EmptyDateValue best-before becomes pack date plus BestBeforeDays; for example
                ' day 1 plus 21 gives day 22. Display-until is always pack date plus
                ' DisplayUntilDays.
                .BestBeforeDate = If(bestBefore = Torvovia.Interfaces.Constants.EmptyDateValue, packdate.AddDays(productB.BestBeforeDays), bestBefore)
                .DisplayUntilDate = packdate.AddDays(productB.DisplayUntilDays)
                ' frmPackrun_edit.vb Line 6619 - can't think where best to get this from
                .HarvestDate = .Packrun.HarvestDate
                readResult = .SaveRecord()
                If readResult.Result <> MethodResultStatus.Successful Then
                    Return New MethodResult(MethodResultStatus.BusinessRuleViolation, $"Unable to create packjob record. {readResult.ErrorMessage}")
                End If
            End With
        End If

        ' The first packjob recorded for a pack number is kept; _packHash already keeps pack
        ' numbers unique within a file.
        If Not packjobMap.ContainsKey(packNumber) Then
            packjobMap.Add(packNumber, CInt(packjobB.ID))
        End If

        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Appends the message followed by a newline, so a later ToString gives one error per line.
    ''' </summary>
    Private Sub BuildError(errMsg As String, ByRef errBuilder As System.Text.StringBuilder)
        With errBuilder
            .Append(errMsg)
            .Append(vbNewLine)
        End With
    End Sub

    ''' <summary>
    ''' One entry per product code, supplier code, supplier module code and harvest date.
    ''' UpdateMappingDictionaries fills the product ID, variety ID and pack weight, SetupBatch fills
    ''' BatchId and PlantingId, and the import paths read all of them to create packs.
    ''' </summary>
    Public Class ProductMapping
        Public VarietyId As Integer
        Public ProductId As Integer
        Public BatchId As Integer
        Public PlantingId As Integer
        Public PackWeight As Decimal
        Public SupplierCode As String
        Public SupplierModuleCode As String
        Public HarvestDate As Date
    End Class

    ''' <summary>
    ''' Variety and supplier module details stored per variety ID. The variety-based SetupBatch uses
    ''' them to find the planting and word its error, and ValidatePlanting callers read the variety
    ''' description.
    ''' </summary>
    Public Structure BatchDetails
        Public VarietyDescription As String
        Public VarietyCode As String
        Public SupplierCode As String
        Public ProduceId As Integer
        Public SupplierModuleId As Integer
        Public SupplierModuleCode As String
        Public SupplierModuleDescription As String
    End Structure
End Class
