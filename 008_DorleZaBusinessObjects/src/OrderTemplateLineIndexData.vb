' Holds the paging settings and filter values for a list of order template lines, together with a
' query that the caller supplies through SetData. Reading PaginatedList wraps that query with the
' current Page and PageSize, so SetData should come before it. The filter properties are only
' stored here, and nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers


Public Class OrderTemplateLineIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and that same object is what PaginatedList receives.
    ''' </summary>
    Private _queryableItems As IQueryable(Of OrderTemplateLine)
    ''' <summary>
    ''' Nullable so that a missing page stays distinct from a set one until it is read.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _orderTemplateId As Integer
    Private _productId As Integer
    Private _orderUnitTypeId As Integer
    Private _isOrderedProduct As Boolean
    Private _facilityId As Integer

    ''' <summary>
    ''' Replaces any earlier query, and later reads of PaginatedList use the new one.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of OrderTemplateLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderTemplateLine)
        Get
            ' A new PaginatedList is built on every read, so changes to Page or PageSize between
            ' reads take effect. An unset Page becomes 0 here, so Page Nothing with PageSize 20
            ' passes 0 and 20.
            Return New PaginatedList(Of OrderTemplateLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' These attributes give the label and the checkbox editor hint that form rendering uses.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' This class does not compare this value, or the other filter values below, with the query.
    ''' </summary>
    <DisplayName("Order Template")>
    Public Property OrderTemplateId As Integer
        Get
            Return _orderTemplateId
        End Get
        Set(ByVal value As Integer)
            _orderTemplateId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As Integer)
            _productId = value
        End Set
    End Property

    <DisplayName("Order Unit Type")>
    Public Property OrderUnitTypeId As Integer
        Get
            Return _orderUnitTypeId
        End Get
        Set(ByVal value As Integer)
            _orderUnitTypeId = value
        End Set
    End Property

    <DisplayName("Is Ordered Product")>
    Public Property IsOrderedProduct As Boolean
        Get
            Return _isOrderedProduct
        End Get
        Set(ByVal value As Boolean)
            _isOrderedProduct = value
        End Set
    End Property

    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(ByVal value As Integer)
            _facilityId = value
        End Set
    End Property
End Class
