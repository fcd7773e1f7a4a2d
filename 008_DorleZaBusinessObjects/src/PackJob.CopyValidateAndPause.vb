' Adds delete checks, child deletion, copying, validation, lookups, a batch-print report query and
' pause toggling to the PackJob business object. Deleting runs in two stages: DeleteRecordOK
' refuses while Pack records still reference the job, and DeleteChildren then removes grader-drop,
' printing-station-area and pallet-indicator links in that order, stopping at the first failure.
' CopyToNewPackjob saves a new job built from this job's fields and the target packrun, then
' copies pallet indicators and station-area links onto it, so the new job must be saved before its
' ID is used. ValidateRecord gathers field errors whose rules depend on registry flags and the
' session packing mode, while the query helpers return job IDs or report rows by run, product and
' printing station.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.PackJob
Imports DorleZa.RegistryWrappers

Partial Public Class PackJob
    Inherits BaseBusinessClass


#Region " Public Methods "

    'DeleteRecordOK is overridden so we can check nfor child records of this object. If
    'there are child records in a child object we need to ok the delete by this object
    'then pass the delete to the child object. If we just check for child records
    'in THIS object then the delete will happen in this object then cascade the delete
    'to the child object. The problem here is that the child object won't receive a
    'delete event and will then seem to retain a record in its cache which is
    'dependent on a deleted record. We can override this in the properties of the parent
    'if SendParentDeleteToChildren = TRUE and ALSO if we just cache in the btf we are
    'ok either as the btf will be reloaded when required.
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed, so a result carrying errors is returned as Failed without further
        ' changes; every success path sets or creates a Success result explicitly.
        Dim lclsResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Dim lstrObjectNameAsWords As String
        Dim lintRecordCount As Integer
        Dim lclsPack As DorleZa.BusinessObjects.Pack

        ' Web and WCF clients hand the whole check to DalvaVanProvider, so the local Pack count
        ' below is not run for them.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfService
                ' The provider fills the error and warning text on lclsResult by reference, and
                ' its Boolean return alone decides the status.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, lclsResult.ErrorMessage, lclsResult.WarningMessage, ignoreWarnings) Then
                    lclsResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lclsResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                DeleteRecordOK = lclsResult

            ' All other client types check locally, inside the current transaction.
            Case Else
                'Get the name of the object for use in error messaging.
                lstrObjectNameAsWords = Me.ClassNameAsWords
                ' The Pack object shares this object's system arguments and transaction, so the
                ' count sees rows written earlier in the same transaction.
                lclsPack = New DorleZa.BusinessObjects.Pack(mSysArgs, mDbTransaction)

                'Check here for the existence of child objects.
                lintRecordCount = lclsPack.RecordCountByPackJobId(CInt(value), DateTime.Now)
                If lintRecordCount > 0 Then
                    ' Example: with 3 packs the message reads "<job words> is currently assigned
                    ' to 3 <pack words> record(s), cannot delete" followed by a new line; &= lets
                    ' further checks add to the same text.
                    lclsResult.ErrorMessage &= lstrObjectNameAsWords & " is currently assigned to " & lintRecordCount & " " & lclsPack.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                ' The order matters: errors always win, even when ignoreWarnings is True, and
                ' ignoreWarnings then returns a fresh Success result that carries no warning text.
                If Len(lclsResult.ErrorMessage) > 0 Then
                    'There are errors. The DeleteRecord operation will be canceled.
                    DeleteRecordOK = lclsResult
                ElseIf ignoreWarnings Then
                    'If the call to DeleteRecordOK is forcing deletion then there is no need
                    'to check the warnings parameter. Return Success.
                    DeleteRecordOK = New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(lclsResult.WarningMessage) > 0 Then
                    'The DeleteRecord may proceed but a warning will be issued prior to deletion.
                    DeleteRecordOK = lclsResult
                Else
                    ' Reached only when there is neither error nor warning text.
                    lclsResult.Result = IMethodResult.MethodResultStatus.Success
                    DeleteRecordOK = lclsResult
                End If
        End Select

    End Function

