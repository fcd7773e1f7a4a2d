Imports DorleZa.Reporting
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Server-side steps for palletised pack jobs: creating packs and pallets, printing pallet cards
''' and finishing pallets in the background.
''' </summary>
Public Class PackjobPalletisePrintHelper

    Public Function CreatePack(ByVal sysArgs As ISystemArguments, ByVal packjob As PackJob, ByRef pack As Pack,
                               ByVal mode As PackingMode.PackingModeIndex, ByVal printingStationAreaId As Integer,
                               ByVal packWeight As Decimal, ByRef printBaseLabel As Boolean, ByRef newPalletId As Integer) As IMethodResult
        Try
            'Can only give bulk weighed packs to palletised packjobs
            If mode <> PackingMode.PackingModeIndex.Palletised AndAlso Not packjob.PrintPalletCards Then
                Throw New Exception("Packing mode must be set to Palletised.")
            End If
            If packjob.Paused Then Throw New Exception("Cannot print label, packjob is currently paused.")

            ' Reset so callers see False unless CreatePackAndPallet sets it.
            printBaseLabel = False

            Dim createPackAndPalletResult = PackjobPalletiseHelper.CreatePackAndPallet(sysArgs, packjob.Packrun.FacilityId, packjob, newPalletId, printBaseLabel, pack,
                printingStationAreaId, packWeight)

            If Not createPackAndPalletResult.Result = MethodResultStatus.Success Then
                ' A warning is only logged; the pack still counts as created.
                If createPackAndPalletResult.Result = MethodResultStatus.Warning Then
                    sysArgs.LogError(createPackAndPalletResult.ErrorMessage)
                Else
                    Throw New Exception(createPackAndPalletResult.ErrorMessage)
                End If
            End If

            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.ApplicationError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Must match the signature of CreateFullPalletAsync for AddressOf. It returns pack numbers.
    ''' </summary>
    Private Delegate Function CreateFullPalletDelegate(sysArgs As SystemArguments, packJob As PackJob, palletId As Integer,
                                                        weight As Decimal, packQuantity As Integer) As IEnumerable(Of String)

    ''' <summary>
    ''' Attempts to complete the pallet with a pack (uses packweight or full quantity), if the pallet is full a label is printed else a pallet card is printed
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="packJob"></param>
    ''' <param name="printingStationAreaId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CreateFullPallet(sysArgs As SystemArguments, packJob As PackJob, printingStationAreaId As Integer,
                                     deviceUserId As Integer, Optional weight As Decimal = 0, Optional palletTypeId As Integer = 0,
                                     Optional packQuantity As Integer = 0) As IMethodResult
        Dim workingPalletId As Integer = 0
        Dim result As IMethodResult = New MethodResult(MethodResultStatus.Success)
        Dim errorMessage As String = String.Empty

        ' A paused packjob is rejected before any pallet or print work starts.
        If packJob.Paused Then Return New MethodResult(MethodResultStatus.ApplicationError, "Cannot print label, packjob is currently paused.")

        Try
            ' When the tablet prompts, the overfill check below replaces the zero-quantity check.
            If Not packJob.DoesTabletPrintPrompt() Then
                If PackjobPalletiseHelper.GetFullPalletQuantity(sysArgs, packJob) = 0 Then
                    Throw New ApplicationException("Unit quantity is 0. Make sure product to pallet type data is correct.")
                End If
            ElseIf Registry.AppReg(sysArgs).PreventPalletOverFilling AndAlso packQuantity > 0 Then
                Dim palletTypeToCheck = If(palletTypeId = 0, packJob.PalletTypeId, palletTypeId)
                'Workout unit capacity for pallet type
                Dim productToPalletType As New ProductToPalletType(sysArgs)
                If productToPalletType.OpenRecordByProductIdPalletTypeId(packJob.ProductId, palletTypeToCheck) _
                    .Result <> MethodResultStatus.Success Then Throw New ApplicationException("No product to pallet type for this record, please check data.")

                If packQuantity > productToPalletType.UnitsPerPallet Then
                    Throw New ApplicationException("Selected quantity would overfill pallet, please reduce quantity and try again.")
                End If

            End If
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.ApplicationError, ex.Message)
        End Try

        ' True means packs go onto an existing pallet, so no new pallet is created and no card is
        ' printed.
        Dim partPallet = False

        ' Modes other than Manual and SemiAuto fall through with partPallet False, so they always
        ' get a new pallet and card.
        Select Case packJob.PalletiseModeId
            Case PalletiseMode.PalletiseModeIndex.Manual
                'If this packjob is set up for manual palletise then check that the pallet that is selected in the edit page is a part pallet
                'e.g. they must be using it to fill pallets
                If packJob.PalletId <= 0 Then
                    Return New MethodResult(MethodResultStatus.ApplicationError, "Pallet must be set against the packjob to use the manual palletise mode")
                End If
                'The selected pallet may not be a part pallet, return an error so the client can deal with it
                If Not packJob.Pallet.PartPallet Then
                    Return New MethodResult(MethodResultStatus.ApplicationError,
                                            String.Format("Pallet {0} is full. Please change the pallet on the packjob to continue", packJob.Pallet.LookupField))
                End If
                partPallet = True
                workingPalletId = packJob.PalletId
            Case PalletiseMode.PalletiseModeIndex.ManualAuto
                'If this packjob is set up for semiauto palletise then check that the pallet assigned to the packjob is a part pallet
                'e.g. they must be using it to fill pallets
                If packJob.PalletId <= 0 Then
                    Return New MethodResult(MethodResultStatus.ApplicationError, "Pallet must be set against the packjob to use the manual palletise mode")
                End If
                'To ensure pallets are filled up and only filled up to the number of packs per pallet
                Dim numberPacks As Integer = packJob.Pallet.Packs.Count
                Dim createNewPallet = False
                'Whilst we are creating continuous packs the pallets will always partially fill. Bulk pack weighing will fill a pallet completely
                'and there is no way of knowing how many packs have been weighed and added to the pallet
                If Not packJob.ContinuousPacking Then
                    ' A new pallet is used only when the pack count equals UnitsPerPallet exactly.
                    ' For example, with 40 per pallet, 39 packs keep filling this pallet and 40
                    ' start a new one.
                    createNewPallet = packJob.UnitsPerPallet <> numberPacks
                Else
                    ' With continuous packing, the current pallet keeps filling while it is still
                    ' flagged as a part pallet.
                    createNewPallet = packJob.Pallet.PartPallet
                End If
                If createNewPallet Then
                    partPallet = True
                    workingPalletId = packJob.PalletId
                End If
        End Select

        If Not partPallet Then
            If Not PackjobPalletiseHelper.CreateNewPallet(sysArgs, packJob, workingPalletId, errorMessage, palletTypeId) Then
                sysArgs.LogError(errorMessage)
                Return New MethodResult(MethodResultStatus.ApplicationError, errorMessage)
            End If

            ' Without pallet cards, the default base label format and the full pallet card type are
            ' used.
            Dim labelFormat As Integer = If(packJob.PrintPalletCards, packJob.PalletCardFormatId,
                                            Registry.AppReg(sysArgs).DefaultBaseLabelFormatId)
            Dim palletCardType As Integer = If(packJob.PrintPalletCards, packJob.PalletCardFormat.PalletCardTypeId, LabelGenerator.PalletCardType.Full)

            'Print a new pallet card each time
            Dim printer As Printer = Nothing
            ' printer stays Nothing when no station area is given or the area has no printer.
            If printingStationAreaId > 0 Then
                Dim printingStationArea As New PrintingStationArea(sysArgs)
                printingStationArea.OpenRecord(printingStationAreaId)
                If printingStationArea.PrinterId > 0 Then
                    printer = printingStationArea.Printer
                End If
                printingStationArea = Nothing

            End If
            result = New DorleZa.Reporting.LabelGenerator(sysArgs, Nothing).PrintPalletCards(New Integer() {workingPalletId},
                                                                                                           CType(palletCardType, LabelGenerator.PalletCardType), False,
                                                                                                           printer:=printer, palletCardFormatId:=labelFormat, userId:=deviceUserId,
                                                                                                           packjobId:=CInt(packJob.ID), weight:=weight, palletisationQtyToPrint:=packQuantity)

            If result.Result <> MethodResultStatus.Success Then
                sysArgs.LogError(result.ErrorMessage)
                Return result
            End If
        End If

        'Reset the async process to check for this new pack
        Dim result_processAllUnmovedPacks As New CreateFullPalletDelegate(AddressOf PackjobPalletiseHelper.CreateFullPalletAsync)
        ' Runs CreateFullPalletAsync on a pool thread, so this method returns before the pallet is
        ' finished. AsyncProcessFinished receives the tuple as state. A weight of 0 falls back to
        ' the product weight.
        result_processAllUnmovedPacks.BeginInvoke(sysArgs, packJob, workingPalletId, If(weight = 0, packJob.Product.Weight, weight), packQuantity,
                                                  AddressOf AsyncProcessFinished,
                                                  New Tuple(Of ISystemArguments, PackJob, Integer)(sysArgs, packJob, printingStationAreaId))

        ' Runs while the background pallet job may still be working.
        PackjobPalletiseHelper.UpdatePackJobRequiredPallets(packJob)
        Return New MethodResult(MethodResultStatus.Success)
    End Function

    Private Shared Sub AsyncProcessFinished(ByVal ar As IAsyncResult)
        Try
            'clean up
            ar.AsyncWaitHandle.Close()

            ' The cast works because delegate BeginInvoke hands back a remoting AsyncResult. It
            ' exposes the delegate needed for EndInvoke.
            Dim callResult As Runtime.Remoting.Messaging.AsyncResult = CType(ar, Runtime.Remoting.Messaging.AsyncResult)
            Dim locState = (CType(callResult.AsyncState, Tuple(Of ISystemArguments, PackJob, Integer)))
            Dim packJob As PackJob = locState.Item2
            Dim sysArgs As ISystemArguments = locState.Item1
            Dim printingStationAreaId As Integer = locState.Item3
            Dim result As IMethodResult = Nothing
            'This line below actually returns a result...
            ' EndInvoke returns the pack numbers from CreateFullPalletAsync. It is always called so
            ' the call completes.
            Dim packNumbers = (CType(callResult.AsyncDelegate, CreateFullPalletDelegate).EndInvoke(ar))
            If packJob.PrintPackLabels Then

                Dim packs As New List(Of Pack)
                Dim printingStationArea As New PrintingStationArea(sysArgs)
                printingStationArea.OpenRecord(printingStationAreaId)
                For Each packNumber In packNumbers
                    Dim locPack As New Pack(sysArgs)
                    locPack.OpenRecordByPackNumber(packNumber)
                    packs.Add(locPack)
                Next
                ' The job's label type, which the StarNet (TCP) label needs for its template; a report label's layout is the same one.
                result = LabelGenerator.CreateLabel(packs.Select(Function(x) CInt(x.ID)).ToList(), printingStationArea.Printer, sysArgs, labelType:=packJob.LabelType)
                If result.Result <> MethodResultStatus.Success Then sysArgs.LogError(result.ErrorMessage)

            End If
        Catch ex As Exception
            CType(ar.AsyncState, Tuple(Of ISystemArguments, PackJob, Integer)).Item1.LogError(ex.ToString())
        End Try

    End Sub

End Class
