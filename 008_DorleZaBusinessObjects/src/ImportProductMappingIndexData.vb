''' <summary>
''' Holds a query of ImportProductMapping rows together with paging and filter values, and turns the
''' query into a page on request. SetData must supply the query before PaginatedList is read,
''' because that property passes the stored query with Page and PageSize.
''' </summary>
Public Class ImportProductMappingIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList reads it again on every access.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ImportProductMapping)
    ''' <summary>
    ''' Nullable so that an absent page value can be stored apart from a given one.
    ''' </summary>
    Private _page As Int32?
    Private _pageSize As Int32

    Private _hideDeleted As Boolean
    Private _productId As Int32
    Private _inventoryImportFormatId As Int32

    Public Sub SetData(queryableItems As IQueryable(Of ImportProductMapping))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of ImportProductMapping)
        Get
            ' A new list is built on each read. A Nothing Page becomes 0 through
            ' GetValueOrDefault, so an unset page and an explicit 0 reach the list alike.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ImportProductMapping)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Int32?
        Get
            Return _page
        End Get
        Set(value As Int32?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Int32
        Get
            Return _pageSize
        End Get
        Set(value As Int32)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' UIHint asks for a checkbox editor template when this flag is rendered.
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

    <System.ComponentModel.DisplayName("Product")>
    Public Property ProductId() As Int32
        Get
            Return _productId
        End Get
        Set(value As Int32)
            _productId = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Inventory Import Format")>
    Public Property InventoryImportFormatId() As Int32
        Get
            Return _inventoryImportFormatId
        End Get
        Set(value As Int32)
            _inventoryImportFormatId = value
        End Set
    End Property

End Class