#End Region

    ''' <summary>
    ''' Each child type is deleted through its own business object on the same transaction, with
    ''' broadCastEvents and ignoreWarnings passed through, so the children raise their own delete
    ''' events and any rollback stays with the caller.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Where this is overridden this procedure gives you an opportunity to delete any child
        ' records. Return {.Result = IMethodResult.MethodResultStatus.Success} if there are no child
        ' records or the delete was successfull or {.Result = IMethodResult.MethodResultStatus.Failed .ErrorMessage = "Error: ...error message.."} if
        ' the delete failed (the error message will be displayed to the user).

        Dim lclsPackJobToGraderDrop As DorleZa.BusinessObjects.PackJobToGraderDrop
        Dim lclsPackJobToPrintingStationArea As DorleZa.BusinessObjects.PackJobToPrintingStationArea
        Dim lclsPackJobPalletIndicator As DorleZa.BusinessObjects.PackJobPalletIndicator

        Dim lValidationResult As IMethodResult

        Try
            'Remove all PackJobToGraderDrop for this PackJob.
            lclsPackJobToGraderDrop = New DorleZa.BusinessObjects.PackJobToGraderDrop(mSysArgs, mDbTransaction)
            ' Copying EnforceDelete makes the children apply the same delete enforcement as the
            ' parent.
            lclsPackJobToGraderDrop.EnforceDelete = Me.EnforceDelete
            lValidationResult = lclsPackJobToGraderDrop.DeleteRecordsByPackJobId(CInt(value), broadCastEvents, ignoreWarnings)
            ' A failure returns the child's result at once; children later in the sequence are not
            ' touched and earlier deletions stay pending in the shared transaction.
            If lValidationResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return lValidationResult
            End If

            lclsPackJobToPrintingStationArea = New DorleZa.BusinessObjects.PackJobToPrintingStationArea(mSysArgs, mDbTransaction)
            lclsPackJobToPrintingStationArea.EnforceDelete = Me.EnforceDelete
            lValidationResult = lclsPackJobToPrintingStationArea.DeleteRecordsByPackJobId(CInt(value), broadCastEvents, ignoreWarnings)
            If lValidationResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return lValidationResult
            End If

            lclsPackJobPalletIndicator = New DorleZa.BusinessObjects.PackJobPalletIndicator(mSysArgs, mDbTransaction)
            lclsPackJobPalletIndicator.EnforceDelete = Me.EnforceDelete
            lValidationResult = lclsPackJobPalletIndicator.DeleteRecordsByPackJobId(CInt(value), broadCastEvents, ignoreWarnings)
            If lValidationResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return lValidationResult
            End If

            ' Success is returned only after all three child deletions succeed.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Exceptions become a failed result holding the message and the exception, so callers
            ' of DeleteChildren receive a result rather than an exception.
            Return New MethodResult("Error deleting child records for Pack Job", ex)

        End Try

    End Function

