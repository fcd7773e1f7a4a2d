' Posts pallet and pack transactions: pallet temperatures, market flags, truck loads and unloads,
' write-offs, rework runs, pick-rate changes and credit pack removal. Each header-level Process_
' method takes the TransHeader from the shared TransactionManagerProcessObjects, saves it first,
' stamps its ID on every child row and hands each row to a matching per-row method. Header-level
' problems come back as False with errMsg set, while per-row failures throw an exception. The
' per-row methods reuse the entity objects held on processObjects, reopening or AddNew-ing them
' for each row, and save the transaction row itself last.
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class TransactionManager

#Region " Variables "

  ''' <summary>
  ''' Maps an integer key to an integer quantity. Process_RemoveCreditPacks replaces it with an
  ''' empty dictionary at the start of each call, before the pallet and pack rows run and before
  ''' UpdateCreditLineQuantities.
  ''' </summary>
  Private creditLineQuantities As Dictionary(Of Integer, Integer)
  ''' <summary>
  ''' Integer IDs for the credit pack removal. Like creditLineQuantities, it is recreated empty at
  ''' the start of each Process_RemoveCreditPacks call, so nothing carries over from an earlier run.
  ''' </summary>
  Private creditLineBinIds As List(Of Integer)
#End Region

#Region " Methods "

#Region " Miscellaneous Transactions "

  ''' <summary>
  ''' Moves one pack to the pick rate on the transaction row, then saves the pack and then the
  ''' transaction row. Any failed open or save throws, and the method returns True only if all three
  ''' succeed.
  ''' </summary>
  Private Function Process_TransPack_PackPickRateUpdate(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean

    Dim myPack As Pack = processObjects.Pack
    Dim myResult As Torvovia.Interfaces.IMethodResult

    ' Open the existing record
    myResult = myPack.OpenRecord(transPack.PackId)
    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPack_PayrollExport : " & myResult.ErrorMessage)
    End If
    ' The export flag is cleared whenever the pick rate is changed here, so after this update the
    ' pack always reads as not exported.
    myPack.PickRateId = transPack.PickRateId
    myPack.PayrollExported = False
    myResult = myPack.SaveRecord()
    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPack_PayrollExport : " & myResult.ErrorMessage)
    End If
    ' The transaction row is saved only after the pack has saved, so a failure on the pack leaves
    ' the row unsaved.
    myResult = transPack.SaveRecord()
    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPack_PayrollExport : " & myResult.ErrorMessage)
    End If

    Return True

  End Function
#End Region

#Region " Change Pallet Temperature "
  ''' <summary>
  ''' Applies or removes one temperature reading for each pallet under the header. [remove] is
  ''' passed through unchanged to every per-pallet call.
  ''' </summary>
  Private Function Process_ChangePalletTemperature(ByVal processObjects As TransactionManagerProcessObjects, ByVal [remove] As Boolean, ByRef errMsg As String) As Boolean
    Dim methRes As IMethodResult
    Dim transHeader As TransHeader
    transHeader = processObjects.TransHeader
    ' With no pallet rows there is nothing to post, so the method returns False with a message
    ' rather than saving an empty header.
    If transHeader.TransPallet.Count = 0 Then
      errMsg = "No Trans Pallet records with trans header record."
      Return False
    End If

    ' first save the header record
    methRes = transHeader.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      errMsg = String.Format("Error saving Trans Header: {0}", methRes.ErrorMessage)
      Return False
    End If

    ' and then all of the pallet records
    For Each myTransPallet As TransPallet In transHeader.TransPallet
      ' The header is saved before this loop, so the ID copied onto each pallet row is the saved
      ' header's.
      myTransPallet.TransHeaderId = processObjects.TransHeader.ID
      If Not Process_TransPallet_ChangePalletTemperature(processObjects, [remove], myTransPallet) Then
        Return False
      End If
    Next

    transHeader = Nothing
    Return True
  End Function

  ''' <summary>
  ''' Opens the pallet, then inserts, updates or deletes its PalletTemperature record for the row's
  ''' temperature type, and finally saves the transaction row. Any failed database step throws.
  ''' </summary>
  Private Function Process_TransPallet_ChangePalletTemperature(ByVal processObjects As TransactionManagerProcessObjects, ByVal [remove] As Boolean, ByVal transPal As TransPallet) As Boolean
    Dim methRes As IMethodResult
    Dim myPallet As Pallet = processObjects.Pallet
    methRes = myPallet.OpenRecord(transPal.PalletId)
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      ' Opening the pallet first makes an unknown PalletId fail here, before any temperature
      ' record is touched.
      Throw New Exception("Process_TransPallet_ChangePalletTemperature : " & methRes.ErrorMessage)
    End If

    ' Check if the temperature already exists
    Dim palletTemp As New PalletTemperature(mSysArgs, mDbTransaction)
    Dim palletTempFa As New PalletTemperature.FilterArguments
    ' There is one temperature record per pallet and temperature type. If it exists it is updated
    ' or deleted; otherwise a new record is added, unless the request is a removal.
    palletTempFa.PalletId("=") = CType(myPallet.ID, Integer)
    palletTempFa.TemperatureTypeId("=") = transPal.TemperatureTypeId
    If palletTemp.OpenRecordByFilterArguments(palletTempFa).Result = IMethodResult.MethodResultStatus.Successful Then
      ' Only an existing record can be deleted. When no match is found, the branch below adds a
      ' record unless the request is a removal.
      If [remove] Then
        'Remove the record 
        palletTemp.EnforceDelete = True
        ' EnforceDelete is set just before the delete call. The delete uses the ID of the record
        ' found by the filter.
        methRes = palletTemp.DeleteRecord(CType(palletTemp.ID, Integer))
        If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          Throw New Exception(String.Format("Error deleting pallet temperature record: {0}", methRes.ErrorMessage))
        End If
      Else
        ' Update the temperature
        palletTemp.TemperatureValues = CType(transPal.PalletTemperatureValue, Decimal)
        palletTemp.TemperatureDate = Now
        methRes = palletTemp.SaveRecord()
        If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          Throw New Exception(String.Format("Error saving pallet temperature record: {0}", methRes.ErrorMessage))
        End If
      End If
    ElseIf Not [remove] Then
      ' Add the temperature
      palletTemp.AddNew()
      palletTemp.PalletId = CType(myPallet.ID, Integer)
      palletTemp.TemperatureTypeId = transPal.TemperatureTypeId
      palletTemp.TemperatureValues = CType(transPal.PalletTemperatureValue, Decimal)
      palletTemp.TemperatureDate = Now
      methRes = palletTemp.SaveRecord()
      If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
        Throw New Exception(String.Format("Error creating pallet temperature record: {0}", methRes.ErrorMessage))
      End If
    End If
    ' Only the local reference is cleared. processObjects.Pallet still holds the opened pallet for
    ' later rows.
    myPallet = Nothing

    ' The transaction row is saved in every path, including a removal that found no record and so
    ' changed nothing.
    methRes = transPal.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception(String.Format("Error processing temperature change for pallet {0}: {1}", transPal.LookupField, methRes.ErrorMessage))
    End If

    Return True

  End Function


  ''' <summary>
  ''' Sets market flags for every pallet under the header. It follows the same order as the
  ''' temperature change: check for rows, save the header, stamp and process each pallet row.
  ''' </summary>
  Private Function Process_PalletMarketAdjustment(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
    Dim methRes As IMethodResult
    Dim transHeader As TransHeader
    transHeader = processObjects.TransHeader
    If transHeader.TransPallet.Count = 0 Then
      errMsg = "No Trans Pallet records with trans header record."
      Return False
    End If

    ' first save the header record
    methRes = transHeader.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      errMsg = String.Format("TransHeader Save err: {0}", methRes.ErrorMessage)
      Return False
    End If

    ' and then all of the pallet records
    For Each myTransPallet As TransPallet In transHeader.TransPallet
      myTransPallet.TransHeaderId = processObjects.TransHeader.ID
      If Not Process_TransPallet_PalletMarketAdjustment(processObjects, myTransPallet) Then
        Return False
      End If
    Next
    transHeader = Nothing
    Return True
  End Function

  Private Function Process_TransPallet_PalletMarketAdjustment(ByVal processObjects As TransactionManagerProcessObjects, ByVal myTransPallet As TransPallet) As Boolean
    Dim methRes As IMethodResult

    ' Check if the market exists
    Dim myPalletMarket As PalletMarket = processObjects.PalletMarket
    Dim userDefinedValue As PalletMarket.UserDefinedValue
    ' The header's transaction type picks the flag. A DebitMarket transaction writes
    ' UserDefinedNegative and a CreditMarket transaction writes UserDefinedPositive, to every
    ' pallet row in the batch.
    Select Case processObjects.TransHeader.TransTypeId
      Case DorleZaConstants.TransTypeIndex.DebitMarket
        userDefinedValue = PalletMarket.UserDefinedValue.UserDefinedNegative
      Case DorleZaConstants.TransTypeIndex.CreditMarket
        userDefinedValue = PalletMarket.UserDefinedValue.UserDefinedPositive
    End Select

    Dim palletMarketFA As New PalletMarket.FilterArguments
    palletMarketFA.PalletId("=") = myTransPallet.PalletId
    palletMarketFA.MarketId("=") = myTransPallet.MarketId
    ' There is at most one PalletMarket record per pallet and market pair here. If the filtered
    ' open fails, a new record is added. If it succeeds, only its UserDefined flag changes, so
    ' reposting the same pallet and market updates the row rather than adding a second.
    methRes = myPalletMarket.OpenRecordByFilterArguments(palletMarketFA)
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      ' Insert it
      myPalletMarket.AddNew()
      myPalletMarket.PalletId = myTransPallet.PalletId
      myPalletMarket.MarketId = myTransPallet.MarketId
      myPalletMarket.UserDefined = userDefinedValue
    Else
      ' Update it
      myPalletMarket.UserDefined = userDefinedValue
    End If
    ' Both the insert and the update branches share this one save. A failure throws before the
    ' transaction row is saved.
    methRes = myPalletMarket.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_PalletMarketAdjustment : " & methRes.ErrorMessage)
    End If
    myPalletMarket = Nothing
    methRes = myTransPallet.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_PalletMarketAdjustment : " & methRes.ErrorMessage)
    End If

    Return True

  End Function

#End Region

#Region " Truck Load / Unload "
  ''' <summary>
  ''' Posts a truck load: after the header is saved, each pallet row adds a TruckLoadPallet record.
  ''' </summary>
  Private Function Process_TruckLoad(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
    Dim methRes As IMethodResult
    Dim transHeader As TransHeader
    transHeader = processObjects.TransHeader
    If transHeader.TransPallet.Count = 0 Then
      errMsg = "No Trans Pack records with trans header record."
      Return False
    End If

    ' first save the header record
    methRes = transHeader.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      errMsg = String.Format("Trans Pack Save err: {0}", methRes.ErrorMessage)
      Return False
    End If

    ' and then all of the pallet records
    For Each myTransPallet As TransPallet In transHeader.TransPallet
      myTransPallet.TransHeaderId = processObjects.TransHeader.ID
      If Not Process_TransPallet_TruckLoad(processObjects, myTransPallet) Then
        Return False
      End If
    Next

    transHeader = Nothing
    Return True
  End Function

  ''' <summary>
  ''' Always adds a new TruckLoadPallet from the row's truck load, pallet, loaded date, despatch and
  ''' position values. It does not look for an existing entry, so posting the same row twice adds
  ''' two records.
  ''' </summary>
  Private Function Process_TransPallet_TruckLoad(ByVal processObject As TransactionManagerProcessObjects, ByVal myTransPallet As TransPallet) As Boolean
    Dim methRes As IMethodResult

    Dim truckLoadPallet As TruckLoadPallet = processObject.TruckLoadPallet
    ' AddNew on the shared processObjects.TruckLoadPallet starts a fresh record for each row, so
    ' values from the previous row are not carried into this one.
    truckLoadPallet.AddNew()
    truckLoadPallet.TruckLoadId = myTransPallet.TruckLoadId
    truckLoadPallet.PalletId = myTransPallet.PalletId
    truckLoadPallet.LoadedDate = myTransPallet.LoadedDate
    truckLoadPallet.DespatchId = myTransPallet.DespatchId
    truckLoadPallet.TruckLoadPosition = myTransPallet.TruckLoadPosition
    methRes = truckLoadPallet.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_TruckLoad : " & methRes.ErrorMessage)
    End If
    methRes = myTransPallet.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_TruckLoad : " & methRes.ErrorMessage)
    End If

    Return True

  End Function


  ''' <summary>
  ''' Posts a truck unload. The structure matches the truck load, but the per-row step only saves
  ''' the transaction row.
  ''' </summary>
  Private Function Process_TruckUnload(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
    Dim methRes As IMethodResult
    Dim transHeader As TransHeader
    transHeader = processObjects.TransHeader
    If transHeader.TransPallet.Count = 0 Then
      errMsg = "No Trans Pack records with trans header record."
      Return False
    End If

    ' first save the header record
    methRes = transHeader.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      errMsg = String.Format("Trans Pack Save err: {0}", methRes.ErrorMessage)
      Return False
    End If

    ' and then all of the pallet records
    For Each myTransPallet As TransPallet In transHeader.TransPallet
      myTransPallet.TransHeaderId = processObjects.TransHeader.ID
      If Not Process_TransPallet_TruckUnload(processObjects, myTransPallet) Then
        Return False
      End If
    Next

    transHeader = Nothing
    Return True
  End Function

  ''' <summary>
  ''' Saves the unload row and nothing else. No TruckLoadPallet or Pallet record is changed by this
  ''' method.
  ''' </summary>
  Private Function Process_TransPallet_TruckUnload(ByVal processObject As TransactionManagerProcessObjects, ByVal myTransPallet As TransPallet) As Boolean
    Dim methRes As IMethodResult

    methRes = myTransPallet.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_TruckLoad : " & methRes.ErrorMessage)
    End If

    Return True

  End Function


#End Region

#Region " Pallet Write Off "


  ''' <summary>
  ''' Writes off every pallet under the header, one row at a time. The first row that throws stops
  ''' the loop, so later rows are not posted.
  ''' </summary>
  Private Function Process_PalletWriteOff(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
    Dim methRes As IMethodResult
    Dim transHeader As TransHeader
    transHeader = processObjects.TransHeader
    If transHeader.TransPallet.Count = 0 Then
      errMsg = "No Trans Pack records with trans header record."
      Return False
    End If

    ' first save the header record
    methRes = transHeader.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      errMsg = String.Format("Trans Pack Save err: {0}", methRes.ErrorMessage)
      Return False
    End If

    ' and then all of the pallet records
    For Each myTransPallet As TransPallet In transHeader.TransPallet
      myTransPallet.TransHeaderId = processObjects.TransHeader.ID
      If Not Process_TransPallet_PalletWriteOff(processObjects, myTransPallet) Then
        Return False
      End If
    Next

    transHeader = Nothing
    Return True
  End Function

  ''' <summary>
  ''' Writes off one pallet. The pallet must be in store. Its status and location are then taken
  ''' from the transaction row, and it is saved and rolled up before the transaction row is saved.
  ''' </summary>
  Private Function Process_TransPallet_PalletWriteOff(ByVal processObject As TransactionManagerProcessObjects, ByVal myTransPallet As TransPallet) As Boolean
    Dim methRes As IMethodResult

    Dim myPallet As Pallet = processObject.Pallet
    methRes = myPallet.OpenRecord(myTransPallet.PalletId)
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_PalletWriteOff : " & methRes.ErrorMessage)
    End If
    ' The status is checked before anything is copied. A pallet that is not InStore throws with
    ' the pallet unchanged.
    If myPallet.PalletStatusId <> DorleZaConstants.PalletStatusIndex.InStore Then
      Throw New Exception("Process_TransPack_PalletWriteOff : " & "Can only write off instore pallets")
    End If

    ' The new status and room, row and column location all come from the transaction row rather
    ' than from fixed values.
    myPallet.PalletStatusId = myTransPallet.PalletStatusId
    myPallet.LocationColumnId = myTransPallet.LocationColumnId
    myPallet.LocationRoomId = myTransPallet.LocationRoomId
    myPallet.LocationRowId = myTransPallet.LocationRowId

    methRes = myPallet.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_PalletWriteOff : " & methRes.ErrorMessage)
    End If
    Dim errMsg As String = ""
    ' processObject.Pallet is the same object that was just saved, so RollUpPallet receives the
    ' written-off pallet with its new status and location.
    If Not RollUpPallet(errMsg, {processObject.Pallet}) Then
      Throw New Exception("Process_TransPallet_PalletWriteOff : " & errMsg)
    End If

    methRes = myTransPallet.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New Exception("Process_TransPallet_PalletWriteOff : " & methRes.ErrorMessage)
    End If

    Return True

  End Function


#End Region

#Region " Rework Pack "


  ''' <summary>
  ''' Handles both marking packs for rework and undoing rework results. Process_TransPack_ReworkPack
  ''' chooses between them using the header's transaction type.
  ''' </summary>
  Private Function Process_ReworkPack(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
    Dim methRes As IMethodResult
    Dim transHeader As TransHeader
    transHeader = processObjects.TransHeader
    ' Unlike the pallet methods, an empty pack list is treated as success and returns True without
    ' saving the header.
    If transHeader.TransPack.Count = 0 Then
      Return True
    End If

    ' first save the header record
    methRes = transHeader.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      errMsg = String.Format("TransHeader Save err: {0}", methRes.ErrorMessage)
      Return False
    End If

    ' and then all of the pack records
    For Each transPack As TransPack In transHeader.TransPack
      transPack.TransHeaderId = transHeader.ID
      If Not Process_TransPack_ReworkPack(processObjects, transPack) Then
        Return False
      End If
    Next

    transHeader = Nothing
    Return True
  End Function

  ''' <summary>
  ''' Handles one rework pack row. For a ReworkPack transaction, a NotProcessed result adds the pack
  ''' to a run, and any other result records that result against an existing run entry. For other
  ''' transaction types, a Downgrade result deletes the downgraded pack, and any other result undoes
  ''' the recorded result. The transaction row is saved last in all paths.
  ''' </summary>
  Private Function Process_TransPack_ReworkPack(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean
    Dim methRes As IMethodResult

    ' The header type, not the row, decides direction: ReworkPack posts work onto a run, and any
    ' other type reverses it.
    If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.ReworkPack Then
      'marking the pack for rework - therefore will insert ReworkRunPack record with result not set
      Select Case transPack.ReworkResultId
        ' NotProcessed means the pack is only being placed on the run. Its result is recorded by a
        ' later transaction through the Case Else branch.
        Case DorleZaConstants.ReworkResultIndex.NotProcessed
          'Insert a Rework run pack record. (TransPack gives ReworkRunId and PackId)

          ' Open the existing record to update
          Dim myPack As Pack = processObjects.Pack
          methRes = myPack.OpenRecord(transPack.PackId)
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ArgumentException("Unable to open pack record. " & methRes.ErrorMessage)
          End If
          If myPack.PackStatusId <> DorleZaConstants.PackStatusIndex.InStore Then
            Throw New ApplicationException("Pack in not in store")
          End If
          ' A pack counts as deleted when DeletedDate differs from the library's empty date
          ' constant. Only packs that are in store and have that empty date can join a run.
          If myPack.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
            Throw New ApplicationException("Pack is deleted")
          End If

          ' Open the existing rework run record
          Dim myReworkRun As ReworkRun = processObjects.ReworkRun
          methRes = myReworkRun.OpenRecord(transPack.ReworkRunId)
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Unable to open rework run record with ID " & transPack.ReworkRunId.ToString)
          End If
          ' When BatchId is -1, the supplier and variety checks are skipped. Otherwise both must
          ' match the run's batch planting. processObjects.Pack here is the pack opened above.
          If myReworkRun.BatchId <> -1 Then
            If processObjects.Pack.Planting.SupplierModule.SupplierId <> myReworkRun.Batch.Planting.SupplierModule.SupplierId Then
              Throw New ApplicationException("Supplier does not match")
            End If
            If processObjects.Pack.Planting.VarietyId <> myReworkRun.Batch.Planting.VarietyId Then
              Throw New ApplicationException("Variety does not match")
            End If
          End If
          myReworkRun = Nothing

          Dim myReworkRunPack As ReworkRunPack = processObjects.ReworkRunPack


          ' Check if the pack has already been added to the rework run
          ' This is designed to prevent duplicating packs on reprocessing after error,
          ' whereby transactions successfully processed before the error are reprocessed and processed again
          Dim myReworkRunPackFA As New ReworkRunPack.FilterArguments
          ' The filter uses only PackId, so it finds an entry for this pack on any run. An entry
          ' on a completed run does not block the pack from being added to a new run.
          myReworkRunPackFA.PackId("=") = transPack.PackId
          methRes = myReworkRunPack.OpenRecordByFilterArguments(myReworkRunPackFA)
          If methRes.Result = IMethodResult.MethodResultStatus.Successful Then
            If Not myReworkRunPack.ReworkRun.Completed Then
              Throw New ApplicationException("Pack has already been added to an open rework run")
            End If
          End If

          ' Insert a Rework Run Pack record
          myReworkRunPack.AddNew()
          myReworkRunPack.PackId = transPack.PackId
          myReworkRunPack.ReworkRunId = transPack.ReworkRunId
          myReworkRunPack.ReworkResultId = DorleZaConstants.ReworkResultIndex.NotProcessed
          myReworkRunPack.ProductId = processObjects.Pack.ProductId
          myReworkRunPack.PalletId = processObjects.Pack.PalletId
          methRes = myReworkRunPack.SaveRecord()
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Could not save rework run pack record" & vbNewLine & methRes.ErrorMessage)
          End If

          ' The new record's ID is kept on the transaction row, which is saved at the end of the
          ' method.
          transPack.ReworkRunPackId = CType(myReworkRunPack.ID, Integer)

          myReworkRunPack = Nothing

          ' myReworkRun was only a local reference, so processObjects.ReworkRun still holds the
          ' run opened above. RollUpBatch therefore works on that run.
          methRes = processObjects.ReworkRun.RollUpBatch()
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Error updating rework run." & vbNewLine & methRes.ErrorMessage)
          Else
            methRes = Nothing
          End If
        ' Records a result for a pack already on the run. The pack must be in store, takes its new
        ' status from the row, and its run entry must still be NotProcessed.
        Case Else
          Dim myPack As Pack = processObjects.Pack

          methRes = myPack.OpenRecord(transPack.PackId)
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ArgumentException("Unable to open pack record. " & methRes.ErrorMessage)
          End If
          If myPack.PackStatusId <> DorleZaConstants.PackStatusIndex.InStore Then
            Throw New ApplicationException("Pack in not in store")
          End If

          ' The pack's status is saved before the run entry is checked. A throw further down comes
          ' after this save.
          myPack.PackStatusId = transPack.PackStatusId

          methRes = myPack.SaveRecord()
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ArgumentException("Unable to save pack record. " & methRes.ErrorMessage)
          End If

          methRes = processObjects.ReworkRun.OpenRecord(transPack.ReworkRunId)
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Unable to open rework run record with ID " & transPack.ReworkRunId.ToString)
          End If

          Dim myReworkRunPack As ReworkRunPack = processObjects.ReworkRunPack
          Dim myReworkRunPackFA As New ReworkRunPack.FilterArguments
          myReworkRunPackFA.PackId("=") = transPack.PackId
          myReworkRunPackFA.ReworkRunId("=") = transPack.ReworkRunId
          ' This filter matches both pack and run, so the entry must belong to this exact run. An
          ' entry only on another run throws here.
          methRes = myReworkRunPack.OpenRecordByFilterArguments(myReworkRunPackFA)
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Unable to find pack " & transPack.LookupField & " on rework run")
          End If
          ' Each run entry can receive a result only once. An entry that already has a result
          ' throws instead of being overwritten.
          If myReworkRunPack.ReworkResultId <> DorleZaConstants.ReworkResultIndex.NotProcessed Then
            Throw New ApplicationException("Pack " & transPack.LookupField & " has already been processed")
          End If
          myReworkRunPack.ReworkResultId = transPack.ReworkResultId
          methRes = myReworkRunPack.SaveRecord()
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Unable to update rework run record " & methRes.ErrorMessage)
          End If
          transPack.ReworkRunPackId = CType(myReworkRunPack.ID, Integer)
          myReworkRunPack = Nothing

        End Select
    Else
      'NOT marking Pack for rework - therefore will unprocess a Rework Pack

      If transPack.ReworkResultId = DorleZaConstants.ReworkResultIndex.Downgrade Then
        'delete the downgraded pack and recalculate the product of its pallet

        Dim myPack As Pack = processObjects.Pack
        ' Downgrade rows are reversed by deleting the pack named on the row. This is refused while
        ' the pack's rework run is still open.
        methRes = myPack.OpenRecord(transPack.PackId)
        If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          Throw New ApplicationException("Unable to open rework run pack record with ID " & transPack.PackId.ToString)
        End If
        If myPack.ReworkRun.Completed Then
          Throw New ApplicationException("Unable to unprocess rework run pack record, rework run is completed.")
        End If

        ' The pallet is taken from the pack before the delete. An ID of zero or less skips the
        ' product recalculation, so a pack with no pallet is simply deleted.
        Dim myPallet As Pallet = myPack.Pallet
        methRes = myPack.DeleteRecord(transPack.PackId)
        If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          Throw New ApplicationException("Unable to delete pack record " & transPack.LookupField)
        End If

        If CType(myPallet.ID, Integer) > 0 Then
          myPallet.ProductId = myPallet.CalculateProduct()
          methRes = myPallet.SaveRecord()
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Unable to update pallet record " & myPallet.LookupField)
          End If
        End If

      Else

        Dim myReworkRunPack As ReworkRunPack = processObjects.ReworkRunPack
        ' This opens the run entry by the ID stored on the transaction row, not by pack and run.
        ' The entry's recorded result then decides how it is undone.
        methRes = myReworkRunPack.OpenRecord(transPack.ReworkRunPackId)
        If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          Throw New ApplicationException("Unable to open rework pack record.")
        End If
        If myReworkRunPack.ReworkRun.Completed Then
          Throw New ApplicationException("Unable to unprocess rework run pack record, rework run is completed.")
        End If
        ' Copying the stored result onto the row makes the reset check further down follow the
        ' database value rather than what the caller sent.
        transPack.ReworkResultId = myReworkRunPack.ReworkResultId

        Select Case myReworkRunPack.ReworkResultId
          Case DorleZaConstants.ReworkResultIndex.Downgrade
            Throw New ApplicationException("Downgraded packs not supported")
          Case DorleZaConstants.ReworkResultIndex.NotProcessed
            'delete ReworkRunPack record
            If myReworkRunPack.ReworkRun.IsBalanced() Then
              Throw New ApplicationException("Unable to reduce product count on rework run. Please unprocess one or more downgraded packs and try again.")
            End If
            ' Removing a NotProcessed pack deletes its run entry outright, since there is no
            ' result to reset.
            myReworkRunPack.EnforceDelete = True
            methRes = myReworkRunPack.DeleteRecord(myReworkRunPack.ID)
            If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
              Throw New ApplicationException("Unable to delete rework pack record for pack " & myReworkRunPack.Pack.LookupField)
            End If
          Case DorleZaConstants.ReworkResultIndex.Reinstate
            'reset Pack's product and status (DorleZaConstants.PackStatusIndex.InStore)
            Dim myPack As Pack = myReworkRunPack.Pack
            ' Reinstating is undone by setting the pack back to the row's ProductId and to
            ' InStore.
            myPack.ProductId = transPack.ProductId
            myPack.PackStatusId = DorleZaConstants.PackStatusIndex.InStore

            methRes = myPack.SaveRecord()
            If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
              Throw New ApplicationException("Unable to update pack record " & myPack.LookupField)
            End If
        End Select

        'set ReworkResult to NotProcessed
        If transPack.ReworkResultId <> DorleZaConstants.ReworkResultIndex.NotProcessed Then
          ' transPack.ReworkResultId now holds the stored result, so this reset runs for Reinstate
          ' and any result without its own case, but not for NotProcessed, whose entry was
          ' deleted. Example: a stored Reinstate entry is saved back as NotProcessed here.
          myReworkRunPack.ReworkResultId = DorleZaConstants.ReworkResultIndex.NotProcessed
          methRes = myReworkRunPack.SaveRecord()
          If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Unable to update rework run pack record")
          End If
        End If
        myReworkRunPack = Nothing
      End If
    End If

    ' Each path ends here, so the transaction row is saved only after all of its entity changes
    ' have succeeded.
    methRes = transPack.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New ArgumentException("Process_Transpack_CreditNoteCreation : Save TransPack " & methRes.ErrorMessage)
    End If
    methRes = Nothing

    Return True

  End Function


#End Region

#Region " Remove / Process Credit Pack "

  ''' <summary>
  ''' Removes credit packs. After the header is saved, pallet rows run first, then pack rows, then
  ''' UpdateCreditLineQuantities, and finally the affected credit notes are queued for stored cost
  ''' calculation.
  ''' </summary>
  Private Function Process_RemoveCreditPacks(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
    Dim methRes As IMethodResult
    Dim transHeader As TransHeader
    transHeader = processObjects.TransHeader
    ' If there are no pack rows, the method returns True at once, even when pallet rows are
    ' present, and the header is not saved.
    If transHeader.TransPack.Count = 0 Then
      Return True
    End If

    ' first save the header record
    methRes = transHeader.SaveRecord()
    If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
      errMsg = String.Format("TransHeader Save err: {0}", methRes.ErrorMessage)
      Return False
    End If

    ' Both collections are created before any row is processed and are reused by the pallet and
    ' pack steps and by UpdateCreditLineQuantities. This order must be kept.
    creditLineQuantities = New Dictionary(Of Integer, Integer)
    creditLineBinIds = New List(Of Integer)

    ' and then all of the pallet records
    For Each transPallet As TransPallet In transHeader.TransPallet
      ' Each pallet row is stamped with the saved header ID before it is processed.
      transPallet.TransHeaderId = transHeader.ID
      If Not Process_TransPallet_RemoveCreditPacks(processObjects, transPallet) Then
        Return False
      End If
    Next

    ' The pack loop runs only after every pallet row has succeeded. A pallet failure returns False
    ' before any pack is touched.
    For Each transPack As TransPack In transHeader.TransPack
      transPack.TransHeaderId = transHeader.ID
      If Not Process_TransPack_RemoveCreditPacks(processObjects, transPack) Then
        Return False
      End If
    Next

    ' Quantities gathered during both loops are applied once here, rather than row by row.
    If Not UpdateCreditLineQuantities(processObjects) Then
      Return False
    End If

    ' Each credit note is queued only once. For example, pack rows with CreditNoteId 7, 7 and 9
    ' queue notes 7 and 9.
    Dim creditNoteIds = transHeader.TransPack.Select(Function(t) t.CreditNoteId).Distinct
    Dim storedCostsProcessQueue As New StoredCostsProcessQueue(mSysArgs, mDbTransaction)
    methRes = storedCostsProcessQueue.QueueCreditNotePalletLines(creditNoteIds)
    ' A queuing failure does not fail the transaction. It writes an AppLog entry with type
    ' Transaction and key RemoveCreditPacks, and the method still returns True.
    If Not methRes.IsSuccessful Then
      Dim appLog As New AppLog(mSysArgs, mDbTransaction)
      appLog.AddNew()
      appLog.AppLogType = "Transaction"
      appLog.AppLogKey = "RemoveCreditPacks"
      appLog.AppLogMessage = String.Format("Error queuing pallet lines for stored cost calculation: {0}", methRes.ErrorMessage)
      appLog.ExecutionTimeSeconds = 0
      appLog.SaveRecord()
    End If

    transHeader = Nothing
    Return True
  End Function

#End Region

#End Region

End Class
