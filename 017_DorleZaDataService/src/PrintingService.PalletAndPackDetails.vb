#Region " Imports "

Imports System.Data.Common
Imports System.ServiceModel.Activation
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports Torvovia.Core

#End Region

Partial Public Class PrintingService

    Implements IPrintingService, ServiceContracts.IFreshMobileContract

#Region " Variables "

#End Region


#Region " Planting "

    Public Function GetPlantings(Optional supplierModuleId As Integer = 0) As DataTable Implements IPrintingService.GetPlantings
        Dim args As New Planting.FilterArguments
        If supplierModuleId > 0 Then
            args.SupplierModuleId() = supplierModuleId
            ' With a supplier module given, only plantings whose EndDate is now or later are
            ' listed. With 0 or less, neither the supplier filter nor the end-date filter
            ' applies.
            args.SetFilter("Planting", "EndDate", DbType.DateTime, Now(), ">=")
        End If

        ' This status filter applies whether or not a supplier module is given.
        If Registry.AppReg(MainSysArgs).EnablePlantingStatus Then
            args.PlantingStatusId = PlantingStatus.PlantingStatusIndex.Open  'just get those in progress
        End If

        Dim plantings As Planting = New Planting(MainSysArgs)
        Return plantings.FetchList(args)
    End Function

#End Region

#Region " Product "

    Public Function GetProducts(ByVal inwardsProduct As Boolean, Optional plantingId As Integer = 0) As DataTable Implements IPrintingService.GetProducts
        Dim args As New Product.FilterArguments

        args.InwardsProduct() = inwardsProduct

        ' Only products whose DeletedDate is now or later, that is, not yet deleted, are
        ' listed.
        args.SetFilter("Product", "DeletedDate", DbType.DateTime, Now(), ">=")

        Dim p As New Product(MainSysArgs)
        Return p.ListAsDataTableByPlantingId(args, plantingId, Now())
    End Function

#End Region

#Region " Pallet Card Format "

    Public Function GetPalletCards() As DataTable Implements IPrintingService.GetPalletCards
        Dim args As New PalletCardFormat.FilterArguments
        ' Formats with PalletCardTypeId -1 are left out.
        args.SetFilter("PalletCardFormat", "PalletCardTypeId", DbType.Int32, -1, "<>")

        Dim lt As New PalletCardFormat(MainSysArgs)
        Return lt.ListAsDataTable(args)
    End Function

#End Region

#Region " Pack Label "

    Public Function GetPackLabels() As DataTable Implements IPrintingService.GetPackLabels
        Dim lt As New LabelType(MainSysArgs)
        Return lt.ListAsDataTable()
    End Function

#End Region

#Region " Pallet Type "

    Public Function GetProductToPalletType(productId As Integer, palletTypeId As Integer) As DataTable Implements IPrintingService.GetProductToPalletType
        Dim args As New ProductToPalletType.FilterArguments
        args.ProductId() = productId
        args.PalletTypeId() = palletTypeId
        Dim dt As New DataTable
        dt = New ProductToPalletType(MainSysArgs).FetchList(args)
        dt.TableName = "ProductToPalletType"
        Return dt
    End Function


    Public Function GetProductToPalletTypeByPalletNumber(palletNumber As String) As DataTable Implements IPrintingService.GetProductToPalletTypeByPalletNumber
        Dim method As Torvovia.Interfaces.IMethodResult
        'A pallet number has been entered. 
        'Get the details for the pallet. 
        Dim ds As DataSet = GetPalletDetail(palletNumber)
        Dim product As New Product(MainSysArgs)
        ' GetPalletDetail throws if the pallet number does not open. The product code comes
        ' from the first PalletDetail row.
        method = product.OpenRecordByProductCode(ds.Tables(0).Rows(0).Item("ProductCode"))
        If Not method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to open product record: {0}", method.ErrorMessage))
        End If

        'Get the list of allowable pallet types for this product.
        Dim args As New ProductToPalletType.FilterArguments
        args.ProductId() = product.Id
        ' Only mappings whose DeletedDate is still in the future are returned.
        args.DeletedDate(">") = Now()
        Dim dt As New DataTable
        dt = New ProductToPalletType(MainSysArgs).FetchListPalletTypeDescriptionByArgs(args) 'picture, description, weight
        dt.TableName = "ProductToPalletType"
        Return dt
    End Function


