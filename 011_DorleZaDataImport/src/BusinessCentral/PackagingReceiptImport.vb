' Imports packaging goods receipts from the remote BC API into local packaging records, picking up
' only receipt lines newer than the entry number saved in the registry. Import drives a fixed
' order: it fetches receipt lines, builds lookups of facilities, vendors and items, then creates
' suppliers, then materials with their supplier links and inventory, then receipts with their
' lines. Each step reads the lists and lookups filled by the steps before it, so the order must
' hold. Failures come back as an IMethodResult, and a MethodResultException thrown at any depth is
' caught in Import and turned into its result.
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Threading
Imports System.Net.Http
Imports Newtonsoft.Json
Imports DorleZa.Models
Imports DorleZa.DataImport.BusinessCentral.Json

Namespace BusinessCentral
    Public Class PackagingReceiptImport
        Inherits BcImportBase

        ''' <summary>
        ''' Passed to every paged GET so the caller can cancel the fetches; it defaults to Nothing,
        ''' which cannot be cancelled.
        ''' </summary>
        Private _cancellationToken As CancellationToken

        ''' <summary>
        ''' Filled by CreatePackagingSuppliers and read later to resolve vendor numbers to supplier
        ''' IDs for links and receipts.
        ''' </summary>
        Private Property PackagingMaterialSuppliers As New List(Of PackagingMaterialSupplier)
        ''' <summary>
        ''' Filled by CreatePackagingMaterials; receipt lines and the location-tracking check look
        ''' materials up here by code, not in the database.
        ''' </summary>
        Private Property PackagingMaterials As New List(Of PackagingMaterial)

        ''' <summary>
        ''' Keyed by FacilityCode, which is matched against each receipt line's locationCode.
        ''' </summary>
        Private Property RequiredFacilities As ILookup(Of String, DataRow)
        ''' <summary>
        ''' Keyed by vendor number. Indexing an ILookup with a missing key yields an empty sequence,
        ''' so FirstOrDefault gives Nothing rather than throwing.
        ''' </summary>
        Private Property Vendors As ILookup(Of String, Json.Vendor)
        ''' <summary>
        ''' Keyed by item number; used only to take the item description for a material.
        ''' </summary>
        Private Property Items As ILookup(Of String, Item)

        Public Sub New(sysArgs As ISystemArguments, dbTrans As Common.DbTransaction, Optional cancellationToken As CancellationToken = Nothing)
            MyBase.New(sysArgs, dbTrans)
            Me._cancellationToken = cancellationToken
        End Sub

#Region " Create Packaging Suppliers (The Vendor in BC) "
        Private Function CreatePackagingSuppliers(receiptLines As List(Of ItemReceiptLine)) As IMethodResult
            ' One supplier per distinct vendor number across all fetched lines.
            Dim lineGroups = receiptLines.GroupBy(Function(l) l.vendorNo)

            For Each lineGroup In lineGroups
                Dim vendor = Me.Vendors(lineGroup.Key).FirstOrDefault
                If vendor Is Nothing Then
                    ' The vendor list holds only vendors in the mapped posting groups, so a
                    ' missing vendor usually means its group is not mapped.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Vendor {lineGroup.Key} not found. Please check the correct posting groups are defined for the packaging material supplier data maps.")
                End If

                ' Create missing suppliers
                Dim supplier As New PackagingMaterialSupplier(_sysArgs, _dbTrans)
                Dim filterArgs As New PackagingMaterialSupplier.FilterArguments
                filterArgs.Clear()
                filterArgs.PackagingMaterialSupplierCode = lineGroup.Key

                With supplier
                    ' An existing supplier is opened and kept as is; only a missing one is
                    ' created, with the vendor name as description, or the code when the name is
                    ' blank.
                    If Not .OpenRecordByFilterArguments(filterArgs).IsSuccessful Then
                        .PackagingMaterialSupplierCode = lineGroup.Key
                        If String.IsNullOrWhiteSpace(vendor.name) Then
                            .PackagingMaterialSupplierDescription = .PackagingMaterialSupplierCode
                        Else
                            .PackagingMaterialSupplierDescription = vendor.name
                        End If
                        .SaveRecord.ThrowIfError()
                    End If
                End With

                ' Added whether it was opened or newly saved, so later steps find every supplier
                ' used by these lines.
                Me.PackagingMaterialSuppliers.Add(supplier)
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function
#End Region