#Region "Lazy loaded properties"

    ''' <summary>
    ''' Not cached despite the region name: each read runs a fresh query for this job's ID as at the
    ''' current time and returns new objects.
    ''' </summary>
    Public ReadOnly Property PackJobToPrintingStationAreas As List(Of PackJobToPrintingStationArea)
        Get
            Dim lclsPackJobTPSA As New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)
            Return lclsPackJobTPSA.ListAsPackJobToPrintingStationAreasByPackJobId(CInt(ID), Now)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Deletes this job's printing-station-area links one at a time; the first failure is returned
    ''' with earlier links already deleted, and a job with no links returns Success.
    ''' </summary>
    Public Function ClearGraderSetup() As IMethodResult
        Dim areas As New PackJobToPrintingStationArea(mSysArgs)
        Dim packJobToArea As PackJobToPrintingStationArea
        Dim result As IMethodResult
        For Each packJobToArea In areas.ListAsPackJobToPrintingStationAreasByPackJobId(CInt(ID), Now)
            result = packJobToArea.DeleteRecord(packJobToArea.ID, True, False)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Builds and saves a new job in newPackJob for packrun parentId, then copies children onto it.
    ''' Unlike the other methods here it reports failures by throwing, so a partly completed copy
    ''' can be left if a child save fails.
    ''' </summary>
    Public Sub CopyToNewPackjob(ByRef newPackJob As PackJob,
                                parentId As Integer,
                                graderIds As IEnumerable(Of Integer),
                                includePartPallets As Boolean)

        Dim result As IMethodResult

        With newPackJob
            ' AddNew comes first so the assignments fill a new record; PackrunId is set before
            ' .Packrun and .Product are read below.
            .AddNew()
            'Copy everything from the original PackJob object to the newly created object.
            .PackrunId = parentId
            .ProductId = ProductId
            ' The label type is carried over only while the source label type is not deleted;
            ' otherwise the new job keeps whatever AddNew gave it, and ValidateRecord rejects a
            ' value of 0.
            If LabelType.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
                .LabelTypeId = LabelTypeId
            End If
            'Grader has to be picked up at runtime in a multigrader environment.
            .OrderLineId = OrderLineId
            .TargetCrates = TargetCrates
            ' Dates are taken from the target packrun, not copied. Example: a packrun starting on
            ' day D with BestBeforeDays 10 and DisplayUntilDays 7 gives best before D+10 and
            ' display until D+7.
            .PackedOnDate = .Packrun.StartDateTime
            .BestBeforeDate = .PackedOnDate.AddDays(.Product.BestBeforeDays)
            .DisplayUntilDate = .PackedOnDate.AddDays(.Product.DisplayUntilDays)
            .HarvestDate = .Packrun.HarvestDate
            ' Example: a source group of 12 is kept, while a source group of -1 or 0 takes the
            ' packrun's customer group.
            .CustomerGroupId = If(CustomerGroupId > 0, CustomerGroupId, .Packrun.CustomerGroupId)
            .PackjobColour = PackjobColour
            .PalletIndicatorId = PalletIndicatorId
            .ContinuousPacking = ContinuousPacking
            .UnitsPerPallet = UnitsPerPallet
            .RequiredPallets = RequiredPallets
            .PrintPalletCards = PrintPalletCards
            .PrintPackLabels = PrintPackLabels
            ' When the source has a customer group, the format comes from the source product
            ' rather than from the source job.
            .PalletCardFormatId = If(CustomerGroupId > 0, Product.PalletCardFormatId, PalletCardFormatId)
            .MarketId = MarketId
            .PrintInnerLabels = PrintInnerLabels
            .SecondaryLabelTypeId = SecondaryLabelTypeId
            .InnerLabelQuantity = InnerLabelQuantity
            .Weight = Weight
            .DistancePerBin = DistancePerBin

            ' Only in unpalletised mode are the prompt flags and pallet type copied here; the
            ' palletised branch below sets the pallet type itself.
            If Application.SessionCache.PackingMode = PackingMode.PackingModeIndex.Unpalletised Then
                .PromptForPackQuantity = PromptForPackQuantity
                .PromptForPalletType = PromptForPalletType
                .PalletTypeId = PalletTypeId
            End If

            'If palletised, then we first need to determine if the durrent Pack Job
            'Has a "part -full pallet" which can be "completed" so to speak. If it
            'has such an pallet then the copied Pack Job may also begin packing to this 
            'part full pallet... else we assign a new pallet. 
            Dim partPalletStatus As Integer
            ' The source pallet is reused only when includePartPallets is set, the source has a
            ' pallet, that pallet is a part pallet, and its status equals the expected value
            ' chosen from the session settings.
            If Application.SessionCache.PackingMode = PackingMode.PackingModeIndex.Palletised Then
                If includePartPallets AndAlso
                    PalletId > 0 AndAlso Pallet.PartPallet Then

                    partPalletStatus = 0
                    If Application.SessionCache.PalletsCreatedInPackedStatus Then
                        partPalletStatus = 7
                        ' With this setting a source pallet in status 1 is activated as Packed and
                        ' then reopened, so the status compared below is the saved one rather than
                        ' the value held before activation.
                        If Application.SessionCache.SetToPackedWhenCopyingFromPackrun Then
                            If Pallet.PalletStatusId = 1 Then
                                result = Pallet.ActivatePallets({CInt(Pallet.ID)}.ToList(), PalletStatus.PalletStatusIndex.Packed)
                                If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
                                result = Pallet.OpenRecord(CInt(Pallet.ID))
                                If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
                            End If
                        End If
                    Else
                        partPalletStatus = 1
                    End If

                    ' A match continues the new job on the same pallet with the same palletise
                    ' mode; anything else gives pallet -1 and palletise mode 1.
                    If Pallet.PalletStatusId = partPalletStatus Then
                        .PalletId = PalletId
                        .PalletiseModeId = PalletiseModeId
                    Else
                        .PalletId = -1
                        .PalletiseModeId = 1
                    End If
                Else
                    .PalletId = -1
                    .PalletiseModeId = 1
                End If
                .PalletTypeId = PalletTypeId
            Else
                ' In unpalletised mode all three fields become -1; ValidateRecord rejects only 0
                ' for them in that mode, so -1 passes.
                .PalletId = -1
                .PalletTypeId = -1
                .PalletiseModeId = -1
            End If

            ' Example: graderIds {5} gives 5; {3, 5} with source grader 5 gives 5; {3, 4}, or an
            ' empty list, gives -1, which ValidateRecord accepts because it rejects only 0.
            If graderIds.Count = 1 Then
                .GraderId = graderIds.First
            ElseIf graderIds.Contains(GraderId) Then
                .GraderId = GraderId
            Else
                .GraderId = -1
            End If

            ' The job must be saved here because the children copied below need newPackJob.ID.
            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(result.ErrorMessage)
            End If
        End With

        ' A separate copy of the source job is loaded from the database to enumerate its pallet
        ' indicators.
        Dim copyFromPackJob As New PackJob(mSysArgs)
        copyFromPackJob.OpenRecord(ID)

        'Copy children (Packrun Pallet Indicators).
        Dim childIndicator As New PackJobPalletIndicator(mSysArgs)
        ' Each indicator is cloned, pointed at the new job and saved; a failed save throws with
        ' the new job and earlier indicators already saved.
        For Each indicator As PackJobPalletIndicator In copyFromPackJob.PackJobPalletIndicators
            indicator.Clone()
            indicator.PackJobId = CInt(newPackJob.ID)
            result = indicator.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
        Next

        'Copy children (Pack Job To Printing Station Areas).
        Dim packJobToArea As New PackJobToPrintingStationArea(mSysArgs)
        ' The property runs a fresh query, and each link copies itself onto the shared target
        ' object under the new job's ID.
        For Each area As PackJobToPrintingStationArea In PackJobToPrintingStationAreas
            area.CopyToNewPackJobToArea(packJobToArea, CInt(newPackJob.ID))
        Next

    End Sub


    ''' <summary>
    ''' Returns every rule failure as a field-and-message pair; an empty list means the record is
    ''' valid. Most checks reject only 0, so -1 values such as those set by CopyToNewPackjob pass.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        'First create a new list to store Validation error information.
        Dim returnList As New List(Of IValidateRecordResult)()

        ' Validation rules for PackJob:
        If Me.PackrunId = 0 Then returnList.Add(New ValidateRecordResult("PackrunID", "Packrun must be specified."))
        If Me.ProductId = 0 Then returnList.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
        If Me.OrderLineId = 0 Then returnList.Add(New ValidateRecordResult("OrderLineID", "Order Line must be specified."))
        If Me.PackedOnDate = Torvovia.Interfaces.Constants.EmptyDateValue Then returnList.Add(New ValidateRecordResult("PackedOnDate", "Packed On Date must be specified."))
        If Me.BestBeforeDate = Torvovia.Interfaces.Constants.EmptyDateValue Then returnList.Add(New ValidateRecordResult("BestBeforeDate", "Best Before Date must be specified."))
        If Me.LabelTypeId = 0 Then returnList.Add(New ValidateRecordResult("LabelTypeID", "Label Type must be specified."))

        ' The application registry is read once and reused for the product, variety and
        ' harvest-date rules below.
        Dim reg As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(mSysArgs)

        'Check if variety in product is same as that of the packrun
        If Not reg.UseTouchOrders AndAlso Me.ProductId > 0 Then
            If Not reg.ValidatePackJobSetUpByProduce Then
                If Product.VarietyId <> Packrun.Planting.VarietyId Then
                    If reg.EnableLinkedVariety Then
                        Dim linkedVariety As New Variety(mSysArgs)
                        If Not linkedVariety.GetLinkedVarietyIds(Packrun.Planting.VarietyId).Contains(Product.VarietyId) Then
                            returnList.Add(New ValidateRecordResult("ProductID", "Variety of product is not a linked variety of the planting."))
                        End If
                    Else
                        'products do not match
                        returnList.Add(New ValidateRecordResult("ProductID", "Variety of product must match the variety of the Packrun."))
                    End If
                End If
            ElseIf Product.ProduceId <> Packrun.Planting.ProduceId Then
                returnList.Add(New ValidateRecordResult("ProductID", "Produce of product must match the produce of the Packrun."))
            End If
        End If

        'HarvestDate must be less than or equal to PackedOnDate
        If reg.ShowHarvestDateOnPackrun Then
            ' Only the date parts are compared, so a harvest late on the same day as packing
            ' passes and only a later calendar day fails; the check is skipped while no packrun is
            ' set.
            If Me.HarvestDate.Date > Me.PackedOnDate.Date AndAlso Me.PackrunId > 0 Then
                returnList.Add(New ValidateRecordResult("HarvestDate", "Harvest Date is after Packed On Date"))
            End If
        End If
        reg = Nothing

        If Me.DisplayUntilDate = Torvovia.Interfaces.Constants.EmptyDateValue Then returnList.Add(New ValidateRecordResult("DisplayUntilDate", "Display Until Date must be specified."))
        ' Rejects only 0, so the -1 set when no grader matches during a copy passes.
        If Me.GraderId = 0 Then returnList.Add(New ValidateRecordResult("GraderId", "Grader must be specified."))
        If Me.PalletiseModeId = 0 Then
            returnList.Add(New ValidateRecordResult("PalletiseModeId", "Palletise Mode must be specified."))
        End If

        If Application.SessionCache.PackingMode = PackingMode.PackingModeIndex.Palletised Then
            ' Palletise modes 2 and 3 need a real pallet, so -1 fails; other modes reject only 0.
            ' Example: mode 1 with pallet -1 passes, mode 2 with pallet -1 fails.
            If Me.PalletiseModeId = 2 OrElse Me.PalletiseModeId = 3 Then
                If Me.PalletId <= 0 Then
                    returnList.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
                End If
            ElseIf Me.PalletId = 0 Then
                returnList.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
            End If

            If Me.PalletTypeId = 0 Then returnList.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))

            ' The mixed-material check runs only when both product and pallet are set, using this
            ' job's pallet and the registry default read within the current transaction.
            If ProductId > 0 AndAlso PalletId > 0 Then
                Dim palletHelper As New Pallet(mSysArgs, mDbTransaction)
                Dim result As IMethodResult = palletHelper.ValidateMixedMaterialPallet(Me.Pallet, ProductId, Registry.AppReg(mSysArgs, mDbTransaction).AllowMixedMaterialPalletsByDefault)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    returnList.Add(New ValidateRecordResult("PalletId", result.ErrorMessage))
                End If
            End If

            ' Continuous packing exempts the job from needing units per pallet.
            If Not Me.ContinuousPacking AndAlso Me.UnitsPerPallet = 0 Then returnList.Add(New ValidateRecordResult("UnitsPerPallet", "Units Per Pallet must be specified."))
        Else
            If Me.PalletId = 0 Then returnList.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
            If Me.PalletTypeId = 0 Then returnList.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
        End If

        If Me.CustomerGroupId = 0 Then returnList.Add(New ValidateRecordResult("CustomerGroupId", "Customer Group must be specified."))
        If Me.PalletIndicatorId = 0 Then returnList.Add(New ValidateRecordResult("PalletIndicatorId", "Pallet Indicator must be specified."))

        ' When pallet cards are printed the format must be positive; otherwise -1 passes and only
        ' 0 is rejected.
        If Me.PrintPalletCards Then
            If Me.PalletCardFormatId <= 0 Then returnList.Add(New ValidateRecordResult("PalletCardFormatId", "Pallet Card Format must be specified."))
        Else
            If Me.PalletCardFormatId = 0 Then returnList.Add(New ValidateRecordResult("PalletCardFormatId", "Pallet Card Format must be specified."))
        End If

        If Me.MarketId = 0 Then returnList.Add(New ValidateRecordResult("MarketId", "Market must be specified."))
        If Me.PalletisationPalletId = 0 Then returnList.Add(New ValidateRecordResult("PalletisationPalletId", "Palletisation Pallet must be specified."))

        Return returnList

    End Function

    ''' <summary>
    ''' Returns the ID of a job matching both run and product, or 0 when none matches, the default
    ''' given to ExecuteScalar. The query sets no ordering, so with several matches the row returned
    ''' is not fixed by this code.
    ''' </summary>
    Public Function GetPackJobID(ByVal nPackrunID As Integer, ByVal nProductID As Integer) As Integer

        Dim lcolSqlParams As List(Of IFilterParameter)
        Dim lstrSQLStatement As String
        Dim lstrWhereClause As String
        Dim lintPackJobID As Integer

        lstrSQLStatement = "Select Top 1 PackjobId From Packjob "
        lcolSqlParams = New List(Of IFilterParameter)
        lcolSqlParams.Add(New FilterParameter("PackrunID", DbType.Int32, nPackrunID))
        lcolSqlParams.Add(New FilterParameter("ProductID", DbType.Int32, nProductID))

        ' The WHERE text is built from the same parameter list that the command binds, so names
        ' and values stay paired.
        lstrWhereClause = Data.CreateWhereFromArrayList(lcolSqlParams)
        Using lcmdSQL As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, lcolSqlParams, lstrSQLStatement, lstrWhereClause, "")
            lintPackJobID = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, lcmdSQL, 0)
        End Using

        Return lintPackJobID

    End Function

    ''' <summary>
    ''' returns a datatable for our batch print label report
    ''' </summary>
    ''' <param name="runId">run id</param>
    ''' <returns>datatable</returns>
    Public Function GetBatchPrintData(Byval runId As Integer, productId As Integer) As DataTable
        ' Grader > 0 leaves out jobs with no grader, 0 or -1; the product filter applies only when
        ' productId is positive.
        Dim filters As New FilterArguments
        With filters
            .PackrunId("=") = runId
            .GraderId(">") = 0
            If productId > 0 Then
                .ProductId("=") = productId
            End If
        End With

        ' The computer registry decides whether rows are limited to the area of this PC's printing
        ' station.
        Dim compReg = Registry.ComputerReg(mSysArgs)
        Dim pcPrintStation = compReg.PCPrintingStation
        Dim onlyShowPcPrintStation As Boolean = compReg.OnlyShowPackJobsForPcPrintStation

        Dim printingStationId As Integer = 0
        If pcPrintStation > 0 Then
            If onlyShowPcPrintStation Then
                Try
                    ' Takes the first area of the PC's printing station; when there is none, or
                    ' the lookup fails, the ID stays 0 and no area filter is added.
                    printingStationId = CInt(New PrintingStationArea(mSysArgs).ListAsPrintingStationAreasByPringtingStationId(pcPrintStation, Now).FirstOrDefault.ID)
                Catch ex As Exception
                    printingStationId = 0
                End Try
            End If
        End If

        ' Example: 40 packs spread over 2 pallets give a created quantity of 40 by default, or 2
        ' when stock is created by pallet.
        Dim addSelect = ", COUNT(dbo.Pack.PackID) AS CreatedQuantity"
        If Registry.AppReg(SysArgs).CreateStockByPallet Then
            addSelect = ", COUNT(DISTINCT Pack.PalletID) AS CreatedQuantity"
        End If

        ' The LEFT JOIN keeps jobs with no live packs, which then show a created quantity of 0;
        ' the subquery counts packed crates separately per job, and customer group -1 shows an
        ' empty description.
        Dim selectQuery As String = "SELECT Packrun.PackrunId, PackJob.PackJobID, Product.ProductId, Product.ProductCode, Product.ProductDescription, HandlingUnit.HandlingUnitDescription, Product.FruitPerPack AS Count, Brand.BrandCode, ProductSize.ProductSizeDescription, [Order].OrderID, [Order].OrderNumber, OrderLine.Quantity AS OrderedQuantity, PackJob.TargetCrates" & addSelect & ", LabelType.LabelTypeDescription AS LabelType, LabelType.LabelTypeColour AS Colour, PackJob.PackedOnDate, Grade.GradeCode, CASE WHEN Packjob.CustomerGroupId = -1 THEN '' ELSE CustomerGroup.CustomerGroupDescription END AS CustomerGroupDescription, (SELECT
				COUNT(*) AS Expr1
			FROM
				dbo.Pack
			WHERE
				(dbo.PackJob.PackJobID = PackJobID)
				AND (PalletID > 0)
				AND (PackStatusID NOT IN (4, 6))
				AND (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))
			) AS [PackedCrates] FROM Packrun INNER JOIN PackJob ON Packrun.PackrunId = PackJob.PackrunID INNER JOIN Product ON PackJob.ProductID = Product.ProductId INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId INNER JOIN Brand ON Product.BrandID = Brand.BrandID INNER JOIN OrderLine ON PackJob.OrderLineID = OrderLine.OrderLineID INNER JOIN [Order] ON OrderLine.OrderID = [Order].OrderID INNER JOIN LabelType ON PackJob.LabelTypeID = LabelType.LabelTypeID INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN CustomerGroup ON PackJob.CustomerGroupId = CustomerGroup.CustomerGroupID LEFT OUTER JOIN Pack ON PackJob.PackJobID = Pack.PackJobID AND (Pack.DeletedDate > GETDATE() OR Pack.DeletedDate IS NULL) "

        ' Every non-aggregated column in the SELECT must be listed here, so both texts have to
        ' change together.
        Dim groupBy As String = " GROUP BY Packrun.PackrunId, PackJob.PackJobID, Product.ProductId, Product.ProductCode, Product.ProductDescription, HandlingUnit.HandlingUnitDescription, Product.FruitPerPack, Brand.BrandCode, ProductSize.ProductSizeDescription, PackJob.TargetCrates, [Order].OrderID, [Order].OrderNumber, OrderLine.Quantity, LabelType.LabelTypeColour, LabelType.LabelTypeDescription, PackJob.PackedOnDate, Grade.GradeCode, PackJob.CustomerGroupId, CustomerGroup.CustomerGroupDescription"
        Dim orderBy = String.Empty
        Dim whereQuery = Data.CreateWhereFromArrayList(filters)

        If printingStationId > 0 Then
            ' The station variant adds the area join and column and drops TargetCrates; its GROUP
            ' BY below must match this column list.
            selectQuery = "SELECT Packrun.PackrunId, PackJob.PackJobID, Product.ProductId, Product.ProductCode, Product.ProductDescription, HandlingUnit.HandlingUnitDescription, Product.FruitPerPack AS Count, Brand.BrandCode, ProductSize.ProductSizeDescription, [Order].OrderID, [Order].OrderNumber, OrderLine.Quantity AS OrderedQuantity" & addSelect & ", PackJobToPrintingStationArea.PrintingStationAreaId, LabelType.LabelTypeDescription AS LabelType, LabelType.LabelTypeColour AS Colour, PackJob.PackedOnDate, Grade.GradeCode, CASE WHEN Packjob.CustomerGroupId = -1 THEN '' ELSE CustomerGroup.CustomerGroupDescription END AS CustomerGroupDescription, (SELECT
				COUNT(*) AS Expr1
			FROM
				dbo.Pack
			WHERE
				(dbo.PackJob.PackJobID = PackJobID)
				AND (PalletID > 0)
				AND (PackStatusID NOT IN (4, 6))
				AND (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))
			) AS [PackedCrates] FROM Packrun INNER JOIN PackJob ON Packrun.PackrunId = PackJob.PackrunID INNER JOIN Product ON PackJob.ProductID = Product.ProductId INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId INNER JOIN Brand ON Product.BrandID = Brand.BrandID INNER JOIN OrderLine ON PackJob.OrderLineID = OrderLine.OrderLineID INNER JOIN [Order] ON OrderLine.OrderID = [Order].OrderID INNER JOIN LabelType ON PackJob.LabelTypeID = LabelType.LabelTypeID INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN CustomerGroup ON PackJob.CustomerGroupId = CustomerGroup.CustomerGroupID LEFT OUTER JOIN PackJobToPrintingStationArea ON PackJob.PackJobID = PackJobToPrintingStationArea.PackJobId LEFT OUTER JOIN Pack ON PackJob.PackJobID = Pack.PackJobID AND (Pack.DeletedDate > GETDATE() OR Pack.DeletedDate IS NULL)"
            groupBy = " GROUP BY Packrun.PackrunId, PackJob.PackJobID, Product.ProductId, Product.ProductCode, Product.ProductDescription, HandlingUnit.HandlingUnitDescription, Product.FruitPerPack, Brand.BrandCode, ProductSize.ProductSizeDescription, [Order].OrderID, [Order].OrderNumber, OrderLine.Quantity, PackJobToPrintingStationArea.PrintingStationAreaId, LabelType.LabelTypeDescription, LabelType.LabelTypeColour, PackJob.PackedOnDate, Grade.GradeCode, PackJob.CustomerGroupId, CustomerGroup.CustomerGroupDescription"
            ' Appended with a leading AND, which relies on the run and grader filters always
            ' producing conditions first.
            whereQuery = String.Concat(whereQuery, String.Format(" AND (dbo.PackJobToPrintingStationArea.PrintingStationAreaId = {0})", printingStationId))
        End If

        ' The filters are passed again so the command binds the values that the WHERE text refers
        ' to.
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filters, selectQuery, whereQuery, orderBy, groupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Toggles pause field of Packjob with packjobId
    ''' </summary>
    Public Function TogglePause(packjobId As Integer) As IMethodResult

        Try

            ' The job is loaded into a separate object in the current transaction, so this
            ' instance's own fields are left unchanged.
            Dim targetPackJob As New PackJob(mSysArgs, mDbTransaction)
            Dim result As IMethodResult
            result = targetPackJob.OpenRecord(packjobId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(result.ErrorMessage)
            End If

            ' Applies only when unpausing with packing mode 1. Example: RequiredPallets 0 and
            ' UnitsPerPallet 50 with 50 packs on the current pallet is refused; with 49 packs the
            ' unpause goes ahead.
            If Registry.AppReg(mSysArgs).PackingModeId = 1 AndAlso
                targetPackJob.Paused Then
                If targetPackJob.RequiredPallets = 0 AndAlso targetPackJob.Pallet.Packs.Count = targetPackJob.UnitsPerPallet Then
                    Throw New ApplicationException("Cannot unpause packjob. There are no remaining pallets to create.")
                End If
            End If

            ' The flag is flipped and saved in a single step, so calling the method twice restores
            ' the original state.
            targetPackJob.Paused = Not targetPackJob.Paused
            result = targetPackJob.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(result.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Every failure, whether load, save or refused unpause, comes back as an Error result
            ' with a prefixed message instead of an exception.
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, String.Format("Error toggling packjob pause, {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Let's you open a packjob record by run and area. 
    ''' </summary>
    ''' <param name="runId">runId</param>
    ''' <param name="printingStationAreaId">PrintingStationAreaId</param>
    ''' <returns>IMethodResult</returns>
    Public Function OpenRecordByRunAndArea(runId As Integer, printingStationAreaId As Integer) As IMethodResult
        ' Finds a job in the run that is linked to the given printing station area through
        ' PackJobToPrintingStationArea; both values are bound as named parameters.
        Dim sql As String = "SELECT TOP(1) PackJobToPrintingStationArea.PackJobId
FROM PrintingStationArea INNER JOIN
PackJobToPrintingStationArea ON PrintingStationArea.PrintingStationAreaId = PackJobToPrintingStationArea.PrintingStationAreaId INNER JOIN
PackJob ON PackJobToPrintingStationArea.PackJobId = PackJob.PackJobID
WHERE (PrintingStationArea.PrintingStationAreaId = @PrintingStationAreaId) AND (PackrunId = @PackrunId)"

        ' DirectCast requires mSysArgs to be the concrete SystemArguments type, otherwise it
        ' throws.
        Dim db = DirectCast(mSysArgs, SystemArguments).Db

        Try
            Dim packjobId As Integer
            Dim cmd As DbCommand
            cmd = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PrintingStationAreaId", DbType.Int32, printingStationAreaId)
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, runId)
            packjobId = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)

            ' When no row matches, ExecuteScalar returns its default 0, and that 0 is what is
            ' passed to OpenRecord.
            Return Me.OpenRecord(packjobId)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
