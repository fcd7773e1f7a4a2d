' Stores a query of packrun-to-charge-type records, paging settings and filter values, and builds
' a paginated list from them when asked. SetData supplies the query and Page and PageSize set the
' paging, after which each read of PaginatedList wraps the current query with those values.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers


Public Class PackrunToPackrunChargeTypeIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, so reading PaginatedList before then passes Nothing
    ''' as its source.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of BusinessObjects.PackrunToPackrunChargeType)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _packrunId As Integer
    Dim _packrunChargeTypeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of BusinessObjects.PackrunToPackrunChargeType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of BusinessObjects.PackrunToPackrunChargeType)
        Get
            ' A new list is built on every read, and a Nothing Page is passed as 0.
            Return New PaginatedList(Of BusinessObjects.PackrunToPackrunChargeType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes set the label and the editor template that data-annotation-aware UI uses
    ''' for this value.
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


    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
        Get
            Return _packrunId
        End Get
        Set(value As Integer)
            _packrunId = value
        End Set
    End Property

    <DisplayName("Packrun Charge Type")>
    Public Property PackrunChargeTypeId As Integer
        Get
            Return _packrunChargeTypeId
        End Get
        Set(value As Integer)
            _packrunChargeTypeId = value
        End Set
    End Property


End Class
