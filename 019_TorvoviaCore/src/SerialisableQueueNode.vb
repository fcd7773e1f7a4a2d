''' <summary>
''' One link of the queue's chain, holding an item read-only and a settable reference to the next
''' node.
''' </summary>
<Serializable()>
Public Class SerialisableQueueNode(Of T)

    Public Sub New(data As T)
        _nextNode = Nothing
        _data = data
    End Sub


    Private _nextNode As SerialisableQueueNode(Of T)
    Private _data As T

    Public Property NextNode As SerialisableQueueNode(Of T)
        Get
            Return _nextNode
        End Get
        Set(value As SerialisableQueueNode(Of T))
            _nextNode = value
        End Set
    End Property
    Public ReadOnly Property Data As T
        Get
            Return _data
        End Get
    End Property

    ''' <summary>
    ''' Nodes compare equal by their Data alone, whatever their position in the chain, and
    ''' GetHashCode hashes the same Data, returning 0 when it is Nothing.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is SerialisableQueueNode(Of T) Then
            Return CType(obj, SerialisableQueueNode(Of T)).Data.Equals(Me.Data)
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        If _data Is Nothing Then
            Return 0
        End If
        Return _data.GetHashCode()
    End Function

End Class
