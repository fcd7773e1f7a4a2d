''' <summary>
''' Identifies an allocation by its product and facility pair, and acts as its own
''' IEqualityComparer, so instances can key a dictionary directly or be passed in as the comparer.
''' </summary>
Public Class OrderAllocationKey
    Implements IEqualityComparer(Of OrderAllocationKey)

    Public Property ProductId As Integer
    Public Property FacilityId As Integer


    Public Sub New(productId As Integer, facilityId As Integer)
        Me.ProductId = productId
        Me.FacilityId = facilityId
    End Sub

    Public Overloads Function Equals(x As OrderAllocationKey, y As OrderAllocationKey) As Boolean Implements IEqualityComparer(Of OrderAllocationKey).Equals
        Return x.ProductId = y.ProductId AndAlso x.FacilityId = y.FacilityId
    End Function

    Public Overloads Function GetHashCode(obj As OrderAllocationKey) As Integer Implements IEqualityComparer(Of OrderAllocationKey).GetHashCode
        ' Joins both IDs with an underscore, so product 12 at facility 3 hashes "12_3", and keys
        ' that are equal by Equals also hash alike.
        Return String.Format("{0}_{1}", obj.ProductId, obj.FacilityId).GetHashCode
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If Not TypeOf obj Is OrderAllocationKey Then
            Return False
        End If
        ' Object equality uses the comparer form, so both paths compare the same two IDs.
        Return Equals(Me, CType(obj, OrderAllocationKey))
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return GetHashCode(Me)
    End Function

    Public Function DeepCopy() As OrderAllocationKey
        Return New OrderAllocationKey(Me.ProductId, Me.FacilityId)
    End Function
End Class
