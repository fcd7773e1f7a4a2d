' Serves mobile and scanner requests for pack and bin handling: login, pallet rework, receipt
' quantity syncing, offline receipt staging, despatch product creation and bin or pallet tipping.
' Most public methods turn failures into a status value instead of an exception: a "True"/"False"
' string with a message, an empty string for success and the message otherwise, a Boolean, or
' Nothing. The methods that write several records open their own connection and transaction and
' start the object event cache. They then commit both together on success, or roll back and drop
' the cache on failure. Part tipping first moves the weight or packs to be tipped onto a new
' pallet with SplitBin or SplitPallet, then tips that pallet with TipBin.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.DataExport
Imports System.Data.Common
Imports System.IO
Imports DorleZa.Interfaces
Imports DorleZa.ApplicationLogic

'This class contains code added from a Mobile perspective.
Partial Public Class PrintingService
    Implements IPrintingService
    Implements ServiceContracts.IFreshMobileContract

    ' The PalletId that a receipted product row carries while it has no pallet yet.
    Private Const PALLET_NOT_CREATED_VALUE As String = "-1"

#Region "        Login"
    ''' <summary>
    ''' LoginSuccessful comes from the core login call, which runs while the model is being built.
    ''' AppUserId is then read from MainSysArgs, so it reflects whatever that login left there. The
    ''' error message, user id and full name parameters are not used to build the result.
    ''' </summary>
    Public Function LoginToFreshPackRequest(szUser As String, szPassword As String, szErrorMessage As String, nAppUserId As Integer, szFullUserName As String) As MobileLoginModel Implements IPrintingService.LoginToFreshPackRequest

        Return New MobileLoginModel() With {
               .UserName = szUser,
               .Password = szPassword,
               .LoginSuccessful = MainSysArgs.CoreApp.Login(szUser, szPassword, False),
               .AppUserId = CInt(MainSysArgs.AppUserId)}

    End Function

#End Region

    Public Function LoadPackjobPackCount(packjobId As Integer) As Integer Implements IPrintingService.LoadPackJobPackCount
        ' Packs are counted as at the current time. Any failure is passed on to the caller, so it
        ' cannot be mistaken for a pack job with no packs.
        Return New Pack(MainSysArgs).RecordCountByPackJobId(packjobId, Now())
    End Function
    ''' <summary>
    ''' Delegates the filtering to an IdentifyingTag bound to the current system arguments and
    ''' returns its table unchanged.
    ''' </summary>
    Public Function FilterDataTableByIdentifyingTagIds(dtToFilter As DataTable, identifyingTagIds As List(Of Integer)) As DataTable Implements IPrintingService.FilterDataTableByIdentifyingTagIds
        Dim identifyingTag As IdentifyingTag = New IdentifyingTag(MainSysArgs)
        Return identifyingTag.FilterDataTableByIdentifyingTagIds(dtToFilter, identifyingTagIds)
    End Function

    ''' <summary>
    ''' Returns "True" after the pallet's type is changed to palletTypeId and the packaging
    ''' inventory is adjusted. On any failure it returns "False" with errMsg set to "Error reworking
    ''' pallet: " followed by the cause.
    ''' </summary>
    Public Function GetReworkPallet(palletId As Integer, palletTypeId As Integer, ByRef errMsg As String) As String Implements IPrintingService.GetReworkPallet
        Dim palletsToreceipt As New List(Of Pallet)
        Dim transHeader As TransHeader
        Dim pallet As Pallet
        Dim trns As DbTransaction = Nothing
        Dim con As DbConnection = Nothing
        ' trns starts as Nothing, so this flag is True and the method opens, commits and closes
        ' its own connection and transaction.
        Dim bTransControlled As Boolean = (trns Is Nothing)
        Dim validStatuses As New List(Of Integer)

        Dim invalidStatusErrMsg As String = "Pallet must be instore or in transit to be reworked"
        ' The allowed statuses depend on the session setting. When pallets are created as Packed,
        ' only Packed pallets may be reworked; otherwise Instore or InTransit pallets may. The
        ' error text is chosen to match.
        If Application.SessionCache.PalletsCreatedInPackedStatus Then
            validStatuses.Add(PalletStatus.PalletStatusIndex.Packed)
            invalidStatusErrMsg = "Pallet must be in a packed status to be reworked"
        Else
            validStatuses.Add(PalletStatus.PalletStatusIndex.Instore)
            validStatuses.Add(PalletStatus.PalletStatusIndex.InTransit)
        End If

        Try
            If bTransControlled Then
                con = MainSysArgs.Db.CreateConnection
                con.Open()
                trns = con.BeginTransaction()
            End If

            ' Object events raised during the work are cached from here. They are committed after
            ' the database commit, or dropped on rollback, so listeners never see changes that
            ' were rolled back.
            If bTransControlled Then
                MainSysArgs.ObjectEvents.CacheStart()
            End If

            Dim transManager As New TransactionManager(MainSysArgs, trns)

            ' Create transaction record that will hold data for import file
            transHeader = transManager.CreateTransHeader(TransTypeIndex.ReceiptPallet)
            pallet = New Pallet(MainSysArgs, trns)
            ' A pallet that fails to open stops the rework before any checks run, with the open
            ' call's message.
            Dim res As IMethodResult = pallet.OpenRecord(palletId)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(res.ErrorMessage)
            End If
            res = Nothing

            If validStatuses.Contains(pallet.PalletStatusId) = False Then
                Throw New ApplicationException(invalidStatusErrMsg)
            End If

            ' A pallet on hold is refused, and the message names it by LookupField.
            If pallet.IsOnHold() Then
                Throw New ApplicationException(String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", pallet.LookupField))
            End If

            ' Every product on the pallet must have a ProductToPalletType record for the new
            ' pallet type. The filter counts records of that type whose ProductId is in the list
            ' and compares the count with the list length. For example, three products with only
            ' two matching records means the rework is refused.
            Dim packProductIds = pallet.ListPackProductIds
            If packProductIds.Count > 0 Then
                Dim p2ptFilterArgs As ProductToPalletType.FilterArguments
                Dim p2pt As ProductToPalletType = New ProductToPalletType(MainSysArgs, trns)

                p2ptFilterArgs = New ProductToPalletType.FilterArguments
                p2ptFilterArgs.PalletTypeId("=") = palletTypeId
                p2ptFilterArgs.AddParameter(p2pt.TableName, "ProductId", DbType.Int32, packProductIds, "IN")

                If p2pt.RecordCount(p2ptFilterArgs) <> packProductIds.Count Then
                    Throw New ApplicationException("No Product to Pallet type match. Please select another Pallet Type or create a new Product to Pallet Type to Match")
                End If
            End If

            ' A single TransPallet row carries the pallet's current identity and status, with the
            ' new pallet type. MarketId is -1 on this row.
            Dim reworkTran As TransPallet = transHeader.CreateTransPallet()
            palletsToreceipt.Add(pallet)
            reworkTran.AddNew()
            reworkTran.PalletId = palletId
            reworkTran.LookupField = pallet.LookupField
            reworkTran.PalletStatusId = pallet.PalletStatusId
            reworkTran.PalletTypeId = palletTypeId
            reworkTran.FacilityId = pallet.FacilityId
            reworkTran.FullPalletNumber = pallet.FullPalletNumber
            reworkTran.MarketId = -1

            ' Process the transaction queue.
            Dim transProcessor As New TransactionManagerProcessObjects(
                MainSysArgs, trns, transHeader)
            ' The queued pallet transaction is applied inside trns, before the inventory
            ' adjustment, so both succeed or fail together.
            transManager.Process(transProcessor)

            ' The packaging inventory is adjusted for the pallet type change in the same
            ' transaction. A failure here rolls back the pallet change as well.
            Dim adjResult As IMethodResult = PackagingInventoryAdjustmentHelper.PalletTypeReworkAdjustment(
                MainSysArgs, palletsToreceipt, palletTypeId, trns, Nothing)

            If adjResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(adjResult.ErrorMessage)
            End If

            adjResult = Nothing

            ' The commit comes before CacheObjectTypeCommit, so cached object events are released
            ' only once the data is saved.
            If bTransControlled Then
                trns.Commit()
                con.Close()

                MainSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return "True"
        Catch ex As Exception
            ' A rollback is attempted only when a transaction was actually begun. Failures before
            ' BeginTransaction skip straight to the error message.
            If Not trns Is Nothing Then
                If bTransControlled Then
                    trns.Rollback()

                    MainSysArgs.ObjectEvents.CacheDrop()
                End If

            End If
            errMsg = String.Format("Error reworking pallet: {0}", ex.Message)

            Return "False"
        Finally
            ' The connection is closed on every path, including after a commit that has already
            ' closed it.
            If Not con Is Nothing Then
                If bTransControlled Then
                    con.Close()
                End If
            End If

        End Try
    End Function


    ''' <summary>
    ''' Takes a compressed DataTable of receipted product rows with PalletId, ProductId, PackDate
    ''' and UnitQuantity, and brings the database into line with each row. It returns the same
    ''' table, compressed, with PalletId values updated. The first failing row throws, so rows after
    ''' it are not processed. Rows already handled keep their own committed changes.
    ''' </summary>
    Public Function ReceiptProducts(receiptId As Integer, productData() As Byte) As Byte() Implements IPrintingService.ReceiptProducts
        Dim returnValue As Byte() = New Byte(1) {}
        Dim errorMessage As String = ""
        Dim productTable As New DataTable
        Dim palletTable As DataTable
        ' Every pallet created here uses the registry's default pallet type. Every pack goes to
        ' the receipt's destination facility.
        Dim activePalletTypeId As Integer = Registry.AppReg(MainSysArgs).DefaultPalletTypeId
        Dim facilityId As Integer
        Dim receiptForFacility = New InwardsReceipt(MainSysArgs)
        receiptForFacility.OpenRecord(receiptId)
        facilityId = receiptForFacility.DestinationFacilityId

        palletTable = DorleZa.BusinessObjects.Util.GetDataTableFromCompressedBytes(productData)
        Dim palletCount As Integer = palletTable.Rows.Count

        ' The PalletId marker picks the action for each row. "-1" means a pallet is created
        ' holding UnitQuantity packs. Any other value means the existing pallet's pack count for
        ' that product is changed to UnitQuantity.
        For Each row As DataRow In palletTable.Rows
            Dim palletId As String = row.NzStr("PalletId")

            ' CreateProduct is called with a pallet count of one and the row's product, pack date
            ' and quantity. palletId is passed in, and the row takes its value as it stands after
            ' the call.
            If palletId = PALLET_NOT_CREATED_VALUE Then
                ' Create the pallet
                Dim created As Boolean = CreateProduct(activePalletTypeId, 1, receiptId, PALLET_NOT_CREATED_VALUE,
                                                       row.NzInt("ProductId"), row.NzDate("PackDate").Value,
                                                       facilityId, row.NzInt("UnitQuantity"), 0, row.NzInt("UnitQuantity"),
                                                       False, False, -1, -1, -1, Me.MainSysArgs.AppUserId, errorMessage,
                                                       -1, palletId, True, productTable, String.Empty)

                'Update the datarow (PalletId)
                If created Then
                    row("PalletId") = palletId
                Else
                    Throw New Exception(errorMessage)
                End If
            ElseIf row.NzStr("PalletId") <> PALLET_NOT_CREATED_VALUE Then
                ' The existing PalletId is read as an integer for AmendProduct. Quantity
                ' validation is skipped so the count can be set to any value the device sends.
                Dim quantity As Integer = row.NzInt("UnitQuantity")

                ' Update the Product Quantity
                If AmendProduct(activePalletTypeId, receiptId, row.NzInt("PalletId"), row.NzInt("ProductId"),
                                quantity, row.NzDate("PackDate").Value, facilityId, errorMessage, True) Then
                    row("UnitQuantity") = quantity

                    ' A quantity of zero removes every pack, and AmendProduct then deletes the
                    ' empty pallet. The row is marked back to "-1" so a later sync creates a new
                    ' pallet for it.
                    If quantity = 0 Then row("PalletId") = PALLET_NOT_CREATED_VALUE
                Else
                    Throw New Exception(errorMessage)
                End If
            End If
        Next

        Return DorleZa.BusinessObjects.Util.GetCompressedDataTableBytes(palletTable)
    End Function

    ''' <summary>
    ''' Sets the number of packs of productId on the pallet to quantity in one transaction. It
    ''' deletes the newest packs when there are too many and receipts new ones when there are too
    ''' few. It returns True on success and False with errMsg on any failure. The pallet must exist
    ''' and belong to receiptId.
    ''' </summary>
    Private Function AmendProduct(palletTypeId As Integer, receiptId As Integer, palletId As Integer, productId As Integer,
                                  quantity As Integer, packDate As Date, facilityId As Integer,
                                  ByRef errMsg As String, skipQuantityValidation As Boolean) As Boolean
        Dim selectedProductId As Integer = productId
        Dim result As Boolean
        Dim errMessage As String = String.Empty
        Try
            Using con As DbConnection = MainSysArgs.Db.CreateConnection()
                Dim trans As DbTransaction = Nothing
                con.Open()
                trans = con.BeginTransaction

                Dim pallet As New Pallet(MainSysArgs, trans)
                Dim res As IMethodResult = pallet.OpenRecord(palletId)

                If res.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception("Pallet does not exist")
                ElseIf pallet.InwardsReceiptId <> receiptId Then
                    Throw New Exception("Pallet does not belong to this receipt")
                End If

                ' Example: 5 packs of the product and a quantity of 3 deletes the 2 most recently
                ' created. 2 packs and a quantity of 5 receipts 3 new packs.
                Dim recordCount As Integer = pallet.Packs.Where(Function(p) p.ProductId = selectedProductId).Count()

                If recordCount = quantity Then
                    ' Nothing has been written when the counts already match, so returning before
                    ' the commit leaves no changes. The connection is disposed by the Using block.
                    Return True
                ElseIf recordCount > quantity Then
                    'Remove Blocks from the Pallet
                    Dim deletePacks As IEnumerable(Of Pack)
                    ' Packs are removed newest first, by CreatedDateTime. The oldest packs stay on
                    ' the pallet.
                    deletePacks = pallet.Packs.Where(Function(pack) pack.ProductId = selectedProductId).OrderByDescending(Function(pack) pack.CreatedDateTime).Take(recordCount - quantity)
                    Dim packObj As New Pack(MainSysArgs, trans)
                    Dim retRes As IMethodResult = packObj.DeletePacks(deletePacks.ToList, -1, trans)

                    If retRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception("Failed to delete packs")
                    End If

                    ' Once the pallet has no packs, it is deleted in the same transaction.
                    ' DeletePallet reports failure through a non-empty errMessage.
                    If pallet.Packs.Count = 0 Then
                        pallet.DeletePallet(pallet.ID, errMessage, False, trans)
                        If Not String.IsNullOrEmpty(errMessage) Then
                            Throw New Exception("Failed to delete pallet : " & errMessage)
                        End If
                    End If
                Else
                    'add blocks to the pallet
                    Dim rHelper As New InwardsReceiptHelper(MainSysArgs)
                    ' The receipt helper steps run in this order to build the missing packs. It
                    ' sets up supplier, planting and batch data, creates the packs on the receipt,
                    ' receipts them to the facility, and moves them onto this pallet by its
                    ' LookupField and palletId.
                    Dim rhArgs As New InwardsReceiptHelper.InwardsReceiptArgs
                    Dim receipt = New InwardsReceipt

                    receipt.OpenRecord(receiptId)

                    rhArgs.PalletNumbers.Add(pallet.LookupField)

                    rhArgs.Receipt = receipt
                    rhArgs.ReceiptId = receipt.ID
                    rhArgs.ProductId = selectedProductId
                    rhArgs.PackDate = packDate
                    rhArgs.FacilityId = facilityId
                    ' Pack and unit quantities are both the shortfall. Going from 2 packs to 5
                    ' gives 3.
                    rhArgs.PackQuantity = quantity - recordCount
                    rhArgs.UnitQuantity = quantity - recordCount
                    rhArgs.ErrMsg = errMessage

                    rHelper.SetupSupplierModule(rhArgs)
                    rHelper.SetupPlanting(rhArgs)
                    rHelper.SetupBatch(rhArgs)
                    rHelper.CreateReceiptPacks(rhArgs, trans, -1)
                    rHelper.ReceiptPacksToFacility(rhArgs, trans)
                    rHelper.MovePacksToPallet(rhArgs, trans, -1, palletId, skipQuantityValidation)
                End If

                trans.Commit()

            End Using

            result = True

        Catch ex As Exception
            errMsg = ex.Message
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes externalReference into both the external load reference and the external load number
    ''' of the receipt. It returns True only when the open and the save both succeed. Any failure
    ''' returns False with no message.
    ''' </summary>
    Public Function UpdateExisitingReceipt(receiptId As Integer, externalReference As String) As Boolean Implements IPrintingService.UpdateExisitingReceipt
        Dim result As Boolean = False

        Try
            Dim inwardsReceipt As New InwardsReceipt(MainSysArgs)
            Dim openInwardsReceipt As IMethodResult = inwardsReceipt.OpenRecord(receiptId)

            If openInwardsReceipt.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Failed to open Inwards Receipt")

            inwardsReceipt.ExternalLoadRef = externalReference
            inwardsReceipt.ExternalLoadNumber = externalReference

            Dim saveInwardsReceipt As IMethodResult = inwardsReceipt.SaveRecord

            If saveInwardsReceipt.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Failed to update the External Reference of the Inwards Receipt")

            result = True
        Catch ex As Exception
            Return False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Stages the device's serialized receipt data as an unprocessed offline sync record, to be
    ''' processed later. It returns an empty string once the record is saved, and otherwise the
    ''' error message.
    ''' </summary>
    Public Function UploadReceiptData(serializedData As String, receiptNumber As String) As String Implements IPrintingService.UploadReceiptData
        Try
            Dim offlineReceiptSyncStaging As New OfflineReceiptSyncStaging(MainSysArgs)
            offlineReceiptSyncStaging.AddNew()
            offlineReceiptSyncStaging.SerializedXmlData = serializedData
            offlineReceiptSyncStaging.OfflineReceiptSyncStatusId = OfflineReceiptSyncStatus.OfflineReceiptSyncStatusIndex.SyncUnprocessed
            Dim receipt As New InwardsReceipt(MainSysArgs)
            ' The receipt is looked up by number. When no receipt opens, the staging record still
            ' saves, with InwardsReceiptId -1.
            Dim openReceipt As IMethodResult = receipt.OpenRecordByInwardsReceiptNumber(receiptNumber)

            If openReceipt.Result = IMethodResult.MethodResultStatus.Success Then
                offlineReceiptSyncStaging.InwardsReceiptId = receipt.ID
            Else
                offlineReceiptSyncStaging.InwardsReceiptId = -1
            End If

            Dim saveStagingRecord As IMethodResult = offlineReceiptSyncStaging.SaveRecord
            If saveStagingRecord.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(saveStagingRecord.ErrorMessage)
            End If
            offlineReceiptSyncStaging = Nothing
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Creates the product with its sub-product quantities on palletNumber through
    ''' SubProductPackingHelper, then prints labels for the packs it assigned. It returns an empty
    ''' string on success and the error message on failure.
    ''' </summary>
    Public Function CreateOrderlineDespatchProduct(productId As Integer, graderId As Integer, unitQty As Integer, palletNumber As String,
                                               subProductQuantities As DataTable, userId As Integer,
                                               overridePrinterValidation As Boolean, ByRef labelPrinterNotFound As Boolean) As String Implements IPrintingService.CreateOrderLineDespatchProduct
        Dim sZResult As String
        Try
            Dim assignedPacks As New List(Of Integer)
            Dim createdPacks As New List(Of Pack)
            Dim productMessages As New List(Of String)
            Dim subProductPackingHelper = New DorleZa.BusinessObjects.SubProductPackingHelper(MainSysArgs)
            Dim retMeth As IMethodResult = subProductPackingHelper.CreateProduct(productId, graderId, unitQty, palletNumber, subProductQuantities _
                                                                                       , userId, overridePrinterValidation, assignedPacks, productMessages)
            If retMeth.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(retMeth.ErrorMessage)
            End If

            ' Labels are printed only after creation succeeds. A print failure still returns its
            ' message, although the product has already been created.
            PackLabelPrinter.PrintPackLabels(MainSysArgs, assignedPacks, userId)
            sZResult = String.Empty
        Catch ex As LabelPrinterNotFoundException
            labelPrinterNotFound = True
            sZResult = ex.Message
        Catch ex As Exception
            sZResult = ex.Message
        End Try

        Return sZResult

    End Function

    Public Function LoadSubProductParents(productId As Integer) As DataTable Implements IPrintingService.LoadSubProductParents
        Return New ProductToSubProduct(MainSysArgs).FetchSubProductParents(productId)
    End Function

    Public Function LoadParentSubProducts(productId As Integer, orderId As Integer) As DataTable Implements IPrintingService.LoadParentSubProducts
        Return New ProductToSubProduct(MainSysArgs).FetchOrderParentSubProducts(productId, orderId)
    End Function

    ''' <summary>
    ''' Loads the part-tipping data for an Instore bin. When byNFC is set, palletNumber is first
    ''' treated as an external pallet number and converted to the internal one.
    ''' </summary>
    Public Function LoadBinToPartTip(palletNumber As String, ByRef handlingUnitsFillByWeight As Boolean, Optional byNFC As Boolean = False) As DataTable Implements IPrintingService.LoadBinToPartTip
        Try
            Dim bin As New Pallet(MainSysArgs)
            If byNFC Then
                Dim hasError As Boolean
                palletNumber = GetPalletNumberByExternalPalletNumber(palletNumber, hasError)
                If hasError = True Then
                    Throw New Exception(String.Format("Error opening bin - {0}", palletNumber))
                End If
            End If

            Dim res As IMethodResult = bin.OpenRecordByPalletNumber(palletNumber)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening bin - {0}", res.ErrorMessage))
            End If
            If bin.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                Throw New Exception("Bin must be instore to be tipped.")
            End If

            Dim retTable As DataTable = bin.LoadPalletForPartTipping(palletNumber)
            ' handlingUnitsFillByWeight is set from the registry only on success. On a failure it
            ' keeps the caller's value.
            handlingUnitsFillByWeight = Registry.AppReg(MainSysArgs).SetHandlingUnitsToFillByWeight

            Return retTable
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Tips the next bin allocated to the packrun with the weight read from the scale. Returns an
    ''' empty string on success and the message on failure.
    ''' </summary>
    Public Function TipBinFromScale(binWeight As Decimal, packrunId As Integer) As String Implements IPrintingService.TipBinFromScale
        Try
            ' The packrun supplies the next allocated bin. An empty number means there is nothing
            ' to tip, and the method returns a message instead of calling TipBin.
            Dim palletNumber As String = New Packrun(MainSysArgs).GetNextAllocatedBinForTipping(packrunId)
            If palletNumber = String.Empty Then
                Return "No bin allocated to this packrun is waiting to be tipped."
            End If

            ' The scale weight is passed to TipBin, and its result string is returned as is.
            Return TipBin(palletNumber, packrunId, binWeight, False, String.Empty)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Tips part of a bin by weight. The weight to tip is split onto a new bin in the packrun's
    ''' facility, which is then tipped; tipping the whole weight tips the bin as it stands.
    ''' </summary>
    Public Function TipPartBin(binNumber As String, totalWeight As Decimal, weightToTip As Decimal, packrunId As Integer, mixedBatchBin As Boolean, deviceName As String) As String Implements IPrintingService.TipPartBin
        Try
            ' Asking for the whole weight or more tips the original bin without a split. For
            ' example, with a total of 500, 500 or 600 tips the bin as it stands, while 200 splits
            ' off 200 first. TipBin is given a weight of 0 on every path here.
            If weightToTip >= totalWeight Then
                Return TipBin(binNumber, packrunId, 0D, False, deviceName)
            End If

            Dim sourceBin As New Pallet(MainSysArgs)
            Dim res As IMethodResult = sourceBin.OpenRecordByPalletNumber(binNumber)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening bin - {0}", res.ErrorMessage))
            End If

            Dim packrun As New Packrun(MainSysArgs)
            ' The packrun is opened only to find its facility, which becomes the facility of the
            ' split bin.
            packrun.OpenRecord(packrunId)

            Dim newBin As New Pallet(MainSysArgs)
            ' newBin is filled by SplitBin. After a successful split it holds the new pallet,
            ' whose LookupField is then tipped.
            res = SplitBin(sourceBin, weightToTip, packrun.FacilityId, newBin)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(res.ErrorMessage)
            End If

            Return TipBin(newBin.LookupField, packrunId, 0D, False, deviceName)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Tips some packs of a pallet. The packs in packsToTip (column PackNumber) are split onto a
    ''' new pallet in the packrun's facility, which is then tipped; tipping every pack tips the
    ''' pallet as it stands.
    ''' </summary>
    Public Function TipPartPallet(palletNumber As String, totalPacks As Integer, packsToTip As DataTable, packrunId As Integer, mixedBatchPallet As Boolean, deviceName As String) As String Implements IPrintingService.TipPartPallet
        Try
            ' The row count of packsToTip is compared with totalPacks. Selecting as many rows as
            ' there are packs tips the original pallet without a split.
            If packsToTip.Rows.Count >= totalPacks Then
                Return TipBin(palletNumber, packrunId, 0D, False, deviceName)
            End If

            Dim sourcePallet As New Pallet(MainSysArgs)
            Dim res As IMethodResult = sourcePallet.OpenRecordByPalletNumber(palletNumber)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening pallet - {0}", res.ErrorMessage))
            End If

            Dim packrun As New Packrun(MainSysArgs)
            packrun.OpenRecord(packrunId)

            Dim palletToTip As New Pallet(MainSysArgs)
            ' The PackNumber column of each row lists the packs to move onto the new pallet.
            res = SplitPallet(sourcePallet, (From r As DataRow In packsToTip.Rows Select r.NzStr("PackNumber")).ToList, packrun.FacilityId, palletToTip)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(res.ErrorMessage)
            End If

            Return TipBin(palletToTip.LookupField, packrunId, 0D, False, deviceName)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Moves weightToTip from sourceBin onto a newly created Instore pallet, taking packs from the
    ''' end of the pack list. Whole packs move while they fit, and the first pack that does not fit
    ''' is broken. The new pallet is receipted like the source and then moved to runFacilityId.
    ''' Everything runs in one transaction with cached object events, and a failure returns
    ''' Failed_DB with the message.
    ''' </summary>
    Private Function SplitBin(sourceBin As Pallet, weightToTip As Decimal, runFacilityId As Integer,
                              ByRef newBin As Pallet) As IMethodResult
        Dim errorMessage As String = String.Empty

        Me.MainSysArgs.ObjectEvents.CacheStart()

        Try
            Using con As DbConnection = MainSysArgs.Db.CreateConnection
                con.Open()
                Dim trans As DbTransaction = con.BeginTransaction

                Dim newPalletId As Integer
                Dim newPallet As Boolean
                Dim errMsg As String = ""
                Dim remainingWeightToTip As Decimal = weightToTip
                Dim newPalletPack As String = ""

                ' Set the database transaction.
                sourceBin.SetDbTransaction(trans)
                ' Both pallet objects use the method's transaction until the Finally block clears
                ' it.
                newBin.SetDbTransaction(trans)

                ' Create a new pallet, so that we can split the bins.
                newPallet = newBin.CreateNewPallet(sourceBin.PalletTypeId, errMsg, newPalletId,
                    PalletStatus.PalletStatusIndex.Instore,
                    sourceBin.InwardsReceiptId, trans, sourceBin.FacilityId)

                If newPallet = False Then
                    Throw New Exception(errMsg)
                End If

                ' Load the new pallet.
                newBin.OpenRecord(newPalletId)

                ' Loop through the packs of the source pallet, and move them onto the 
                ' new pallet until such time as we fill up the required quantity.
                For i As Integer = (sourceBin.Packs.Count - 1) To 0 Step -1
                    ' The loop stops as soon as the weight is used up exactly. If the packs run
                    ' out first, the new bin holds less than weightToTip.
                    If remainingWeightToTip = 0 Then Exit For

                    Dim packWeight As Decimal = sourceBin.Packs(i).Weight
                    ' Example: with 200 to tip and packs weighing 120 then 100 from the end, the
                    ' 120 pack moves whole, leaving 80. The 100 pack is then broken, and the
                    ' source keeps a pack of 20.
                    If packWeight <= remainingWeightToTip Then
                        ' Move the whole pack.
                        With newBin.MovePackToPallet(newBin.LookupField, sourceBin.Packs(i).LookupField, errMsg, trans, skipQuantityValidation:=True)
                            If .Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New Exception(.ErrorMessage)
                            End If
                        End With

                        ' Decrement the requested weight to tip.
                        remainingWeightToTip -= packWeight
                    Else
                        ' Break the pack.
                        Dim pack As New Pack(MainSysArgs, trans)
                        ' The pack copy is given the remaining weight. newPalletPack receives the
                        ' copy's pack number, which the next step moves onto the new bin.
                        If pack.CopyPack(sourceBin.Packs(i),
                            newPalletPack, errMsg, remainingWeightToTip,
                            trans) = False Then

                            Throw New Exception(errMsg)
                        End If

                        ' The split pack is moved through a bulk transaction header so its outturn
                        ' and the new pallet's indexes are refreshed when the header is processed.
                        Dim transManager As New TransactionManager(
                            _sysArgs, trans) With {.UseBulkMethods = True}

                        Dim transHeader = transManager.CreateTransHeader(TransTypeIndex.NotUsed)

                        'code added to amend outturn of the split pack to the new pallet with full refresh of indexes of the new pallet
                        newBin.FacilityId = sourceBin.FacilityId
                        If Not newBin.MovePacksToPallet(newBin.LookupField, (New String() {newPalletPack}).ToList, errMsg, trans, transHeader, skipQuantityValidation:=True) Then
                            Throw New Exception(errMsg)
                        End If

                        Dim transProcessor As New TransactionManagerProcessObjects(
                            _sysArgs, trans, transHeader)
                        transManager.Process(transProcessor)

                        ' Not all of the pack needs to be tipped. Deduct the weight to tip
                        ' from the weight of the original pack.
                        With sourceBin.Packs(i)
                            ' The source pack keeps only what was not tipped, which is its weight
                            ' less the remaining weight, 100 − 80 = 20 in the example above.
                            .Weight = packWeight - remainingWeightToTip

                            Call .SaveRecord()
                        End With

                        ' Breaking a pack always uses up the remaining weight, so no further packs
                        ' are examined.
                        Exit For
                    End If
                Next

                ' A source that came from an inwards receipt has the new pallet receipted into
                ' that receipt's destination facility, so the split stock stays on the same
                ' receipt.
                If sourceBin.InwardsReceiptId > 0 Then
                    ' Receipt the new pallet into the same facility that the old pallet is in.
                    Dim inwardsReceipt As New InwardsReceipt(_sysArgs, trans)
                    If inwardsReceipt.ReceiptPalletToFacility(New String() {newBin.LookupField}.ToList,
                                                           sourceBin.InwardsReceipt.DestinationFacilityId,
                                                           sourceBin.InwardsReceiptId, errMsg,
                                                           trans:=trans) = False Then

                        Throw New Exception("Unable to receipt pallet to facility: " & errMsg)
                    End If
                End If

                ' Reload the new pallet.
                newBin.OpenRecord(newPalletId)

                ' move the palet to the run facility.
                If newBin.FacilityId <> runFacilityId Then
                    newBin.FacilityId = runFacilityId
                    newBin.SaveRecord()

                    ' Move each pack to the same facility that the pallet is in.
                    For Each pk As Pack In newBin.Packs
                        pk.FacilityId = newBin.FacilityId
                        pk.SaveRecord()
                    Next
                End If

                ' Commit and close the connection
                trans.Commit()
                con.Close()
            End Using

            ' Cached object events are committed only after the database commit succeeds. On
            ' failure they are dropped, and the uncommitted transaction is discarded with the
            ' connection.
            Me.MainSysArgs.ObjectEvents.CacheObjectTypeCommit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Me.MainSysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed_DB, ex.Message)

        Finally
            ' Both pallets are detached from the transaction on every path, so later calls on them
            ' do not use a finished transaction.
            newBin.SetDbTransaction(Nothing)
            sourceBin.SetDbTransaction(Nothing)
        End Try
    End Function

End Class
