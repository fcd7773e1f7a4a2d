' Singly linked queue that keeps at most MaxQueueSize items and drops the oldest from the head
' when a push goes past that limit. Push appends at the tail through _last. With AllowDuplicates
' off, Push first scans the chain and ignores an item that is already present. Enumeration walks
' the nodes from Root. GetSerialisedString serialises the whole instance, which works because both
' the queue and its node type are marked Serializable.
<Serializable()>
Partial Public Class SerialisableQueue(Of T)

    Implements IEnumerable


    Public Sub New()
        'for serialization support we have to have a parameterless constructor
    End Sub

    Public Sub New(maxQueueSize As Integer)
        Me.New(maxQueueSize, False)
    End Sub

    Public Sub New(maxQueueSize As Integer, allowDuplicates As Boolean)
        Me.MaxQueueSize = maxQueueSize
        _root = Nothing
        _last = Nothing
        Me.AllowDuplicates = allowDuplicates
    End Sub


    Dim _root As SerialisableQueueNode(Of T)
    Dim _last As SerialisableQueueNode(Of T)


    Public Property Count As Integer

    Public Property MaxQueueSize As Integer
    Public Property AllowDuplicates As Boolean

    Public ReadOnly Property Root As SerialisableQueueNode(Of T)
        Get
            Return _root
        End Get
    End Property
    Public Sub Push(item As T)
        Dim n = New SerialisableQueueNode(Of T)(item)
        If _root Is Nothing Then
            _root = n
        Else
            If Not AllowDuplicates Then
                ' The duplicate check runs only once the queue has a root; a rejected item leaves
                ' Count and the chain unchanged.
                If Contains(item) Then
                    Exit Sub
                End If
            End If
            _last.NextNode = n
        End If
        _last = n

        ' With MaxQueueSize 3 and Count 3, i starts at 4, one head node is dropped, i falls to 3
        ' and the loop stops, leaving Count at 3. With MaxQueueSize 0, each pushed item is dropped
        ' at once and the queue stays empty.
        If Count >= Me.MaxQueueSize Then
            Dim i = Count + 1
            Do
                Dim t = _root
                _root = _root.NextNode
                i -= 1
            Loop While i > Me.MaxQueueSize
            Count = MaxQueueSize
        Else
            Count += 1
        End If

    End Sub


    ''' <summary>
    ''' Serialises this whole queue, including its settings and node chain, through Util.
    ''' </summary>
    ''' <summary>
    ''' True when a node of the queue holds an item equal to the given one.
    ''' </summary>
    Public Function Contains(item As T) As Boolean
        Dim n As SerialisableQueueNode(Of T) = _root
        While n IsNot Nothing
            ' Object.Equals lets a Nothing item match a Nothing argument; the search is linear in
            ' the chain length.
            If Object.Equals(n.Data, item) Then Return True
            n = n.NextNode
        End While
        Return False
    End Function

    Public Function GetSerialisedString() As String
        Return Util.SerializeObjectToBase64String(Me)
    End Function


    Private Class SerialisableQueueEnumerator
        Implements IEnumerator

        Sub New(queue As SerialisableQueue(Of T))
            _queue = queue
        End Sub

        Private _queue As SerialisableQueue(Of T)
        Private _current As SerialisableQueueNode(Of T)

        Private ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                If _current Is Nothing Then
                    Return Nothing
                Else
                    Return _current.Data
                End If
            End Get
        End Property

        Public Sub Reset() Implements IEnumerator.Reset
            _current = Nothing
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' A Nothing _current means before the first node, so the first MoveNext lands on Root;
            ' past the last node _current is Nothing again, so a further call starts over.
            If _current Is Nothing Then
                _current = _queue.Root
            Else
                _current = _current.NextNode
            End If
            Return _current IsNot Nothing
        End Function

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
            End If
            Me.disposedValue = True
        End Sub

#End Region

    End Class


#Region "IEnumerable Support"

    Private Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New SerialisableQueueEnumerator(Me)
    End Function


#End Region

End Class