#Region " Create Packaging Materials "
        Private Function CreatePackagingMaterials(receiptLines As List(Of ItemReceiptLine)) As IMethodResult
            ' One material per distinct item number; the first line of each group supplies the
            ' fallback description.
            Dim lineGroups = receiptLines.GroupBy(Function(l) l.number)

            For Each lineGroup In lineGroups
                Dim receiptLine = lineGroup.First
                Dim material As New PackagingMaterial(_sysArgs, _dbTrans)

                ' Create missing materials
                With material
                    Dim filterArgs As New PackagingMaterial.FilterArguments
                    filterArgs.PackagingMaterialCode = lineGroup.Key
                    ' A new material takes the receipt line description, which the item
                    ' description below replaces when the item is in the lookup.
                    If Not .OpenRecordByFilterArguments(filterArgs).IsSuccessful Then
                        .AddNew()
                        .PackagingMaterialDescription = receiptLine.description
                    End If

                    .PackagingMaterialCode = lineGroup.Key

                    If Me.Items.Contains(lineGroup.Key) Then
                        Dim item = Me.Items(lineGroup.Key).FirstOrDefault
                        .PackagingMaterialDescription = item.description
                    End If

                    .TrackInventory = True
                    ' Batch tracking is switched on when any line for this material carries a lot
                    ' number, and off otherwise, even on an existing material.
                    .BatchTracking = lineGroup.Any(Function(l) Not String.IsNullOrWhiteSpace(l.lotNo))
                    .SaveRecord.ThrowIfError()
                    ' Registered before the links and inventory below, which rely on material.ID
                    ' having been assigned by the save.
                    Me.PackagingMaterials.Add(material)
                End With

                ' Link suppliers to the new material
                LinkSuppliersToPackagingMaterial(material.ID, lineGroup.ToList).ThrowIfError()

                ' Create inventory for materials that are not location tracked
                If Not material.LocationTracking Then
                    ' Location-tracked materials are skipped here; their stock is handled through
                    ' the receipt status chosen in CreatePackagingMaterialReceipt.
                    CreatePackagingMaterialInventory(material.ID, lineGroup.ToList).ThrowIfError()
                End If
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function
#End Region

#Region " Link Suppliers to Packaging Material "
        Private Function LinkSuppliersToPackagingMaterial(materialId As Integer, receiptLines As List(Of ItemReceiptLine)) As IMethodResult
            ' Only the vendors that appear on this material's lines are linked, one link per
            ' vendor.
            Dim lineGroups = receiptLines.GroupBy(Function(l) l.vendorNo)

            For Each lineGroup In lineGroups
                ' Link created material with it's suppliers
                Dim link As New PackagingMaterialToPackagingMaterialSupplier(_sysArgs, _dbTrans)
                ' Resolved from the in-memory list, so CreatePackagingSuppliers must have run
                ' first.
                Dim supplier = Me.PackagingMaterialSuppliers.Where(Function(ms) ms.PackagingMaterialSupplierCode = lineGroup.Key).FirstOrDefault
                If supplier Is Nothing Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"No matching material supplier for {lineGroup.Key}")
                End If

                Dim linkFilterArgs As New PackagingMaterialToPackagingMaterialSupplier.FilterArguments
                linkFilterArgs.PackagingMaterialId = materialId
                linkFilterArgs.PackagingMaterialSupplierId = supplier.ID
                ' The existence check keeps reruns from adding a second link for the same material
                ' and supplier pair.
                If Not link.RecordExists(linkFilterArgs) Then
                    link.PackagingMaterialId = materialId
                    link.PackagingMaterialSupplierId = supplier.ID
                    link.SaveRecord.ThrowIfError()
                End If
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function
#End Region

