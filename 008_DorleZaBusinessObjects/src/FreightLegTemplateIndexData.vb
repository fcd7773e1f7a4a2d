''' <summary>
''' Holds the paging and filter settings for a list of FreightLegTemplate records, plus the query
''' those records come from. Callers set the query through SetData and fill Page, PageSize and the
''' filter properties, then read PaginatedList to get one page. The filter values are only stored
''' here: PaginatedList uses just the query, the page number and the page size.
''' </summary>
Public Class FreightLegTemplateIndexData


    ''' <summary>
    ''' Stays Nothing until SetData is called, so SetData must come before any read of
    ''' PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of FreightLegTemplate)
    ''' <summary>
    ''' Nullable, so "no page given" can be told apart from a chosen page number.
    ''' </summary>
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _sourceFacilityId As Integer
    Private _destinationFacilityId As Integer
    Private _customerId As Integer
    Private _transportCompanyId As Integer

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of FreightLegTemplate))
        ' Replaces any query set earlier; later PaginatedList reads use this one.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of FreightLegTemplate)
        Get
            ' Builds a new list on every read. A missing page becomes 0, so Page = Nothing with
            ' PageSize = 10 passes 0 and 10.
            Return New Torvovia.Core.Helpers.PaginatedList(Of FreightLegTemplate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(value As Nullable(Of Integer))
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give UI code a label and a check-box editor hint.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Source Facility")>
    Public Property SourceFacilityId As Integer
        Get
            Return _sourceFacilityId
        End Get
        Set(value As Integer)
            _sourceFacilityId = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Destination Facility")>
    Public Property DestinationFacilityId As Integer
        Get
            Return _destinationFacilityId
        End Get
        Set(value As Integer)
            _destinationFacilityId = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Customer")>
    Public Property CustomerId As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer
        Get
            Return _transportCompanyId
        End Get
        Set(value As Integer)
            _transportCompanyId = value
        End Set
    End Property

End Class
