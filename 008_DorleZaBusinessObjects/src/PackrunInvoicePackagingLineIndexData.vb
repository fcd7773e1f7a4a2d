' Carries the paging state and filter choices for a list of packrun invoice packaging lines,
' together with the query whose results are paged. A caller hands over the query through SetData
' and sets Page and PageSize. Reading PaginatedList then wraps that query with the current paging
' values. The filter properties are only stored and exposed here, and nothing in this class
' applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunInvoicePackagingLineIndexData

    ''' <summary>
    ''' Set only through SetData. It is passed unchanged to PaginatedList, so any filtering must
    ''' already be part of the query.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackrunInvoicePackagingLine)
    ''' <summary>
    ''' Nullable so that an absent page number can be told apart from a given one.
    ''' </summary>
    Private _page? As Integer
    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    ''' <summary>
    ''' The identifier filters default to 0 and are never read by this class itself.
    ''' </summary>
    Private _packrunInvoicePeriodId As Integer
    Private _packrunId As Integer
    Private _productId As Integer

    Private _packagingMaterialId As Integer
    Private _packagingMaterialSetId As Integer
    Private _handlingUnitId As Integer    
    Private _palletTypeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PackrunInvoicePackagingLine))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is built on every read. For example, with Page Nothing and PageSize 20,
    ''' the constructor receives 0 and 20, because GetValueOrDefault turns a missing page into 0.
    ''' Reading this before SetData passes Nothing as the query.
    ''' </summary>
    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackrunInvoicePackagingLine)
        Get
            Return New PaginatedList(Of PackrunInvoicePackagingLine)(_queryableItems,
                                                             Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName supplies the label shown for this field, and UIHint asks for a checkbox editor
    ''' when the field is rendered.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Packrun Invoice Period")>
    Public Property PackrunInvoicePeriodId As Integer
        Get
            Return _packrunInvoicePeriodId
        End Get
        Set(value As Integer)
            _packrunInvoicePeriodId = value
        End Set
    End Property

    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
        Get
            Return _packrunId
        End Get
        Set(value As Integer)
            _packrunId = value
        End Set
    End Property

    <DisplayName("Product")>
    Public Property ProductId As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property
    
    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId As Integer
        Get
            Return _packagingMaterialId
        End Get
        Set(value As Integer)
            _packagingMaterialId = value
        End Set
    End Property

    <DisplayName("Packaging Material Set")>
    Public Property PackagingMaterialSetId As Integer
        Get
            Return _packagingMaterialSetId
        End Get
        Set(value As Integer)
            _packagingMaterialSetId = value
        End Set
    End Property

    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer
        Get
            Return _handlingUnitId
        End Get
        Set(value As Integer)
            _handlingUnitId = value
        End Set
    End Property
    
    <DisplayName("Pallet Type")> 
    Public Property PalletTypeId As Integer
        Get
            Return _palletTypeId
        End Get
        Set(value As Integer)
            _palletTypeId = value
        End Set
    End Property
    
End Class
