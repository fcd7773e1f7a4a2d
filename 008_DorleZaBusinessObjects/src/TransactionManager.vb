' Applies pack, pallet, bin, receipt, despatch and packaging transactions on one database
' transaction. A caller builds a TransHeader, usually through CreateTransHeader, adds its line
' collections, and passes it to Process inside a TransactionManagerProcessObjects. Process
' validates the header and, if it passes, routes it by TransTypeId to one Process_ handler. Some
' handlers have a bulk twin, chosen by UseBulkMethods. Each handler shown saves the header first
' so it has an ID, then passes that ID on to its lines before saving them. Handlers report failure
' either by returning False with errMsg filled, which Process turns into an exception, or by
' throwing themselves.
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Dapper
Imports System.Transactions
Imports System.Windows.Forms
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports DorleZa.MYOBApiCommunication
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.RegistryWrappers

Partial Public Class TransactionManager
    ''' <summary>
    ''' Passed to every TransHeader this class creates. It also supplies the user id for new headers
    ''' and the arguments for the registry lookup that picks the credit and debit note paths.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The open database transaction handed to each TransHeader built here and to the registry
    ''' lookup. No code in this class commits it or rolls it back.
    ''' </summary>
    Private mDbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' The handlers that have a bulk path (BulkTransactionManager) take it when this is set.
    ''' </summary>
    Public Property UseBulkMethods As Boolean
    ''' <summary>
    ''' A created pallet takes the location room its TransPallet names when this is set.
    ''' </summary>
    Public Property SetDefaultLocation As Boolean
    ''' <summary>
    ''' Process stops the pallet pack cache first unless this is set.
    ''' </summary>
    Public Property UsePackCache As Boolean
    ''' <summary>
    ''' The InwardsBinId of the last bin line that a bin deletion processed.
    ''' </summary>
    Public Property LastUsedBinId As Integer

    ''' <summary>
    ''' Stores both arguments as given, with no checks. A Nothing transaction is kept as is and is
    ''' only used later, when headers are created or the registry is read.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mDbTransaction = transaction
    End Sub

    ''' <summary>
    ''' A new, unsaved header of the given type for the current user, dated now. computerName is the
    ''' device the transaction comes from. Process saves the header with its lines.
    ''' </summary>
    Public Function CreateTransHeader(ByVal transType As TransTypeIndex, Optional ByVal computerName As String = "") As TransHeader
        ' The header is built on this manager's own system arguments and transaction. AddNew runs
        ' before any field is set, so the assignments below go onto a fresh record rather than
        ' onto whatever the object held.
        Dim header As New TransHeader(mSysArgs, mDbTransaction)
        header.AddNew()
        header.TransTypeId = transType
        ' CInt converts the user id from the system arguments and throws if the value cannot fit
        ' in an Integer.
        header.AppUserId = CInt(mSysArgs.AppUserId)
        ' A header names its device, else this machine, and the program's version (ValidateRecord requires both).
        header.ComputerName = If(computerName = "", Environment.MachineName, computerName)
        header.SoftwareVersion = CurrentApplicationVersion()
        ' The date is local machine time taken when the header is created, not when Process later
        ' saves it.
        header.TransactionDate = Now
        Return header
    End Function

    ''' <summary>
    ''' Applies one transaction. The header must pass ValidateRecord first; otherwise the joined
    ''' messages are thrown as an ArgumentException and no handler runs. A TransTypeId that matches
    ''' no Case falls through the Select, so Process returns without saving anything and without
    ''' raising an error. Handler failures surface as exceptions: an ArgumentException carrying the
    ''' handler's errMsg, an ApplicationException for PalletTypeRework, or whatever the handler
    ''' throws itself.
    ''' </summary>
    Public Sub Process(processObjects As TransactionManagerProcessObjects)
        ' This runs before validation, so the pack cache is stopped even when the header is then
        ' rejected.
        If Not UsePackCache Then
            Globals.PalletPacksCache.StopCaching()
        End If
        ' method to process transaction.
        ' get the object reference. This ususaly is same for each transaction.
        Dim myTransHeader As TransHeader = processObjects.TransHeader

        ' The ValidateRecordResult instance only formats the list that ValidateRecord returns into
        ' one string, and an empty string means the header passed. After that, errMsg is reused as
        ' the ByRef buffer that each handler fills on failure.
        Dim result As New Torvovia.Core.ValidateRecordResult()
        Dim errMsg As String = result.ValidateRecordResultsToString(myTransHeader.ValidateRecord())
        ' then process it using a call to the appropriate routine.
        If Len(errMsg) > 0 Then
            Throw New ArgumentException(errMsg)
        End If
        With myTransHeader
            Select Case .TransTypeId
                ' The trailing flag tells the two weight adjustment types apart: True here for
                ' pack weight, and False below for despatch weight.
                Case TransTypeIndex.PalletPackweightAdjustment
                    If Not Process_PalletWeightAdjustment(processObjects, errMsg, True) Then Throw New ArgumentException(errMsg)
                ' The three treatment types share one handler and differ only by two flags: on
                ' arrival passes False, True; rework passes True, False; despatch passes False,
                ' False.
                Case TransTypeIndex.PalletOnarrivalTreatment
                    If Not Process_PalletTreatment(processObjects, False, True, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PalletReworkTreatment
                    If Not Process_PalletTreatment(processObjects, True, False, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PalletDespatchTreatment
                    If Not Process_PalletTreatment(processObjects, False, False, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PalletDespatchPallet
                    If Not Process_PalletDespatch(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PalletDespatchWeightAdjustment
                    If Not Process_PalletWeightAdjustment(processObjects, errMsg, False) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.SetPalletToField
                    ' The flag chooses the indicator: False for SetPalletToField and True for
                    ' SetPalletToError.
                    If Not Process_PalletIndicatorUpdate(processObjects, False, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.SetPalletToError
                    If Not Process_PalletIndicatorUpdate(processObjects, True, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PackPickRateUpdate
                    If Not Process_PackPickRateUpdate(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.FieldPackQualityUpdate
                    If Not Process_FieldPackQualityUpdate(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PalletTemperatureChange,
                    TransTypeIndex.PalletDespatchTemperature
                    ' Both temperature types share one handler, and isDespatch is True only for
                    ' PalletDespatchTemperature.
                    Dim isDespatch As Boolean
                    isDespatch = (.TransTypeId = TransTypeIndex.PalletDespatchTemperature)
                    If Not Process_ChangePalletTemperature(processObjects, isDespatch, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PayrollId_export
                    If Not Process_PayrollExport(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.UpdatePicker
                    If Not Process_UpdatePicker(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' Owner changes and type changes go through the same market adjustment handler.
                Case TransTypeIndex.ChangePalletOwner,
                TransTypeIndex.ChangePalletType
                    If Not Process_PalletMarketAdjustment(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.CreditNotePalletCreation
                    If Not Process_CreditNotePalletCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.LoadTruck
                    If Not Process_TruckLoad(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.UnLoadTruck
                    If Not Process_TruckUnload(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PalletWriteOff
                    If Not Process_PalletWriteOff(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.CreditPalletRework,
                    TransTypeIndex.PalletReworkPallet
                    If Not Process_ReworkPack(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.NewCreditNote,
                    TransTypeIndex.NewSupplyPack
                    ' The bulk path needs two conditions: UseBulkMethods must be set and the
                    ' registry's EnableOrderlineDespatching must be off. With order-line
                    ' despatching on, the standard handler runs even when bulk methods are
                    ' requested. The registry is read with this manager's arguments and
                    ' transaction.
                    If UseBulkMethods AndAlso Not Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching Then
                        If Not Process_BulkCreditNoteCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_CreditNoteCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.RemoveCreditPacks
                    If Not Process_RemoveCreditPacks(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.NewBin
                    If Not Process_BinCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DeleteBin
                    If Not Process_BinDeletion(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ChangeBinDetails
                    If Not Process_BinAmendment(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ReceiptBin
                    If Not Process_BinReceipt(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' Bin tips, whole-bin tips and pallet untips use the bulk tip handler when
                ' UseBulkMethods is set, and the standard one otherwise.
                Case TransTypeIndex.TipBin,
                    TransTypeIndex.TipWholeBin, TransTypeIndex.UntipPallet
                    If UseBulkMethods Then
                        If Not Process_BulkBinTip(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_BinTip(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.UnreceiptBin
                    If Not Process_UnReceiptBin(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.NewReceipt
                    If UseBulkMethods Then
                        If Not Process_BulkReceiptTransaction(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        ' NewReceipt and ReceiptAmendment share the standard receipt handler. Its
                        ' last argument is False for a new receipt and True for an amendment.
                        If Not Process_ReceiptTransaction(processObjects, errMsg, False) Then Throw New ArgumentException(errMsg)
                    End If
                ' Completing a bulk receipt always uses the bulk completion handler, whatever
                ' UseBulkMethods says. CompletePackBulk below follows the same rule.
                Case TransTypeIndex.CompleteReceiptBulk
                    If Not Process_BulkReceiptTransactionComplete(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ReceiptAmendment
                    If Not Process_ReceiptTransaction(processObjects, errMsg, True) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DeleteReceipt
                    If Not Process_ReceiptDeletion(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.NewPack
                    If UseBulkMethods Then
                        If Not Process_BulkPackCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_PackCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.CompletePackBulk
                    If Not Process_BulkPackCreationComplete(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ActivatePack
                    If Not Process_PackActivation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.NewPallet
                    If UseBulkMethods Then
                        If Not Process_BulkPalletCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_PalletCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.PalletisePack
                    If UseBulkMethods Then
                        If Not Process_BulkPalletisePack(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_PalletisePack(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.PalletUnPalletise
                    ' Only the bulk palletise handler takes packs off their pallet, for this type.
                    If Not Process_BulkPalletisePack(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' AmendPallet always takes the standard palletise handler, even when
                ' UseBulkMethods is set.
                Case TransTypeIndex.AmendPallet
                    If Not Process_PalletisePack(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.RetipPack
                    If Not Process_PackRetip(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' Customer and damaged pack despatch call the same handler, as do
                ' CompleteDespatchPack and UndespatchPartPallet below. The handler receives only
                ' processObjects, so it can tell these types apart only from what that object
                ' carries.
                Case TransTypeIndex.DespatchPackToCustomer
                    If Not Process_PackDespatch(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DespatchPackToDamaged
                    If Not Process_PackDespatch(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PackWriteOff
                    If Not Process_PackWriteOff(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' CreateCustomerDespatch and CreateIntercoDespatch share one handler.
                Case TransTypeIndex.CreateCustomerDespatch
                    If Not Process_DespatchTransaction(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.CreateIntercoDespatch
                    If Not Process_DespatchTransaction(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' CompleteDespatchPallet switches to the bulk despatch handler when UseBulkMethods
                ' is set. DespatchPallet, RollupPallet and PalletDespatchPallet always use the
                ' standard Process_PalletDespatch.
                Case TransTypeIndex.CompleteDespatchPallet
                    If UseBulkMethods Then
                        If Not Process_BulkPalletDespatch(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_PalletDespatch(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.CompleteDespatchPack, TransTypeIndex.UndespatchPartPallet
                    If Not Process_PackDespatch(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PackRegrade,
                TransTypeIndex.PackRework
                    If Not Process_PackRework(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DeletePack
                    If Not Process_PackDelete(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ReturnPack
                    If Not Process_PackReturn(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DespatchPallet, TransTypeIndex.RollupPallet
                    If Not Process_PalletDespatch(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DeletePallet
                    If Not Process_PalletDelete(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DeleteDespatch
                    If Not Process_DespatchDelete(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' Ungrading, pack changes and pack untips follow UseBulkMethods to either the bulk
                ' or the standard pack tip handler.
                Case TransTypeIndex.PackUngrade, TransTypeIndex.PackChangePack, TransTypeIndex.UntipPack
                    If UseBulkMethods Then
                        If Not Process_BulkPackTip(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_PackTip(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.AllowMixedMaterial
                    If Not Process_AllowMixedMaterials(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.LocatePallet
                    If Not Process_LocatePallet(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.CompletePallet
                    If Not Process_PalletActivation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' Every packaging type in this list goes to the same stock adjustment handler.
                Case TransTypeIndex.NewPackaging,
                 TransTypeIndex.DeletePackaging,
                 TransTypeIndex.ReceiptPackaging,
                 TransTypeIndex.DespatchPackaging,
                 TransTypeIndex.ProcessPackaging,
                 TransTypeIndex.WriteOffPackaging,
                 TransTypeIndex.ScanPackstocktake,
                 TransTypeIndex.WriteOffMixedPackaging,
                 TransTypeIndex.CreatePackaging,
                 TransTypeIndex.AmendPackaging,
                 TransTypeIndex.NewSupplyPackaging,
                 TransTypeIndex.StockTakeAdjustmentPackaging,
                 TransTypeIndex.ReceiptSupplyPackaging,
                 TransTypeIndex.ReturnSupplyPackaging
                    If Not Process_PackagingStockAdjustment(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PackaAdjust
                    If Not Process_PackAdjust(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PackaAdjustPlanting
                    If Not Process_PackAdjustPlanting(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PalletTypeRework
                    ' A failed pallet type rework raises ApplicationException here, unlike the
                    ' ArgumentException that every other case raises.
                    If Not Process_PalletTypeRework(processObjects, errMsg) Then Throw New ApplicationException(errMsg)
                Case TransTypeIndex.DESPATCHPALLETTRAY,
                    TransTypeIndex.DESPATCHPALLETCASUAL, TransTypeIndex.DESPALL, TransTypeIndex.DespatchDeallocate
                    If Not Process_PalletDespatchAllocate(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ALLOCATEPALLET_PACKRUN_TRAYED,
                    TransTypeIndex.ALLOCATEPALLET_PACKRUN_BULK
                    If Not Process_PalletPackrunAllocate(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ReceiveInwardsRecieptTransaction
                    If Not Process_ReceiveInwardsRecieptTransaction(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ReturnInwardsPalletTransaction
                    If Not Process_ReturnInwardsPalletTransaction(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.ReturnInwardsPackTransaction
                    If Not Process_ReturnInwardsPackTransaction(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DebitNotePalletCreation
                    If Not Process_DebitNotePalletCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.NewDebitNote,
                    TransTypeIndex.ReturnSupplyPack
                    ' Debit notes and supply returns follow the same rule as credit notes: the
                    ' bulk path runs only when UseBulkMethods is set and order-line despatching is
                    ' off.
                    If UseBulkMethods AndAlso Not Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching Then
                        If Not Process_BulkDebitNoteCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    Else
                        If Not Process_DebitNoteCreation(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                    End If
                Case TransTypeIndex.RemoveDebitPacks
                    If Not Process_RemoveDebitPacks(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.PrintJob
                    If Not Process_PrintJob(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' Inserting and deleting bulk transaction records both go to the same handler.
                Case TransTypeIndex.BulkInsertTransactionRecords
                    If Not Process_BulkInsertTransactionRecords(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.DeleteBulkInsertTransactionRecords
                    If Not Process_BulkInsertTransactionRecords(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                ' Issue and preweigh scans share handlers, one for pallets here and one for packs
                ' below.
                Case TransTypeIndex.IssuePallet,
                    TransTypeIndex.ScanPreweighPallet
                    If Not Process_IssuePallet(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
                Case TransTypeIndex.IssuePack,
                    TransTypeIndex.ScanPreweighPack
                    If Not Process_IssuePack(processObjects, errMsg) Then Throw New ArgumentException(errMsg)
            End Select
        End With
        ' This clears only the local reference; processObjects still holds the header for the
        ' caller.
        myTransHeader = Nothing
    End Sub

    ''' <summary>
    ''' Saves the header, hands its ID to processObjects so the pending records can carry it, then
    ''' runs the bulk insert. The header is saved first so that myTransHeader.ID belongs to the
    ''' saved record when it is handed on. A failed header save returns False with errMsg set, while
    ''' failures in the two later steps throw through ThrowIfError.
    ''' </summary>
    Private Function Process_BulkInsertTransactionRecords(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
        Dim myTransHeader As TransHeader = processObjects.TransHeader

        Dim results As IMethodResult = myTransHeader.SaveRecord()
        If results.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("TransHeader Save err: {0}", results.ErrorMessage)
            Return False
        End If
        processObjects.PopulateTransHeaderIds(myTransHeader.ID).ThrowIfError()
        processObjects.BulkInsertHelper.PerformBulkInsert.ThrowIfError()

        myTransHeader = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Changes the picker on each pack named by the header's TransPack lines. The header is saved
    ''' once, and then each line is stamped with the header's ID and applied in collection order.
    ''' The per-line step throws on any failure rather than returning False, so one bad line stops
    ''' all the lines after it with an exception.
    ''' </summary>
    Private Function Process_UpdatePicker(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
        Dim myTransHeader As TransHeader = processObjects.TransHeader
        Dim results As IMethodResult

        ' The count is checked before SaveRecord, so an empty transaction is rejected without
        ' writing a header.
        If myTransHeader.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        results = myTransHeader.SaveRecord()
        If results.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("TransHeader Save err: {0}", results.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In myTransHeader.TransPack
            ' The ID is read after the header save, which links each line to the saved header.
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Me.Process_TransPack_UpdatePicker(processObjects, myTransPack) Then
                Return False
            End If
        Next
        myTransHeader = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Loads the pack the line names into processObjects.Pack, sets its picker, clears
    ''' PayrollExported, and saves the pack before the line. The same Pack object is reused for
    ''' every line, and each OpenRecord replaces what the previous line left in it. Each line must
    ''' carry a PickerId, because its .Value is read directly. Any failed open or save throws an
    ''' Exception prefixed with the method name, so the method only ever returns True.
    ''' </summary>
    Private Function Process_TransPack_UpdatePicker(processObjects As TransactionManagerProcessObjects, myTransPack As TransPack) As Boolean

        Dim myPack = processObjects.Pack
        Dim results = myPack.OpenRecord(myTransPack.PackId)

        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_UpdatePicker : " & results.ErrorMessage)
        myPack.PickerId = myTransPack.PickerId.Value
        ' Clearing PayrollExported marks the pack as not yet exported after its picker changes.
        myPack.PayrollExported = False
        results = myPack.SaveRecord
        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_UpdatePicker : " & results.ErrorMessage)
        ' The pack is saved before the line, so a failed pack save throws before the line is
        ' written.
        results = myTransPack.SaveRecord
        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_UpdatePicker : " & results.ErrorMessage)

        Return True

    End Function

    ''' <summary>
    ''' Works like the picker update: it rejects an empty TransPack list, saves the header, then
    ''' stamps and applies each line in order. Only the wording of the header save message differs.
    ''' </summary>
    Private Function Process_PayrollExport(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransHeader As TransHeader = processObjects.TransHeader
        Dim results As IMethodResult

        If myTransHeader.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        results = myTransHeader.SaveRecord()
        If results.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("Error saving Trans Header: {0}", results.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In myTransHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Me.Process_TransPack_PayrollExport(processObjects, myTransPack) Then
                Return False
            End If
        Next
        myTransHeader = Nothing

        Return True


    End Function
    ''' <summary>
    ''' Copies the line's PayrollExported value onto the pack, so one transaction can set the flag
    ''' either way. The picker and quality updates, by contrast, always clear it. The pack is saved
    ''' before the line, and any failed open or save throws with the method name as prefix.
    ''' </summary>
    Private Function Process_TransPack_PayrollExport(processObjects As TransactionManagerProcessObjects, transPack As TransPack) As Boolean

        Dim myPack = processObjects.Pack
        Dim results = myPack.OpenRecord(transPack.PackId)

        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_PayrollExport : " & results.ErrorMessage)
        myPack.PayrollExported = transPack.PayrollExported
        results = myPack.SaveRecord
        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_PayrollExport : " & results.ErrorMessage)
        results = transPack.SaveRecord
        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_PayrollExport : " & results.ErrorMessage)

        Return True

    End Function

    ''' <summary>
    ''' Follows the same sequence for quality changes: reject an empty line list, save the header,
    ''' then stamp and apply each TransPack in order.
    ''' </summary>
    Private Function Process_FieldPackQualityUpdate(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransHeader As TransHeader = processObjects.TransHeader
        Dim results As IMethodResult

        If myTransHeader.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        results = myTransHeader.SaveRecord()
        If results.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("Error saving Trans Header: {0}", results.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In myTransHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Me.Process_TransPack_FieldPackQualityUpdate(processObjects, myTransPack) Then
                Return False
            End If
        Next
        myTransHeader = Nothing

        Return True

    End Function
    ''' <summary>
    ''' Copies the line's FieldPackQualityId onto the reused processObjects.Pack and clears
    ''' PayrollExported. It then saves the pack before the line, and any failed open or save throws
    ''' with the method name as prefix.
    ''' </summary>
    Private Function Process_TransPack_FieldPackQualityUpdate(processObjects As TransactionManagerProcessObjects, transPack As TransPack) As Boolean

        Dim myPack = processObjects.Pack
        Dim results = myPack.OpenRecord(transPack.PackId)

        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_FieldPackQualityUpdate : " & results.ErrorMessage)
        myPack.FieldPackQualityId = transPack.FieldPackQualityId
        myPack.PayrollExported = False
        results = myPack.SaveRecord
        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_FieldPackQualityUpdate : " & results.ErrorMessage)
        results = transPack.SaveRecord
        If (results.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New Exception("Process_TransPack_FieldPackQualityUpdate : " & results.ErrorMessage)

        Return True

    End Function

    ''' <summary>
    ''' Uses the same header-then-lines sequence for pick rate changes, with each line handled by
    ''' Process_TransPack_PackPickRateUpdate. If any line returns False, the loop stops and the
    ''' method returns False without touching the lines after it.
    ''' </summary>
    Private Function Process_PackPickRateUpdate(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransHeader As TransHeader = processObjects.TransHeader
        Dim results As IMethodResult

        If myTransHeader.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        results = myTransHeader.SaveRecord()
        If results.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("Error saving Trans Header: {0}", results.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In myTransHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Me.Process_TransPack_PackPickRateUpdate(processObjects, myTransPack) Then
                Return False
            End If
        Next
        myTransHeader = Nothing

        Return True

    End Function

End Class
