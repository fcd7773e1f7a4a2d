' Builds per-product allocation state for an order on top of the base allocator, then allocates
' units against that state and looks lines up in it. The constructor hands the transaction to the
' base and calls Init. Init picks the order lines and fetches their pack counts in one call. It
' then registers each line under its product id closure. The allocate and lookup methods work on
' the base's allocated lines, keyed by product and facility.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.Extensions
Imports System.Data.SqlClient
Imports System.Data.Common

Public Class ProductOrderLineAllocator
  Inherits BaseProductOrderLineAllocator

  Private ReadOnly _sysargs As ISystemArguments
  Dim _trans As DbTransaction

  Public Sub New(sysArgs As ISystemArguments,
                 trans As DbTransaction,
                 options As IOrderAllocationOptions)
    MyBase.New(sysArgs, trans)
    _sysargs = sysArgs
    _trans = trans
    Init(options)
  End Sub

  Public Overrides Sub Init(options As IOrderAllocationOptions)
    MyBase.Init(options)

    Dim orderLines As IEnumerable(Of OrderLine)
    If Not options.UseOrderProducts Then
      orderLines = Me.Order.OrderLines
      ' When the import type is 3 and a despatch is given, only lines for that despatch or lines
      ' with DespatchId -1 are kept.
      If Registry.AppReg(_sysargs).PurchaseOrderImportTypeId = 3 And options.DespatchId <> Nothing Then
        orderLines = orderLines.Where(Function(x) x.DespatchId = options.DespatchId Or x.DespatchId = -1)
      End If
    Else
      orderLines = Me.Order.GetOrderLines(False)
    End If

    Dim lineHelper As OrderLine = New OrderLine(_sysargs, _trans)
    ' Allocation mode counts the packs already allocated, and every other mode counts the packs
    ' despatched; both take the ids of the lines selected above.
    Dim despatchedPacks = If(options.Mode = OrderAllocationMode.Allocation,
                             lineHelper.GetAllocatedPackCount(orderLines.Select(Function(x) CInt(x.ID)).ToList()),
                             lineHelper.GetDispatchedPackCount(orderLines.Select(Function(x) CInt(x.ID)).ToList()))
    For Each currentLine As OrderLine In orderLines
      ' A line with no entry in the map starts at 0.
      Dim despatchedUnits = despatchedPacks.SafeGetValue(CInt(currentLine.ID), 0)
      InitOrderLine(currentLine, despatchedUnits)
    Next
  End Sub

  Private Sub InitOrderLine(line As IAllocationOrderLine,
                            despatchedUnits As Decimal)
    'get the list of products that are adjusted by this product
    Dim productIds = line.GetProductIdClosure(Me.Options)

    'assign these to the order line as adjusted
    InitOrderLines(line, productIds, despatchedUnits)
  End Sub

  ''' <summary>
  ''' Creates the line for this product and facility key when needed, then assigns the units to it,
  ''' so the result is always True.
  ''' </summary>
  Public Function AllocateProduct(productId As Integer, facilityId As Integer, units As Integer, weight As Decimal) As Boolean
    CreateOrderLineIfRequired(productId, facilityId)
    AssignUnitsToOrderLine(productId, facilityId, units, weight)
    Return True
  End Function

  Public Function GetAllocatedOrderLineForProduct(productId As Integer, facilityId As Integer, units As Integer, weight As Decimal) As IAllocationOrderLine
    Dim OAK As New OrderAllocationKey(productId, facilityId)
    Dim orderLine As IAllocationOrderLine = Allocator.AllocatedOrderLines(OAK).FirstOrDefault()
    ' The line is read before its units are taken off the key.
    UnassignUnits(OAK, units, weight)
    Return orderLine
  End Function

  Public Function GetAllocatedOrderLineForProduct(productId As Integer, facilityId As Integer) As IAllocationOrderLine
    Dim OAK As New OrderAllocationKey(productId, facilityId)
    Try
      ' Any exception from the key lookup returns a new empty OrderLine rather than Nothing.
      Return Allocator.AllocatedOrderLines(OAK).FirstOrDefault()
    Catch ex As Exception
      Return New OrderLine()
    End Try

  End Function

End Class
