' Carries a product query together with the paging settings and the Hide Deleted and Packrun Type
' filter values for a list page. SetData supplies the query, and PaginatedList reads it together
' with Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunTypeProductIndexData
    Private _queryableItems As IQueryable(Of PackrunTypeProduct)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packrunTypeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PackrunTypeProduct))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is built on every read from whatever query, Page and PageSize are
    ''' current at that moment.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PackrunTypeProduct)
        Get
            ' GetValueOrDefault turns an unset Page into 0, so Page Nothing with PageSize 20
            ' passes (items, 0, 20).
            Return New Torvovia.Core.Helpers.PaginatedList(Of PackrunTypeProduct)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set
            _page = Value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set
            _pageSize = Value
        End Set
    End Property

    ''' <summary>
    ''' HideDeleted and PackrunTypeId are only stored here and are not applied to the query inside
    ''' this class.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Packrun Type")>
    Public Property PackrunTypeId() As Integer
        Get
            Return _packrunTypeId
        End Get
        Set(ByVal value As Integer)
            _packrunTypeId = value
        End Set
    End Property
End Class
