' Carries a query of product code attribute-to-mask records together with paging and filter values
' for a listing. SetData supplies the query, Page and PageSize are set separately, and
' PaginatedList combines all three when read. None of the filter properties are applied to the
' query in this class.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class ProductCodeAttributeToMaskIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes whatever is held here.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductCodeAttributeToMask)
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    Private _productCodeAttributeId As Integer
    Private _productCodeAttributeTypeId As Integer
    Private _productCodeMaskId As Integer

    ''' <summary>
    ''' Replaces the held query, so later reads of PaginatedList use the new one.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of ProductCodeAttributeToMask))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductCodeAttributeToMask)
        Get
            ' Builds a new list on every read rather than caching one. A Nothing Page becomes 0,
            ' so with PageSize 20 the arguments are the query, 0 and 20.
            Return New PaginatedList(Of ProductCodeAttributeToMask)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property


    ''' <summary>
    ''' Like the other Id filters, this reads 0 until it is set.
    ''' </summary>
    <DisplayName("Product Code Attribute")>
    Public Property ProductCodeAttributeId As Integer
        Get
            Return _productCodeAttributeId
        End Get
        Set(value As Integer)
            _productCodeAttributeId = value
        End Set
    End Property

    <DisplayName("Product Code Attribute Type")>
    Public Property ProductCodeAttributeTypeId As Integer
        Get
            Return _productCodeAttributeTypeId
        End Get
        Set(value As Integer)
            _productCodeAttributeTypeId = value
        End Set
    End Property

    <DisplayName("Product Code Mask")>
    Public Property ProductCodeMaskId As Integer
        Get
            Return _productCodeMaskId
        End Get
        Set(value As Integer)
            _productCodeMaskId = value
        End Set
    End Property

End Class
