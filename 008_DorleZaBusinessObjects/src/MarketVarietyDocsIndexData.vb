' Holds the filter choices and paging settings for a list of MarketVarietyDocs, and turns a query
' given to SetData into one page of results. SetData must be called before PaginatedList is read,
' because that property passes the stored query straight to the PaginatedList constructor along
' with Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class MarketVarietyDocsIndexData

    Private _queryableItems As IQueryable(Of MarketVarietyDocs)
    Private _page As Integer?
    ''' <summary>
    ''' Stays 0 until PageSize is set, and that 0 is what PaginatedList would then receive.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Replaces any query stored earlier; the query is only kept here and is not run.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of MarketVarietyDocs))
        _queryableItems = queryableItems
    End Sub
    <DisplayName("Produce")> Public Property ProduceId As Integer
    <DisplayName("Variety")> Public Property VarietyId As Integer
    <DisplayName("Market")> Public Property MarketId As Integer
    <DisplayName("Port")> Public Property PortId As Integer
    <DisplayName("Shipment Type")> Public Property ShipmentTypeId As Integer
    <DisplayName("Customer")> Public Property CustomerId As Integer
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
        Get
            ' VB names ignore case, so _HideDeleted is the _hideDeleted field declared above.
            Return _HideDeleted
        End Get
        Set(ByVal value As Boolean)
            _HideDeleted = value
        End Set
    End Property

    Public ReadOnly Property PaginatedList As PaginatedList(Of MarketVarietyDocs)
        Get
            ' Each read builds a new PaginatedList, and a Page of Nothing becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of MarketVarietyDocs)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

End Class