#Region " Receive Packaging Material into Inventory (GRN Line) "
        Private Function CreatePackagingMaterialInventory(materialId As Integer, receiptLines As List(Of ItemReceiptLine)) As IMethodResult
            ' Declaring both members with Key makes the anonymous type compare by value, so lines
            ' sharing location and lot fall into one group.
            Dim lineGroups = receiptLines.GroupBy(Function(l) New With {Key .locationCode = l.locationCode, Key .lotNo = l.lotNo})

            For Each lineGroup In lineGroups
                Dim receiptLine = lineGroup.First

                Dim invn As New PackagingMaterialInventory(_sysArgs, _dbTrans)

                ' The first line of each group is not otherwise used; the facility is found from
                ' the group's location code.
                Dim facility = Me.RequiredFacilities(lineGroup.Key.locationCode).FirstOrDefault
                If facility Is Nothing Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"No matching facility for {lineGroup.Key.locationCode}")
                End If

                ' Check for existing inventory
                Dim filterArgs As New PackagingMaterialInventory.FilterArguments
                filterArgs.FacilityId = facility.NzInt("FacilityId")
                filterArgs.PackagingMaterialId = materialId
                filterArgs.BatchNumber = lineGroup.Key.lotNo

                ' An inventory row already present for this facility, material and batch is left
                ' untouched.
                If invn.RecordExists(filterArgs) Then
                    Continue For
                End If

                ' The row is created with no quantity; stock amounts are added later through the
                ' goods-receipt adjustment.
                With invn
                    .FacilityId = filterArgs.FacilityId
                    .PackagingMaterialId = filterArgs.PackagingMaterialId
                    .BatchNumber = filterArgs.BatchNumber
                    .SaveRecord.ThrowIfError()
                End With
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function
#End Region