#End Region

#Region " Pallet "

    Public Function GetPalletDetail(palletNumber As String) As DataSet Implements IPrintingService.GetPalletDetail
        Dim ds As New DataSet
        Dim pallet As New Pallet(MainSysArgs)
        Dim method As Torvovia.Interfaces.IMethodResult

        Dim palletPackFilterArgs As New vw_PalletPacks.FilterArguments
        palletPackFilterArgs.PalletNumber() = palletNumber
        Dim dt As New DataTable
        Dim dtSummary As New DataTable
        Dim dtPackLines As New DataTable
        Dim dtTransHeader As New DataTable
        Dim dtTransDetail As New DataTable
        Dim dtTreatmentHeader As New DataTable
        Dim dtPalletIndicator As New DataTable
        method = pallet.OpenRecordByPalletNumber(palletNumber)
        If Not method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to open pallet record: {0}", method.ErrorMessage))
        Else
            ' Copy detaches the table from any DataSet that owns it. DataSet.Tables.Add throws
            ' for a table that already belongs to another DataSet, so every table added below
            ' is a copy.
            dt = Pallet.GetPalletDetailDt(MainSysArgs, pallet).Copy
            dt.TableName = "PalletDetail"

            ' The last argument is True only when the pallet status is Received.
            dtSummary = New vw_PalletPacks(MainSysArgs, Nothing).GetPalletLinesDataSource(palletPackFilterArgs, pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Received).Copy
            dtSummary.TableName = "PalletSummary"

            dtPackLines = pallet.GetPalletPacks(pallet.Id, False).Copy
            dtPackLines.TableName = "PackData"

            ' The pallet's own id is added so the history lookups cover the pallet together
            ' with its children. A Nothing result is treated as no children.
            Dim childPallets As List(Of Integer) = pallet.GetChildPalletIds(pallet.Id)
            If childPallets Is Nothing Then childPallets = New List(Of Integer)
            childPallets.Add(pallet.Id)

            ' CopyToDataTable throws InvalidOperationException when the query yields no rows,
            ' so it is only called when there are headers; otherwise the empty table is kept.
            ' Headers are ordered newest first and cover this pallet and its child pallets.
            Dim orderedHeaders =
                (From ds1 In (New TransHeader(_sysArgs).GetTransHeaderListForOriginalPalletEnquiry(childPallets, "PalletID"))
                Order By ds1.NzDate("TransactionDate") Descending)
            If orderedHeaders.Any() Then dtTransHeader = orderedHeaders.CopyToDataTable
            dtTransHeader.TableName = "TransactionHeaderData"

            ' Details for all headers are gathered into one table. Until a call yields rows,
            ' its result replaces dtTransDetail, so a Nothing or empty result is simply tried
            ' again with the next header. After that, each result is merged in. Merge appends
            ' rows when the table has no primary key. Each lookup uses this pallet's id, not
            ' the child ids.
            For Each dr As DataRow In dtTransHeader.Rows
                'Code added otherwise main Outwards transaction not shown for the pallet, so dtTransDetail is nothing, so when the loop goes back second time, it crashes dtTransDetail.merge
                If dtTransDetail Is Nothing OrElse dtTransDetail.Rows.Count = 0 Then
                    dtTransDetail = New TransHeader(_sysArgs).GetOutwardsTransDetailsDatasource("PalletID", pallet.Id, dr.NzInt("TransHeaderId"), CType(dr("TransTypeId"), DorleZa.Interfaces.DorleZaConstants.TransTypeIndex))
                Else
                    Dim dt1stRow As DataTable = New TransHeader(_sysArgs).GetOutwardsTransDetailsDatasource("PalletID", pallet.Id, dr.NzInt("TransHeaderId"), CType(dr("TransTypeId"), DorleZa.Interfaces.DorleZaConstants.TransTypeIndex))
                    If Not dt1stRow Is Nothing Then
                        dtTransDetail.Merge(dt1stRow)
                    End If
                End If
            Next
            If dtTransDetail Is Nothing Then dtTransDetail = New DataTable
            dtTransDetail.TableName = "TransactionData"

            dtTreatmentHeader = New PalletTreatment(_sysArgs).ListAsDataTableByPalletId(childPallets, Now)
            ' No type is given, so this is a String column and the day count is stored as
            ' text.
            dtTreatmentHeader.Columns.Add(New DataColumn("DaysSinceTreatment"))

            Dim diff As TimeSpan
            For Each dr As DataRow In dtTreatmentHeader.Rows
                If CDate(dr("TreatmentEndDate")) <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                    ' TimeSpan.Days gives whole days and drops the rest: a treatment that
                    ' ended 2 days 20 hours ago gives 2. Rows holding the empty date value
                    ' keep DBNull in DaysSinceTreatment.
                    diff = Now - CDate(dr("TreatmentEndDate"))
                    dr("DaysSinceTreatment") = diff.Days
                End If
            Next
            dtTreatmentHeader.TableName = "PalletTreatmentData"

            dtPalletIndicator = (New PalletToPalletIndicator(_sysArgs)).GetPalletIndicatorsForPallet(pallet.Id)
            dtPalletIndicator.TableName = "PalletIndicatorData"
        End If
        ' GetProductToPalletTypeByPalletNumber reads Tables(0).Rows(0) as the pallet detail,
        ' so PalletDetail must stay the first table added here.
        ds.Tables.Add(dt)
        ds.Tables.Add(dtSummary)
        ds.Tables.Add(dtPackLines)
        ds.Tables.Add(dtTransHeader.Copy)
        ds.Tables.Add(dtTransDetail.Copy)
        ds.Tables.Add(dtTreatmentHeader.Copy)
        ds.Tables.Add(dtPalletIndicator.Copy)

        Return ds

    End Function

