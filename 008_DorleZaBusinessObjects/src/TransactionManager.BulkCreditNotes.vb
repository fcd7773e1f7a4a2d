' Removes pack and pallet credits from credit notes one record at a time, and adds or removes them
' in bulk for a whole TransHeader. In the single-record path, Process_TransPack_RemoveCreditPacks
' deletes each credit pack and tallies removals per credit note line in the class-level
' creditLineQuantities and creditLineBinIds. UpdateCreditLineQuantities must then apply those
' tallies once every pack is done. In the bulk path, Process_BulkCreditNoteCreation runs the
' pallet, line and pack helpers to fill entity lists, hands them to BulkTransactionManager in a
' fixed order, then adjusts and saves the credit note total. A TransTypeId of CreditNote means
' adding credits, and any other type means removing them.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.CoolstoreMap
Imports Torvovia.Interfaces
Imports System.Data.Common

Partial Public Class TransactionManager



#Region "Create Credit Notes"

    ''' <summary>
    ''' Reverts one pack from a credit note. It reopens the pack and saves it with the status,
    ''' facility and pallet carried by the TransPack, then deletes its CreditPack row. It also
    ''' records the removal against the credit note line, so UpdateCreditLineQuantities can reduce
    ''' or delete that line afterwards. A failed open, save or delete raises ArgumentException, as
    ''' does a stock-return pack despatched after the note was created; otherwise it returns True.
    ''' </summary>
    Private Function Process_TransPack_RemoveCreditPacks(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean

        Dim DespatchEnabled As Boolean = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching
        Dim pack = processObjects.Pack
        Dim rtn As IMethodResult

        '' Open the pack
        pack.SkipUniquenessValidation = True
        rtn = pack.OpenRecord(transPack.PackId)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open Pack " & rtn.ErrorMessage)

        '' Set the new values
        pack.FacilityId = transPack.FacilityId
        pack.PackStatusId = transPack.PackStatusId
        pack.PalletId = transPack.PalletId

        '' Save the pack
        rtn = pack.SaveRecord
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Save Pack " & rtn.ErrorMessage)


        ''Open Credit Note
        rtn = processObjects.CreditNote.OpenRecord(transPack.CreditNoteId)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Open CreditNote " & rtn.ErrorMessage)

        ' The processObjects members are shared objects reused from call to call, so each open
        ' replaces whatever record they held before.
        Dim currentCreditPack As CreditPack = processObjects.CreditPack

        Dim originalOrderline As OrderLine
        ' Despatch packs for the pack are listed as of now, and the one whose
        ' DispatchedOrderLineId matches the TransPack's despatch order line is chosen. That
        ' despatch supplies both the order line and the despatch date checked below.
        Dim despatchPacks As List(Of DespatchPack) = processObjects.DespatchPack.ListAsDespatchPacksByPackId(transPack.PackId, Now())
        Dim selectedDespatchPack As DespatchPack = despatchPacks.Where(
                Function(dp) dp.DispatchedOrderLineId = transPack.DespatchOrderLineId).FirstOrDefault

        ' When DispatchedOrderLineId is -2 the order line comes from GetOriginalOrderline; any
        ' other value uses the despatch pack's own DispatchedOrderLine. The resulting order line
        ' ID is what locates the credit note line.
        If (selectedDespatchPack.DispatchedOrderLineId = -2) Then
            originalOrderline = GetOriginalOrderline(selectedDespatchPack)
        Else
            originalOrderline = selectedDespatchPack.DispatchedOrderLine
        End If


        '' Retrieve the corresponding credit note line to the transpack
        Dim creditNoteLine As CreditNoteLine = processObjects.CreditNoteLine.ListAsCreditNoteLinesByCreditNoteId(transPack.CreditNoteId, mSysArgs.GetServerDate()).Where(
                            Function(cnl) cnl.OrderLineId = originalOrderline.ID).FirstOrDefault

        ' Only stock returns are checked: a despatch dated after the credit note's CreatedDateTime
        ' refuses the removal, while other credit types skip this test. The pack has already been
        ' saved by this point.
        If selectedDespatchPack.Despatch.DespatchDate > processObjects.CreditNote.CreatedDateTime AndAlso processObjects.CreditNote.CreditTypeId = CreditType.CreditTypeIndex.StockReturn Then

            Throw New ArgumentException("Process_TransPack_CreditNoteCreation :  Pack has been despatched since this credit note was created, cannot delete Credit Pack")

        End If

        ' The credit note line is matched on credit note ID plus original order line ID; with no
        ' match nothing is deleted and the call fails.
        If creditNoteLine Is Nothing Then Throw New ArgumentException("Process_TransPack_CreditNoteCreation :  Unable to find CreditNoteLine for pack " & transPack.LookupField)

        '' Delete the credit pack
        Dim creditPackFilter As New CreditPack.FilterArguments
        ' The filter pins both the line and the pack, so only this pack's credit row on this line
        ' is deleted; EnforceDelete is set on the shared CreditPack object before the filtered
        ' delete.
        creditPackFilter.CreditNoteLineId("=") = CType(creditNoteLine.ID, Integer)
        creditPackFilter.PackId("=") = transPack.PackId
        currentCreditPack.EnforceDelete = True
        rtn = currentCreditPack.DeleteRecordsByFilterArguments(creditPackFilter, True, False)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Delete CreditPack " & rtn.ErrorMessage)

        '' Open the credit note line for update
        Dim openCreditNoteLine As CreditNoteLine = processObjects.CreditNoteLine
        ' The line is opened here only to reach OrderLine.Product.HandlingUnit; its quantity is
        ' changed later in UpdateCreditLineQuantities.
        rtn = openCreditNoteLine.OpenRecord(creditNoteLine.ID)

        '' Start cumulating the parent credit line quantity
        If (Not creditLineBinIds.Contains(transPack.PalletId)) Then
            ' Packs are counted only while their pallet ID is not yet in creditLineBinIds. For
            ' products counted at pallet level the pallet ID is added here, so later packs on the
            ' same pallet are not counted again: three packs on pallet 10 add 1 to the tally, not
            ' 3. For other products the ID is never added and every pack counts.
            If openCreditNoteLine.OrderLine.Product.HandlingUnit.CountUnitsAtPalletLevel = True Then

                '' Now here's the tricky bit. The credit line quantity must be the number of pallets running into the hundreds we will often find a credit line quantity of 450 or 550 pallets
                '' If the credit line has been fully credited the list of pallets will equal the quantity
                '' If the credit line has been partially credited the list of pallets will be less than the quantity 
                '' In order to take advantage of any of the unit credit quantity functionality or Process_PartialCreditLines we MUST save the lowered quantity back to the credit line
                '' THEREFORE we can only lower the quantity in the DB when all pallets have been created either as a separate credit note or as part of a wider credit note, otherwise the quantity is too large by n-1 where n = pallet lines already processed 
                creditLineBinIds.Add(transPack.PalletId)
            End If

            ' creditLineQuantities maps credit note line ID to the number of units removed so far
            ' in this run; the first removal for a line creates its entry with 1.
            If (creditLineQuantities.ContainsKey(CType(creditNoteLine.ID, Integer))) Then
                creditLineQuantities(CType(creditNoteLine.ID, Integer)) += 1
            Else
                creditLineQuantities.Add(CType(creditNoteLine.ID, Integer), 1)
            End If

            openCreditNoteLine = Nothing
            currentCreditPack = Nothing
        End If

        Return True

    End Function

    ''' <summary>
    ''' Applies the tallies gathered by Process_TransPack_RemoveCreditPacks, so it must run after
    ''' every pack has been processed. Each line in creditLineQuantities is reopened on the shared
    ''' CreditNoteLine object. A line whose quantity exceeds its tally is saved, and any other line
    ''' is deleted.
    ''' </summary>
    Private Function UpdateCreditLineQuantities(ByVal processObjects As TransactionManagerProcessObjects) As Boolean
        Dim DespatchEnabled As Boolean = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching
        Dim creditnoteline As CreditNoteLine = processObjects.CreditNoteLine


        '' Having recorded the total credited quantity foe each despatch orderline we can now subtract this fro teh current credit line quantity
        '' Should we be attempting to subtract a quantity greator than or equal to the current credit line quantity then delete the credit line
        '' EXAMPLE: If the credit line currently has 7 pallets on it and we wish to credit pallets 1,,2,3,4,5,6 then the subsequent quantity would be 1
        '' However, if we wish to credit pallets 1,2,3,4,5,6,7 then tthe subsequent quantity would be 0 and we asuume that the whole line has been credited 
        For Each line As KeyValuePair(Of Integer, Integer) In creditLineQuantities
            Dim rtn As IMethodResult
            rtn = creditnoteline.OpenRecord(line.Key)
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open CreditNoteLine " & rtn.ErrorMessage)

            If creditnoteline.Quantity > line.Value Then
                ' With order-line despatching enabled the quantity is left as it is, though the
                ' line is still saved: a quantity of 7 with a tally of 6 stays at 7, and only a
                ' tally of 7 or more removes the line.
                If (Not DespatchEnabled) Then
                    creditnoteline.Quantity -= line.Value
                End If

                rtn = creditnoteline.SaveRecord
                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Process_Transpack_CreditNoteCreation : " & rtn.ErrorMessage)
            Else
                creditnoteline.EnforceDelete = True
                rtn = creditnoteline.DeleteRecord(creditnoteline.ID, True, False)
                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Process_Transpack_CreditNoteCreation : " & rtn.ErrorMessage)
            End If
        Next
        creditnoteline = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Reverts one pallet from a credit note. The pallet takes the TransPallet's status and
    ''' facility, has every location ID set to -1, is saved, and is queued for cost calculation. Its
    ''' CreditPallet row is then deleted unless the TransPallet is a partial return. Stock-return
    ''' notes refuse the removal when the pallet's latest despatch is after the note's creation
    ''' time, and the TransPallet itself is saved last.
    ''' </summary>
    Private Function Process_TransPallet_RemoveCreditPacks(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPallet As TransPallet) As Boolean

        Dim pallet = processObjects.Pallet
        Dim rtn As IMethodResult
        Dim filterCreditPallet As CreditPallet.FilterArguments
        Dim despatchPalletList As List(Of DespatchPallet)
        Dim palDespatchDate As Date
        Dim credDespatchDate As Date

        ''Open the  pallet
        rtn = pallet.OpenRecord(transPallet.PalletId)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Open pallet " & rtn.ErrorMessage)

        ''Alter the details of the pallet so they match the incoming transPallet record
        pallet.PalletStatusId = transPallet.PalletStatusId
        pallet.FacilityId = transPallet.FacilityId
        pallet.LocationRoomId = -1
        pallet.LocationRowId = -1
        pallet.LocationColumnId = -1
        pallet.LocationHeightId = -1
        pallet.LocationRoomAreaId = -1

        '' Save the pallet
        rtn = pallet.SaveRecord
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Save pallet " & rtn.ErrorMessage)

        '' Create pallet cost lines
        rtn = pallet.QueuePalletPalletLinesForCostCalculation(transPallet.PalletId)

        ''Open Credit Pallet
        Dim currentCreditPallet As CreditPallet = processObjects.CreditPallet

        ''Determine whether the pallet date proceeds the credit note date.
        despatchPalletList = processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate)
        ' The latest despatch date across all despatch records for the pallet is taken; Max throws
        ' if the pallet has no despatch records.
        palDespatchDate = despatchPalletList.Select(Function(dp) dp.Despatch.DespatchDate).Max

        ''Open Credit Note
        Dim creditnote As CreditNote = processObjects.CreditNote
        rtn = creditnote.OpenRecord(transPallet.CreditNoteId)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Open Pallet " & rtn.ErrorMessage)
        ' credDespatchDate holds the credit note's CreatedDateTime, which is the cut-off the
        ' latest pallet despatch is compared against.
        credDespatchDate = creditnote.CreatedDateTime

        If palDespatchDate > credDespatchDate AndAlso creditnote.CreditTypeId = CreditType.CreditTypeIndex.StockReturn Then
            Throw New ArgumentException("Process_TransPallet_CreditNoteCreation :  Pallet has been added to another Despatch and cannot be removed from this Credit.")
        End If
        creditnote = Nothing

        filterCreditPallet = New CreditPallet.FilterArguments
        filterCreditPallet.CreditNoteId("=") = transPallet.CreditNoteId
        filterCreditPallet.PalletId("=") = transPallet.PalletId
        ' The CreditPallet is opened with the same note and pallet filter first. A missing credit
        ' pallet therefore fails here even for a partial return, which is then kept rather than
        ' deleted.
        rtn = currentCreditPallet.OpenRecordByFilterArguments(filterCreditPallet)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Open Credit Pallet " & rtn.ErrorMessage)

        If Not transPallet.PartialReturn Then
            rtn = currentCreditPallet.DeleteRecordsByFilterArguments(filterCreditPallet, True, False)
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Delete CreditPallet " & rtn.ErrorMessage)
        End If
        currentCreditPallet = Nothing

        ''Save TransPallet
        rtn = transPallet.SaveRecord
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Save TransPallet " & rtn.ErrorMessage)

        Return True

    End Function

    ''' <summary>
    ''' Bulk entry point for a TransHeader. It saves the header, builds per-pallet and per-pack
    ''' entities through the three helpers, writes them through BulkTransactionManager, and updates
    ''' the credit note total. Validation failures inside the helpers throw, while a failed header
    ''' save or bulk step returns False with errMsg set. The total is applied to whichever note
    ''' processObjects.CreditNote holds after the helpers have run.
    ''' </summary>
    Private Function Process_BulkCreditNoteCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim transheader = processObjects.TransHeader
        ' A header with no TransPack rows returns True before anything is saved or processed,
        ' including its pallets.
        If transheader.TransPack.Count = 0 Then Return True

        Dim rtn As IMethodResult
        ' The header is saved first so that its ID exists to be stamped on every TransPallet and
        ' TransPack below.
        rtn = transheader.SaveRecord()
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("TransHeader Save err: {0}", rtn.ErrorMessage)
            Return False
        End If

        Dim creditPalletList As IEnumerable(Of IBulkTransactionClass) = transheader.TransPallet

        Dim palletToSave As New List(Of IBulkTransactionClass)
        Dim palletToDelete As New List(Of IBulkTransactionClass)

        Dim creditPackList As IEnumerable(Of IBulkTransactionClass) = transheader.TransPack
        Dim creditPackListToUpdate As New List(Of IBulkTransactionClass)
        Dim creditPackListToDelete As New List(Of IBulkTransactionClass)
        Dim creditNoteLinesToUpdate As New List(Of IBulkTransactionClass)
        Dim creditNoteLinesToDelete As New List(Of IBulkTransactionClass)

        ' The helper adds Pallet entities to palletToDelete and CreditPallet entities to
        ' palletToSave. Those lists are written later with Update and with the insert-or-delete
        ' operation respectively.
        For Each transPallet In transheader.TransPallet
            transPallet.TransHeaderId = transheader.ID
            If Not Process_TransPallet_BulkCreditNoteCreation(processObjects, transPallet, palletToDelete, palletToSave) Then
                Return False
            End If
        Next

        ' Running money value of the lines changed, accumulated ByRef by the line helper across
        ' all groups.
        Dim transactionTotal As Decimal = 0

        For Each creditPackGroup In transheader.TransPack.GroupBy(Function(p) New With {Key .orderlineid = p.DespatchOrderLineId, Key .creditnoteid = p.CreditNoteId})
            Dim creditNoteLineId As Integer = 0

            ' The line helper runs before the group's packs, so creditNoteLineId already holds the
            ' line's ID when each CreditPack is built, including the ID of a freshly saved new
            ' line.
            If Not Process_TransPack_BulkCreditNoteLineCreation(processObjects, creditPackGroup.ToList, creditNoteLinesToDelete, creditNoteLinesToUpdate, creditPackGroup.Key.creditnoteid, creditPackGroup.Key.orderlineid, creditNoteLineId, transactionTotal) Then
                Return False
            End If

            For Each transpack In creditPackGroup
                transpack.TransHeaderId = transheader.ID
                ' creditPackListToUpdate receives the Pack entities and creditPackListToDelete
                ' receives the CreditPack entities.
                If Not Process_TransPack_BulkCreditNoteCreation(processObjects, transpack, creditPackListToUpdate, creditPackListToDelete, creditNoteLineId) Then
                    Return False
                End If
            Next
        Next


        Dim bulkOperationType As BulkTransactionManager.BulkTransactionType
        ' Adding credits inserts new CreditPallet and CreditPack rows; any other transaction type
        ' deletes the ones the helpers opened.
        bulkOperationType = If(processObjects.TransHeader.TransTypeId = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditNote,
                                                BulkTransactionManager.BulkTransactionType.Insert,
                                                BulkTransactionManager.BulkTransactionType.Delete)

        ' Steps run in list order: credit pallets, the TransPallet rows, credit note line deletes
        ' and updates (only when present), credit packs, the TransPack rows, pallet updates, then
        ' pack updates.
        Dim objectCollection As New List(Of Tuple(Of IList, BulkTransactionManager.BulkTransactionType))

        objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(palletToSave,
                                                                                             bulkOperationType))

        ' The header's own TransPallet and TransPack collections are inserted whatever the
        ' transaction type, cast to IList for the bulk manager.
        objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(CType(creditPalletList, IList),
                                                                                             BulkTransactionManager.BulkTransactionType.Insert))
        If (creditNoteLinesToDelete.Count > 0) Then
            objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(creditNoteLinesToDelete,
                                                                                                 BulkTransactionManager.BulkTransactionType.Delete))
        End If
        If creditNoteLinesToUpdate.Count > 0 Then
            objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(creditNoteLinesToUpdate,
                                                                                                 BulkTransactionManager.BulkTransactionType.Update))
        End If


        objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(creditPackListToDelete,
                                                                                             bulkOperationType))
        objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(CType(creditPackList, IList),
                                                                                             BulkTransactionManager.BulkTransactionType.Insert))
        objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(palletToDelete,
                                                                                             BulkTransactionManager.BulkTransactionType.Update))
        objectCollection.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(creditPackListToUpdate,
                                                                                             BulkTransactionManager.BulkTransactionType.Update))

        Dim bulkOperations As New BulkTransactionManager(mSysArgs, mDbTransaction)

        For Each objectTuple In objectCollection
            Dim bulkObjectCollection As IList = objectTuple.Item1
            Dim bulkOperation As BulkTransactionManager.BulkTransactionType = objectTuple.Item2
            rtn = bulkOperations.Process(bulkObjectCollection, bulkOperation, True)
            ' A failed step sets errMsg and returns False without running the remaining steps.
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                errMsg = rtn.ErrorMessage
                Return False
            End If
        Next

        bulkOperations = Nothing

        ' transactionTotal is added to the credit note total when adding credits and subtracted
        ' otherwise, and the note is then saved. A failed save throws rather than returning False.
        If processObjects.TransHeader.TransTypeId = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditNote Then
            processObjects.CreditNote.Total += transactionTotal
        Else
            processObjects.CreditNote.Total -= transactionTotal
        End If
        rtn = processObjects.CreditNote.SaveRecord

        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_BulkCreditNoteCreation : Save CreditNote " & rtn.ErrorMessage)
        End If

        rtn = Nothing
        transheader = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Prepares one pallet for the bulk write. The Pallet is loaded with only PalletNumber and
    ''' ConcurTimeStamp, given the TransPallet's status and facility with its location IDs set to
    ''' -1, and added to palletList for a bulk update. When adding credits, a new CreditPallet goes
    ''' into creditPalletList. Otherwise the existing CreditPallet is validated and deleted straight
    ''' away, and nothing is added to creditPalletList.
    ''' </summary>
    Private Function Process_TransPallet_BulkCreditNoteCreation(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPallet As TransPallet, ByVal palletList As List(Of IBulkTransactionClass), ByVal creditPalletList As List(Of IBulkTransactionClass)) As Boolean

        Dim rtn As IMethodResult

        Dim pallet As New Pallet(mSysArgs, mDbTransaction)


        With pallet
            Dim palletFilter As New Pallet.FilterArguments
            palletFilter.Id("=") = transPallet.PalletId
            rtn = .OpenRecordWithProperties(palletFilter, {"PalletNumber", "ConcurTimeStamp"})
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Open pallet " & rtn.ErrorMessage)

            .PalletStatusId = transPallet.PalletStatusId
            .FacilityId = transPallet.FacilityId
            .LocationRoomId = -1
            .LocationRowId = -1
            .LocationColumnId = -1
            .LocationHeightId = -1
            .LocationRoomAreaId = -1

            palletList.Add(pallet)

            ' Cost calculation is queued for each pallet as it is prepared, before the bulk update
            ' of the pallet itself runs.
            rtn = .QueuePalletPalletLinesForCostCalculation(transPallet.PalletId)

        End With

        ''Create Credit Pallet
        Dim creditPallet As New CreditPallet(mSysArgs, mDbTransaction)

        With creditPallet

            If processObjects.TransHeader.TransTypeId = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditNote Then
                .AddNew()
                .PalletId = transPallet.PalletId
                .CreditNoteId = transPallet.CreditNoteId
                .IsPartialReturn = transPallet.PartialReturn
                creditPalletList.Add(creditPallet)
            Else

                Dim palDespatchDate As Date

                Dim despatchPalletList = processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate)
                palDespatchDate = despatchPalletList.Select(Function(dp) dp.Despatch.DespatchDate).Max

                ''Open Credit Note
                With processObjects.CreditNote

                    ' processObjects.CreditNote is reopened only when it holds a different note,
                    ' so consecutive pallets on the same note share one load.
                    If .ID <> transPallet.CreditNoteId Then
                        rtn = .OpenRecord(transPallet.CreditNoteId)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Open Pallet " & rtn.ErrorMessage)
                    End If


                    ' This check compares the TransPallet's DespatchDate with the note's
                    ' CreditDate, whereas the single-record path uses the latest despatch and
                    ' CreatedDateTime.
                    If .CreditTypeId = CreditType.CreditTypeIndex.StockReturn AndAlso
                        transPallet.DespatchDate > .CreditDate Then
                        Throw New ArgumentException("Process_TransPallet_CreditNoteCreation :  Pallet has been despatched since this credit note was created, cannot delete Credit Note")
                    End If

                End With

                Dim filterArguments As New CreditPallet.FilterArguments
                filterArguments.CreditNoteId("=") = transPallet.CreditNoteId
                filterArguments.PalletId("=") = transPallet.PalletId

                rtn = .OpenRecordByFilterArguments(filterArguments)
                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Open Credit Pallet " & rtn.ErrorMessage)

                ' A partial-return credit pallet cannot be removed through this path and raises an
                ' exception instead of being deleted.
                If .IsPartialReturn Then
                    Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Cannot delete a partial credit pallet" & rtn.ErrorMessage)
                End If

                '' Delete the credit pallet
                rtn = .DeleteRecordsByFilterArguments(filterArguments, True, False)
                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Delete CreditPallet " & rtn.ErrorMessage)

            End If
        End With

        Return True

    End Function

    ''' <summary>
    ''' Creates, updates or deletes the credit note line for one group of TransPacks that share a
    ''' credit note and an order line. The line is looked up by those two IDs; adding credits reuses
    ''' the line or creates a new one, while removal requires it to exist. The group's size, or its
    ''' distinct pallet count for pallet-level products, is added to Quantity. The line's ID is
    ''' returned in creditNoteLineId, and quantity times rate is added to total.
    ''' </summary>
    Private Function Process_TransPack_BulkCreditNoteLineCreation(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As List(Of TransPack), ByVal linesToDelete As List(Of IBulkTransactionClass), ByVal linesToUpdate As List(Of IBulkTransactionClass), ByVal creditNoteId As Integer, ByVal orderLineId As Integer, ByRef creditNoteLineId As Integer, ByRef total As Decimal) As Boolean

        Dim rtn As IMethodResult

        Dim creditLine As New CreditNoteLine(mSysArgs, mDbTransaction)

        With creditLine

            '' Attempt to see whether a credit line already exists for the orderline and note
            Dim lineFilter As New CreditNoteLine.FilterArguments
            lineFilter.CreditNoteId("=") = creditNoteId
            lineFilter.OrderLineId("=") = orderLineId
            ' Only Rate, Quantity, ConcurTimeStamp and OrderLineId are loaded, and the result
            ' decides whether the line already exists.
            rtn = .OpenRecordWithProperties(lineFilter, {"Rate", "Quantity", "ConcurTimeStamp", "OrderLineId"})

            ' The first pack's CreditRate is the default rate; when adding credits, an existing
            ' line's Rate overrides it.
            Dim rate As Decimal = transPack.First.CreditRate
            Dim quantityToAdd As Integer = transPack.Count

            If processObjects.TransHeader.TransTypeId = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditNote Then
                If rtn.Result = IMethodResult.MethodResultStatus.Success Then
                    rate = .Rate
                Else
                    .AddNew()
                    .OrderLineId = orderLineId
                    .CreditNoteId = creditNoteId
                    .GstApplicable = transPack.First.GstApplicable
                    ' Price-negotiation notes start new lines at a rate of 0, but the local rate
                    ' taken from the pack still feeds the total below.
                    If processObjects.CreditNote.CreditTypeId <> CreditType.CreditTypeIndex.PriceNegotiation Then
                        .Rate = rate
                    Else
                        .Rate = 0
                    End If
                End If

            Else
                ' Removal negates the pack count, so four packs give a quantityToAdd of -4.
                quantityToAdd = -1 * quantityToAdd
                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Open CreditNoteLine " & rtn.ErrorMessage)
            End If

            ' Pallet-level products count distinct pallets instead of packs: five packs spread
            ' over two pallets give 2.
            If .OrderLine.Product.HandlingUnit.CountUnitsAtPalletLevel Then _
                quantityToAdd = transPack.Select(Function(x) x.PalletId).Distinct.Count

            .Quantity += quantityToAdd

            ' A line that reaches 0 is queued for bulk deletion. A new line is saved immediately
            ' so that it has an ID for the credit packs, while an existing line is queued for bulk
            ' update.
            If .Quantity = 0 Then
                .EnforceDelete = True
                linesToDelete.Add(creditLine)
            Else
                If .IsNew Then
                    rtn = .SaveRecord
                    If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Save CreditNoteLine " & rtn.ErrorMessage)
                Else
                    linesToUpdate.Add(creditLine)
                End If
            End If

            creditNoteLineId = .ID

            ' For example, when adding credits, three packs at a rate of 12.50 add 3 to Quantity
            ' and 37.50 to total.
            total += quantityToAdd * rate

        End With

        Return True
    End Function


    ''' <summary>
    ''' Prepares one pack and its CreditPack for the bulk write. The Pack is loaded with only
    ''' ConcurTimeStamp, given the TransPack's facility and status, and added to packList for
    ''' update. When adding credits, a new CreditPack linked to creditNoteLineId goes into
    ''' creditPackList. Otherwise the existing CreditPack for that pack and line is opened, checked
    ''' against the stock-return despatch rule, and added to creditPackList for bulk deletion.
    ''' </summary>
    Private Function Process_TransPack_BulkCreditNoteCreation(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack,
                                                              ByVal packList As List(Of IBulkTransactionClass),
                                                              ByVal creditPackList As List(Of IBulkTransactionClass),
                                                              ByVal creditNoteLineId As Integer) As Boolean

        Dim rtn As IMethodResult

        '' Create functional interfaces to Pack and CreditPack if they don't already exist
        Dim pack As New Pack(mSysArgs, mDbTransaction)

        With pack

            .SkipUniquenessValidation = True
            Dim packFilter As New Pack.FilterArguments
            packFilter.Id("=") = transPack.PackId
            rtn = .OpenRecordWithProperties(packFilter, {"ConcurTimeStamp"})

            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open Pack " & rtn.ErrorMessage)

            .FacilityId = transPack.FacilityId
            .PackStatusId = transPack.PackStatusId
            packList.Add(pack)

        End With

        ''Open Credit Note
        With processObjects.CreditNote

            ' The shared credit note is reopened only when the pack belongs to a different note;
            ' its CreditTypeId and CreditDate drive the removal check below.
            If CInt(.ID) <> transPack.CreditNoteId Then
                rtn = .OpenRecord(transPack.CreditNoteId)
                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Open CreditNote " & rtn.ErrorMessage)
            End If

        End With

        Dim cpack As New CreditPack(mSysArgs, mDbTransaction)

        With cpack

            Dim rate As Decimal = transPack.CreditRate

            If processObjects.TransHeader.TransTypeId = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditNote Then

                .AddNew()
                .PackId = transPack.PackId
                .PalletId = transPack.PalletId
                .CreditNoteLineId = creditNoteLineId
                creditPackList.Add(cpack)

            Else

                ''Determine whether pack has been despatched since this credit note was created, if so, raise an exception.
                If processObjects.CreditNote.CreditTypeId = CreditType.CreditTypeIndex.StockReturn AndAlso
                    transPack.DespatchDate > processObjects.CreditNote.CreditDate Then
                    Throw New ArgumentException("Process_TransPack_CreditNoteCreation :  Pack has been despatched since this credit note was created, cannot delete Credit Note")

                Else
                    ' The CreditPack is found by pack and by the line ID the line helper just
                    ' produced, so the helper must already have run for this pack's group.
                    Dim creditPackFilter As New CreditPack.FilterArguments
                    creditPackFilter.PackId("=") = transPack.PackId
                    creditPackFilter.CreditNoteLineId("=") = creditNoteLineId
                    .OpenRecordWithProperties(creditPackFilter, Nothing)
                    .EnforceDelete = True ''avoids revaluation
                    creditPackList.Add(cpack)

                End If

            End If

        End With

        Return True

    End Function
#End Region

End Class