#Region " Create Packaging Material Receipts (GRN) "
        Private Function CreatePackagingMaterialReceipts(receiptLines As List(Of ItemReceiptLine)) As IMethodResult
            ' One receipt per document number. Groups appear in the order of their first line,
            ' which follows entryNo because Import sorts the lines.
            Dim lineGroups = receiptLines.GroupBy(Function(l) l.documentNumber)

            For Each lineGroup In lineGroups
                Try
                    ' The first failing document stops the loop. Records already saved for earlier
                    ' documents remain in the shared transaction.
                    Dim createResult = CreatePackagingMaterialReceipt(lineGroup.Key, lineGroup.ToList)
                    If Not createResult.IsSuccessful Then
                        Return createResult
                    End If
                Catch ex As MethodResultException
                    Return ex.MethodResult
                Catch ex As Exception
                    Return New MethodResult(ex)
                End Try
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function

        Private Function CreatePackagingMaterialReceipt(poNumber As String, receiptLines As List(Of ItemReceiptLine)) As IMethodResult
            Dim firstLine = receiptLines.First
            Dim receipt As New PackagingMaterialReceipt(_sysArgs, _dbTrans)

            With receipt
                Dim filterArgs As New PackagingMaterialReceipt.FilterArguments
                filterArgs.PoNumber = poNumber
                ' A receipt that already exists for this PO number is skipped whole: no lines, no
                ' inventory changes and no registry update.
                If Not .OpenRecordByFilterArguments(filterArgs).IsSuccessful Then
                    .AddNew()

                    ' Assume that if the location code specified is available for any of the materials on the order then
                    ' we can break out LOCREC and LOCDES locations from the entire receipt as opposed to each line.
                    Dim requiresExpandedLocationTracking = ContainsLocationTrackedMaterial(receiptLines)

                    ' The ?. yields Nothing when the vendor has no supplier in the list, leaving
                    ' the supplier unset instead of throwing.
                    .PackagingMaterialSupplierId = Me.PackagingMaterialSuppliers.Where(Function(s) s.PackagingMaterialSupplierCode = firstLine.vendorNo).FirstOrDefault?.ID
                    ' The first line's location decides the facility for the whole receipt.
                    Dim facility = Me.RequiredFacilities(firstLine.locationCode).FirstOrDefault
                    If facility Is Nothing Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"No matching facility for {firstLine.locationCode}")
                    End If
                    .FacilityId = facility.NzInt("FacilityId")
                    .ReceiptedDate = firstLine.receiptDate
                    .PoNumber = firstLine.documentNumber
                    ' With any location-tracked material on the order, the receipt gets status 1
                    ' and inventory is not adjusted; otherwise it is marked Processed and each
                    ' saved line adjusts inventory at once.
                    If requiresExpandedLocationTracking Then
                        .PackagingMaterialReceiptStatusId = 1
                    Else
                        .PackagingMaterialReceiptStatusId = PackagingMaterialReceiptStatus.PackagingMaterialReceiptStatusIndex.Processed
                    End If
                    .SaveRecord.ThrowIfError()

                    ' Lines need receipt.ID, so they can only be written after the header save
                    ' above.
                    CreatePackagingMaterialReceiptLines(receipt, receiptLines, Not requiresExpandedLocationTracking).ThrowIfError()

                    ' Update the last processed GRN line in the registry
                    Dim lastEntryNo = receiptLines.Max(Function(l) l.entryNo)
                    ' Set per document to that document's highest entryNo. For example, a document
                    ' with entries 5 and 7 stores 7, and the next fetch asks only for entryNo
                    ' above the stored value.
                    Dim reg = Registry.AppReg(_sysArgs, _dbTrans)
                    reg.BcLastProcessedPackagingReceiptEntryNo = lastEntryNo
                End If
            End With

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function

        ''' <summary>
        ''' Finds a packaging location by code alone, or creates one in the given facility with the
        ''' code as its description, and returns its ID.
        ''' </summary>
        Private Function GetPackagingLocationId(locationCode As String, facilityId As Integer) As Integer
            Dim location As New PackagingLocation(_sysArgs, _dbTrans)
            With location
                Dim filterArgs As New PackagingLocation.FilterArguments
                filterArgs.PackagingLocationCode = locationCode
                ' An empty property list is passed, so the open is used only to locate the record
                ' and its ID.
                Dim result = .OpenRecordWithProperties(filterArgs, New String() {})
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    .AddNew()
                    .PackagingLocationCode = locationCode
                    .PackagingLocationDescription = locationCode
                    .FacilityId = facilityId
                    .SaveRecord()
                End If
            End With
            Return location.ID
        End Function

        Private Function CreatePackagingMaterialReceiptLines(receipt As PackagingMaterialReceipt, receiptLines As List(Of ItemReceiptLine), Optional adjustInventory As Boolean = True) As IMethodResult
            ' All lines are placed under the facility of the first line's location.
            Dim facility = Me.RequiredFacilities(receiptLines.First.locationCode).FirstOrDefault
            If facility Is Nothing Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"No matching facility for {receiptLines.First.locationCode}")
            End If

            ' Lines are split by item, lot and bin, so the same material in two bins or lots
            ' yields separate receipt lines.
            Dim lineGroups = receiptLines.GroupBy(Function(l) New With {Key .number = l.number, Key .batchNumber = l.lotNo, Key .location = l.binCode})

            For Each lineGroup In lineGroups
                Dim line As New PackagingMaterialReceiptMaterial(_sysArgs, _dbTrans)

                Dim filterArgs As New PackagingMaterialReceiptMaterial.FilterArguments
                filterArgs.PackagingMaterialReceiptId = receipt.ID
                ' Taken from the materials made in CreatePackagingMaterials, so that step must run
                ' first.
                Dim packagingMaterial = Me.PackagingMaterials.Where(Function(p) p.PackagingMaterialCode = lineGroup.Key.number).FirstOrDefault
                If packagingMaterial Is Nothing Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"No packaging material found for {lineGroup.Key.number}")
                End If
                filterArgs.PackagingMaterialId = packagingMaterial.ID
                filterArgs.BatchNumber = lineGroup.Key.batchNumber

                With line
                    ' An existing line for this receipt, material and batch is left as is and
                    ' inventory is not adjusted again.
                    If Not .OpenRecordByFilterArguments(filterArgs).IsSuccessful Then

                        .PackagingMaterialReceiptId = receipt.ID
                        .PackagingMaterialId = packagingMaterial.ID
                        ' Quantity is summed over all lines of each group. The lot comes from
                        ' the first line.
                        .Quantity = lineGroup.Sum(Function(l) l.quantity)
                        .BatchNumber = lineGroup.First.lotNo
                        ' The bin code becomes the packaging location, created on first use.
                        .PackagingLocationId = GetPackagingLocationId(lineGroup.Key.location, facility.NzInt("FacilityId"))

                        ' In order to be able to import already existing purchase orders
                        ' from BC we must override this validation, but only for the import.
                        .OverrideLocationTrackingValidation = True

                        .SaveRecord.ThrowIfError()

                        If adjustInventory Then
                            ' Uses the saved line's values, so the stock moves by the summed
                            ' quantity. Lines of 10 and 5 in one group give a single movement of
                            ' 15.
                            AdjustPackagingMaterialInventory(receipt.ReceiptNumber, .PackagingMaterialId, receipt.FacilityId, .BatchNumber, .Quantity).ThrowIfError()
                        End If
                    End If
                End With
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function

        Private Function AdjustPackagingMaterialInventory(receiptNumber As String, materialId As Integer, facilityId As Integer, batchNumber As String, quantity As Decimal) As IMethodResult
            ' Records the movement as a goods receipt tied to the receipt number, material,
            ' facility and batch; the fixed middle arguments are passed unchanged on every call.
            Return PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(
                _sysArgs,
                PackagingInventoryAdjustmentHelper.AdjustmentType.GoodsReceipt,
                quantity,
                facilityId,
                Interfaces.DorleZaConstants.TransTypeIndex.PackagingMaterialReceipt,
                True,
                _dbTrans,
                receiptNumber,
                materialId,
                Nothing,
                -1,
                batchNumber
                )
        End Function