#End Region

#Region " Pack "


    Public Function GetPackDetail(packNumber As String, ByRef allowFieldQualityUpdate As Boolean) As DataTable Implements IPrintingService.GetPackDetail
        Dim pack As New Pack(MainSysArgs)

        Dim method As Torvovia.Interfaces.IMethodResult

        method = pack.OpenRecordByPackNumber(packNumber)

        If method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            allowFieldQualityUpdate = pack.EnableFieldPackQualityUpdate
        Else
            ' Reset before throwing so the flag never keeps a True from the caller.
            allowFieldQualityUpdate = False
            Throw New ApplicationException(String.Format("Error opening pack record - {0}", method.ErrorMessage))
        End If

        method = Nothing

        ' The detail is read by pack number only after the open succeeds.
        Dim dt As DataTable = pack.GetPackDetail(packNumber).Copy
        dt.TableName = "PackDetail"
        Return dt
    End Function


    Public Function GetPackDetailReasons(packNumber As String,
    ByRef inwardsProduct As Boolean, ByRef supplierEnabled As Boolean, ByRef instore As Boolean) As DataTable Implements IPrintingService.GetPackDetailReasons
        Dim pack As New Pack(MainSysArgs)

        Dim method As Torvovia.Interfaces.IMethodResult

        method = pack.OpenRecordByPackNumber(packNumber)

        If method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            inwardsProduct = pack.InwardsProduct
            supplierEnabled = pack.SupplierAllowsPackQuality
            ' True only for PackStatusIndex.Instore.
            instore = (pack.PackStatusId = PackStatus.PackStatusIndex.Instore)
        Else
            ' Nothing converts to False for a Boolean, so all three ByRef flags read False
            ' before the exception.
            inwardsProduct = Nothing
            supplierEnabled = Nothing
            instore = Nothing
            Throw New ApplicationException(String.Format("Error opening pack record - {0}", method.ErrorMessage))
        End If

        method = Nothing

        Dim dt As DataTable = pack.GetPackDetail(packNumber).Copy
        dt.TableName = "PackDetail"
        Return dt
    End Function

    Public Function GetPalletTypeIdByPackNumber(packNumber As String) As Integer Implements IPrintingService.GetPalletTypeIdByPackNumber
        Dim pallet As Pallet
        pallet = GetPalletByPackNumber(packNumber)
        Return pallet.PalletTypeId
    End Function

    ''' <summary>
    ''' Throws if the pack number does not open. Otherwise returns the pallet the pack is on.
    ''' </summary>
    Private Function GetPalletByPackNumber(packNumber As String) As Pallet
        Dim pack As New Pack(MainSysArgs)
        Dim method As Torvovia.Interfaces.IMethodResult

        method = pack.OpenRecordByPackNumber(packNumber)

        If Not method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Error opening pack record - {0}", method.ErrorMessage))
        End If

        method = Nothing

        Return pack.Pallet

    End Function

    ''' <summary>
    ''' The sub packs (product code, description and quantity) that make up a pack.
    ''' </summary>
    Public Function GetSubPackDetails(packNumber As String) As DataTable Implements IPrintingService.GetSubPackDetails
        Dim pack As New Pack(MainSysArgs)
        Dim res As Torvovia.Interfaces.IMethodResult = pack.OpenRecordByPackNumber(packNumber)
        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to open pack record: {0}", res.ErrorMessage))
        End If

        Dim fa As New vw_PackEnquirySubPacks.FilterArguments
        fa.PackId("=") = CInt(pack.ID)
        Dim dt As DataTable = New vw_PackEnquirySubPacks(MainSysArgs, Nothing).ListAsDataTable(fa)
        dt.TableName = "SubPacks"
        Return dt
    End Function


