' Groups web API requests and data items of type T by string reference, and links each reference
' to one or more connection-and-facility headers. Add registers a reference under a header and
' stores its requests, while SetData registers a reference and stores one data item; the two can
' be called in either order. Readers start from a header, visit each linked reference once, and
' gather requests or data from the per-reference stores.
Imports DorleZa.BusinessObjects

Public Class ApiRequestCollection(Of T)
    ''' <summary>
    ''' Maps each header to its linked references. A reference is appended on every registration, so
    ''' a list can hold repeats, which the readers drop with Distinct.
    ''' </summary>
    Private _connections As Dictionary(Of ApiRequestHeader, List(Of String))
    Private _apiRequests As Dictionary(Of String, List(Of WebApiRequestJson))
    Private _data As Dictionary(Of String, List(Of T))

    Public Sub New()
        _connections = New Dictionary(Of ApiRequestHeader, List(Of String))
        _apiRequests = New Dictionary(Of String, List(Of WebApiRequestJson))
        _data = New Dictionary(Of String, List(Of T))
    End Sub

    Public ReadOnly Property Headers As IEnumerable(Of ApiRequestHeader)
        Get
            Return CType(_connections.Keys, IEnumerable(Of ApiRequestHeader))
        End Get
    End Property

    ''' <summary>
    ''' Counts the references that have a data list, not the items in those lists. Every reference
    ''' passed to Add or SetData gets a list, even an empty one.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return _data.Values.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns a new list, never Nothing, and an unknown header gives an empty list. Requests
    ''' reached through several references appear once, as judged by Distinct on the request type's
    ''' equality.
    ''' </summary>
    Default Public ReadOnly Property WebApiRequests(ByVal header As ApiRequestHeader) As List(Of WebApiRequestJson)
        Get
            Dim requests = New List(Of WebApiRequestJson)
            If _connections.ContainsKey(header) Then
                Dim references = _connections(header).Distinct
                For Each reference In references
                    If _apiRequests.ContainsKey(reference) Then
                        requests.AddRange(_apiRequests(reference))
                    End If
                Next
            End If
            Return requests.Distinct.ToList
        End Get
    End Property

    ''' <summary>
    ''' Works like the default property, but a reference contributes its requests only after SetData
    ''' has stored at least one item for it. A reference given requests by Add alone is left out.
    ''' </summary>
    Public ReadOnly Property SelectedWebApiRequests(ByVal header As ApiRequestHeader) As List(Of WebApiRequestJson)
        Get
            Dim requests = New List(Of WebApiRequestJson)
            If _connections.ContainsKey(header) Then
                Dim references = _connections(header).Distinct
                For Each reference In references
                    If _apiRequests.ContainsKey(reference) AndAlso
                            _data.ContainsKey(reference) AndAlso
                            _data(reference).Count > 0 Then
                        requests.AddRange(_apiRequests(reference))
                    End If
                Next
            End If
            Return requests.Distinct.ToList
        End Get
    End Property

    ''' <summary>
    ''' Unlike the request readers, this result is not passed through Distinct, so an item stored
    ''' more than once appears each time.
    ''' </summary>
    Public ReadOnly Property Data(ByVal header As ApiRequestHeader) As List(Of T)
        Get
            Dim result As New List(Of T)
            If _connections.ContainsKey(header) Then
                For Each reference In _connections(header).Distinct
                    If _data.ContainsKey(reference) Then
                        result.AddRange(_data(reference))
                    End If
                Next
            End If
            Return result
        End Get
    End Property

    Private Sub Add(ByVal header As ApiRequestHeader,
                    ByVal reference As String,
                    Optional ByVal data As T = Nothing)
        If Not _connections.ContainsKey(header) Then
            _connections.Add(header, New List(Of String))
        End If
        If Not _data.ContainsKey(reference) Then
            _data.Add(reference, New List(Of T))
        End If
        _connections(header).Add(reference)
        If data IsNot Nothing Then
            _data(reference).Add(data)
        End If
    End Sub

    Public Sub Add(ByVal connectionId As Integer,
                   ByVal facility As Facility,
                   ByVal reference As String,
                   ByVal requests As List(Of WebApiRequestJson))
        Dim header = New ApiRequestHeader(connectionId, facility)
        Add(header, reference)
        If Not _apiRequests.ContainsKey(reference) Then
            _apiRequests.Add(reference, New List(Of WebApiRequestJson))
        End If
        ' Requests build up across calls for the same reference, and every header linked to that
        ' reference sees the same list.
        _apiRequests(reference).AddRange(requests)
    End Sub

    Public Sub SetData(ByVal connectionId As Integer,
                       ByVal facility As Facility,
                       ByVal reference As String,
                       ByVal data As T)
        Dim header = New ApiRequestHeader(connectionId, facility)
        Add(header, reference, data)
    End Sub
End Class