#End Region

        ''' <summary>
        ''' True when any material on these lines is in the imported list with LocationTracking set;
        ''' lines whose codes are not in the list do not count.
        ''' </summary>
        Private Function ContainsLocationTrackedMaterial(receiptLines As List(Of ItemReceiptLine)) As Boolean
            Dim receiptLineMaterialCodes = receiptLines.Select(Function(l) l.number).Distinct
            Return Me.PackagingMaterials _
                .Where(Function(m) m.LocationTracking).Count(Function(m) receiptLineMaterialCodes.Contains(m.PackagingMaterialCode)) > 0
        End Function

        ''' <summary>
        ''' Runs the whole import and reports the outcome as an IMethodResult; errors come back as a
        ''' result rather than being thrown to the caller.
        ''' </summary>
        Async Function Import() As Task(Of IMethodResult)
            Try
                ' 1. Fetch the Item Receipts (the GRNs in BC)
                Dim receiptLines = Await Me.FetchPackagingReceipts
                ' Sorting by entryNo sets the order in which documents are grouped and written
                ' later.
                Dim firstRunReceiptLines = receiptLines.OrderBy(Function(rl) rl.entryNo).ToList

                ' No receipt lines after filtering, exit the import with nothing to do.
                If firstRunReceiptLines.Count = 0 Then
                    ' Nothing new since the last stored entry, so no lookups are fetched and
                    ' nothing is written.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                ' 2. Fetch required dependencies
                Me.RequiredFacilities = Me.FetchRequiredFacilities(firstRunReceiptLines).AsEnumerable.ToLookup(Function(dr) dr.NzStr("FacilityCode"))

                ' 3. Fetch the vendors (suppliers of the materials)
                Me.Vendors = (Await Me.FetchVendors).AsEnumerable.ToLookup(Function(v) v.no)

                ' 4. Fetch the items (packaging material definitions)
                Me.Items = (Await Me.FetchItems).AsEnumerable.ToLookup(Function(v) v.no)

                ' 5. Create Packaging Material Suppliers in FreshPack
                Dim supplierResult = Me.CreatePackagingSuppliers(firstRunReceiptLines)
                ' Each step stops the import at its first failure; later steps rely on the lists
                ' the earlier ones filled.
                If Not supplierResult.IsSuccessful Then
                    Return supplierResult
                End If

                ' 6. Create Packaging Materials (from the GRN lines)
                Dim materialResult = Me.CreatePackagingMaterials(firstRunReceiptLines)
                If Not materialResult.IsSuccessful Then
                    Return materialResult
                End If

                ' 7. Create Packaging Receipts (from the GRN lines)
                Dim receiptResult = Me.CreatePackagingMaterialReceipts(firstRunReceiptLines)
                If Not receiptResult.IsSuccessful Then
                    Return receiptResult
                End If

            Catch mrex As MethodResultException
                ' Fetch helpers throw MethodResultException on a failed GET; this returns the
                ' result the exception carries.
                Return mrex.MethodResult
            Catch ex As Exception
                Return New MethodResult(ex)
            End Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Function

#Region " BC Specific Business Logic "

        ''' <summary>
        ''' Posting groups come from the data mappings of the PackagingSupplier record type, reduced
        ''' to distinct names, and decide which vendors FetchVendors requests.
        ''' </summary>
        Private Function FetchPackagingSupplierPostingGroups() As List(Of String)
            Dim dm As New DataMapping(_sysArgs, _dbTrans)
            Dim filterArgs As New DataMapping.FilterArguments
            filterArgs.DataMappingRecordTypeId = DataMappingRecordType.DataMappingRecordTypeIndex.PackagingSupplier
            Dim vendorGroups = DirectCast(dm.FetchListWithProperties(filterArgs, {"PostingGroup"}), DataTable).AsEnumerable
            Return vendorGroups.Select(Function(dr) dr.NzStr("PostingGroup")).Distinct.ToList
        End Function

        ''' <summary>
        ''' Queries facilities 100 location codes at a time and merges the pages into one table. For
        ''' example, 250 codes take three queries of 100, 100 and 50.
        ''' </summary>
        Private Function FetchRequiredFacilities(receiptLines As List(Of ItemReceiptLine)) As DataTable
            ' Codes are not made distinct first, so a code repeated on many lines is sent once per
            ' line.
            Dim locationCodes = receiptLines.AsEnumerable.Select(Function(l) l.locationCode)
            Dim dt As New DataTable

            For Each locationCodeBatch In locationCodes.InBatches(100)
                Dim filterArgs As New Facility.FilterArguments
                filterArgs.FacilityCodes = locationCodeBatch.ToList
                Dim dtBatch = New Facility(_sysArgs, _dbTrans).FetchListWithProperties(filterArgs, {"FacilityCode"})
                dt.Merge(dtBatch)
            Next

            Return dt
        End Function

