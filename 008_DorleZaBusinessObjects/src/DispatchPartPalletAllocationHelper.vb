' Allocates part-pallet quantities to despatches and rebuilds an order's lines from the result. It
' also despatches and undespatches part-allocated pallets and packs by moving packs between a
' source pallet and a destination pallet. The outer helper keeps one order id and, during
' AllocatePallets, one database transaction that every private step and the lazily loaded Order
' share. Each public method of Despatcher opens its own connection and transaction and wraps the
' work in an object-event cache. That cache is committed only after the database commit and
' dropped when an exception is caught. The private UndespatchPallet and the transaction-taking
' UndespatchPack overload never commit, so they can run inside a caller's transaction.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class DispatchPartPalletAllocationHelper

  ''' <summary>
  ''' One allocation request row, keyed by despatch, pallet, supplier, product, pack date and
  ''' harvest date; AllocatePallet uses these six values to find or create the matching part-pallet
  ''' allocation record.
  ''' </summary>
  Public Class AllocationQuantity

    Public Property DespatchId As Integer

    Public Property PalletId As Integer

    Public Property SupplierId As Integer

    Public Property ProductId As Integer

    Public Property PackDate As Date

    Public Property HarvestDate As Date

    Public Property Quantity As Decimal

    Public Property Weight As Decimal

    ''' <summary>
    ''' The row must carry PalletId, SupplierId, ProductId, PackedOnDate, HarvestDate,
    ''' AllocateQuantity, Quantity and Weight. A missing or null key column throws here, before any
    ''' allocation work starts.
    ''' </summary>
    Public Sub New(ByVal dispatchId As Integer, ByVal row As DataRow)

      Me.DespatchId = dispatchId
      Me.PalletId = row("PalletId")
      Me.SupplierId = row("SupplierId")
      Me.ProductId = row("ProductId")
      Me.PackDate = row("PackedOnDate")
      Me.HarvestDate = row("HarvestDate")
      Me.Quantity = row("AllocateQuantity")
      ' Weight is prorated from the row's full quantity and weight: allocating 20 of a row with
      ' Quantity 80 and Weight 400 gives 20 / 80 * 400 = 100. A zero or unconvertible Quantity
      ' makes this throw, and the weight then falls back to 0 instead of failing the request.
      Try
        Me.Weight = Me.Quantity / row("Quantity") * row("Weight")
      Catch ex As Exception
        Me.Weight = 0
      End Try

    End Sub

  End Class

  ''' <summary>
  ''' Set once by the constructor and passed to every business object created by this helper.
  ''' </summary>
  Private _sysArgs As ISystemArguments
  ''' <summary>
  ''' Replaced on each AllocatePallets call. Every record object below is created with it, so all
  ''' reads and writes of one call see each other's uncommitted changes.
  ''' </summary>
  Private _dbTrans As DbTransaction
  ''' <summary>
  ''' Backing field for the Order property; it is cached across calls and re-synchronised with
  ''' OrderId on every access.
  ''' </summary>
  Private _order As Order

  Private _OrderId As Integer
  Private Property OrderId As Integer
    Get
      Return _OrderId
    End Get
    Set(value As Integer)
      _OrderId = value
    End Set
  End Property

  ''' <summary>
  ''' Lazily creates the order object, then on every access attaches the current transaction,
  ''' because the cached object may hold the transaction of an earlier call. It reloads only when
  ''' the loaded ID differs from OrderId: an OrderId of 0 gives a new unsaved order. An open failure
  ''' clears the cache so the next access retries, then throws.
  ''' </summary>
  Private ReadOnly Property Order As Order
    Get
      If Me._order Is Nothing Then
        Me._order = New Order(Me._sysArgs, Me._dbTrans)
        Me._order.AddNew()
      End If
      With Me._order
        Me._order.SetDbTransaction(Me._dbTrans)
        If CInt(.ID) <> Me.OrderId Then
          If Me.OrderId = 0 Then
            .AddNew()
          Else
            Dim res As IMethodResult =
              .OpenRecord(Me.OrderId)
            If res.Result <> IMethodResult.MethodResultStatus.Good Then
              Me._order = Nothing
              Throw New SystemException(
                String.Concat("Unable to open Order record. ", res.ErrorMessage)
              )
            End If
          End If
        End If
      End With
      Return Me._order
    End Get
  End Property

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal orderId As Integer)
    Me._sysArgs = sysArgs
    Me._OrderId = orderId
  End Sub

  ''' <summary>
  ''' Entries are grouped by pallet and despatch. Everything, including the order line rebuild,
  ''' runs in one transaction, and an exception returns an error result without a commit. An empty
  ''' list writes no pallet transactions but still rebuilds the order lines. Cached object events
  ''' are committed after a successful commit and dropped on failure.
  ''' </summary>
  Public Function AllocatePallets(ByVal palletAllocationData As List(Of AllocationQuantity), ByVal unallocate As Boolean) As IMethodResult
    ' Unallocation uses its own transaction type so the pallet transaction written per group
    ' records the direction of the change.
    Dim transType As Integer = TransTypeIndex.DespatchAllocatePartPallet
    If unallocate = True Then
      transType = TransTypeIndex.DespatchUnAllocatePartPallet
    End If
    Try
      ' Started before the transaction so object events raised by the saves below are held until
      ' the outcome is known.
      _sysArgs.ObjectEvents.CacheStart()
      Using con As DbConnection = Me._sysArgs.Db.CreateConnection()
        con.Open()
        Me._dbTrans = con.BeginTransaction()
        ' The anonymous type's Key fields give value equality, so entries share a group when
        ' pallet and despatch match. For example, entries for pallet 5 despatch 9 (two products)
        ' and pallet 6 despatch 9 form two groups and so two pallet transactions.
        For Each allocList In palletAllocationData.GroupBy(Function(g) New With {Key .palletId = g.PalletId, Key .despatchId = g.DespatchId})
          For Each alloc As AllocationQuantity In allocList
            If unallocate = True Then
              UnAllocatePallet(alloc)
            Else
              AllocatePallet(alloc)
            End If
          Next
          ' One transaction per pallet and despatch, built from the group's first entry; only its
          ' PalletId and DespatchId are used, so the other entries' products do not change it.
          CreatePalletTransaction(allocList(0), transType)
        Next
        ' Runs after all allocation records are written so the summary view read by
        ' UpdateOrderLines includes them within the same transaction.
        UpdateOrderLines()
        Me._dbTrans.Commit()
        _sysArgs.ObjectEvents.CacheObjectTypeCommit()
        ' Reached only after a successful commit; an exception skips the commit, and disposing the
        ' connection leaves the transaction uncommitted.
        con.Close()
      End Using
    Catch ex As Exception
      Return New MethodResult(ex)
    Finally
      _sysArgs.ObjectEvents.CacheDrop()
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Good)
  End Function

  ''' <summary>
  ''' Adds to an existing allocation record when all six key values match, otherwise starts a new
  ''' one, so repeated allocations accumulate. For example, an existing quantity of 10 plus a
  ''' request of 5 saves 15, and weights add the same way.
  ''' </summary>
  Private Sub AllocatePallet(allocationData As AllocationQuantity)
    Dim allocatePallet As New DespatchAllocatePartPallet(Me._sysArgs, Me._dbTrans)
    With allocatePallet
      Dim partPalletArgs As New DespatchAllocatePartPallet.FilterArguments
      partPalletArgs.DespatchId("=") = allocationData.DespatchId
      partPalletArgs.PalletId("=") = allocationData.PalletId
      partPalletArgs.ProductId("=") = allocationData.ProductId
      partPalletArgs.SupplierId("=") = allocationData.SupplierId
      partPalletArgs.PackDate("=") = allocationData.PackDate
      partPalletArgs.HarvestDate("=") = allocationData.HarvestDate
      Dim res As IMethodResult =
        .OpenRecordByFilterArguments(partPalletArgs)
      ' An empty success branch: a found record is kept as loaded and only its quantity and weight
      ' change below.
      If res.Result = IMethodResult.MethodResultStatus.Good Then
      Else
        .AddNew()
        ' Keys are copied back from the filter arguments, so the new record carries exactly the
        ' values that failed to match.
        .DespatchId = partPalletArgs.DespatchId("=")
        .PalletId = partPalletArgs.PalletId("=")
        .ProductId = partPalletArgs.ProductId("=")
        .SupplierId = partPalletArgs.SupplierId("=")
        .PackDate = partPalletArgs.PackDate("=")
        .HarvestDate = partPalletArgs.HarvestDate("=")
      End If
      .Quantity += allocationData.Quantity
      .Weight += allocationData.Weight
      ' A failed save throws, which aborts AllocatePallets and leaves the whole batch uncommitted.
      res = .SaveRecord()
      If Not res.Result = IMethodResult.MethodResultStatus.Good Then
        Throw New Exception(res.ErrorMessage)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Unallocation removes the whole matching record, whatever quantity the request carries. A
  ''' missing record throws, so one unmatched entry rolls back the entire batch.
  ''' </summary>
  Private Sub UnAllocatePallet(allocationData As AllocationQuantity)
    Dim allocatePallet As New DespatchAllocatePartPallet(Me._sysArgs, Me._dbTrans)
    With allocatePallet
      Dim partPalletArgs As New DespatchAllocatePartPallet.FilterArguments
      partPalletArgs.DespatchId("=") = allocationData.DespatchId
      partPalletArgs.PalletId("=") = allocationData.PalletId
      partPalletArgs.ProductId("=") = allocationData.ProductId
      partPalletArgs.SupplierId("=") = allocationData.SupplierId
      partPalletArgs.PackDate("=") = allocationData.PackDate
      partPalletArgs.HarvestDate("=") = allocationData.HarvestDate
      Dim res As IMethodResult =
        .OpenRecordByFilterArguments(partPalletArgs)
      If res.Result = IMethodResult.MethodResultStatus.Good Then
      Else
        Throw New Exception("Could not find allocation record to unallocate pallet")
      End If
      ' Delete is forced on the record before removing it by its own ID.
      .EnforceDelete = True
      res = .DeleteRecord(.ID)
      If Not res.Result = IMethodResult.MethodResultStatus.Good Then
        Throw New Exception("Error deleting pallet allocation record: " & res.ErrorMessage)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Writes one transaction header with one transaction pallet line, copying type, lookup field and
  ''' number from the pallet record. It then processes it through the transaction manager on the
  ''' shared transaction.
  ''' </summary>
  Private Sub CreatePalletTransaction(allocationData As AllocationQuantity, transType As TransTypeIndex)
    Dim transMngr As New TransactionManager(Me._sysArgs, Me._dbTrans)
    Dim transHeader As TransHeader = transMngr.CreateTransHeader(transType, "")

    Dim transPallet As TransPallet = transHeader.CreateTransPallet
    Dim pallet As New Pallet(Me._sysArgs, Me._dbTrans)
    ' The pallet must exist; its type, lookup field and full number are copied onto the
    ' transaction line.
    If Not pallet.OpenRecord(allocationData.PalletId).Result = IMethodResult.MethodResultStatus.Good Then
      Throw New Exception(String.Format("Unable to open pallet record with ID {0}", allocationData.PalletId))
    End If
    With transPallet
      .PalletId = allocationData.PalletId
      .PalletTypeId = pallet.PalletTypeId
      .LookupField = pallet.LookupField
      .FullPalletNumber = pallet.FullPalletNumber
      .DespatchId = allocationData.DespatchId
      ' Unallocation always returns the pallet to Instore. Allocation marks it Allocated only when
      ' the view reports it fully allocated, which within this transaction includes the records
      ' just saved; a partly allocated pallet stays Instore.
      If transType = TransTypeIndex.DespatchUnAllocatePartPallet OrElse Not IsPalletFullyAllocated(allocationData.PalletId) Then
        .PalletStatusId = PalletStatus.PalletStatusIndex.Instore
      Else
        .PalletStatusId = PalletStatus.PalletStatusIndex.Allocated
      End If
    End With
    Dim transProcessObjects As New TransactionManagerProcessObjects(Me._sysArgs, Me._dbTrans, transHeader)
    transMngr.Process(transProcessObjects)

  End Sub

  ''' <summary>
  ''' Reads through the shared transaction, so the answer reflects uncommitted allocations made
  ''' earlier in the same AllocatePallets call.
  ''' </summary>
  Private Function IsPalletFullyAllocated(palletId As Integer) As Boolean
    Dim vwDespatchPartAllocation As New vw_DespatchPartPalletAllocation(Me._sysArgs, Me._dbTrans)
    Return vwDespatchPartAllocation.IsPalletFullyAllocated(palletId)
  End Function

  ''' <summary>
  ''' Rebuilds the order's lines in three ordered steps. Zeroing first means any product missing
  ''' from the allocation summary keeps quantity 0 and is deleted at the end. For example, lines
  ''' A=10 and B=4 with a summary holding only A=6 end as A=6, and B is deleted.
  ''' </summary>
  Private Sub UpdateOrderLines()
    ResetOrderLineQuantities()
    Dim vwDespatchAllocatedParts As New vw_DespatchAllocatedPartPallets(Me._sysArgs, Me._dbTrans)
    Dim args As New vw_DespatchAllocatedPartPallets.FilterArguments
    ' The Order property is not used here; the filter uses the id given to the constructor.
    args.OrderId("=") = OrderId
    Dim data As DataTable = vwDespatchAllocatedParts.FetchSummaryForOrderLines(args)
    For Each row As DataRow In data.Rows
      CreateOrderLine(row)
    Next
    DeleteObsoleteOrderLines()
  End Sub

  ''' <summary>
  ''' Every line of the order is saved with quantity 0 before the summary is applied; a failed save
  ''' aborts the whole allocation.
  ''' </summary>
  Private Sub ResetOrderLineQuantities()
    For Each ol As OrderLine In Me.Order.OrderLines
      ol.Quantity = 0
      Dim res As IMethodResult = ol.SaveRecord()
      If res.Result <> IMethodResult.MethodResultStatus.Good Then
        Throw New Exception(String.Format("Error resetting quantity for order lines : {0}", res.ErrorMessage))
      End If
    Next
  End Sub

  ''' <summary>
  ''' Creates or updates the single line for the row's product on this order. The product must
  ''' exist, since a new line takes its order unit type from it.
  ''' </summary>
  Private Sub CreateOrderLine(orderLineRow As DataRow)
    Dim productId As Integer = orderLineRow.NzInt("ProductId")
    Dim product As New Product(Me._sysArgs, Me._dbTrans)
    Dim orderLine As New OrderLine(Me._sysArgs, Me._dbTrans)
    Dim orderLineArgs As New OrderLine.FilterArguments()
    Dim res As IMethodResult = product.OpenRecord(productId)
    If Not res.Result = IMethodResult.MethodResultStatus.Good Then
      Throw New ApplicationException(String.Format("Unable to open product record: {0}", res.ErrorMessage))
    End If
    orderLineArgs.OrderId("=") = OrderId
    orderLineArgs.ProductId("=") = productId
    With orderLine
      ' A line is matched by order and product only, so at most one line per product is reused.
      res = .OpenRecordByFilterArguments(orderLineArgs)
      If Not res.Result = IMethodResult.MethodResultStatus.Good Then
        ' New lines are not tied to a despatch (-1) and take the order's next line number.
        .AddNew()
        .OrderId = OrderId
        .ProductId = productId
        .OrderUnitTypeId = product.OrderUnitTypeId
        .DespatchId = -1
        .LineNumber = Me.Order.GetNextLineNumber()
      End If
      ' The summary quantity replaces the line's quantity rather than adding to it; the line was
      ' zeroed by ResetOrderLineQuantities, and a missing value reads as 0.
      .Quantity = orderLineRow.NzDec("Quantity")
    End With
    res = orderLine.SaveRecord()
    If Not res.Result = IMethodResult.MethodResultStatus.Good Then
      Throw New ApplicationException(String.Format("Failed to create order line for product {0} on order {1}: {2}", product.ProductCode, Me.Order.OrderNumber, res.ErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Removes every order line whose quantity is still zero after the rebuild; a failed delete
  ''' throws and rolls back the allocation.
  ''' </summary>
  Private Sub DeleteObsoleteOrderLines()
    For Each orderLine As OrderLine In Me.Order.OrderLines.Where(Function(x) x.Quantity = 0)
      orderLine.EnforceDelete = True
      Dim res As IMethodResult = orderLine.DeleteRecord(orderLine.ID, False, True)
      If Not res.Result = IMethodResult.MethodResultStatus.Good Then
        Throw New Exception(String.Format("Error deleteing obsolete order line : {0}", res.ErrorMessage))
      End If
    Next
  End Sub

  ''' <summary>
  ''' Despatches and undespatches part-allocated stock by moving packs to a destination pallet that
  ''' records its source pallet, and reverses that on undespatch.
  ''' </summary>
  Public Class Despatcher

    Private _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)
      Me._sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Moves every pack of the scanned pallet to a destination pallet for the despatch, then
    ''' despatches those packs. Validation of the part allocation and the finalised-despatch check
    ''' both come before any pallet is created or moved.
    ''' </summary>
    Public Function DespatchPallet(despatchId As Integer, palletNumber As String) As IMethodResult
      Try
        Using con As DbConnection = Me._sysArgs.Db.CreateConnection()
          con.Open()
          Dim tran As DbTransaction = con.BeginTransaction()
          Me._sysArgs.ObjectEvents.CacheStart()
          Dim despatch As New Despatch(Me._sysArgs, tran)
          Dim pallet As New Pallet(Me._sysArgs, tran)
          Dim destinationPalletId As Integer
          Dim destinationPallet As New Pallet(Me._sysArgs, tran)
          Dim scannedPalletFA As New Pallet.FilterArguments
          Dim errMess As String = String.Empty
          Dim created As Boolean = False
          Dim res As IMethodResult = despatch.OpenRecord(despatchId)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(String.Format("Error opening despatch record - {0}", res.ErrorMessage))
          End If
          res = pallet.OpenRecordByPalletNumber(palletNumber)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(String.Format("Error opening pallet record - {0}", res.ErrorMessage))
          End If
          res = pallet.ValidatePartPalletAllocation(despatch, pallet)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(res.ErrorMessage)
          End If
          If despatch.Exported Then
            Throw New Exception("Error despatching pallet - despatch is finalized.")
          End If
          'not all products allocated to this desp so create a new pallet for the unallocated products
          destinationPalletId = pallet.GetDespatchPartPalletDestinationPallet(pallet.ID, despatchId)
          If destinationPalletId <= 0 Then
            ' The new pallet starts Instore with the scanned pallet's type and facility.
            If Not pallet.CreateNewPallet(pallet.PalletTypeId, errMess, destinationPalletId, PalletStatus.PalletStatusIndex.Instore, -1, tran, pallet.FacilityId, "", "", "", "", -1, "", False) Then
              Throw New Exception(errMess)
            End If
            res = destinationPallet.OpenRecord(destinationPalletId)
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              Throw New Exception(String.Format("Error opening pallet record - {0}", res.ErrorMessage))
            End If
            'set the source pallet id on the new pallet
            destinationPallet.SourcePalletId = pallet.ID
            res = destinationPallet.SaveRecord()
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              Throw New Exception(String.Format("Error saving pallet record - {0}", res.ErrorMessage))
            End If
            ' Tells DispatchPartAllocatedPallet whether the destination pallet was created in this
            ' call.
            created = True
          Else
            res = destinationPallet.OpenRecord(destinationPalletId)
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              Throw New Exception(String.Format("Error opening pallet record - {0}", res.ErrorMessage))
            End If
          End If
          ' Pack lookup fields are de-duplicated before the move.
          If Not pallet.MovePacksToPallet(destinationPallet.LookupField, (From p In pallet.Packs Select p.LookupField).Distinct.ToList, errMess, tran, Nothing, False, False, TransTypeIndex.DespatchAllocatePartPack, False, True, False, False, True, True, False, False, "", False) Then
            Throw New Exception(errMess)
          End If
          ' Pack IDs are read from the scanned pallet's pack list and de-duplicated before being
          ' despatched against the destination pallet.
          res = pallet.DispatchPartAllocatedPallet(despatchId, despatch.OrderId, destinationPallet.ID, (From p In pallet.Packs Select CInt(p.ID)).Distinct.ToList, TransTypeIndex.DespatchPallet, created, tran)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(String.Format("Error despatching pallet {0} - {1}", pallet.LookupField, res.ErrorMessage))
          End If
          ' Commit precedes the cache commit so object events are released only for saved changes;
          ' any exception rolls back and drops them.
          tran.Commit()
          Me._sysArgs.ObjectEvents.CacheObjectTypeCommit()
        End Using
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
      Catch ex As Exception
        Me._sysArgs.ObjectEvents.CacheDrop()
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
      End Try
    End Function

    ''' <summary>
    ''' Despatches a single scanned pack. With a destination pallet number the pack goes onto that
    ''' pallet; without one, a destination is found or created for the pack's current pallet, the
    ''' same way as in DespatchPallet.
    ''' </summary>
    Public Function DespatchPack(despatchId As Integer, packNumber As String, Optional destinationPalletNumber As String = "") As IMethodResult
      Try
        Using con As DbConnection = Me._sysArgs.Db.CreateConnection()
          con.Open()
          Dim tran As DbTransaction = con.BeginTransaction()
          Me._sysArgs.ObjectEvents.CacheStart()
          Dim pack As New Pack(Me._sysArgs, tran)
          Dim despatch As New Despatch(Me._sysArgs, tran)
          Dim pallet As New Pallet(Me._sysArgs, tran)
          Dim scannedPalletFA As New Pallet.FilterArguments
          Dim destinationPalletId As Integer
          Dim errMess As String = String.Empty
          Dim created As Boolean = False
          Dim packsSourcePalletNumber As String = ""
          Dim res As IMethodResult = pack.OpenRecordByPackNumber(packNumber)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(String.Format("Error opening scanned pack - {0}", res.ErrorMessage))
          End If
          res = despatch.OpenRecord(despatchId)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(String.Format("Error opening despatch record - {0}", res.ErrorMessage))
          End If
          If despatch.Exported Then
            Throw New Exception("Error despatching pack - despatch is finalized.")
          End If
          ' Validation is told whether a destination was given, since the pack may then go to a
          ' pallet other than the despatch's derived destination.
          Dim hasDestinationPallet = destinationPalletNumber.Length > 0
          res = pallet.ValidatePartPalletAllocation(despatch, pack, hasDestinationPallet)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(res.ErrorMessage)
          End If
          If destinationPalletNumber <> String.Empty Then
            res = pallet.OpenRecordByPalletNumber(destinationPalletNumber)
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              Throw New Exception(String.Format("Error opening pallet record - {0}", res.ErrorMessage))
            End If
            destinationPalletId = pallet.ID
            ' For a given destination pallet, created is true when that pallet is still Instore,
            ' and the flag is passed on to DispatchPartAllocatedPallet below.
            created = pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
          Else
            destinationPalletId = pallet.GetDespatchPartPalletDestinationPallet(pack.PalletId, despatchId)
            If destinationPalletId <= 0 Then
              'not all packs on desp for this pallet so create a new pallet for the unallocated packs 
              If Not pallet.CreateNewPallet(pack.Pallet.PalletTypeId, errMess, destinationPalletId, PalletStatus.PalletStatusIndex.Instore, -1, tran, pack.Pallet.FacilityId, "", "", "", "", -1, "", False) Then
                Throw New Exception(errMess)
              End If
              res = pallet.OpenRecord(destinationPalletId)
              If Not res.Result = IMethodResult.MethodResultStatus.Good Then
                Throw New Exception(String.Format("Error opening pallet record - {0}", res.ErrorMessage))
              End If
              'set the source pallet id on the new pallet
              pallet.SourcePalletId = pack.PalletId
              res = pallet.SaveRecord()
              If Not res.Result = IMethodResult.MethodResultStatus.Good Then
                Throw New Exception(String.Format("Error saving pallet record - {0}", res.ErrorMessage))
              End If
              created = True
            Else
              res = pallet.OpenRecord(destinationPalletId)
              If Not res.Result = IMethodResult.MethodResultStatus.Good Then
                Throw New Exception(String.Format("Error opening pallet record - {0}", res.ErrorMessage))
              End If
            End If
          End If
          packsSourcePalletNumber = pack.Pallet.LookupField
          ' Pallets are compared by lookup field; a pack already on the destination is not moved
          ' again.
          If packsSourcePalletNumber <> pallet.LookupField Then
            res = pallet.MovePackToPallet(pallet.LookupField, packNumber, errMess, tran, "", False, TransTypeIndex.DespatchAllocatePartPack, True, True, True)
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              Throw New Exception(res.ErrorMessage)
            End If
          End If
          ' The despatch step runs only when the pack's status is Despatched at this point;
          ' otherwise the transaction commits with only the move applied.
          If pack.PackStatusId = PackStatus.PackStatusIndex.Despatched Then
            res = pallet.DispatchPartAllocatedPallet(despatchId, despatch.OrderId, pallet.ID, {CInt(pack.ID)}.ToList, TransTypeIndex.DespatchPallet, created, tran)
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              Throw New Exception(String.Format("Error despatching pack {0}, pallet {1} - {2}", packNumber, packsSourcePalletNumber, res.ErrorMessage))
            End If
          End If
          tran.Commit()
          Me._sysArgs.ObjectEvents.CacheObjectTypeCommit()
        End Using
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
      Catch ex As Exception
        Me._sysArgs.ObjectEvents.CacheDrop()
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
      End Try
    End Function

    ''' <summary>
    ''' Undespatches each pallet in one shared transaction and collects every failure instead of
    ''' stopping at the first. Any failure throws, so nothing is committed. An empty list commits an
    ''' empty transaction and returns Good.
    ''' </summary>
    Public Function UndespatchPallets(despatchId As Integer, palletIds As IEnumerable(Of Integer)) As IMethodResult
      Try
        Using con As DbConnection = Me._sysArgs.Db.CreateConnection()
          con.Open()
          Dim tran As DbTransaction = con.BeginTransaction()
          Me._sysArgs.ObjectEvents.CacheStart()
          Dim sb As New System.Text.StringBuilder
          For Each palletId In palletIds
            Dim res As IMethodResult = UndespatchPallet(despatchId, palletId, tran)
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              sb.Append(String.Format("{0}{1}", res.ErrorMessage, vbCrLf))
            End If
          Next
          If sb.Length > 0 Then
            Throw New Exception(String.Format("The following errors occured while undespatching allocated pallets:{0}{0}{1}", vbCrLf, sb.ToString))
          End If
          tran.Commit()
          Me._sysArgs.ObjectEvents.CacheObjectTypeCommit()
        End Using
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
      Catch ex As Exception
        Me._sysArgs.ObjectEvents.CacheDrop()
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
      End Try
    End Function

    ''' <summary>
    ''' Returns an error result instead of throwing so UndespatchPallets can gather all messages.
    ''' Checks come first: a source pallet set and Instore or Allocated, an unfinalised despatch,
    ''' and the pallet on it. Then the despatch is reversed, packs go back to the source, and the
    ''' pallet is unlinked and deleted.
    ''' </summary>
    Private Function UndespatchPallet(despatchId As Integer, palletId As Integer, tran As DbTransaction) As IMethodResult
      Try
        Dim despatch As New Despatch(_sysArgs, tran)
        Dim pallet As New Pallet(_sysArgs, tran)
        Dim sourcePallet As New Pallet(Me._sysArgs, tran)
        Dim sourcePalletFA As New Pallet.FilterArguments
        Dim errMess As String = String.Empty
        Dim res As IMethodResult = despatch.OpenRecord(despatchId)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error opening despatch record - {0}", res.ErrorMessage))
        End If
        res = pallet.OpenRecord(palletId)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error opening pallet record - {0}", res.ErrorMessage))
        End If
        If pallet.SourcePalletId <= 0 Then
          Throw New Exception(String.Format("Error undespatching pallet {0} - source pallet not set", pallet.LookupField))
        End If
        If pallet.SourcePallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore AndAlso pallet.SourcePallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Allocated Then
          Throw New Exception(String.Format("Error undespatching pallet {0} - source pallet {1} is not instore", pallet.LookupField, pallet.SourcePallet.LookupField))
        End If
        If despatch.Exported Then
          Throw New Exception("Error undespatching pallet - despatch is finalized.")
        End If
        ' Membership is checked against the despatch's pallet list by pallet ID.
        If despatch.DespatchPallets.Count = 0 OrElse Not despatch.DespatchPallets.Select(Function(dp) dp.PalletId).Contains(pallet.ID) Then
          Throw New Exception(String.Format("Pallet {0} is not on this despatch", pallet.LookupField))
        End If
        ' The despatch is reversed with the pallet's current pack IDs before any pack is moved, so
        ' the pack list still matches the despatched packs.
        res = pallet.DispatchPartAllocatedPallet(despatchId, despatch.OrderId, pallet.ID, (From p In pallet.Packs Select CInt(p.ID)).ToList, TransTypeIndex.DespatchUnPallet, True, tran)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error undespatching pallet {0} - {1}", pallet.LookupField, res.ErrorMessage))
        End If
        sourcePalletFA.SourcePalletId("=") = pallet.SourcePalletId
        res = sourcePallet.OpenRecordByFilterArguments(sourcePalletFA)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error opening source pallet for pallet {0} - {1}", pallet.LookupField, res.ErrorMessage))
        End If
        ' Every pack goes back to the pallet named by this pallet's SourcePalletId, moved via the
        ' pallet record found by the filter above.
        If Not sourcePallet.MovePacksToPallet(pallet.SourcePallet.LookupField, (From p In pallet.Packs Select p.LookupField).ToList, errMess, tran, Nothing, False, False, TransTypeIndex.DespatchAllocatePartPack, False, True, False, False, True, True, False, False, "", False) Then
          Throw New Exception(String.Format("Unable to move packs back to source pallet - {0}", errMess))
        End If
        ' Reloads the pallet after the pack moves so the save below works on its current state.
        pallet.OpenRecord(pallet.ID)
        pallet.SourcePalletId = -1
        res = pallet.SaveRecord()
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Unable to update source pallet for pallet {0} - {1}", pallet.LookupField, res.ErrorMessage))
        End If
        'delete the pallet if not source pallet
        pallet.DeletePallet(pallet.ID, errMess, False, tran)
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
      Catch ex As Exception
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
      End Try
    End Function

    ''' <summary>
    ''' Runs the transaction-taking overload in its own connection and transaction; a returned error
    ''' is rethrown so the work is rolled back and the event cache dropped.
    ''' </summary>
    Public Function UndespatchPack(despatchId As Integer, packNumber As String, allocateMode As Boolean) As IMethodResult
      Try
        Using con As DbConnection = Me._sysArgs.Db.CreateConnection()
          con.Open()
          Dim tran As DbTransaction = con.BeginTransaction()
          Me._sysArgs.ObjectEvents.CacheStart()
          Dim res As IMethodResult = UndespatchPack(despatchId, packNumber, tran, allocateMode)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(res.ErrorMessage)
          End If
          tran.Commit()
          Me._sysArgs.ObjectEvents.CacheObjectTypeCommit()
        End Using
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
      Catch ex As Exception
        Me._sysArgs.ObjectEvents.CacheDrop()
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
      End Try
    End Function

    ''' <summary>
    ''' Undespatches one pack inside the caller's transaction and never commits. allocateMode picks
    ''' the return target: true sends the pack to its pallet's source pallet, false to the last
    ''' Allocated or Instore pallet in its transaction history, or, with none, unpalletises it.
    ''' </summary>
    Public Function UndespatchPack(despatchId As Integer, packNumber As String, tran As DbTransaction, allocateMode As Boolean) As IMethodResult
      Try
        Dim pack As New Pack(_sysArgs, tran)
        Dim despatch As New Despatch(_sysArgs, tran)
        Dim pallet As New Pallet(_sysArgs, tran)
        Dim sourcePallet As New Pallet(_sysArgs, tran)
        Dim sourcePalletFA As New Pallet.FilterArguments
        Dim errMess As String = String.Empty
        Dim lastPalletIsSourcePallet As Boolean = False
        Dim res As IMethodResult = pack.OpenRecordByPackNumber(packNumber)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error opening pack - {0}", res.ErrorMessage))
        End If
        res = despatch.OpenRecord(despatchId)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error opening despatch record - {0}", res.ErrorMessage))
        End If
        res = pallet.OpenRecord(pack.PalletId)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error opening pack's pallet record - {0}", res.ErrorMessage))
        End If
        If despatch.Exported Then
          Throw New Exception("Error undespatching pack - despatch is finalized.")
        End If
        ' The pack must be one of the despatch's packs, matched by pack ID.
        If despatch.DespatchPacks.Count = 0 OrElse Not despatch.DespatchPacks.Select(Function(dp) dp.PackId).Contains(pack.ID) Then
          Throw New Exception(String.Format("Pack {0} is not on this despatch", pack.LookupField))
        End If
        If allocateMode Then
          ' In allocate mode the pack's current pallet must have a source pallet that is Instore
          ' or Allocated.
          sourcePallet = pack.Pallet.SourcePallet
          If sourcePallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore AndAlso sourcePallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Allocated Then
            Throw New Exception(String.Format("Error undespatching pack - source pallet {0} is not instore", sourcePallet.LookupField))
          End If
        Else
          Dim packDt As DataTable = pack.GetPreviousPalletFromTransactions(pallet.ID)
          If Not packDt Is Nothing AndAlso packDt.Rows.Count > 0 AndAlso
            {PalletStatus.PalletStatusIndex.Allocated,
             PalletStatus.PalletStatusIndex.Instore}.Contains(packDt.Rows(0).NzInt("PalletStatusID")) Then
            'there is a previous pallet to return the pack too
            sourcePallet.OpenRecord(packDt.Rows(0)("PalletID"))
          Else
            ' Opening ID -1 leaves sourcePallet without a positive ID, which selects the
            ' unpalletise branch below.
            sourcePallet.OpenRecord(-1)
          End If
        End If

        If pack.Pallet.Packs.Count = 1 Then
          ' if there is ony 1 pack product on the pallet then the last pallet (allocated pallet) was the source pallet
          'and we will be deleting it
          lastPalletIsSourcePallet = True
        End If
        ' Despatch is reversed for just this pack; the flag says whether its pallet will be
        ' emptied by the move.
        res = pallet.DispatchPartAllocatedPallet(despatchId, despatch.OrderId, pallet.ID, {CInt(pack.ID)}.ToList, TransTypeIndex.DespatchUnPallet, lastPalletIsSourcePallet, tran)
        If Not res.Result = IMethodResult.MethodResultStatus.Good Then
          Throw New Exception(String.Format("Error undespatching pack {0} - {1}", packNumber, res.ErrorMessage))
        End If
        ' A source pallet with a positive ID takes the pack back; otherwise the pack leaves its
        ' current pallet.
        If CInt(sourcePallet.ID) > 0 Then
          'move the pack back to the source pallet
          res = sourcePallet.MovePackToPallet(sourcePallet.LookupField, packNumber, errMess, tran, "", False, TransTypeIndex.DespatchAllocatePartPack, True, True, True)
          If Not res.Result = IMethodResult.MethodResultStatus.Good Then
            Throw New Exception(String.Format("Unable to move pack back to it's source pallet - {0}", res.ErrorMessage))
          End If
        Else
          'no source pallet so unpalletise the pack (return to pallet rack)
          If Not pallet.UnPalletisePack(pallet.ID, pack.ID, errMess, False, tran, "", False, TransTypeIndex.DespatchAllocatePartPack, True, False) Then
            Throw New Exception(String.Format("Unable to unpalletise pack - {0}", errMess))
          End If
        End If
        ' Only in allocate mode is the emptied pallet unlinked from its source and deleted;
        ' otherwise it is kept.
        If lastPalletIsSourcePallet Then
          If allocateMode Then
            pallet.OpenRecord(pallet.ID)
            pallet.SourcePalletId = -1
            res = pallet.SaveRecord()
            If Not res.Result = IMethodResult.MethodResultStatus.Good Then
              Throw New Exception(String.Format("Unable to update source pallet - {0}", res.ErrorMessage))
            End If
            'delete the pallet 
            pallet.DeletePallet(pallet.ID, errMess, False, tran)
          End If
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
      Catch ex As Exception
        Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
      End Try
    End Function

  End Class

End Class
