' Holds one paged listing of freight charge types: SetData supplies the query, and PaginatedList
' pages it using Page and PageSize. Call SetData before reading PaginatedList, since the query
' field starts as Nothing.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FreightChargeTypeIndexData

    Private _queryableItems As IQueryable(Of FreightChargeType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of FreightChargeType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of FreightChargeType)
        Get
            ' Builds a new list on every read. A null Page becomes 0 through GetValueOrDefault, so
            ' an unset page and page 0 give the same call.
            Return New PaginatedList(Of FreightChargeType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property


    Public Property Page() As Integer?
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
    ''' The attributes label this flag "Hide Deleted" and request the CheckBox template when it is
    ''' rendered.
    ''' </summary>
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property


End Class