#End Region

#Region " Fetch BC Data"
        Async Function FetchPackagingReceipts() As Task(Of List(Of ItemReceiptLine))
            ' Only lines in the CONSUM item category are requested. The entryNo filter is added
            ' only when an entry was stored, so the first run fetches every such line.
            Dim filter = "?$filter=itemCategoryCode eq 'CONSUM'"
            Dim lastEntry = Registry.AppReg(Me._sysArgs, Me._dbTrans).BcLastProcessedPackagingReceiptEntryNo
            If lastEntry > 0 Then
                filter &= $" and entryNo gt {lastEntry}"
            End If
            Dim results As New List(Of ItemReceiptLine)
            Dim batchData As New List(Of ItemReceiptLine)

            Do
                ' Pages by $skip equal to the rows gathered so far. For example, 230 rows take
                ' requests at skip 0, 100 and 200, and the short last page of 30 ends the loop.
                Dim result = Await Me.SendTypedGet(Of List(Of ItemReceiptLine))($"itemReceiptLines{filter}&$top=100&$skip={results.Count}", Me._cancellationToken)
                If Not result.Result.IsSuccessful Then
                    Throw New MethodResultException(result.Result)
                Else
                    results.AddRange(result.Value)
                    batchData = result.Value
                End If
            Loop While batchData.Count >= 100

            Return results
        End Function

        Async Function FetchItems() As Task(Of List(Of Item))
            ' Has no entryNo filter, so every CONSUM item is fetched on each run, paged the same
            ' way as the receipts.
            Dim filter = "?$filter=itemCategoryCode eq 'CONSUM'"
            Dim results As New List(Of Item)
            Dim batchData As New List(Of Item)

            Do
                Dim result = Await Me.SendTypedGet(Of List(Of Item))($"items{filter}&$top=100&$skip={results.Count}", Me._cancellationToken)
                If Not result.Result.IsSuccessful Then
                    Throw New MethodResultException(result.Result)
                Else
                    results.AddRange(result.Value)
                    batchData = result.Value
                End If
            Loop While batchData.Count >= 100

            Return results
        End Function

        Async Function FetchVendors() As Task(Of List(Of Json.Vendor))
            Dim vendorGroups = Me.FetchPackagingSupplierPostingGroups
            ' Without mapped groups the vendor filter would be empty, so this throws and Import
            ' returns the failure.
            If vendorGroups.Count = 0 Then
                Throw New MethodResultException(New MethodResult(IMethodResult.MethodResultStatus.Failed, "No posting groups defined for packaging material suppliers."))
            End If

            Dim filter = String.Empty
            For Each vendorGroup In vendorGroups
                ' A single quote is doubled, as OData string literals require, and a Nothing group
                ' becomes an empty string.
                Dim escapedGroup = If(vendorGroup, String.Empty).Replace("'", "''")
                If String.IsNullOrWhiteSpace(filter) Then
                    ' The groups are joined with or. For example, A and B give
                    ' $filter=(vendorPostingGroup eq 'A') or (vendorPostingGroup eq 'B').
                    filter = $"$filter=(vendorPostingGroup eq '{escapedGroup}')"
                Else
                    filter &= $" or (vendorPostingGroup eq '{escapedGroup}')"
                End If
            Next

            Dim results As New List(Of Json.Vendor)
            Dim batchData As New List(Of Json.Vendor)

            Do
                ' Unlike the other fetches, the ? is in the path here because this filter string
                ' is built without it.
                Dim result = Await Me.SendTypedGet(Of List(Of Json.Vendor))($"vendors?{filter}&$top=100&$skip={results.Count}", Me._cancellationToken)
                If Not result.Result.IsSuccessful Then
                    Throw New MethodResultException(result.Result)
                Else
                    results.AddRange(result.Value)
                    batchData = result.Value
                End If
            Loop While batchData.Count >= 100

            Return results
        End Function
#End Region

    End Class
End Namespace