#End Region

#Region " Inwards Receipting "


    ''' <summary>
    ''' Any exception returns False with errMsg set. palletId is passed on ByRef to
    ''' MovePacksToPallet, and receiptedPallets is filled only when the whole call succeeds.
    ''' </summary>
    Public Function CreateProduct(palletTypeId As Integer, palletQuantity As Integer, receiptId As Integer,
                           plantingId As Integer, productId As Integer, packDate As Date, facilityId As Integer,
                           packQuantity As Integer, palletWeight As Decimal,
                           unitQuantity As Integer,
                           printPalletCard As Boolean, printPackLabel As Boolean, palletCardFormatId As Integer, labelTypeId As Integer,
                           customerGroupId As Integer, deviceUserId As Integer,
                           ByRef errMsg As String,
                           pickRateId As Integer, ByRef palletId As Integer, skipQuantityValidation As Boolean, ByRef receiptedPallets As DataTable,
                           deviceName As String) As Boolean Implements IPrintingService.CreateProduct

        Try
            Using cn As DbConnection = MainSysArgs.Db.CreateConnection
                Dim trans As DbTransaction = Nothing
                cn.Open()
                ' Every step up to Commit shares this transaction. An exception before Commit
                ' skips it, so none of the receipt work is committed.
                trans = cn.BeginTransaction
                'Begin processing. 
                Dim helper As New InwardsReceiptHelper(MainSysArgs)
                Dim args As New InwardsReceiptHelper.InwardsReceiptArgs
                With args
                    .PalletTypeId = palletTypeId
                    .PalletQuantity = palletQuantity
                    .ReceiptId = receiptId
                    .PlantingId = plantingId
                    .ProductId = productId
                    .PackDate = packDate
                    .FacilityId = facilityId
                    .PackQuantity = packQuantity
                    .PalletWeight = palletWeight
                    .UnitQuantity = unitQuantity
                    .PrintPalletCard = printPalletCard
                    .PrintPackLabel = printPackLabel
                    .PalletCardFormatId = palletCardFormatId
                    .LabelTypeId = labelTypeId
                    .CustomerGroupId = customerGroupId
                    .AppUserId = deviceUserId
                    .ErrMsg = errMsg
                    .DeviceName = deviceName
                End With

                Dim receipt As New InwardsReceipt(MainSysArgs, trans)
                receipt.OpenRecord(args.ReceiptId)
                args.Receipt = receipt

                'Set up the data required for the process. We need to ensure we are using the correct plant and batch objects.
                'If we have a planting, then we must use that to look at things.
                If args.PlantingId > 0 Then
                    helper.SetupBatch(args)
                Else
                    ' In both branches, SetupBatch runs after the planting is known, whether
                    ' it was passed in or set up here.
                    helper.SetupSupplierModule(args)
                    helper.SetupPlanting(args)
                    helper.SetupBatch(args)
                End If
                ' The weight is calculated before any pallet is created.
                helper.CalculateWeight(args)
                'As part of the function now, if we have pack quantity going into multiple pallets of the same type, then make that many pallets.
                'Remember, we do not care about total quantity of packs any more, we just want pallet quantity and pack quantity per pallet.
                helper.CreateNewPallets(args, trans)

                'Create the new receipt pack records we will use for the pallet(s),
                'Finally, if this is a planting setting. Then check the pack quantity total against the planting quantity. 
                'If not the same then increase the warning and allow the user to continue, but warn them. 
                helper.CreateReceiptPacks(args, trans, pickRateId, False)

                'We are in a single pack sequence here. We have already added new packs, but the packs must now be validated.
                'We must validate the number of packs being moved is below the capacity of the pallet type.
                'If the pallet is NOT IN STORE then the remaining packs in the receipt do not go into a new pallet.
                'If the IS IN STORE, then the remaining packs in the receipt, DO go into a new pallet, then we check 
                '   If the remaining amount is greater than the capacity of a pallet, then too many packs.
                '   If the remaining amount is less than the capacity of a pallet, then we add this amount to the passed in amount and check that the capacity is not exceeded.
                helper.MovePacksToPallet(args, trans, pickRateId, palletId, skipQuantityValidation)

                'Then process the pallet(s) from inwards receipt to where they would go from here. 
                'This could be pass through, inwards receipt to staging, etc. So, just use the rules.
                helper.ReceiptPalletToFacility(args, trans)


                'CREATE EMPTY CONTAINER RECEIPT TRANSACTION
                If Registry.AppReg(MainSysArgs).UseEmptyBins Then
                    helper.ProcessEmptyContainerTransaction(args, trans)
                End If

                'Before we print we must commit, as the label print service opens a new connection which cannot see the uncommitted data in the 
                'current transaction.
                trans.Commit()


                'Now we can print if we have been asked to.
                'If we want both then print the pallet with the pack label.
                If args.PrintPalletCard Then
                    ' Printing runs after Commit. A print failure therefore returns False with
                    ' errMsg set while the pallets and packs stay saved, and receiptedPallets
                    ' is not filled. When both flags are set, the pallet card path also prints
                    ' the pack labels, so the ElseIf branch only handles pack labels on their
                    ' own.
                    helper.SetupPrinting(args)
                    Dim generator As New LabelGenerator(MainSysArgs, Nothing)
                    generator.PrintPalletsWithPacks(args.PalletIds,
                                                    args.PalletPacksMap,
                                                    args.Printer.Printer,
                                                    args.PalletCardFormat.PalletCardTypeId,
                                                    args.PrintPackLabel,
                                                    args.LabelType,
                                                    customerGroupId,
                                                    palletCardFormatId,
                                                    deviceUserId)
                ElseIf args.PrintPackLabel Then
                    helper.SetupPrinting(args)
                    LabelGenerator.CreateLabel(args.PackIds,
                                               args.Printer.Printer,
                                               MainSysArgs,
                                               0,
                                               args.LabelType, customerGroupId)
                End If

                Dim filterArgs As New InwardsReceipt.FilterArguments
                filterArgs.Id() = receiptId
                Dim ir As New InwardsReceipt(MainSysArgs)

                ' ir has no transaction and reads after Commit, so the new pallets are
                ' visible. Only the pallets created in this call are returned.
                receiptedPallets = ir.LoadInwardsReceiptOrginalPalletDetails(receiptId, "", args.PalletIds)
                ir = Nothing

                args = Nothing

            End Using

            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

    End Function

    Public Function GetDefaultInwardsGoodsSetting() As Boolean Implements IPrintingService.GetDefaultInwardsGoodsSetting
        Return Registry.AppReg(MainSysArgs).DefaultInwardsGoods
    End Function

    ''' <summary>
    ''' The result is the string "True" or "False". On an exception, errMsg carries the message.
    ''' </summary>
    Public Function ReceiptTransferPallet(inwardsReceiptId As Integer, palletNumber As String, validateRequiresInwardsWeight As Boolean,
                                   palletWeight As Decimal, ByRef requiresInwardsWeight As Boolean,
                                   ByRef unitQuantity As Integer, ByRef errMsg As String, deviceName As String) As String Implements IPrintingService.ReceiptTransferPallet
        Dim transferStatus As String
        Try
            Using cn As DbConnection = MainSysArgs.Db.CreateConnection
                Dim trans As DbTransaction = Nothing
                cn.Open()
                trans = cn.BeginTransaction
                Dim pallet As New Pallet(MainSysArgs, trans)
                Dim receipt As New InwardsReceipt(MainSysArgs, trans)
                Dim method As Torvovia.Interfaces.IMethodResult
                Dim palletNumberCollection As New List(Of String)
                Dim palletList As New List(Of Pallet)
                palletList.Add(pallet)
                method = pallet.OpenRecordByPalletNumber(palletNumber)
                If Not method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(method.ErrorMessage)
                Else
                    ' Reports the pack count on the pallet as opened, before any transfer or
                    ' receipt.
                    unitQuantity = pallet.Packs.Count
                End If

                With receipt
                    method = .OpenRecord(inwardsReceiptId)
                    If Not method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException("Unable to open Inwards Receipt record.")
                    End If

                    If .SourceFacility.AutoLoadAndTransfer Then
                        ' The transfer runs inside the same transaction and before the weight
                        ' check, so the rollback below also undoes it.
                        method = pallet.TransferToDestinationFacility(errMsg, .InwardsReceiptTypeId, .SourceFacilityId, .DestinationFacilityId, .DestinationFacility.FacilityCode, trans, palletList)
                        If Not method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Throw New ApplicationException(errMsg)
                        End If
                    End If

                    'Instead of standard Pallet.ValidatePalletConstraints 
                    'in case requires inwards weight is switched off, the system will just 
                    'receipt in existing pallet weight and we do not need to keep asking user for pallet weight 
                    'which is not available on the pallet.
                    pallet.ValidatePalletOperation(receipt)


                    If validateRequiresInwardsWeight Then
                        requiresInwardsWeight = (.DestinationFacility.WeightOnInwardsReceipt AndAlso
                                 pallet.Product.Produce.RequiresInwardsWeights)

                        If requiresInwardsWeight Then
                            trans.Rollback()
                            ' Returning "False" here, after the rollback, with
                            ' requiresInwardsWeight True and errMsg untouched tells the caller
                            ' to collect a weight. The transfer done above is undone as well.
                            ' The follow-up call should pass validateRequiresInwardsWeight
                            ' False and keep requiresInwardsWeight True, because when
                            ' validation is skipped the weight update below reads the caller's
                            ' ByRef value.
                            Return "False"
                        End If

                    End If
                    palletNumberCollection.Add(pallet.LookupField)
                    If Not .ReceiptPalletToFacility(palletNumberCollection, .DestinationFacilityId, CType(receipt.ID, Integer), errMsg, False, trans, True, deviceName) Then
                        Throw New ApplicationException(errMsg)
                    End If

                    ' The weight is written after the pallet is receipted. A weight of 0 or
                    ' less keeps the existing pallet weight.
                    If requiresInwardsWeight AndAlso (palletWeight > 0) Then
                        'This will happen when inwards receipt updates the pallet weight.
                        'Update the pallet weight if required.
                        method = pallet.UpdateWeight(palletNumber, palletWeight, Nothing, trans, False)
                        If Not method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception(method.ErrorMessage)
                        End If
                    End If
                End With


                method = Nothing

                trans.Commit()
            End Using

            Return "True"
        Catch ex As Exception
            validateRequiresInwardsWeight = False
            errMsg = ex.Message
            transferStatus = "False"
        End Try
        Return transferStatus
    End Function


#End Region

#Region "Update Pallet Type"

    Public Function UpdatePalletType(PalletNumber As String, PalletTypeCode As String, ByRef errMsg As String) As Boolean _
        Implements IPrintingService.UpdatePalletType
        Try
            ' Both values are required. Either one empty gives False with this message.
            If String.IsNullOrEmpty(PalletNumber) Or String.IsNullOrEmpty(PalletTypeCode) Then
                Throw New Exception("Pallet number or pallet type not set.")
            End If


            Using cn As DbConnection = MainSysArgs.Db.CreateConnection()
                Dim method As Torvovia.Interfaces.IMethodResult
                Dim trans As DbTransaction = Nothing
                cn.Open()
                trans = cn.BeginTransaction()

                Dim palletTypeId As Integer = 0
                ' The pallet type code must resolve before the pallet is opened. An unknown
                ' code fails the call without touching the pallet.
                Dim palletType As New PalletType(MainSysArgs, trans)
                method = palletType.OpenRecordByPalletTypeCode(PalletTypeCode)
                If method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    palletTypeId = CInt(palletType.ID)
                Else
                    Throw New Exception(method.ErrorMessage)
                End If

                palletType = Nothing


                Dim pallet As New Pallet(MainSysArgs, trans)
                Dim palletIdList As New List(Of Integer)

                ' If the pallet number does not open, no rework is done and the call fails
                ' without committing.
                method = pallet.OpenRecordByPalletNumber(PalletNumber)
                If method.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    palletIdList.Add(CInt(pallet.ID))
                    method = pallet.ReworkPallet(palletIdList, palletTypeId, trans)
                    If method.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        ' Rolled back before the throw. The caller receives False and the
                        ' message.
                        trans.Rollback()
                        Throw New Exception(method.ErrorMessage)
                    End If
                Else
                    Throw New Exception(method.ErrorMessage)
                End If

                trans.Commit()

            End Using

            Return True

        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

    End Function

#End Region

#Region "Update Pack Weight"

    Public Function UpdatePackWeight(packId As String, packNumber As String, weight As Decimal, ByRef errMsg As String) As Boolean _
        Implements IPrintingService.UpdatePackWeight
        Try

            Dim trans As DbTransaction = Nothing


            Dim pack As New Pack()
            pack.OpenRecordByPackNumber(packNumber)
            ' CInt rounds numeric text to an Integer using banker's rounding, so "2.5" gives
            ' 2. Non-numeric text throws, and the Catch turns that into False. The weight is
            ' updated for packId and passed with no transaction.
            Dim method As Torvovia.Interfaces.IMethodResult = pack.UpdatePackWeight(CInt(packId), weight, trans)
            If method.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(method.ErrorMessage)
            End If

            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

    End Function

#End Region

#Region "Print Pack Labels"

    Public Function PrintPackLabels(packIds() As Integer, printerId As Integer, reworkRunId As Integer, ByRef errMsg As String, customerGroupId As Integer, labelTypeId As Integer, icaNumber As String) As Boolean _
        Implements IPrintingService.PrintPackLabels
        Try

            Dim pack As Pack
            Dim packList As New List(Of Pack)
            Dim printer As New Printer(MainSysArgs)

            ' An empty array fails before the printer or any pack is looked up.
            If packIds.Count = 0 Then Throw New Exception("No packs selected for printing.")
            Dim method = printer.OpenRecord(printerId)
            If method.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Unable to open printer record.")
            End If

            ' Every id is opened before any label is made, so one unknown id fails the whole
            ' print.
            For Each i As Integer In packIds
                pack = New Pack(MainSysArgs)
                method = pack.OpenRecord(i)
                If method.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(method.ErrorMessage)
                End If
                packList.Add(pack)
            Next


            Dim label As New LabelType()
            ' With labelTypeId 0 or less, an unopened LabelType is passed to CreateLabel.
            If labelTypeId > 0 Then
                method = label.OpenRecord(labelTypeId)
                If method.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(method.ErrorMessage)
                End If
            End If

            Dim overrideForm As New LabelPrintOverrideValues
            ' ICANumber is always sent as an override value, even when icaNumber is empty.
            overrideForm.FieldValues.Add("ICANumber", icaNumber)
            'now use the method to create the label batches for the given printer and pack
            method = LabelGenerator.CreateLabel(packIds, printer, MainSysArgs, reworkRunId, label, customerGroupId, 0, overrideForm, 0)

            If method.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(method.ErrorMessage)
            End If

            Return True

        Catch ex As Exception
            ' Every failure message gets this prefix before it reaches the caller.
            errMsg = String.Format("Error printing pack labels: {0}", ex.Message)

            Return False
        End Try
    End Function

#End Region
End Class
