' Applies a transaction header's pallets and packs to packs, pallets and credit notes, and handles
' the print-job variant that saves the header and bulk-inserts its children. Each entry point
' saves the header first, so its ID can be stamped onto every child TransPallet or TransPack
' before the per-item methods run. Those methods share the business objects held by processObjects
' (Pack, Pallet, CreditNote, CreditNoteLine, CreditPack, CreditPallet). Each use therefore reopens
' or AddNews the object before touching it. Header save failures come back through errMsg, while
' per-item failures are raised as exceptions.
Imports System.Data.Common
Imports DorleZa.FreshPlatformApiCommunication.ApiExtensions
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Core.ConvertExtensions
Imports DorleZa.BusinessObjects.BusinessObjectExtensions
Imports DorleZa.Interfaces

Partial Public Class TransactionManager

    ''' <summary>
    ''' Credits or uncredits every TransPack on the header, after first handling its TransPallets,
    ''' and returns True when there is nothing to do. Every per-item method called here returns True
    ''' or throws, so the False returns in the loops are reached only through an exception.
    ''' </summary>
    Private Function Process_CreditNoteCreation(
        ByVal processObjects As TransactionManagerProcessObjects,
        ByRef errMsg As String
    ) As Boolean

        Dim header = processObjects.TransHeader

        'If transheader had no TransPacks attached, don't need to go any further
        If header.TransPack.Count = 0 Then
            Return True
        End If

        ' The flag is read once and picks the handler for every pack in the loop. With it on, each
        ' pack is credited per original order line of its despatch; with it off, it is credited
        ' against the despatch order line stored on the pack.
        Dim enableOrderlineDespatching = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching

        ' The header must be saved before the loops, because header.ID supplies the TransHeaderId
        ' written onto each child record.
        Dim mResult = header.SaveRecord()
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("TransHeader Save err: {0}", mResult.ErrorMessage)
            Return False
        End If

        ' Pallets are processed before packs, so credit pallets are created or removed before the
        ' packs on them change credit lines.
        For Each tPallet In header.TransPallet
            tPallet.TransHeaderId = header.ID
            If Not Process_TransPallet_CreditNoteCreation(processObjects, tPallet) Then
                Return False
            End If
        Next

        For Each tPack In header.TransPack
            tPack.TransHeaderId = header.ID
            If enableOrderlineDespatching Then
                If Not Process_TransPack_CreditNoteMixLineCreation(processObjects, tPack) Then
                    Return False
                End If
            Else
                If Not Process_TransPack_CreditNoteCreation(processObjects, tPack) Then
                    Return False
                End If
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Moves each TransPack onto the pallet and status it carries, then rolls up the pallet. The
    ''' roll-up runs once, after all packs are saved, so that it sees their final PalletId values.
    ''' </summary>
    Private Function Process_CreditNotePalletCreation(
        ByVal processObjects As TransactionManagerProcessObjects,
        ByRef errMsg As String
    ) As Boolean

        Dim header = processObjects.TransHeader

        'If transheader had no TransPacks attached, don't need to go any further
        If header.TransPack.Count = 0 Then
            Return True
        End If

        Dim mResult = header.SaveRecord()
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("TransHeader Save err: {0}", mResult.ErrorMessage)
            Return False
        End If

        For Each tPack In header.TransPack
            tPack.TransHeaderId = header.ID
            If Not Process_TransPack_CreditNotePalletCreation(processObjects, tPack) Then
                Return False
            End If
        Next


        If Not RollUpPallet(errMsg, processObjects) Then
            ' A roll-up failure is raised with the errMsg it filled in, rather than returned as
            ' False as a header save failure is.
            Throw New ArgumentException("Error rolling up pallet: " + errMsg)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies PalletId and PackStatusId from the transaction pack onto the stored Pack, then saves
    ''' the transaction pack itself. It returns True on success and throws on any open or save
    ''' failure.
    ''' </summary>
    Private Function Process_TransPack_CreditNotePalletCreation(
        ByVal processObjects As TransactionManagerProcessObjects,
        ByVal transPack As TransPack
    ) As Boolean

        Dim thisPack = processObjects.Pack

        Dim mResult = thisPack.OpenRecord(transPack.PackId)
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_CreditNotePalletCreation : Open Pack " + mResult.ErrorMessage)
        End If

        thisPack.PalletId = transPack.PalletId
        thisPack.PackStatusId = transPack.PackStatusId
        mResult = thisPack.SaveRecord()
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_CreditNotePalletCreation : Save Pack " + mResult.ErrorMessage)
        End If


        mResult = transPack.SaveRecord()
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_CreditNotePalletCreation : Save TransPallet " + mResult.ErrorMessage)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Updates one stored pack from its TransPack and then adjusts the credit note. For a header of
    ''' type CreditNoteDeletion it adds the pack to a credit note line and raises the note total;
    ''' for any other type it removes the pack's credit pack and lowers or deletes the line. The
    ''' credit note line is matched by credit note ID plus the pack's DespatchOrderLineId.
    ''' </summary>
    Private Function Process_TransPack_CreditNoteCreation(
        ByVal processObjects As TransactionManagerProcessObjects,
        ByVal transPack As TransPack
    ) As Boolean

        Dim thisPack = processObjects.Pack
        ' Set on the shared Pack object before the save at the next step; nothing in this method
        ' clears it again.
        thisPack.SkipUniquenessValidation = True

        Dim mResult = thisPack.OpenRecord(transPack.PackId)
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open Pack " + mResult.ErrorMessage)
        End If

        thisPack.FacilityId = transPack.FacilityId
        thisPack.PackStatusId = transPack.PackStatusId

        Dim pResult = thisPack.SaveRecord()
        If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Save Pack " + pResult.ErrorMessage)
        End If

        'Update CreditNote Total
        mResult = processObjects.CreditNote.OpenRecord(transPack.CreditNoteId)
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Open CreditNote " + mResult.ErrorMessage)
        End If

        Dim cPack = processObjects.CreditPack
        Dim cnLine = processObjects.CreditNoteLine
        Dim cnlFilter As New CreditNoteLine.FilterArguments
        cnlFilter.CreditNoteId("=") = transPack.CreditNoteId
        cnlFilter.OrderLineId("=") = transPack.DespatchOrderLineId
        ' The result is not checked here. Success means a line already exists for this credit note
        ' and order line; both branches below test this same result to choose their path.
        mResult = cnLine.OpenRecordWithProperties(
            cnlFilter,
            New String() {"Rate", "Quantity", "ConcurTimeStamp", "OrderLineId", "CreatedDateTime"}
        )

        ' Defaults to the pack's own credit rate. When an existing line is found it is replaced by
        ' that line's Rate, so the note total moves by the rate already on the line.
        Dim creditRate = transPack.CreditRate
        Dim thisCreditNoteLine As CreditNoteLine
        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.CreditNoteDeletion Then


            ' This is only a local alias for processObjects.CreditNoteLine, which holds the record
            ' just opened or about to be added.
            thisCreditNoteLine = processObjects.CreditNoteLine

            If mResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                creditRate = thisCreditNoteLine.Rate

            Else
                thisCreditNoteLine.AddNew()
                thisCreditNoteLine.OrderLineId = transPack.DespatchOrderLineId
                thisCreditNoteLine.CreditNoteId = transPack.CreditNoteId
                thisCreditNoteLine.GstApplicable = transPack.GstApplicable
                ' Market-return lines are created with a zero rate. creditRate itself is
                ' unchanged, so the note total below still rises by the pack's CreditRate.
                If processObjects.CreditNote.CreditTypeId = DorleZaConstants.CreditType.MarketReturn Then
                    thisCreditNoteLine.Rate = New Decimal(0)
                Else
                    thisCreditNoteLine.Rate = creditRate
                End If

            End If

            ' For products counted at pallet level, the line quantity rises only for the first
            ' pack from a given pallet. For example, if the line's credit packs are on pallets 7
            ' and 7, a pack from pallet 7 leaves Quantity as it is, while a pack from pallet 9
            ' adds 1.
            If thisCreditNoteLine.OrderLine.Product.HandlingUnit.CountUnitsAtPalletLevel Then
                If Not thisCreditNoteLine.CreditPacks.Select(Function(cp) cp.PalletId).Distinct().Contains(transPack.PalletId) Then
                    thisCreditNoteLine.Quantity += 1
                End If
            Else
                thisCreditNoteLine.Quantity += 1
            End If

            pResult = thisCreditNoteLine.SaveRecord()
            If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Save CreditNoteLine " + pResult.ErrorMessage)
            End If
            ' Clearing the alias does not touch processObjects.CreditNoteLine, so its ID, read
            ' just below, is still that of the line just saved.
            thisCreditNoteLine = Nothing

            'Set creditPack values for item in the Create Credit Note
            cPack.AddNew()
            cPack.PackId = transPack.PackId
            cPack.PalletId = transPack.PalletId
            cPack.CreditNoteLineId = processObjects.CreditNoteLine.ID
            pResult = cPack.SaveRecord()
            If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Save CreditPack " + pResult.ErrorMessage)
            End If

            'Increment Credit Note total
            With processObjects.CreditNote
                ' The total rises by one unit's rate per pack. For example, a total of 100 with a
                ' creditRate of 12.50 becomes 112.50.
                .Total += creditRate
                pResult = .SaveRecord()
            End With
            If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Save CreditNote " + pResult.ErrorMessage)
            End If

        Else
            ' Only customer-damaged credits are blocked when the pack was despatched after the
            ' credit date; other credit types may still be reversed.
            If processObjects.CreditNote.CreditTypeId = DorleZaConstants.CreditType.CustomerDamaged AndAlso transPack.DespatchDate > processObjects.CreditNote.CreditDate Then
                Throw New ArgumentException("Process_TransPack_CreditNoteCreation :  Pack has been despatched since this credit note was created, cannot delete Credit Note")
            End If

            ' Removal needs the line opened at the lookup above; without one there is no quantity
            ' to lower.
            If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_CreditNoteCreation :  Unable to find CreditNoteLine for pack " + transPack.LookupField)
            End If

            Dim creditPackFilter As New CreditPack.FilterArguments
            ' processObjects.CreditNoteLine still holds the line opened by the earlier lookup, so
            ' its ID scopes the delete to this credit note's line.
            creditPackFilter.CreditNoteLineId("=") = processObjects.CreditNoteLine.ID
            creditPackFilter.PackId("=") = transPack.PackId
            cPack.EnforceDelete = True
            mResult = cPack.DeleteRecordsByFilterArguments(creditPackFilter, True, False)
            If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Delete CreditPack " + mResult.ErrorMessage)
            End If

            'Reduce Credit Note Line quantity
            With processObjects.CreditNoteLine
                ' Each removed pack takes one unit from the line. A Quantity of 3 becomes 2 and is
                ' saved, while a Quantity of 1 (or less) deletes the line instead of leaving it at
                ' zero.
                If .Quantity > 1 Then
                    .Quantity -= 1
                    pResult = .SaveRecord()
                    If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception("Process_Transpack_CreditNoteCreation : " & pResult.ErrorMessage)
                    End If
                Else
                    .EnforceDelete = True
                    pResult = .DeleteRecord(.ID, True, False)
                    If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception("Process_Transpack_CreditNoteCreation : " & pResult.ErrorMessage)
                    End If
                End If

            End With

        End If

        ' The transaction pack is saved last on both paths, only after the pack, credit line and
        ' credit pack changes have all succeeded.
        pResult = transPack.SaveRecord()
        If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Save TransPack " + pResult.ErrorMessage)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Credits or uncredits one pack against each original order line that the view
    ''' vw_DespatchSubProductQuantities returns for its despatch, rather than against a single order
    ''' line. When called from Process_CreditNoteCreation, the same registry flag was true at that
    ''' point.
    ''' </summary>
    Private Function Process_TransPack_CreditNoteMixLineCreation(
        ByVal processObjects As TransactionManagerProcessObjects,
        ByVal transPack As TransPack
    ) As Boolean

        Dim enableOrderlineDespatching = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching

        Dim thisPack = processObjects.Pack

        Dim mResult = thisPack.OpenRecord(transPack.PackId)
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open Pack " + mResult.ErrorMessage)
        End If

        thisPack.FacilityId = transPack.FacilityId
        thisPack.PackStatusId = transPack.PackStatusId

        Dim pResult = thisPack.SaveRecord()
        If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Save Pack " + pResult.ErrorMessage)
        End If

        'Update CreditNote Total
        mResult = processObjects.CreditNote.OpenRecord(transPack.CreditNoteId)
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Open CreditNote " + mResult.ErrorMessage)
        End If


        'Get the original orderline data for comparison
        Dim despatchedPacks = processObjects.DespatchPack.ListAsDespatchPacksByPackId(transPack.PackId, Now)
        Dim despatchedPack = despatchedPacks.Where(Function(p) p.DespatchId = transPack.DespatchId).FirstOrDefault()

        Dim originalOrderlineData = GetOriginalOrderlineData(despatchedPack)
        Dim originalOrderline As New OrderLine(mSysArgs, mDbTransaction)

        Dim cPack = processObjects.CreditPack
        Dim thisCreditNoteLine As CreditNoteLine

        ' Each row holds an OrderLineId. A despatch whose parent product has several sub-products
        ' gives several rows, so one pack can touch several credit note lines.
        For Each row In originalOrderlineData.Rows
            mResult = originalOrderline.OpenRecord(CInt(row("OrderLineId")))
            If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open OriginalOrderLine " + mResult.ErrorMessage)
            End If

            ' The list is rebuilt on every pass, so a line saved on an earlier row is seen as
            ' existing by later rows for the same order line.
            Dim creditNoteLines = processObjects.CreditNoteLine.ListAsCreditNoteLinesByCreditNoteId(transPack.CreditNoteId, Me.mSysArgs.GetServerDate())
            ' A line counts as existing only if both the order line and the rate equal the order
            ' line's current PricePerUnit; a line carrying a different rate is not matched.
            Dim existingLine = creditNoteLines.Where(Function(cnl) cnl.OrderLineId = originalOrderline.ID AndAlso cnl.Rate = originalOrderline.PricePerUnit).FirstOrDefault()
            ' With orderline despatching on, the starting rate is zero. It then changes only when
            ' an existing line is reopened, and then to that line's Rate; for example, a
            ' PricePerUnit of 12.50 with a matching line raises the total by 12.50, while no match
            ' adds 0.
            Dim creditRate = If(enableOrderlineDespatching, New Decimal(0), originalOrderline.PricePerUnit)

            If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.CreditNoteDeletion Then

                thisCreditNoteLine = processObjects.CreditNoteLine

                If existingLine IsNot Nothing Then

                    ' The line is reopened by ID because processObjects.CreditNoteLine may still
                    ' hold a record from another row or pack.
                    mResult = thisCreditNoteLine.OpenRecord(existingLine.ID)
                    If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open CreditNoteLine " + mResult.ErrorMessage)
                    End If

                    creditRate = thisCreditNoteLine.Rate

                Else
                    thisCreditNoteLine.AddNew()
                    thisCreditNoteLine.OrderLineId = originalOrderline.ID
                    thisCreditNoteLine.CreditNoteId = transPack.CreditNoteId
                    thisCreditNoteLine.GstApplicable = originalOrderline.GstApplicable
                    If processObjects.CreditNote.CreditTypeId = DorleZaConstants.CreditType.MarketReturn Then
                        thisCreditNoteLine.Rate = New Decimal(0)
                    Else
                        thisCreditNoteLine.Rate = creditRate
                    End If

                End If

                ' With the flag on, the line's Quantity is set to zero on every save rather than
                ' counting packs.
                If enableOrderlineDespatching Then
                    thisCreditNoteLine.Quantity = 0
                Else
                    thisCreditNoteLine.Quantity += 1

                End If

                pResult = thisCreditNoteLine.SaveRecord()
                If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Save CreditNoteLine " + pResult.ErrorMessage)
                End If
                thisCreditNoteLine = Nothing

                Dim existsFilter As New CreditPack.FilterArguments
                existsFilter.PackId("=") = transPack.PackId
                existsFilter.PalletId("=") = transPack.PalletId
                ' The existence test filters on pack and pallet only, not on the credit line. So
                ' when one pack spans several rows, only the first row's line gets a credit pack,
                ' and any existing credit pack for the same pack and pallet also stops a new one.
                If Not cPack.RecordExists(existsFilter) Then
                    'Set creditPack values for item in the Create Credit Note
                    cPack.AddNew()
                    cPack.PackId = transPack.PackId
                    cPack.PalletId = transPack.PalletId
                    cPack.CreditNoteLineId = processObjects.CreditNoteLine.ID
                    pResult = cPack.SaveRecord()
                    If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Save CreditPack " + pResult.ErrorMessage)
                    End If
                End If

                'Increment Credit Note total
                With processObjects.CreditNote
                    ' The note total changes once per row, so a pack spanning three order lines
                    ' adds three rates.
                    .Total += creditRate
                    pResult = .SaveRecord()
                End With
                If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Save CreditNote " + pResult.ErrorMessage)
                End If
            Else
                ' The date compared is that of the despatch this pack was matched to above, not
                ' the pack's own DespatchDate as in the non-mix method.
                If despatchedPack.Despatch.DespatchDate > processObjects.CreditNote.CreditDate _
                     AndAlso processObjects.CreditNote.CreditTypeId = DorleZaConstants.CreditType.CustomerDamaged Then
                    Throw New ArgumentException("Process_TransPack_CreditNoteCreation :" & " Pack has been despatched since this credit note was created, cannot delete Credit Note")
                End If

                If existingLine Is Nothing Then
                    Throw New ArgumentException("Process_TransPack_CreditNoteCreation :  Unable to find CreditNoteLine for pack " + transPack.LookupField)
                End If

                Dim creditPackFilter As New CreditPack.FilterArguments
                ' The delete is keyed on the matched existing line's ID, not on
                ' processObjects.CreditNoteLine, which may hold another record at this point.
                creditPackFilter.CreditNoteLineId("=") = existingLine.ID
                creditPackFilter.PackId("=") = transPack.PackId
                cPack.EnforceDelete = True
                mResult = cPack.DeleteRecordsByFilterArguments(creditPackFilter, True, False)
                If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Delete CreditPack " + mResult.ErrorMessage)
                End If

                'Reduce Credit Note Line quantity
                With processObjects.CreditNoteLine
                    ' The line must be reopened before its Quantity is read, because the shared
                    ' object is not guaranteed to hold existingLine here.
                    mResult = .OpenRecord(existingLine.ID)
                    If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open CreditNoteLine " + mResult.ErrorMessage)
                    End If
                    If .Quantity > 1 Then
                        .Quantity -= 1
                        pResult = .SaveRecord()
                        If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception("Process_Transpack_CreditNoteCreation : " & pResult.ErrorMessage)
                        End If
                    Else
                        .EnforceDelete = True
                        pResult = .DeleteRecord(.ID, True, False)
                        If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception("Process_Transpack_CreditNoteCreation : " & pResult.ErrorMessage)
                        End If
                    End If

                End With
            End If
        Next

        ' The transaction pack is saved once, after every order-line row has been processed.
        pResult = transPack.SaveRecord()
        If pResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Save TransPack " + pResult.ErrorMessage)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the rows of vw_DespatchSubProductQuantities for the pack's parent product and
    ''' despatch, and throws when there are none. This means the mix-line method always has at least
    ''' one order line to work on.
    ''' </summary>
    Private Function GetOriginalOrderlineData(ByVal dPack As DespatchPack) As DataTable
        Dim originalOrderline As New OrderLine(mSysArgs, mDbTransaction)
        Dim despatchFilters As New vw_DespatchSubProductQuantities.FilterArguments
        despatchFilters.ParentProductId("=") = dPack.ProductId
        despatchFilters.DespatchId("=") = dPack.DespatchId
        Dim vwProd As New vw_DespatchSubProductQuantities(mSysArgs, mDbTransaction)
        Dim originalOrderlineData = vwProd.ListAsDataTable(despatchFilters)
        If originalOrderlineData.Rows.Count > 0 Then
            Return originalOrderlineData
        Else
            Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open OriginalOrderLine " + "No Original Orderline data found.")
        End If
    End Function

    ''' <summary>
    ''' Builds the same filter as GetOriginalOrderlineData but returns a single OrderLine. It opens
    ''' the OrderLineId of the first row, or falls back to the pack's DispatchedOrderLine when the
    ''' view returns no rows.
    ''' </summary>
    Private Function GetOriginalOrderline(ByVal dPack As DespatchPack) As OrderLine
        Dim originalOrderline As New OrderLine(mSysArgs, mDbTransaction)
        Dim despatchFilters As New vw_DespatchSubProductQuantities.FilterArguments
        despatchFilters.ParentProductId("=") = dPack.ProductId
        despatchFilters.DespatchId("=") = dPack.DespatchId
        Dim vwProd As New vw_DespatchSubProductQuantities(mSysArgs, mDbTransaction)
        Dim originalOrderlineData = vwProd.ListAsDataTable(despatchFilters)
        Dim mResult As Torvovia.Interfaces.IMethodResult
        If originalOrderlineData.Rows.Count > 0 Then
            ' NzInt reads the OrderLineId column of each row; FirstOrDefault takes the first row's
            ' value, since the row count was checked to be non-zero above.
            mResult = originalOrderline.OpenRecord(originalOrderlineData.AsEnumerable().Select(Function(s) s.NzInt("OrderLineId")).FirstOrDefault())
            If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_CreditNoteCreation : Open OriginalOrderLine " + mResult.ErrorMessage)
            End If
        Else
            Return dPack.DispatchedOrderLine
        End If
        Return originalOrderline

    End Function

    ''' <summary>
    ''' Moves the stored pallet to the transaction's status and facility and sets its five location
    ''' fields to -1, then adds or removes its credit pallet. For a header of type
    ''' CreditNoteDeletion a credit pallet is created; for any other type the existing one is
    ''' checked and deleted.
    ''' </summary>
    Private Function Process_TransPallet_CreditNoteCreation(
        ByVal processObjects As TransactionManagerProcessObjects,
        ByVal transPallet As TransPallet
    ) As Boolean

        Dim thisPallet = processObjects.Pallet

        Dim mResult = thisPallet.OpenRecord(transPallet.PalletId)
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Open pallet " + mResult.ErrorMessage)
        End If

        thisPallet.PalletStatusId = transPallet.PalletStatusId
        thisPallet.FacilityId = transPallet.FacilityId
        thisPallet.LocationRoomId = -1
        thisPallet.LocationRowId = -1
        thisPallet.LocationColumnId = -1
        thisPallet.LocationHeightId = -1
        thisPallet.LocationRoomAreaId = -1

        mResult = thisPallet.SaveRecord()
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Save pallet " + mResult.ErrorMessage)
        End If

        ' Pallet cost calculation is queued only after the status and facility changes have been
        ' saved.
        thisPallet.QueuePalletPalletLinesForCostCalculation(thisPallet.ID)

        Dim cPallet = processObjects.CreditPallet

        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.CreditNoteDeletion Then
            ' Creating a credit pallet requires the pallet to have been despatched at least once
            ' against the transaction pallet's order.
            If Not processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate()).Any(Function(s) s.Despatch.OrderId = transPallet.OrderId) Then
                Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Pallet has not been despatched against this order" + mResult.ErrorMessage)
            End If
            ' The credit pallet records whether this is a partial return. The removal branch
            ' checks that flag and refuses to delete a partial return.
            cPallet.AddNew()
            cPallet.PalletId = transPallet.PalletId
            cPallet.CreditNoteId = transPallet.CreditNoteId
            cPallet.IsPartialReturn = transPallet.PartialReturn
            mResult = cPallet.SaveRecord()
            If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Save Credit Pallet " + mResult.ErrorMessage)
            End If
        Else
            Dim despatchedPallets = processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate())
            ' The latest of all the pallet's despatches is used, so any despatch after the credit
            ' date blocks removal of a customer-damaged credit.
            Dim despatchDate = despatchedPallets.Max(Function(dp) dp.Despatch.DespatchDate)

            With processObjects.CreditNote
                mResult = .OpenRecord(transPallet.CreditNoteId)
                If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Open Pallet " + mResult.ErrorMessage)
                End If

                If despatchDate > .CreditDate AndAlso .CreditTypeId = DorleZaConstants.CreditType.CustomerDamaged Then
                    Throw New ArgumentException("Process_TransPallet_CreditNoteCreation :" & " Pallet has been despatched since this credit note was created, cannot delete Credit Note")
                End If
            End With


            Dim creditPalletFilter As New CreditPallet.FilterArguments
            creditPalletFilter.CreditNoteId("=") = transPallet.CreditNoteId
            creditPalletFilter.PalletId("=") = transPallet.PalletId
            ' The credit pallet is opened before deletion so its IsPartialReturn flag can be
            ' checked; the delete then uses the same credit note and pallet filter.
            mResult = cPallet.OpenRecordByFilterArguments(creditPalletFilter)
            If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Open Credit Pallet " + mResult.ErrorMessage)
            End If

            If cPallet.IsPartialReturn Then
                Throw New ArgumentException("Process_TransPallet_CreditNoteCreation : Cannot delete a partial credit pallet" + mResult.ErrorMessage)
            End If

            mResult = cPallet.DeleteRecordsByFilterArguments(creditPalletFilter, True, False)

            If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Delete CreditPallet " + mResult.ErrorMessage)
            End If
        End If

        ' As with packs, the transaction pallet is saved only after the stored pallet and its
        ' credit pallet have been updated.
        mResult = transPallet.SaveRecord()
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_Transpallet_CreditNoteCreation : Save TransPallet " + mResult.ErrorMessage)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves the header and then bulk-inserts the rows collected on processObjects. The save must
    ''' come first, because PopulateTransHeaderIds stamps header.ID onto those rows before the
    ''' insert.
    ''' </summary>
    Private Function Process_PrintJob(
        ByVal processObjects As TransactionManagerProcessObjects,
         ByRef errMsg As String
     ) As Boolean

        Dim header = processObjects.TransHeader

        Dim mResult = header.SaveRecord()
        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("TransHeader Save err: {0}", mResult.ErrorMessage)
            Return False
        End If

        ' ThrowIfError turns a failed result into an exception, so only the header save failure
        ' above is reported through errMsg.
        processObjects.PopulateTransHeaderIds(header.ID).ThrowIfError()
        processObjects.BulkInsertHelper.PerformBulkInsert().ThrowIfError()

        Return True

    End Function

End Class
