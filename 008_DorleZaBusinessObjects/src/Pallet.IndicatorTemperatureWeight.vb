' Pallet-level operations that record their changes as transaction headers handled by
' TransactionManager, all inside a database transaction. They move despatched packs back into
' store onto fresh pallets, set or clear pallet indicators, save pallet temperature readings and
' amend pallet weight. Each write method builds a TransHeader with one TransPack or TransPallet
' per item, hands it to TransactionManager.Process, and reports the outcome as an IMethodResult
' instead of throwing. The methods that start the object-events cache commit it only after the
' database commit and drop it on failure. Two read methods return filtered, ordered pallet
' listings from views for bulk pallet-card and label printing.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet
    Inherits BaseBusinessClass

#Region " Properties "
#End Region
#Region " Methods "

    ''' <summary>
    ''' Takes the despatched packs on the pallet and removes all trace that the pack has been despatched.
    ''' </summary>
    ''' <remarks>
    ''' Only applicable when re-cycling the part-pallet into the system.
    ''' </remarks>
    Public Function UndespatchPartPalletPacks(palletPackData As DataTable, despatchId As Integer) As IMethodResult


        ' Declared outside the Try so the Catch can roll back and the Finally can close whatever
        ' was opened. tran is set to Nothing after the commit, so a later failure does not roll
        ' back a committed transaction.
        Dim tran As DbTransaction = Nothing
        Dim con As DbConnection = Nothing
        ' Source facility of the despatch, taken from the first pack row. Every new pallet created
        ' further down is placed at this facility.
        Dim despatchFacilityId As Integer = 0

        Try
            Dim errMessage As String = String.Empty


            ' Starts collecting object-change events. They are committed at the end only after the
            ' database commit, or dropped in the Catch.
            mSysArgs.ObjectEvents.CacheStart()


            con = mSysArgs.Db.CreateConnection()
            con.Open()
            tran = con.BeginTransaction
            Dim tm As New TransactionManager(mSysArgs, tran)
            ' One UndespatchPartPallet header gathers a TransPack for every pack row, so all packs
            ' are processed together in a single Process call.
            Dim th As TransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.UndespatchPartPallet)
            ' A single Pack object is reused and reopened for each row, all within the same
            ' transaction.
            Dim palletPack As Pack = New Pack(mSysArgs, tran)

            Dim tp As TransPack

            ' Collects, across all packs, the pallets each pack was earlier taken from. The two
            ' loops after processing read PalletId, PalletStatusId, PalletTypeId, PackNumber and
            ' the display field from these rows.
            Dim allSourcePalletTable As DataTable = Nothing
            ' Each row supplies PackID and PalletID; the opened pack supplies the rest of the
            ' TransPack values.
            For Each row As DataRow In palletPackData.Rows
                palletPack.OpenRecord(NzInt(row, "PackID"))
                ' Looks back through the pack's reinstate and line-weight-amend transactions to
                ' find the pallet it came from. The results are merged into one table, so packs
                ' from the same source pallet end up grouped together below.
                Dim sourcePallets = palletPack.GetSourcePalletFromTransactions(New List(Of Integer) From {DorleZaConstants.TransTypeIndex.ReinstatePalletLine, DorleZaConstants.TransTypeIndex.ReinstatePack, DorleZaConstants.TransTypeIndex.AmendPalletLineWeight})
                If allSourcePalletTable Is Nothing Then allSourcePalletTable = sourcePallets Else allSourcePalletTable.Merge(sourcePallets)
                tp = th.CreateTransPack
                tp.PackId = palletPack.ID
                tp.LookupField = palletPack.LookupField
                tp.PlantingId = palletPack.PlantingId
                tp.PackrunId = palletPack.PackJob.PackrunId
                tp.PackedOnDate = palletPack.PackedOnDate
                tp.BestBeforeDate = palletPack.BestBeforeDate
                tp.ProductId = palletPack.ProductId
                tp.PalletId = NzInt(row, "PalletID")
                ' The pack returns to Instore status on the pallet given in the row, keeping its
                ' packed order line.
                tp.PackStatusId = DorleZaConstants.PackStatusIndex.Instore

                tp.PackedOrderLineId = palletPack.PackedOrderLineId

                tp.DespatchId = despatchId
                ' Facility comes from the despatch's source facility, so the packs are returned to
                ' the facility they were despatched from.
                tp.FacilityId = tp.Despatch.SourceFacilityId
                If despatchFacilityId = 0 Then despatchFacilityId = tp.Despatch.SourceFacilityId
                tp = Nothing
            Next

            Dim tmpo As New TransactionManagerProcessObjects(mSysArgs, tran, th)
            ' Runs before the order-line recalculation, so that recalculation sees these packs as
            ' undespatched.
            tm.Process(tmpo)

            Dim dTemp As New Despatch(mSysArgs, tran)
            ' A False result carries its reason in errMessage. It is rethrown so the whole
            ' transaction rolls back.
            If dTemp.RecalculateOrderlines(errMessage, despatchId, tran, True) = False Then
                Throw New ApplicationException(errMessage)
            End If

            'Update the pack allocation rows with a new pallet
            For Each palletInfo In From dr In allSourcePalletTable.AsEnumerable Where dr.NzInt("PalletStatusId") = DorleZaConstants.PalletStatusIndex.Instore Group By PalletID = dr.NzInt("PalletId") Into PalletGroup = Group
                ' Source pallets still Instore are grouped by PalletId, and each group gets one
                ' new pallet. Any row of the group can serve as the template, since only its
                ' PalletTypeId is read. Example: packs A and B from Instore pallet 10 and pack C
                ' from pallet 11 in another status give one group (10). A new pallet N is created
                ' and rows A and B are rewritten to N, while C's row is untouched.
                Dim palletRow As DataRow = palletInfo.PalletGroup.First
                Dim newPalletId As Integer
                Dim newPalletLookupField As String = String.Empty
                errMessage = String.Empty
                ' The new pallet is created Instore, at the despatch facility, with the source
                ' pallet's type. newPalletId and newPalletLookupField come back through the
                ' arguments, and a non-empty errMessage signals failure.
                CreateNewPallet(palletRow.NzInt("PalletTypeId"),
                                           errMessage,
                                           newPalletId,
                                           PalletStatus.PalletStatusIndex.Instore,
                                           -1,
                                           tran,
                                           despatchFacilityId,
                                           "",
                                           "",
                                           newPalletLookupField,
                                           "",
                                           -1,
                                           "",
                                           False
                               )
                ' CreateNewPallet reports failure through errMessage, which is reset before each
                ' call, rather than through a return value.
                If errMessage <> String.Empty Then
                    Throw New ApplicationException(String.Format("An error has occured when moving Pack {0} containing Product {1} to New Pallet: {2}", palletPack.LookupField, palletPack.Product.ProductCode, errMessage))
                Else
                    For Each row As DataRow In palletInfo.PalletGroup
                        ' Rewriting the source rows redirects these packs to the new pallet for
                        ' the move loop below.
                        row(Pallet.DISPLAY_FIELDNAME) = newPalletLookupField
                        row("PalletId") = Convert.ToInt32(newPalletId)
                    Next
                End If
            Next

            'Move the pack to its new home pallet.
            For Each palletInfo In From dr In allSourcePalletTable.AsEnumerable Group By LookupField = dr.NzStr(DISPLAY_FIELDNAME) Into PackNumber = Group
                ' Groups every source row, rewritten or not, by pallet display field. Continuing
                ' the example, A and B go to pallet N and C goes back onto pallet 11.
                Dim palletLookupField As String = palletInfo.LookupField
                ' Packs are identified to MovePacksToPallet by pack number, not by ID.
                Dim packList As List(Of String) = (From dr In palletInfo.PackNumber Select dr.NzStr("PackNumber")).ToList

                errMessage = String.Empty
                ' Each move is recorded as MovePackToPallet within the same transaction. A False
                ' return rolls back everything, including the undespatch and the new pallets.
                If MovePacksToPallet(palletLookupField, packList, errMessage, tran, Nothing, False, False, DorleZaConstants.TransTypeIndex.MovePackToPallet, False, True, False, False, False, False, False, True, "", False) = False Then
                    Throw New ApplicationException(errMessage)
                End If


            Next

            ' The database commit comes before the cache commit, so cached events are committed
            ' only once the data is saved.
            tran.Commit()
            tran = Nothing
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' tran is Nothing here only if the failure came before BeginTransaction or after the
            ' commit.
            If tran IsNot Nothing Then tran.Rollback()
            mSysArgs.ObjectEvents.CacheDrop()
            ' Failures, including the ApplicationExceptions raised above, are returned as a Failed
            ' result with the exception message instead of propagating.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        Finally
            ' Closes the connection on every path. By this point the transaction has already been
            ' committed or rolled back.
            If con IsNot Nothing Then con.Close()
        End Try

    End Function

    ''' <summary>
    ''' Adds or removes a pallet indicator on each listed pallet, all under one header, and
    ''' processes nothing unless every checked pallet passes the status check. Example: pallets 5, 7
    ''' and 9 get a hold indicator, but 7 is Instore. Pallet 7 adds a line to the error text and the
    ''' loop carries on. Afterwards the method fails with "Indicators not set." and that line, so 5
    ''' and 9 are not changed either. When tran is supplied, the caller owns commit and rollback.
    ''' </summary>
    Public Function SetPalletIndicator(palletIds As List(Of Integer), palletIndicatorTypeId As Integer, palletIndicatorId As Integer, removeIndicator As Boolean, Optional validatePalletStatus As Boolean = True, Optional tran As DbTransaction = Nothing) As IMethodResult


        ' Only opened when no transaction is supplied, and closed in Finally under the same
        ' condition.
        Dim dbCon As DbConnection = Nothing

        'If the transaction has not been instantiated then do it here.
        Dim fraken As Boolean = (tran Is Nothing)
        Try

            ' fraken is True when this method owns the transaction. It then opens the connection,
            ' commits, rolls back and closes; otherwise all of that is left to the caller.
            If fraken Then
                dbCon = mSysArgs.Db.CreateConnection()
                dbCon.Open()
                tran = dbCon.BeginTransaction
            End If

            Dim tm As New TransactionManager(mSysArgs, tran)
            Dim th As TransHeader

            ' Remove and set use different transaction types. The TransPallet fields are filled
            ' the same way in both cases; only the indicator id sent differs.
            If removeIndicator Then
                th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.RemoveIndicatorFromPallet)
            Else
                th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.SetIndicatorOnPallet)
            End If

            Dim tp As TransPallet
            Dim p As Pallet
            Dim mr As IMethodResult
            Dim errMessage As String = ""
            ' Each pallet is opened in the given transaction. An open failure aborts the whole
            ' call rather than being collected.
            For Each palletId As Integer In palletIds

                p = New Pallet(mSysArgs, tran)
                mr = p.OpenRecord(palletId)
                If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Error opening pallet record: {0}", mr.ErrorMessage))

                End If

                ' The indicator record is opened again for every pallet. Whether its type is a
                ' hold decides which pallet statuses are allowed.
                If validatePalletStatus Then

                    Dim pi As PalletIndicator = New PalletIndicator(mSysArgs, tran)
                    mr = pi.OpenRecord(palletIndicatorId)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(String.Format("Error opening pallet Indicator record: {0}", mr.ErrorMessage))

                    End If

                    ' Hold indicators accept only Unlabelled or Onhold pallets; other indicators
                    ' also accept XFacilityDespatchError.
                    If pi.PalletIndicatorType.PalletHold Then
                        'Only unlabelled and on hold pallets can be put on hold
                        If p.PalletStatusId = DorleZaConstants.PalletStatusIndex.Unlabelled _
                            OrElse p.PalletStatusId = DorleZaConstants.PalletStatusIndex.Onhold Then
                            'can process
                        Else
                            ' Messages are joined one per line, so all rejected pallets are
                            ' reported together.
                            If errMessage <> "" Then
                                errMessage &= vbCrLf
                            End If
                            errMessage &= String.Concat(p.LookupField, ": Could not set the indicators on this pallet as the pallet is ", p.PalletStatus.PalletStatusDescription)
                            ' Skips creating a TransPallet for this pallet; the collected error
                            ' text already stops anything from being processed.
                            Continue For
                        End If
                    Else 'warnings
                        'Only xfacility/despatch in error, unlabelled and on hold pallets can be un/put on warning
                        If p.PalletStatusId = DorleZaConstants.PalletStatusIndex.XFacilityDespatchError _
                             OrElse p.PalletStatusId = DorleZaConstants.PalletStatusIndex.Unlabelled _
                             OrElse p.PalletStatusId = DorleZaConstants.PalletStatusIndex.Onhold Then
                            'can process
                        Else
                            If errMessage <> "" Then
                                errMessage &= vbCrLf
                            End If
                            errMessage &= String.Concat(p.LookupField, ": Could not set the indicators on this pallet as the pallet is ", p.PalletStatus.PalletStatusDescription)
                            Continue For
                        End If
                    End If
                End If
                ' On removal, the indicator id is taken from the pallet's own link of the
                ' requested type, using the first match. A pallet without such a link is skipped
                ' without any message. The reassigned palletIndicatorId carries into later
                ' iterations, including their validation step.
                If removeIndicator Then
                    Dim palletIndicators As IEnumerable(Of PalletToPalletIndicator) = (From pi In p.PalletToPalletIndicators
                                                      Where pi.PalletIndicator.PalletIndicatorTypeId = palletIndicatorTypeId
                                                      )

                    If palletIndicators IsNot Nothing AndAlso palletIndicators.Count > 0 Then
                        palletIndicatorId = palletIndicators(0).PalletIndicatorId
                    Else
                        Continue For

                    End If
                End If
                'create new transaction
                tp = th.CreateTransPallet
                tp.PalletId = palletId
                tp.LookupField = p.LookupField
                tp.PalletStatusId = p.PalletStatusId
                tp.PalletTypeId = p.PalletTypeId
                tp.FacilityId = p.FacilityId
                tp.FullPalletNumber = p.FullPalletNumber

                tp.MarketId = -1
                tp.PalletIndicatorId = palletIndicatorId
            Next
            ' Any collected message fails the whole call before Process, so either all eligible
            ' pallets change or none do.
            If errMessage <> "" Then
                Throw New Exception("Indicators not set." & vbCrLf & errMessage)
            Else
                ' When every pallet was skipped, for example when none had the indicator to
                ' remove, nothing is processed or committed, yet the result is still Success.
                If th.TransPallet.Count > 0 Then
                    Dim tmpo As New TransactionManagerProcessObjects(mSysArgs, tran, th)
                    tm.Process(tmpo)
                    If fraken Then tran.Commit()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' Rolls back only a transaction this method began. A caller-supplied one is left to
            ' the caller, who receives the Failed result.
            If fraken Then tran.Rollback()
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        Finally
            If fraken Then dbCon.Close()
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Splits the edited temperature rows into saves and removals and writes both sets in one
    ''' transaction. A row whose PalletTemperatureId opens a record is a removal when its
    ''' TemperatureValues is null (the stored value is copied in), and a save otherwise. A row whose
    ''' id does not open is dropped, and a row without an id is saved only if it has a value.
    ''' Example: rows (id 4, null), (id 5, "3.2") and (no id, null) give one removal for 4, one save
    ''' for 5, and nothing for the third.
    ''' </summary>
    Public Function CreatePalletTemperatures(palletNumber As String, palletData As DataTable) As IMethodResult
        Dim mr As IMethodResult
        Try
            '2 situations 1 - adding a new temperature
            '             2 - modifying a temperature
            Dim insertData As DataTable = palletData.Clone
            ' Clone copies only the columns, so ImportRow below can copy the chosen rows, with
            ' their values, into tables of the same shape.
            Dim modifiedData As DataTable = palletData.Clone

            Dim PT As PalletTemperature

            For Each row As DataRow In palletData.Rows
                ' These lookups run without a transaction, before the connection below is opened.
                PT = New PalletTemperature(mSysArgs)
                If Not IsDBNull(row("PalletTemperatureId")) Then
                    'May be a modified record
                    mr = PT.OpenRecord(NzInt(row, "PalletTemperatureId"))
                    If mr.Result = IMethodResult.MethodResultStatus.Success Then
                        'record found so can be modified
                        If IsDBNull(row("TemperatureValues")) Then
                            'A record has been create on screen and then removed.  Treat as a removal
                            row("TemperatureValues") = PT.TemperatureValues
                            ' The removal row carries the stored value read from the record just
                            ' opened.
                            modifiedData.ImportRow(row)
                        Else
                            insertData.ImportRow(row)
                        End If
                    End If
                Else
                    If Not IsDBNull(row("TemperatureValues")) Then
                        insertData.ImportRow(row)
                    End If
                End If
            Next

            Dim tran As DbTransaction
            Using con As DbConnection = mSysArgs.Db.CreateConnection
                ' Cache collection starts only once the rows are sorted. Both process calls then
                ' share one transaction, so a failed removal also discards the saves.
                mSysArgs.ObjectEvents.CacheStart()
                con.Open()
                tran = con.BeginTransaction()

                If insertData.Rows.Count > 0 Then
                    ' Saves run before removals. Each call returns a result, and a failure is
                    ' rethrown so nothing is committed.
                    mr = Me.ProcessPalletTemperatures(palletNumber, insertData, False, tran)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(mr.ErrorMessage)
                    End If

                End If
                If modifiedData.Rows.Count > 0 Then
                    mr = Me.ProcessPalletTemperatures(palletNumber, modifiedData, True, tran)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(mr.ErrorMessage)
                    End If

                End If

                ' Leaving the Using without reaching Commit, as on any exception, disposes the
                ' connection with the transaction uncommitted.
                tran.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            mSysArgs.ObjectEvents.CacheDrop()
            ' Errors come back as a Failed result carrying the exception message.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes one TransPallet per row under a single header, whose type is
    ''' RemovePalletTemperatureValue when remove is True and CreateOrAmendPalletTemperature
    ''' otherwise. It runs inside the caller's transaction and never commits. Errors are returned as
    ''' a Failed result for the caller to rethrow.
    ''' </summary>
    Private Function ProcessPalletTemperatures(palletNumber As String, palletData As DataTable, remove As Boolean, tran As DbTransaction) As IMethodResult
        Try
            'Find the pallet being processed.
            Dim palletRecord As Pallet = New Pallet(mSysArgs, tran)
            ' The pallet is looked up by number inside the same transaction. Its ID and full
            ' number are copied onto every TransPallet.
            Dim openResult = palletRecord.OpenRecordByPalletNumber(palletNumber)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening pallet {0}: {1}", palletNumber, openResult.ErrorMessage))
            End If

            'Create the Pallet Transactions and assign to a TransHeader.
            Dim tm As New TransactionManager(mSysArgs, tran)
            Dim th As TransHeader

            If remove Then
                th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.RemovePalletTemperatureValue)
            Else
                th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.CreateOrAmendPalletTemperature)
            End If

            For Each row As DataRow In palletData.Rows
                Dim transaction As TransPallet = th.CreateTransPallet
                Dim value As String = ""
                ' A null temperature value is sent as an empty string.
                If Not IsDBNull(row("TemperatureValues")) Then
                    value = CStr(row("TemperatureValues"))
                End If
                transaction.PalletId = palletRecord.ID
                transaction.LookupField = palletNumber
                transaction.FullPalletNumber = palletRecord.FullPalletNumber
                ' Each row's TemperatureTypeId travels with its value, so one header can carry
                ' several readings for the same pallet.
                transaction.TemperatureTypeId = NzInt(row, "TemperatureTypeId")
                transaction.PalletTemperatureValue = value
            Next

            'Save the TransHeader if it has any TransPallet objects.
            If th.TransPallet.Count > 0 Then
                ' The header is processed only when it has rows; CreatePalletTemperatures only
                ' calls with a non-empty table.
                Dim tmpo As New TransactionManagerProcessObjects(mSysArgs, tran, th)
                tm.Process(tmpo)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Wraps the transactional overload in its own connection and transaction, committing only when
    ''' that overload reports Success. palletData is passed on, so the caller receives the summary
    ''' row the overload appends.
    ''' </summary>
    Public Function UpdateWeight(palletNumber As String, palletWeight As Decimal, ByRef palletData As DataTable, updateWeightAsNetWeight As Boolean) As IMethodResult
        Try
            Dim tran As DbTransaction
            Dim updateResult As IMethodResult
            Using con As DbConnection = mSysArgs.Db.CreateConnection
                con.Open()
                tran = con.BeginTransaction()
                ' A failure is turned into an exception, so Commit is skipped and the Using
                ' disposes the uncommitted transaction.
                updateResult = UpdateWeight(palletNumber, palletWeight, palletData, tran, updateWeightAsNetWeight)
                If updateResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(updateResult.ErrorMessage)
                End If
                tran.Commit()
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records a new weight for a pallet, opened by pallet number, as one TransPallet. It then
    ''' recalculates the pallet's lines in the same transaction. The caller owns commit and
    ''' rollback.
    ''' </summary>
    Public Function UpdateWeight(palletNumber As String, palletWeight As Decimal, ByRef palletData As DataTable, tran As DbTransaction, updateWeightAsNetWeight As Boolean) As IMethodResult
        Try
            Dim palletRecord As New Pallet(mSysArgs, tran)
            Dim palletResult = palletRecord.OpenRecordByPalletNumber(palletNumber)
            If palletResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening pallet {0}: {1}", palletNumber, palletResult.ErrorMessage))
            End If

            Dim tm As New TransactionManager(mSysArgs, tran)
            Dim th As TransHeader
            th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.AmendPalletWeight)

            ' When the flag is set, th ends up as the AmendPalletNETWeight header, and only th
            ' receives the TransPallet below.
            If updateWeightAsNetWeight Then
                th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.AmendPalletNETWeight)
            End If
            Dim tp As TransPallet = th.CreateTransPallet
            tp.PalletId = palletRecord.ID
            tp.LookupField = palletNumber
            tp.FullPalletNumber = palletRecord.FullPalletNumber
            ' Status, type and facility are copied unchanged from the pallet; only the weight is
            ' new.
            tp.PalletStatusId = palletRecord.PalletStatusId
            tp.PalletTypeId = palletRecord.PalletTypeId
            tp.FacilityId = palletRecord.FacilityId
            tp.MarketId = -1
            tp.Weight = palletWeight

            Dim tmpo As New TransactionManagerProcessObjects(mSysArgs, tran, th)
            ' Processed before RecalculatePalletLines, so the lines are recalculated after the
            ' weight change is written.
            tm.Process(tmpo)

            ' palletData is optional; when given, one summary row is appended for the pallet. Its
            ' PalletWeight is the sum of the weights of the packs loaded on the record, not the
            ' palletWeight argument.
            If palletData IsNot Nothing Then
                Dim row As DataRow
                row = palletData.NewRow
                row(DISPLAY_FIELDNAME) = palletRecord.LookupField
                row("ProductDescription") = palletRecord.Product.ProductDescription
                row("PalletTypeDescription") = palletRecord.PalletType.PalletTypeDescription
                row("Packs") = palletRecord.Packs.Count
                row("PalletWeight") = palletRecord.Packs.Sum(Function(p As Pack) p.Weight)
                palletData.Rows.Add(row)
            End If

            'Now recalculate the pallet Lines for this pallet.
            palletResult = (New Pallet(mSysArgs)).RecalculatePalletLines(palletRecord.ID, tran)
            ' Recalculation runs in the same transaction, so a failure here undoes the weight
            ' change once the caller rolls back.
            If palletResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(palletResult.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Lists pallets for bulk pallet-card printing from vw_PalletDetailsForBulkPalletCardPrinting,
    ''' filtered by a WHERE clause built from args and ordered by pack date, then pallet number.
    ''' Every row starts with Selected as a false BIT column, and ids are returned beside their
    ''' codes.
    ''' </summary>
    Public Function FetchPalletDetailsForBulkPalletCardPrinting(args As FilterArguments) As DataTable
        Dim sqlStatement As String = "SELECT CAST(0 AS BIT) AS Selected, PalletId, PalletNumber, PackCount AS Units, " & _
                                     "PalletTypeId, PalletTypeCode AS PalletType, " & _
                                     "PackrunId, PackrunCode AS Packrun, " & _
                                     "ProductId, ProductDescription AS Product, " & _
                                     "ProduceId, ProduceCode AS Produce, " & _
                                     "VarietyId, VarietyCode AS Variety, " & _
                                     "ProductSizeId, ProductSizeCode AS Size, " & _
                                     "GradeId, GradeCode AS Grade, " & _
                                     "BrandId, BrandCode AS Brand, " & _
                                     "InwardsReceiptId, InwardsReceiptNumber," & _
                                     "HandlingUnitId, HandlingUnitCode AS HandlingUnit, " & _
                                     "SupplierId, SupplierCode AS Supplier, " & _
                                     "PalletStatusDescription AS Status, " & _
                                     "PartPallet, PackedOnDate AS PackDate, HarvestDate " & _
                                     "FROM vw_PalletDetailsForBulkPalletCardPrinting "

        ' CreateWhereFromArrayList turns the filter arguments into the WHERE text. No GROUP BY is
        ' used, because the view already supplies PackCount.
        Dim whereClause As String = CreateWhereFromArrayList(args)
        Dim orderBy As String = "ORDER BY PackDate, PalletNumber "
        Dim groupByClause As String = String.Empty
        ' Runs inside mDbTransaction when one is set on this object. The command is disposed once
        ' the table is filled.
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, args, sqlStatement, whereClause, orderBy, groupByClause)

            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

        End Using
    End Function

    ''' <summary>
    ''' Lists pallets for bulk label printing, counting packs per pallet with COUNT(PackID) and a
    ''' GROUP BY over the non-aggregate columns. QuantityToPrint starts at 0 in every row.
    ''' </summary>
    Public Function FetchPalletDetailsForBulkLabelPrinting(args As FilterArguments) As DataTable
        Dim sqlStatement As String = "SELECT PalletId, PalletNumber, COUNT(PackID) AS Units, " & _
                                     "PackrunId, PackrunCode AS Packrun, " & _
                                     "ProductId, ProductDescription AS Product, " & _
                                     "ProduceId, ProduceCode AS Produce, " & _
                                     "VarietyId, VarietyCode AS Variety, " & _
                                     "ProductSizeId, ProductSizeCode AS Size, " & _
                                     "GradeId, GradeCode AS Grade, " & _
                                     "BrandId, BrandCode AS Brand, " & _
                                     "HandlingUnitId, HandlingUnitCode AS HandlingUnit, " & _
                                     "SupplierId, SupplierCode AS Supplier, " & _
                                     "PackedOnDate AS PackDate, HarvestDate, PackJobId, " & _
                                     "0 AS QuantityToPrint FROM vw_PalletDetailsForBulkLabelPrinting "

        Dim whereClause As String = CreateWhereFromArrayList(args)
        Dim orderBy As String = "ORDER BY PackDate, PalletNumber "
        ' The GROUP BY names every selected non-aggregate column except the constant
        ' QuantityToPrint, so a column added to the SELECT must be added here too. PackedOnDate is
        ' grouped under its own name, while the ORDER BY uses the alias PackDate.
        Dim groupByClause As String = "GROUP BY PalletId, PalletNumber, " & _
                                      "PackrunId, PackrunCode, " & _
                                     "ProductId, ProductDescription, " & _
                                     "ProduceId, ProduceCode, " & _
                                     "VarietyId, VarietyCode, " & _
                                     "ProductSizeId, ProductSizeCode, " & _
                                     "GradeId, GradeCode, " & _
                                     "BrandId, BrandCode, " & _
                                     "HandlingUnitId, HandlingUnitCode, " & _
                                     "SupplierId, SupplierCode, " & _
                                     "PackedOnDate, HarvestDate, PackJobId "

        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, args, sqlStatement, whereClause, orderBy, groupByClause)

            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

        End Using
    End Function

End Class
