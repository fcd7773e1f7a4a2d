''' <summary>
''' Holds an original and a new integer quantity, both set together by the constructor.
''' </summary>
Public Class PurchaseOrderProductQuantities

    Public Property OriginalQuantity As Integer

    Public Property NewQuantity As Integer

    Public Sub New(originalQuantity As Integer, newQuantity As Integer)
        Me.OriginalQuantity = originalQuantity
        Me.NewQuantity = newQuantity
    End Sub

End Class
