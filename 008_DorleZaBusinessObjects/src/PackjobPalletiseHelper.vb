' Creates packs for pack jobs and puts them on pallets, starting new pallets as the job's
' palletise mode requires. CreatePackAndPallet handles one pack: it checks the job is not paused,
' starts a pallet through CreateNewPallet when needed, creates the pack and moves it onto the
' job's pallet, then counts down required pallets through UpdatePackJobRequiredPallets.
' CreateFullPalletAsync tops up an existing pallet to the GetFullPalletQuantity amount through
' CreateAndPalletisePacks. The pack job object is changed in place and saved. The session flag
' PalletsCreatedInPackedStatus picks Packed or Available for new pallets and packs.
Imports DorleZa.Interfaces.DorleZaConstants
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Public Class PackjobPalletiseHelper

    ''' <summary>
    ''' Every failure inside is raised as an exception and caught below, so the result is Success or
    ''' an Error carrying the message. printBaseLabel comes back True only when a pallet was started
    ''' for this pack, or when a manual pallet was still empty. newPalletId is written only in those
    ''' cases.
    ''' </summary>
    Public Shared Function CreatePackAndPallet(ByVal sysArgs As ISystemArguments, facilityId As Integer, ByRef packJob As PackJob, ByRef newPalletId As Integer, ByRef printBaseLabel As Boolean, ByRef pack As Pack, printingStationAreaId As Integer, packWeight As Decimal) As IMethodResult
        Dim errMsg As String = ""
        printBaseLabel = False
        Try
            Dim mr As IMethodResult
            ' This count is read once from the pallet as loaded on entry, before any branch can
            ' start a new pallet, so every full-pallet test below uses this starting count.
            Dim palletPackCount As Integer

            'if the packjob is paused, throw exception and don't attempt pack creation
            palletPackCount = packJob.Pallet.Packs.Count
            If PackJobHelper.PackjobPaused(sysArgs, packJob.ID) Then Throw New Exception("Packjob is paused")


            'Get packmodel, palletise mode and pack quantities from the packjob and determine whether new pallet/part pallet (if applicable) is required
            'check whether a pallet record is created
            Select Case CType(packJob.PalletiseModeId, PalletiseMode.PalletiseModeIndex)
                ' Auto mode starts the first pallet itself when the job has none, and afterwards
                ' starts a new one whenever the current pallet is judged finished.
                Case PalletiseMode.PalletiseModeIndex.Auto
                    'create a new pallet/part pallet for the packjob
                    If packJob.PalletId <= 0 Then
                        'create a new pallet/part pallet for the packjob if a pallet record isn't yet created
                        If Not CreateNewPallet(sysArgs, packJob, newPalletId, errMsg) Then Throw New Exception(errMsg)
                        printBaseLabel = True
                    Else
                        Dim newPalletRequired As Boolean = False
                        If Not packJob.ContinuousPacking Then
                            ' Only an exact match counts as full. With UnitsPerPallet 40, a pallet
                            ' holding 40 packs gets a new pallet before this pack is made, while
                            ' one holding 39 takes the pack.
                            newPalletRequired = (palletPackCount = packJob.UnitsPerPallet)
                        Else
                            ' With continuous packing, packs are not counted; a new pallet starts
                            ' whenever the current one is not flagged as a part pallet.
                            newPalletRequired = Not packJob.Pallet.PartPallet
                        End If
                        If newPalletRequired Then
                            'build new pallet for a full pallet pack job, if the pallet is full, or part pallet if the pallet isn't full and the part pallet flag is set to false
                            If Not CreateNewPallet(sysArgs, packJob, newPalletId, errMsg) Then Throw New Exception(errMsg)
                            printBaseLabel = True
                        End If
                    End If
                ' ManualAuto never starts the first pallet, so one must already be set on the job;
                ' after that, the same rule as Auto decides when to replace it.
                Case PalletiseMode.PalletiseModeIndex.ManualAuto
                    'if the pallet card column is null, throw exception
                    If packJob.PalletId <= 0 Then Throw New Exception("Pallet must be set against the packjob to use the manual/auto palletise mode")
                    Dim newPalletRequired As Boolean = False
                    If Not packJob.ContinuousPacking Then
                        newPalletRequired = (palletPackCount = packJob.UnitsPerPallet)
                    Else
                        newPalletRequired = Not packJob.Pallet.PartPallet
                    End If
                    If newPalletRequired Then
                        'Delete the pallet card column from the packjob and create a new pallet card for the next pallet
                        If Not CreateNewPallet(sysArgs, packJob, newPalletId, errMsg) Then Throw New Exception(errMsg)
                        printBaseLabel = True
                    End If
                ' Manual mode never creates pallets. The set pallet must be a part pallet or still
                ' empty, and only its first pack asks for a base label, with newPalletId reporting
                ' the existing pallet.
                Case PalletiseMode.PalletiseModeIndex.Manual
                    If packJob.PalletId <= 0 Then Throw New Exception("Pallet must be set against the packjob to use the manual palletise mode")
                    If Not (packJob.Pallet.PartPallet OrElse packJob.Pallet.Packs.Count = 0) Then Throw New Exception(String.Format("Pallet {0} is full. Please change the pallet on the packjob to continue", packJob.Pallet.LookupField))
                    If palletPackCount = 0 Then
                        printBaseLabel = True
                        newPalletId = packJob.PalletId
                    Else
                        printBaseLabel = False
                    End If
                ' Any other mode creates a new pallet for each pack, but only when
                ' CreateStockByPallet is on. Its type comes from the product's first pallet type
                ' link, and PalletId is set on the job object here without saving the job.
                Case Else
                    If Registry.AppReg(sysArgs).CreateStockByPallet Then
                        Dim palletTypeId As Integer
                        If packJob.Product.ProductToPalletTypes.Count > 0 Then
                            palletTypeId = packJob.Product.ProductToPalletTypes.First.PalletTypeId
                        Else
                            Throw New Exception(String.Format("No Product to pallet type set up for product: {0}", packJob.Product))
                        End If
                        Dim palletBO As New Pallet(sysArgs)
                        If Not palletBO.CreateNewPallet(palletTypeId,
                                errMsg,
                                newPalletId,
                                If(Application.SessionCache.PalletsCreatedInPackedStatus, PalletStatus.PalletStatusIndex.Packed, PalletStatus.PalletStatusIndex.Available),
                                facilityId:=packJob.Packrun.FacilityId) Then
                            Throw New Exception(String.Format("Error creating new pallet for packjob: {0}", errMsg))
                        End If
                        packJob.PalletId = newPalletId
                        printBaseLabel = True
                    End If
            End Select

            ' A packWeight of zero or less falls back to the product weight; for example, 0 with a
            ' product weight of 12.5 records 12.5. The pack's LookupField is used just below to
            ' move it.
            mr = pack.CreatePacks(packJob,
                                errMsg,
                                pack,
                                If(Application.SessionCache.PalletsCreatedInPackedStatus, PackStatus.PackStatusIndex.Packed, PackStatus.PackStatusIndex.Available),
                                packMode:=PackingMode.PackingModeIndex.Palletised,
                                printingStationAreaId:=printingStationAreaId,
                                packWeight:=If(packWeight > 0, packWeight, packJob.Product.Weight))
            If mr.Result <> MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)

            'move the pack onto the pallet
            mr = New Pallet(sysArgs).MovePackToPallet(nPalletNumber:=packJob.Pallet.LookupField,
                                                      nPackNumber:=pack.LookupField,
                                                      errMsg:=errMsg)
            If mr.Result <> MethodResultStatus.Success Then Throw New Exception(String.Format("Error moving pack to pallet: {0}", mr.ErrorMessage))

            ' Reloads the pallet by the job's PalletId, which a branch above may have changed, so
            ' the count check in UpdatePackJobRequiredPallets and the indicator list read the
            ' pallet as stored after the move.
            packJob.Pallet.OpenRecord(packJob.PalletId)
            mr = UpdatePackJobRequiredPallets(packJob)
            If mr.Result <> MethodResultStatus.Success Then Throw New Exception(String.Format("Error updating packjob required pallets: {0}", mr.ErrorMessage))
            ' Indicators are copied only when a base label is due and the registry does not
            ' already apply them when packs are moved.
            If printBaseLabel AndAlso Not Registry.AppReg(sysArgs).ApplyIndicatorsOnPackMove Then
                ' This holds the indicator type IDs already on the pallet. Each type applied in
                ' the loop is added as well, so every type is set at most once.
                Dim palletIndicators As List(Of Integer) = (From x As PalletToPalletIndicator In packJob.Pallet.PalletToPalletIndicators Select x.PalletIndicator.PalletIndicatorTypeId).ToList
                'Apply Packjob Pallet Indicators to the base pallet as its creation won't trigger their application.
                Dim indicators As Dictionary(Of Integer, Integer) = PackJobPalletIndicator.LoadPackjobPalletIndicatorsWithType(sysArgs, packJob.ID)
                For Each packjobPL As KeyValuePair(Of Integer, Integer) In indicators
                    If Not palletIndicators.Contains(packjobPL.Value) Then
                        packJob.Pallet.SetPalletIndicator(New List(Of Integer) From {packJob.PalletId}, packjobPL.Value, packjobPL.Key, False, True, Nothing)
                        palletIndicators.Add(packjobPL.Value)
                    End If
                Next
            End If

            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            ' Anything saved before the failure, such as a pallet stored on the job by
            ' CreateNewPallet, stays in place; this method does not undo it.
            Return New MethodResult(MethodResultStatus.Error, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Creates a pallet of the given type, or of the job's own type when palletTypeId is 0, in the
    ''' packrun's facility. It then points the job at the pallet and saves the job. Failures return
    ''' False with the reason in errMsg instead of throwing.
    ''' </summary>
    Public Shared Function CreateNewPallet(sysArgs As ISystemArguments, ByRef packJob As PackJob, ByRef newPalletId As Integer, ByRef errMsg As String, Optional palletTypeId As Integer = 0) As Boolean
        Try
            If palletTypeId = 0 Then palletTypeId = packJob.PalletTypeId
            If Not New Pallet(sysArgs).CreateNewPallet(palletTypeId,
                                                       errMsg, newPalletId, If(Application.SessionCache.PalletsCreatedInPackedStatus, PalletStatus.PalletStatusIndex.Packed, PalletStatus.PalletStatusIndex.Available),
                                                       facilityId:=packJob.Packrun.FacilityId) Then Throw New Exception(String.Format("Error creating new pallet for packjob: {0}", errMsg))
            packJob.PalletId = newPalletId
            Dim mr As IMethodResult = packJob.SaveRecord(True)
            If mr.Result <> MethodResultStatus.Success Then Throw New Exception(String.Format("Error saving new pallet to packjob: {0}", mr.ErrorMessage))
            mr = Nothing
            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts down RequiredPallets when a pallet is finished and pauses the job when none remain.
    ''' It returns Success without changes for continuous packing and for modes other than Auto and
    ''' ManualAuto. It also does so while the pallet is below UnitsPerPallet, unless
    ''' PrintPalletCards is set.
    ''' </summary>
    Public Shared Function UpdatePackJobRequiredPallets(ByRef packJob As PackJob) As IMethodResult
        If packJob.ContinuousPacking Then
            Return New MethodResult(MethodResultStatus.Success)
        End If
        ' With UnitsPerPallet 40 and PrintPalletCards off, a pallet of 39 packs returns here and
        ' one of 40 goes on. With PrintPalletCards on, every call goes on.
        If packJob.Pallet.Packs.Count < packJob.UnitsPerPallet AndAlso Not packJob.PrintPalletCards Then
            Return New MethodResult(MethodResultStatus.Success)
        End If

        If packJob.PalletiseModeId <> PalletiseMode.PalletiseModeIndex.Auto AndAlso packJob.PalletiseModeId <> PalletiseMode.PalletiseModeIndex.ManualAuto Then Return New MethodResult(MethodResultStatus.Success)
        ' RequiredPallets 1 becomes 0 and pauses the job. A value already 0 stays 0 but sets
        ' Paused again, and negative values stay as they are without pausing.
        If packJob.RequiredPallets > 0 Then packJob.RequiredPallets -= 1
        If packJob.RequiredPallets = 0 Then
            packJob.Paused = True
        End If
        Return packJob.SaveRecord(True)
    End Function

    ''' <summary>
    ''' Tops up an existing pallet and returns the new pack numbers. It runs synchronously without
    ''' an outer transaction and throws when creation fails.
    ''' </summary>
    Public Shared Function CreateFullPalletAsync(ByVal sysArgs As SystemArguments, packJob As PackJob, palletId As Integer, ByVal weight As Decimal, Optional ByVal packQuantity As Integer = Nothing) As IEnumerable(Of String)
        Dim palletBO As New Pallet(sysArgs)
        palletBO.OpenRecord(palletId)
        Dim fillWith As Integer = packQuantity
        ' Nothing for an Integer is 0, so passing 0 acts as if packQuantity were omitted. The
        ' default fills the gap; for example, a full quantity of 40 with 12 packs on the pallet
        ' creates 28.
        If packQuantity = Nothing Then
            Dim palletPackCount As Integer = palletBO.Packs.Count
            fillWith = GetFullPalletQuantity(sysArgs, packJob) - palletPackCount
        End If
        Dim createdPacks As New Pack(sysArgs)
        Dim createdPackNumbers As New List(Of String)
        Dim createdPalletIds As New List(Of Integer)
        Dim createdPalletMap As New Dictionary(Of String, IEnumerable(Of Integer))
        Dim mr As IMethodResult = CreateAndPalletisePacks(sysArgs,
                               New List(Of String) From {palletBO.LookupField},
                                createdPalletIds,
                               createdPackNumbers,
                                fillWith,
                               packJob, weight, Nothing, createdPalletMap, True
                               )
        If mr.Result <> MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)
        Return createdPackNumbers
    End Function

    ''' <summary>
    ''' Non-continuous jobs use the job's UnitsPerPallet. Continuous jobs read it from the
    ''' product-to-pallet-type link, using the job's pallet type when above 0 and otherwise the
    ''' current pallet's type. The call throws unless the lookup returns 1.
    ''' </summary>
    Public Shared Function GetFullPalletQuantity(ByVal sysArgs As SystemArguments, packJob As PackJob) As Integer
        If Not packJob.ContinuousPacking Then
            Return packJob.UnitsPerPallet
        Else
            Dim fa As New ProductToPalletType.FilterArguments
            With fa
                Dim productToPalletType As New ProductToPalletType(sysArgs)
                If packJob.PalletTypeId > 0 Then
                    .PalletTypeId("=") = packJob.PalletTypeId
                Else
                    .PalletTypeId("=") = packJob.Pallet.PalletTypeId
                End If
                .ProductId("=") = packJob.ProductId
                If productToPalletType.OpenRecordByFilterArguments(fa).Result <> 1 Then Throw New Exception("No Product To Pallet Type record found.")
                Return productToPalletType.UnitsPerPallet
            End With
        End If
    End Function

    ''' <summary>
    ''' Creates unitsPerPallet packs per pallet number, optionally moves them onto that pallet, and
    ''' returns pallet IDs and pack IDs through the ByRef list and map. When
    ''' MinimiseInventoryCreationTransactions is on, one InventoryCreationComplete call does it all.
    ''' Pack and Pallet share the caller's transaction.
    ''' </summary>
    Public Shared Function CreateAndPalletisePacks(ByVal sysargs As ISystemArguments, ByVal palletNumbers As List(Of String), ByRef palletIds As List(Of Integer), ByRef packNumbers As List(Of String), unitsPerPallet As Integer, packjob As PackJob, unitWeight As Decimal, trans As DbTransaction, ByRef palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), ByVal palletise As Boolean, Optional ByVal tempPalletId As Integer = Nothing, Optional ByVal sequenceNumber As Integer = Nothing) As IMethodResult
        Try
            Dim pack As New Pack(sysargs, trans)
            Dim pal As New Pallet(sysargs, trans)
            Dim err As String = String.Empty
            If Registry.AppReg(sysargs).MinimiseInventoryCreationTransactions Then
                If Not pack.InventoryCreationComplete(err, palletNumbers, unitsPerPallet, palletIds, packNumbers, unitWeight, packjob, palletPacksMap,
                                                  trans, If(Application.SessionCache.PalletsCreatedInPackedStatus, PackStatus.PackStatusIndex.Packed, PackStatus.PackStatusIndex.Available), palletise, tempPalletId, sequenceNumber) Then
                    Throw New ApplicationException(err)
                End If
            Else
                For Each palNo In palletNumbers
                    If pack.CreatePacks(packjob, unitsPerPallet, packNumbers, err, unitWeight, tempPalletId, If(Application.SessionCache.PalletsCreatedInPackedStatus, PackStatus.PackStatusIndex.Packed, PackStatus.PackStatusIndex.Available), trans) Then
                        If palletise Then
                            pal.MovePacksToPallet(palNo, packNumbers, String.Empty, trans)
                        End If
                    Else
                        Throw New Exception(err)
                    End If
                    Dim packFilter As New Pack.FilterArguments
                    packFilter.PackNumbers("=") = packNumbers
                    Dim createdPacks = pack.ListAsPacksWithProperties(packFilter, Nothing)
                    ' Dictionary.Add throws on a repeated pallet number, which ends with an Error
                    ' result. The stored value is a deferred LINQ query over createdPacks.
                    palletPacksMap.Add(palNo, (From p As Pack In createdPacks Select CInt(p.ID)))
                    pal.OpenRecordByPalletNumber(palNo)
                    palletIds.Add(pal.ID)
                Next
            End If

            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.Error, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds a minimal pack job for the packrun, product and grader. It uses the product's label
    ''' type, sets the dates to now, takes the harvest date from the packrun, and returns the new ID
    ''' in packjobId. If the grader has a printing station area, that area is then linked to the new
    ''' job.
    ''' </summary>
    Public Shared Function CreateMissingPackJobForPackrun(sysargs As ISystemArguments, pr As Packrun, graderId As Integer, productId As Integer, ByRef packjobId As Integer) As IMethodResult
        Try
            Dim mr As IMethodResult
            Dim printingStationId As Integer = Nothing
            Dim printingStations As List(Of PrintingStation) = (New PrintingStation(sysargs)).ListAsPrintingStationsByGraderId(graderId, Now)
            Dim lt As New Product(sysargs)

            Dim productFilter As New Product.FilterArguments
            productFilter.Id("=") = productId
            ' Only LabelTypeID is loaded, since that is all the new job takes from the product; a
            ' failed open stops before any job is saved.
            mr = lt.OpenRecordWithProperties(productFilter, New String() {"LabelTypeID"})
            If mr.Result <> MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)

            ' Takes the first area of the first station listed for the grader at the current time.
            ' If there is no station or no area, printingStationId stays 0 and no link is made.
            If printingStations IsNot Nothing AndAlso printingStations.Count > 0 Then
                Dim areas = printingStations.First.PrintingStationAreas

                If areas IsNot Nothing AndAlso areas.Count > 0 Then
                    printingStationId = areas.First.ID
                End If
            End If
            Dim newPackJob As New PackJob(sysargs)
            With newPackJob
                .AddNew()
                .PackrunId = pr.ID
                .ProductId = productId
                .OrderLineId = -1
                .TargetCrates = 0
                .PackedOnDate = Now()
                .BestBeforeDate = Now()
                .DisplayUntilDate = Now()
                .HarvestDate = pr.HarvestDate
                .CustomerGroupId = pr.CustomerGroupId
                .GraderId = graderId
                .LabelTypeId = lt.LabelTypeId
                mr = .SaveRecord()
                If mr.Result <> MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)
                packjobId = .ID
                If printingStationId > 0 Then
                    Dim packJobPS As New PackJobToPrintingStationArea(sysargs)
                    ' Removes at most one link: the first one on this area whose pack job belongs
                    ' to the same packrun. Links for other packruns stay.
                    For Each item In packJobPS.ListAsPackJobToPrintingStationAreasByPrintingStationAreaId(printingStationId, Now)
                        If item.PackJob.PackrunId = pr.ID Then
                            packJobPS.EnforceDelete = True
                            mr = packJobPS.DeleteRecord(item.ID)
                            If mr.Result <> MethodResultStatus.Success Then
                                Throw New ApplicationException("Enable to clear existing printing station setup: " & mr.ErrorMessage)
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    packJobPS.AddNew()
                    packJobPS.PrintingStationAreaId = printingStationId
                    packJobPS.PackJobId = newPackJob.ID
                    mr = packJobPS.SaveRecord()
                    If mr.Result <> MethodResultStatus.Success Then
                        Throw New ApplicationException("Enable to create default print station setup for selected product: " & mr.ErrorMessage)
                    End If
                    packJobPS = Nothing
                End If
            End With

            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.Error, ex.Message)
        End Try
    End Function

End Class
