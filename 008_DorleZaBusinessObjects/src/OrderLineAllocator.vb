Imports DorleZa.BusinessObjects.Extensions

''' <summary>
''' Provides a mapping which links despatch data to the order line to which it should be allocated.
''' The allocator uses the despatch data to decide the order lines that it can be 
''' given in order to meet the minimum requirements. IE, if a despatch line indicates a size for
''' a product then only order lines which match the size can be targeted
''' </summary>
''' <remarks></remarks>
Public Class OrderLineAllocator

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _dbTrans As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Keeps track of the remaining quantity on an orderline
    ''' </summary>
    ''' <remarks></remarks>
    Private Class OrderLineQuantities
        ''' <summary>
        ''' Remaining starts at the despatched quantity and goes below zero only when over
        ''' allocation is allowed. Allocated is the running total actually given to the line.
        ''' </summary>
        Public Remaining As Decimal
        Public Allocated As Decimal

        Public Sub New(remaining As Decimal, allocated As Decimal)
            Me.Remaining = remaining
            Me.Allocated = allocated
        End Sub

    End Class

    'Map an allocation key to the ids of the order lines which can be used for it
    Private Property ValidOrderLinesMap As Dictionary(Of OrderAllocationKey, List(Of Integer)) = New Dictionary(Of OrderAllocationKey, List(Of Integer))
    ''' <summary>
    ''' Allocation key to the ids of the order lines that have received units for it. Each id is
    ''' kept at most once per key.
    ''' </summary>
    Private Property AllocatedToOrderLinesMap As Dictionary(Of OrderAllocationKey, List(Of Integer)) = New Dictionary(Of OrderAllocationKey, List(Of Integer))

    Private Property OrderLineQuantitiesMap As Dictionary(Of Integer, OrderLineQuantities) = New Dictionary(Of Integer, OrderLineQuantities)

    Private Property CachedOrderLines As Dictionary(Of Integer, Interfaces.IAllocationOrderLine) = New Dictionary(Of Integer, Interfaces.IAllocationOrderLine)


    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, dbTrans As System.Data.Common.DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
    End Sub

    ''' <summary>
    ''' Adds a potential orderline which despatched data can map to 
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="orderLineId"></param>
    ''' <remarks></remarks>
    Public Sub AddValidOrderLineForProduct(key As OrderAllocationKey, orderLineId As Integer)

        ' The same id can be added twice for a key and then appears twice in the list.
        If ValidOrderLinesMap.ContainsKey(key) Then
            ValidOrderLinesMap(key).Add(orderLineId)
        Else
            ValidOrderLinesMap.Add(key, New List(Of Integer) From {orderLineId})
        End If

    End Sub

    ''' <summary>
    ''' True when either the exact key or its facility-ignored version has a valid order line.
    ''' </summary>
    Public Function Contains(key As OrderAllocationKey) As Boolean
        For Each possibleKey In GetPossibleKeys(key)
            If ValidOrderLinesMap.ContainsKey(possibleKey) Then
                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' The first call for a line id wins. Later calls with the same id keep the original
    ''' quantity and line object.
    ''' </summary>
    Public Sub AddOrderLine(line As Interfaces.IAllocationOrderLine, despatchedQuantity As Decimal)
        If OrderLineQuantitiesMap.ContainsKey(line.ID) = False Then
            OrderLineQuantitiesMap.Add(line.ID, New OrderLineQuantities(despatchedQuantity, 0))
        End If

        If CachedOrderLines.ContainsKey(line.ID) = False Then
            CachedOrderLines.Add(line.ID, line)
        End If
    End Sub

    ''' <summary>
    ''' Removes the potential order line from despatching
    ''' </summary>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub RemoveValidOrderLine(key As OrderAllocationKey)
        ' Drops every order line for this exact key only. The facility-ignored key is not
        ' touched.
        If ValidOrderLinesMap.ContainsKey(key) Then
            ValidOrderLinesMap.Remove(key)
        End If
    End Sub

    ''' <summary>
    ''' Allocates the given number of units to the order line
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="orderLineId"></param>
    ''' <param name="quantity"></param>
    ''' <param name="allowOverAllocation">if true then this method will allow over allocation. In this case ensure that your code
    ''' handles over allocated lines (see <see cref="GetOverAllocatedOrderLineIds"></see>)
    ''' </param>
    ''' <remarks></remarks>
    Public Function AllocateUnits(key As OrderAllocationKey, orderLineId As Integer, quantity As Decimal, Optional allowOverAllocation As Boolean = False) As Decimal
        ' AddOrderLine must have been called for this id first.
        If OrderLineQuantitiesMap.ContainsKey(orderLineId) = False Then
            Throw New KeyNotFoundException(String.Format("Order line {0} is not present and can not be allocated", orderLineId))
        End If

        Dim amount As Decimal = quantity
        If Not allowOverAllocation Then
            'work out the amount we will be using, don't use all if we don't have enough
            amount = Math.Min(quantity, Math.Max(0D, OrderLineQuantitiesMap(orderLineId).Remaining))
        End If

        ' A zero or negative amount changes nothing and records no key.
        If amount > 0 Then
            'reduce the amount we remember, and increase the allocated
            OrderLineQuantitiesMap(orderLineId).Remaining -= amount
            OrderLineQuantitiesMap(orderLineId).Allocated += amount

            If AllocatedToOrderLinesMap.ContainsKey(key) = False Then
                AllocatedToOrderLinesMap.Add(key, New List(Of Integer))
            End If

            Dim orderLineList = AllocatedToOrderLinesMap(key)
            If Not orderLineList.Contains(orderLineId) Then
                orderLineList.Add(orderLineId)
            End If

            'commit
            AllocatedToOrderLinesMap(key) = orderLineList
        End If

        ' May be less than requested, so the caller must place the rest elsewhere.
        Return amount
    End Function

    ''' <summary>
    ''' Only lines allocated with allowOverAllocation can have a negative remaining.
    ''' </summary>
    Public Function GetOverAllocatedOrderLineIds() As List(Of Integer)
        Dim ids = New List(Of Integer)()
        For Each orderLineId In OrderLineQuantitiesMap.Keys
            If OrderLineQuantitiesMap(orderLineId).Remaining < 0 Then
                ids.Add(orderLineId)
            End If
        Next

        Return ids
    End Function

    ''' <summary>
    ''' Lines still holding a positive remaining quantity.
    ''' </summary>
    Public Function GetUnderAllocatedOrderLineIds() As List(Of Integer)
        Dim ids = New List(Of Integer)()
        For Each orderLineId In OrderLineQuantitiesMap.Keys
            If OrderLineQuantitiesMap(orderLineId).Remaining > 0 Then
                ids.Add(orderLineId)
            End If
        Next

        Return ids
    End Function

    ''' <summary>
    ''' Unallocate the given amount.
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="orderLineId"></param>
    ''' <param name="quantity"></param>
    ''' <remarks></remarks>
    Public Function UnallocateUnits(key As OrderAllocationKey, orderLineId As Integer, quantity As Decimal) As Decimal

        If OrderLineQuantitiesMap.ContainsKey(orderLineId) = False Then
            Throw New KeyNotFoundException(String.Format("Order line {0} is not present and can not be unallocated", orderLineId))
        End If

        Dim returnQuantity As Decimal

        'Reduce the amount remembered by the quantity that we returned
        returnQuantity = Math.Min(quantity, OrderLineQuantitiesMap(orderLineId).Allocated)

        If returnQuantity > 0 Then

            ' Only Allocated is reduced. Remaining is left as it is.
            If AllocatedToOrderLinesMap.ContainsKey(key) Then
                OrderLineQuantitiesMap(orderLineId).Allocated -= returnQuantity

                ' Quantities are kept per line, not per key. The id leaves this key's list
                ' only once the line's total allocation reaches zero.
                If OrderLineQuantitiesMap(orderLineId).Allocated <= 0 Then
                    AllocatedToOrderLinesMap(key).RemoveAll(Function(v) v = orderLineId)
                End If
            Else
                returnQuantity = 0
            End If
        End If

        Return returnQuantity

    End Function


    ''' <summary>
    ''' Returns the list of allocation keys that we use to 
    ''' find possible orderlines for the allocation
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPossibleKeys(key As OrderAllocationKey) As List(Of OrderAllocationKey)
        'Work out another version of the key where facility is ignored (ie -1)
        Dim facilityIgnoredKey = key.DeepCopy()
        ' A facility of -1 stands for any facility, so lines registered without a facility
        ' match every facility.
        facilityIgnoredKey.FacilityId = -1

        ' The exact key comes first and the facility-ignored key second.
        Return New List(Of OrderAllocationKey) From {key, facilityIgnoredKey}
    End Function

    ''' <summary> Returns all the possible OrderLines for the given key</summary>
    Public ReadOnly Property PossibleOrderLines(key As OrderAllocationKey) As List(Of Interfaces.IAllocationOrderLine)
        Get
            Dim allPossibleKeys = GetPossibleKeys(key)
            Dim ids = ValidOrderLinesMap.GetValues(allPossibleKeys)

            Return CachedOrderLines(ids)
        End Get
    End Property

    ''' <summary>
    ''' Returns all the orderlines which have been allocated for the given key
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllocatedOrderLines(key As OrderAllocationKey) As List(Of Interfaces.IAllocationOrderLine)
        Get
            Dim ids = AllocatedToOrderLinesMap.GetValues(GetPossibleKeys(key))
            Return CachedOrderLines(ids)
        End Get
    End Property


    ''' <summary>
    ''' Default property. Unlike AllocatedOrderLines, it looks up only the exact key, not the
    ''' facility-ignored one.
    ''' </summary>
    Default Public ReadOnly Property AllocatedOrderLineIds(key As OrderAllocationKey) As List(Of Integer)
        Get
            Return AllocatedToOrderLinesMap.GetValues({key}.ToList())
        End Get
    End Property


    '''<summary> Returns how much is still available on the order line</summary>
    Public ReadOnly Property RemainingQuantity(orderLineId As Integer) As Decimal
        Get
            ' An unknown id reports 0 remaining.
            Dim quantities = OrderLineQuantitiesMap.SafeGetValue(orderLineId, New OrderLineQuantities(0, 0))
            Return quantities.Remaining
        End Get
    End Property

    ''' <summary> Returns the order line for the given id</summary>
    Public ReadOnly Property CachedOrderLine(orderLineId As Integer) As Interfaces.IAllocationOrderLine
        Get
            ' An unknown id gives a new, unopened OrderLine rather than Nothing.
            Return CachedOrderLines.SafeGetValue(orderLineId, New OrderLine(_sysArgs, _dbTrans))
        End Get
    End Property

    ''' <summary> Returns the order lines which match the given ids</summary>
    ''' In the case of missing entries it will return the ordlines in the same order as the given ids
    Public ReadOnly Property CachedOrderLines(orderLineIds As List(Of Integer)) As List(Of Interfaces.IAllocationOrderLine)
        Get
            Dim intLines = New List(Of Interfaces.IAllocationOrderLine)
            For Each id In orderLineIds
                Dim intLine = CachedOrderLine(id)
                If intLine IsNot Nothing Then
                    intLines.Add(intLine)
                End If
            Next

            Return intLines
        End Get
    End Property

End Class
