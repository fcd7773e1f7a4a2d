' Carries a query of EDI delivery methods together with paging and filter settings, and turns the
' query into one page of results on demand. Callers set the query through SetData and the paging
' values first, then read PaginatedList, which builds the page from whatever query, page and size
' are held at that moment.
Imports Torvovia.Core.Helpers

Public Class EdiDeliveryMethodIndexData

    Private _queryableItems As System.Linq.IQueryable(Of EdiDeliveryMethod)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _ediDeliveryMethodTypeId As Integer

    ''' <summary>
    ''' Stores the query without running it; PaginatedList reads it later, so this must be called
    ''' before that property is read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of EdiDeliveryMethod))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of EdiDeliveryMethod)
        Get
            ' A new list is built on every read; an unset Page becomes 0 through
            ' GetValueOrDefault, so Page Nothing with PageSize 20 asks for page 0 of size 20.
            Return New PaginatedList(Of EdiDeliveryMethod)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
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
    ''' These attributes give the flag its "Hide Deleted" label and request the checkbox template
    ''' when views render it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    ''' <summary>
    ''' Views label this value "Type" through the DisplayName attribute.
    ''' </summary>
    <System.ComponentModel.DisplayName("Type")>
    Public Property EdiDeliveryMethodTypeId() As Integer
        Get
            Return _ediDeliveryMethodTypeId
        End Get
        Set(value As Integer)
            _ediDeliveryMethodTypeId = value
        End Set
    End Property
End Class
