' Records debit notes and bin transactions against packs and pallets. Each entry point first saves
' the TransHeader so its Id can be stamped onto its TransPack, TransPallet or InwardsTrans
' children, then passes each child to a per-record handler. The handlers reuse the objects held on
' processObjects (Pack, Pallet, DebitNote, DebitNoteLine, DebitPack, DebitPallet), reopening them
' or calling AddNew for every record, so values left on one of them carry into the next call. The
' header's TransTypeId picks one of two paths: for DebitNoteCreation, lines, packs and pallets are
' added and quantities and totals grow; for any other type, the matching debit records are looked
' up and removed or decremented. A header save failure returns False with the message in the ByRef
' argument, while a failure on a child record throws.
Option Explicit On

Imports System.Collections.Generic
Imports DorleZa.BusinessObjects.TransactionManagerProcessObjects
Imports DorleZa.Interfaces
Imports Torvovia.CoolStoreMap

Partial Public Class TransactionManager

#Region "Debit Note Creation"

  ''' <summary>
  ''' Creates a Pack Transaction from a TransPack record
  ''' </summary>
  ''' <param name="processObjects">The Transaction Manager Process Objects</param>
  ''' <param name="transPack">Trans Pack Record</param>
  ''' <returns>True if sucessful, false if not</returns>
  ''' <remarks></remarks>
  Private Function Process_TransPack_BulkDebitNoteCreation(ByVal processObjects As TransactionManagerProcessObjects,
            ByVal transPack As TransPack,
            ByVal packList As List(Of IBulkTransactionClass),
            ByVal debitPackList As List(Of IBulkTransactionClass),
            ByVal debitNoteLineId As Integer) As Boolean

    ' First get pack to update.
    ' Add update pack to pack list.
    ' If Transheader is a Debit Note Creation, Create DebitPack record, set details, add to debit pack list
    ' Else Get DebitPack record with pack and debitnoteline id, Set to EnforceDelete = True.  Add to debit pack list.

    ' Open the pack object
    Dim myError As Torvovia.Interfaces.IMethodResult
    ' A fresh Pack is built on each call instead of reusing processObjects.Pack, because the
    ' caller keeps the instance in packList. This method saves nothing itself.
    Dim myPack As New Pack(mSysArgs, mDbTransaction)
    myPack.SkipUniquenessValidation = True
    Dim packFilter As New Pack.FilterArguments()
    packFilter.Id("=") = transPack.PackId
    ' The pack is opened by Id. A failed open throws an exception, so this function never returns
    ' False.
    myError = myPack.OpenRecordWithProperties(packFilter, New String() {"ConcurTimeStamp"})
    If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open Pack " & myError.ErrorMessage)
    ' Only the facility and pack status are copied from the TransPack onto the pack.
    With myPack
      .FacilityId = transPack.FacilityId
      .PackStatusId = transPack.PackStatusId
    End With
    packList.Add(myPack)
    With processObjects.DebitNote

        ' Open the debitnote object
        If CInt(.Id) <> transPack.DebitNoteId Then
            myError = .OpenRecord(transPack.DebitNoteId)
            If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Open DebitNote " & myError.ErrorMessage)
        End If
    End With

    With processObjects
      Dim myDebitPack As New DebitPack(mSysArgs, mDbTransaction)
      With myDebitPack
        Dim debitRate As Decimal = transPack.DebitRate
        ' On the creation path a new DebitPack is linked to the caller's debitNoteLineId. On any
        ' other type, the existing DebitPack for this pack and line is opened and marked
        ' EnforceDelete. Either way it goes into debitPackList, so that list can mix inserts and
        ' deletions.
        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DebitNoteCreation Then
          .AddNew()
          .PackId = transPack.PackId
          .PalletId = transPack.PalletId
          .DebitNoteLineId = debitNoteLineId
          debitPackList.Add(myDebitPack)
        Else
          Dim debitPackFilter As New DebitPack.FilterArguments()
          debitPackFilter.PackId("=") = transPack.PackId
          debitPackFilter.DebitNoteLineId("=") = debitNoteLineId
          myError = .OpenRecordWithProperties(debitPackFilter, Nothing)
          If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open DebitPack " & myError.ErrorMessage)
          .EnforceDelete = True
          debitPackList.Add(myDebitPack)
        End If
      End With
    End With

    ' Always True. Every failure above surfaces as an exception.
    Return True

  End Function
  ''' <summary>
  ''' Returns True without saving anything when the header has no TransPacks, even if it has
  ''' TransPallets. Otherwise it saves the header, then handles all pallets before any pack, so
  ''' DebitPallet records and pallet changes are written before the pack-level debit lines.
  ''' </summary>
  Private Function Process_DebitNoteCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean


    Dim myError As Torvovia.Interfaces.IMethodResult

    With processObjects.TransHeader
      If .TransPack.Count = 0 Then Return True
      ' Read once per header. It decides which pack handler runs for every pack in the loop below.
      Dim enableOrderlineDespatching = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching
      ' The header must be saved first so that .Id holds a value to stamp onto the children.
      myError = .SaveRecord
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        errMsg = String.Format("TransHeader Save err: {0}", myError.ErrorMessage)
        Return False
      Else

        For Each transPallet In .TransPallet
          ' The Id is assigned without conversion here, while the pack loop converts it with CType
          ' to Integer.
          transPallet.TransHeaderId = .Id
          If Not Process_TransPallet_DebitNoteCreation(processObjects, transPallet) Then Return False
        Next

        For Each myTransPack As TransPack In .TransPack
          myTransPack.TransHeaderId = CType(.Id, Integer)

          ' With the setting on, debit lines are found through the pack's original despatch order
          ' lines. With it off, they are matched on the TransPack's DespatchOrderLineId.
          If enableOrderlineDespatching Then
            If Not Process_TransPack_DebitNoteMixLineCreation(processObjects, myTransPack) Then Return False
          Else
            If Not Process_TransPack_DebitNoteCreation(processObjects, myTransPack) Then Return False
          End If

        Next
        Return True
      End If
    End With

  End Function

  ''' <summary>
  ''' Saves the header, moves each pack onto its TransPack's pallet, then calls RollUpPallet once
  ''' after all packs are done. A rollup failure throws, carrying the errMsg that RollUpPallet
  ''' filled, rather than returning False. An empty TransPack collection returns True with nothing
  ''' saved.
  ''' </summary>
  Private Function Process_DebitNotePalletCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

    Dim myError As Torvovia.Interfaces.IMethodResult
    With processObjects.TransHeader
      If .TransPack.Count = 0 Then Return True
      myError = .SaveRecord
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        errMsg = String.Format("TransHeader Save err: {0}", myError.ErrorMessage)
        Return False
      Else
        For Each myTransPack As TransPack In .TransPack
          myTransPack.TransHeaderId = CType(.Id, Integer)
          If Not Process_TransPack_DebitNotePalletCreation(processObjects, myTransPack) Then Return False
        Next
        If Not RollUpPallet(errMsg, processObjects) Then Throw New ArgumentException("Error rolling up pallet: " & errMsg)
        Return True
      End If
    End With

  End Function

  ''' <summary>
  ''' Moves a pack to the TransPack's pallet and status using the shared processObjects.Pack. No
  ''' debit records are touched.
  ''' </summary>
  Private Function Process_TransPack_DebitNotePalletCreation(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean


    Dim myError As Torvovia.Interfaces.IMethodResult
    With processObjects.Pack
      myError = .OpenRecord(transPack.PackId)
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ArgumentException("Process_TransPack_DebitNotePalletCreation : Open Pack " & myError.ErrorMessage)
      .PalletId = transPack.PalletId
      .PackStatusId = transPack.PackStatusId
      myError = .SaveRecord
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ArgumentException("Process_TransPack_DebitNotePalletCreation : Save Pack " & myError.ErrorMessage)
    End With

    ' The TransPack is saved only after the pack update succeeded, so it is never stored without
    ' the matching pack change.
    myError = transPack.SaveRecord
    If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ArgumentException("Process_TransPack_DebitNotePalletCreation : Save TransPallet " & myError.ErrorMessage)

    Return True

  End Function

  ''' <summary>
  ''' Creates a Pack Transaction from a TransPack record
  ''' </summary>
  ''' <param name="processObjects">The Transaction Manager Process Objects</param>
  ''' <param name="transPack">Trans Pack Record</param>
  ''' <returns>True if sucessful, false if not</returns>
  ''' <remarks></remarks>
  Private Function Process_TransPack_DebitNoteCreation(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean

    Dim myError As Torvovia.Interfaces.IMethodResult
    Dim mySaveError As Torvovia.Interfaces.IMethodResult

    ' First open the pack object ready for updating
    With processObjects.Pack
      ' The flag is set on the shared Pack and never reset in this method, so it stays on for
      ' later users of processObjects.Pack.
      .SkipUniquenessValidation = True
      myError = .OpenRecord(transPack.PackId)
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open Pack " & myError.ErrorMessage)
      End If
      .FacilityId = transPack.FacilityId
      .PackStatusId = transPack.PackStatusId
      mySaveError = .SaveRecord
      If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Save Pack " & mySaveError.ErrorMessage)
      End If


    End With
    ' The note is reopened for every pack, so the Total increment below starts from the stored
    ' value each time.
    myError = processObjects.DebitNote.OpenRecord(transPack.DebitNoteId)
    If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Open DebitNote " & myError.ErrorMessage)
    End If

    With processObjects
      Dim mydebitPack = .DebitPack



      With .DebitNoteLine
        Dim lineFilter As New DebitNoteLine.FilterArguments()
        lineFilter.DebitNoteId("=") = transPack.DebitNoteId
        lineFilter.OrderLineId("=") = transPack.DespatchOrderLineId
        ' The line is looked up by debit note plus despatch order line. The result of the open
        ' stays in myError: on the creation path a failed open means "no line yet", while on the
        ' other path it is an error.
        myError = .OpenRecordWithProperties(lineFilter, New String() {"Rate", "Quantity", "ConcurTimeStamp", "OrderLineId", "CreatedDateTime", "DebitNoteId"})

        Dim debitRate As Decimal = transPack.DebitRate
        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DebitNoteCreation Then
          With processObjects.DebitNoteLine

            'If the debit note line record exists then new pallet but the same line
            If myError.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
              ' An existing line keeps its stored Rate, and that rate, not the TransPack's
              ' DebitRate, is added to the note total. For example, with a line Rate of 5.00 and a
              ' TransPack DebitRate of 6.00, the total grows by 5.00.
              debitRate = .Rate
            Else
              .AddNew()
              .OrderLineId = transPack.DespatchOrderLineId
              .DebitNoteId = transPack.DebitNoteId
              .GstApplicable = transPack.GstApplicable
              .Rate = debitRate
            End If
            ' When the handling unit counts at pallet level, Quantity rises only for the first
            ' pack seen from a pallet. A second pack from pallet P, already among DebitPacks,
            ' leaves Quantity unchanged. This pack's own DebitPack is added after this check, so
            ' the check sees only earlier packs.
            If .OrderLine.Product.HandlingUnit.CountUnitsAtPalletLevel Then
              If Not (.DebitPacks.Select(Function(cp) cp.PalletId).Distinct.Contains(transPack.PalletId)) Then
                .Quantity += 1
              End If
            Else
              .Quantity += 1
            End If
            ' The line is saved before the DebitPack so that its Id exists for DebitNoteLineId.
            mySaveError = .SaveRecord
            If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
              Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Save DebitNoteLine " & mySaveError.ErrorMessage)
            End If
          End With
          'Add the debit pack
          With mydebitPack
            .AddNew()
            .PackId = transPack.PackId
            .PalletId = transPack.PalletId
            .DebitNoteLineId = CType(processObjects.DebitNoteLine.Id, Integer)
            mySaveError = .SaveRecord
            If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
              Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Save DebitPack " & mySaveError.ErrorMessage)
            End If
          End With

          'Update debit note pallet.total
          With processObjects.DebitNote
            ' The total grows by the rate once per pack, whether or not Quantity moved above.
            .Total += debitRate
            mySaveError = .SaveRecord
            If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
              Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Save DebitNote " & mySaveError.ErrorMessage)
            End If
          End With
        Else

          ' The non-creation path requires the line to exist already. Otherwise it throws, naming
          ' the pack.
          If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ArgumentException("Process_TransPack_DebitNoteCreation :  Unable to find DebitNoteLine for pack " & transPack.LookupField)

          'can push back multiple records id etc
          Dim debitPackFilter As New DebitPack.FilterArguments()
          debitPackFilter.DebitNoteLineId("=") = CType(processObjects.DebitNoteLine.Id, Integer)
          debitPackFilter.PackId("=") = transPack.PackId
          mydebitPack.EnforceDelete = True
          ' Removes every DebitPack linking this pack to this line.
          myError = mydebitPack.DeleteRecordsByFilterArguments(debitPackFilter, True, False)
          If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Delete DebitPack " & myError.ErrorMessage)
          End If

          'update debitnote line
          With processObjects.DebitNoteLine
            ' A Quantity above 1 is decremented; otherwise the whole line is deleted. For example,
            ' 3 becomes 2, while 1 (or 0) removes the line. This path changes only the line and
            ' its packs; the note's Total is left as stored.
            If .Quantity > 1 Then
              .Quantity -= 1
              mySaveError = .SaveRecord
              If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New Exception("Process_Transpack_DebitNoteCreation : " & mySaveError.ErrorMessage)
            Else
              .EnforceDelete = True
              mySaveError = .DeleteRecord(.Id, True, False)
              If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New Exception("Process_Transpack_DebitNoteCreation : " & mySaveError.ErrorMessage)
            End If
          End With
        End If
      End With
    End With

    ' The TransPack is saved last, once all debit records for it are written.
    mySaveError = transPack.SaveRecord
    If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Save TransPack " & mySaveError.ErrorMessage)
    End If

    Return True

  End Function

  ''' <summary>
  ''' Creates a Pack Transaction from a TransPack record where there is varied product rates.
  ''' </summary>
  ''' <param name="processObjects">The Transaction Manager Process Objects</param>
  ''' <param name="transPack">Trans Pack Record</param>
  ''' <returns>True if sucessful, false if not</returns>
  ''' <remarks></remarks>
  Private Function Process_TransPack_DebitNoteMixLineCreation(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean

    Dim myError As Torvovia.Interfaces.IMethodResult
    Dim mySaveError As Torvovia.Interfaces.IMethodResult
    ' Read again here. With it on, debitRate starts at 0 and every line's Quantity is set to 0.
    ' With it off, PricePerUnit is used and packs are counted.
    Dim enableOrderlineDespatching = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching

    ' Update the pack object
    With processObjects.Pack
      myError = .OpenRecord(transPack.PackId)
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open Pack " & myError.ErrorMessage)
      End If
      .FacilityId = transPack.FacilityId
      .PackStatusId = transPack.PackStatusId
      mySaveError = .SaveRecord
      If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Save Pack " & mySaveError.ErrorMessage)
      End If
    End With

    ' Open the debitnote object
    myError = processObjects.DebitNote.OpenRecord(transPack.DebitNoteId)
    If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Open DebitNote " & myError.ErrorMessage)
    End If

    With processObjects
      ' Takes the pack's despatch records as of now and picks the first one whose pallet has the
      ' same customer pallet number as the TransPack's pallet. Its original order-line data drives
      ' the loop below.
      Dim originalDespatchLines = .DespatchPack.ListAsDespatchPacksByPackId(transPack.PackId, Now())
      Dim originalDespatchLine = originalDespatchLines.Where(Function(l) l.Pallet.CustomerPalletNum = transPack.Pallet.CustomerPalletNum).FirstOrDefault
      Dim originalOrderLines = GetOriginalOrderlineData(originalDespatchLine)
      Dim originalOrderLine As New OrderLine(mSysArgs, mDbTransaction)
      Dim mydebitPack = .DebitPack

      ' Each row supplies one OrderLineId. Every row is debited separately for this pack, so one
      ' pack can touch several lines and add to the total several times.
      For Each row In originalOrderLines.Rows
        myError = originalOrderLine.OpenRecord(CType(row("OrderLineId"), Integer))
        If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
          Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open OriginalOrderLine " & myError.ErrorMessage)
        End If

        ' The lines are listed inside the loop, after earlier iterations may already have saved
        ' new lines for this note.
        Dim debitLines = .DebitNoteLine.ListAsDebitNoteLinesByDebitNoteId(transPack.DebitNoteId, mSysArgs.GetServerDate())
        ' Picks a line for this order line that is tied to the same customer pallet number, or one
        ' with no packs yet. See EvaluateDebitNoteLine2.
        Dim debitLine = debitLines.Where(Function(cl) EvaluateDebitNoteLine2(cl, CType(originalOrderLine.ID, Integer), transPack.Pallet.CustomerPalletNum)).FirstOrDefault
        Dim debitRate = If(enableOrderlineDespatching, 0, originalOrderLine.PricePerUnit)

        With processObjects.DebitNoteLine
          If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DebitNoteCreation Then
            'Update the debit note line object
            If debitLine IsNot Nothing Then
              myError = .OpenRecord(debitLine.Id())
              If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open DebitNoteLine " & myError.ErrorMessage)
              End If
              ' An existing line's Rate replaces the starting rate. New lines below are created
              ' with Rate 0, so only the starting rate feeds the total for them.
              debitRate = .Rate
            Else
              .AddNew()
              .OrderLineId = CType(originalOrderLine.ID, Integer)
              .DebitNoteId = transPack.DebitNoteId
              .GstApplicable = originalOrderLine.GstApplicable
              .Rate = 0
            End If
            ' With the setting on, Quantity is overwritten with 0 rather than counted. With it
            ' off, it grows by one per pack per order-line row.
            If enableOrderlineDespatching Then
              .Quantity = 0
            Else
              .Quantity += 1
            End If
            mySaveError = .SaveRecord
            If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
              Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Save DebitNoteLine " & mySaveError.ErrorMessage)
            End If


            ' Add the debit pack object
            Dim existsFilter As New DebitPack.FilterArguments()
            existsFilter.PackId("=") = transPack.PackId
            existsFilter.PalletId("=") = transPack.PalletId
            ' The existence check filters on pack and pallet only, not on line. A pack spanning
            ' several order-line rows therefore gets a single DebitPack, linked to the first line
            ' saved for it.
            If Not mydebitPack.RecordExists(existsFilter) Then
              mydebitPack.AddNew()
              mydebitPack.PackId = transPack.PackId
              mydebitPack.PalletId = transPack.PalletId
              mydebitPack.DebitNoteLineId = CType(processObjects.DebitNoteLine.Id, Integer)
              mySaveError = mydebitPack.SaveRecord()
              If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Save DebitPack " & mySaveError.ErrorMessage)
              End If
            End If

            ' Update debit note Total.
            With processObjects.DebitNote
              ' Grows once per row. For example, with the setting off, a new line for an order
              ' line priced at 4.50 adds 4.50 to Total, while that line's own Rate stays 0.
              .Total += debitRate
              mySaveError = .SaveRecord
              If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Save DebitNote " & mySaveError.ErrorMessage)
              End If
            End With

          Else

            ' Delete the debit pack and update the debit note.
            If debitLine Is Nothing Then Throw New ArgumentException("Process_TransPack_DebitNoteCreation :  Unable to find DebitNoteLine for pack " & transPack.LookupField)

            'Delete the debit pack object
            Dim debitPackFilter As New DebitPack.FilterArguments()
            debitPackFilter.DebitNoteLineId("=") = CType(debitLine.ID, Integer)
            debitPackFilter.PackId("=") = transPack.PackId
            mydebitPack.EnforceDelete = True
            ' Removes the DebitPacks linking this pack to the matched line only.
            myError = mydebitPack.DeleteRecordsByFilterArguments(debitPackFilter, True, False)
            If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
              Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Delete DebitPack " & myError.ErrorMessage)
            End If

            'update the debitnote line and debitnote objects
            With processObjects.DebitNoteLine
              ' The shared DebitNoteLine may still hold a record from elsewhere, so the matched
              ' line is opened before its Quantity is read.
              myError = .OpenRecord(debitLine.ID)
              If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open DebitNoteLine " & myError.ErrorMessage)
              End If
              ' Same rule as the single-line handler: decrement when above 1, otherwise delete the
              ' line. The note total is not reduced.
              If .Quantity > 1 Then
                .Quantity -= 1
                mySaveError = .SaveRecord
                If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New Exception("Process_Transpack_DebitNoteCreation : " & mySaveError.ErrorMessage)
              Else
                .EnforceDelete = True
                mySaveError = .DeleteRecord(.Id, True, False)
                If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New Exception("Process_Transpack_DebitNoteCreation : " & mySaveError.ErrorMessage)
              End If
            End With
          End If
        End With
      Next
    End With

    ' The TransPack is saved after every order-line row has been processed.
    mySaveError = transPack.SaveRecord
    If mySaveError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Save TransPack " & mySaveError.ErrorMessage)
    End If

    Return True

  End Function

  ''' <summary>
  ''' True for a debit note line of the given order line whose debit packs come from the pallet with the given
  ''' customer pallet number. A line with no debit packs yet matches on the order line alone.
  ''' </summary>
  Private Function EvaluateDebitNoteLine2(ByVal debitLine As DebitNoteLine, ByVal orderLineId As Integer, ByVal customerPalletNum As String) As Boolean
    ' Only the first DebitPack's pallet is compared. For example, a line whose first pack is on
    ' pallet "A" never matches "B", even if later packs sit on B.
    If debitLine.OrderLineId <> orderLineId Then Return False
    Dim firstDebitPack As DebitPack = debitLine.DebitPacks.FirstOrDefault()
    Return firstDebitPack Is Nothing OrElse firstDebitPack.Pallet.CustomerPalletNum = customerPalletNum
  End Function

  ''' <summary>
  ''' Creates a Pallet Transaction from a TransPallet record
  ''' </summary>
  ''' <param name="processObjects">The Transaction Manager Process Objects</param>
  ''' <param name="transPallet">Trans Pallet Record</param>
  ''' <returns>True if sucessful, false if not</returns>
  ''' <remarks></remarks>
  Private Function Process_TransPallet_DebitNoteCreation(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPallet As TransPallet) As Boolean

    Dim myError As Torvovia.Interfaces.IMethodResult

    ' First open the pallet object ready for updating
    With processObjects.Pallet
      ' The pallet takes the TransPallet's status and facility, and all five location ids are set
      ' to -1 in the same save.
      myError = .OpenRecord(transPallet.PalletId)
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Open pallet " & myError.ErrorMessage)
      End If
      .PalletStatusId = transPallet.PalletStatusId
      .FacilityId = transPallet.FacilityId
      .LocationRoomId = -1
      .LocationRowId = -1
      .LocationColumnId = -1
      .LocationHeightId = -1
      .LocationRoomAreaId = -1
      myError = .SaveRecord
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Save pallet " & myError.ErrorMessage)
      End If
      ' Cost recalculation is queued only after the pallet save succeeded, using the saved
      ' pallet's Id.
      .QueuePalletPalletLinesForCostCalculation(CType(.Id, Integer))
    End With


    With processObjects.DebitPallet

      If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DebitNoteCreation Then

        ' Check that this pallet has been despatched
        Dim doesDespatchPalletExist = processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate()).Any(Function(dp) dp.Despatch.DespatchDate <= transPallet.Despatch.DespatchDate)
        If Not doesDespatchPalletExist Then Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Pallet has not been despatched against this order" & myError.ErrorMessage)

        .AddNew()
        .PalletId = transPallet.PalletId
        ' Reading .Value requires DebitNoteId to hold a value on the creation path; a Nullable
        ' with no value throws here.
        .DebitNoteId = transPallet.DebitNoteId.Value
        ' The partial-return flag is stored on the DebitPallet. The reversal path below checks it
        ' before deleting.
        .IsPartialReturn = transPallet.PartialReturn
        myError = .SaveRecord
        If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
          Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Save Debit Pallet " & myError.ErrorMessage)
        End If
      Else

        Dim despatchPallets = processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate()) ' want to get all despatchpallets for the customer for given pallet rather tahn just those despatched orders.
        despatchPallets.Max(Function(dp) dp.Despatch.DespatchDate)

        ' The DebitNote is opened before the DebitPallet lookup, so a missing note fails before
        ' anything is deleted.
        myError = processObjects.DebitNote.OpenRecord(transPallet.DebitNoteId)
        If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
          Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Open Pallet " & myError.ErrorMessage)
        End If

        Dim debitPalletFilter As New DebitPallet.FilterArguments()
        debitPalletFilter.DebitNoteId("=") = transPallet.DebitNoteId.Value
        debitPalletFilter.PalletId("=") = transPallet.PalletId
        ' The DebitPallet for this note and pallet must already exist to be reversed.
        myError = .OpenRecordByFilterArguments(debitPalletFilter)
        If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
          Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Open Debit Pallet " & myError.ErrorMessage)
        End If

        ' A partial return is refused before any delete is attempted, so nothing is removed in
        ' that case.
        If .IsPartialReturn Then
          Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Cannot delete a partial debit pallet" & myError.ErrorMessage)
        End If

        ' Deletes using the same note-and-pallet filter used to find the record.
        myError = .DeleteRecordsByFilterArguments(debitPalletFilter, True, False)
        If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
          Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Delete DebitPallet " & myError.ErrorMessage)
        End If

      End If
    End With
    ' The TransPallet is saved only after the pallet and debit pallet changes succeeded.
    myError = transPallet.SaveRecord
    If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Save TransPallet " & myError.ErrorMessage)
    End If

    Return True

  End Function
#End Region

#Region "Bin Creation"
  ''' <summary>
  ''' Unlike the debit handlers, an empty InwardsTrans collection is a failure here: it returns
  ''' False with a message. Otherwise the header is saved and its Id stamped onto each InwardsTrans.
  ''' This method does not save those records or process them further.
  ''' </summary>
  Private Function Process_BinCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
    Dim criMyInwardsTrans As InwardsTrans

    With processObjects.TransHeader
      If .InwardsTrans.Count = 0 Then
        errmsg = "No Inwards Trans records with trans header record."
        Return False
      End If

      Dim myError = .SaveRecord
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        errmsg = String.Format("TransHeader Save err: {0}", myError.ErrorMessage)
        Return False
      End If

      For Each criMyInwardsTrans In .InwardsTrans
        ' The Id is converted to Integer, as in the pack loops above.
        criMyInwardsTrans.TransHeaderId = CType(processObjects.TransHeader.Id, Integer)
      Next

      Return True
    End With

  End Function

  ''' <summary>
  ''' Requires at least one TransPack; otherwise it returns False with a message. After saving the
  ''' header, it stamps the Id and processes all packs first, then all pallets, stopping at the
  ''' first handler that returns False.
  ''' </summary>
  Private Function Process_BinAmendment(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean

    With processObjects.TransHeader
      If .TransPack.Count = 0 Then
        errmsg = "No Trans Pack records with trans header record."
        Return False
      End If

      Dim myError = .SaveRecord
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        errmsg = String.Format("TransHeader Save err: {0}", myError.ErrorMessage)
        Return False
      End If

      For Each myTransPack As TransPack In .TransPack
        myTransPack.TransHeaderId = CType(processObjects.TransHeader.Id, Integer)
        If Not Process_TransPack_BinAmendment(processObjects, myTransPack) Then Return False
      Next

      For Each myTransPallet In .TransPallet
        myTransPallet.TransHeaderId = processObjects.TransHeader.Id
        If Not Process_TransPallet_BinAmendment(processObjects, myTransPallet) Then Return False
      Next

      Return True

    End With

  End Function

  ''' <summary>
  ''' Updates only the pack's weight, from the TransPack, through the shared processObjects.Pack,
  ''' then saves the TransPack. Every failure throws, so the return value is always True.
  ''' </summary>
  Private Function Process_TransPack_BinAmendment(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack) As Boolean

    ' Holds only the message text for the exception thrown on failure. It is not passed back to
    ' the caller.
    Dim errmsg As String = String.Empty

    ' First open the pack object ready for updating
    With processObject.Pack
      Dim myError = .OpenRecord(MyTransPack.PackId)
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        errmsg = myError.ErrorMessage
        Throw New Exception("Process_TransPack_BinAmendment : " & errmsg)
      End If

      ' update the weight and bin details
      .Weight = MyTransPack.Weight

      ' The pack must save before the TransPack is stored, so a failed weight update leaves the
      ' TransPack unsaved.
      myError = .SaveRecord
      If myError.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
        errmsg = myError.ErrorMessage
        Throw New Exception("Process_TransPack_BinAmendment : " & errmsg)
      End If
    End With

    ' Update the transpack object
    Dim myError2 = MyTransPack.SaveRecord
    If myError2.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      errmsg = myError2.ErrorMessage
      Throw New Exception("Process_TransPack_BinAmendment : " & errmsg)
    End If

    Return True

  End Function

#End Region

End Class
