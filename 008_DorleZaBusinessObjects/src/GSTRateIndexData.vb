' Holds the inputs for one page of GST rates: SetData stores the query, Page and PageSize pick the
' slice, and each read of PaginatedList builds a fresh page from them.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class GSTRateIndexData
    Private _queryableItems As IQueryable(Of GSTRate)
    Private _page As Int32?
    Private _pageSize As Int32
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' PaginatedList uses whatever query was last stored here, so call this before reading it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of GSTRate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of GSTRate)
        Get
            ' A null Page passes 0 through GetValueOrDefault.
            Return New PaginatedList(Of GSTRate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Int32?
        Get
            Return _page
        End Get
        Set(ByVal value As Int32?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Int32
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Int32)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' Labels the flag "Hide Deleted" and asks for a CheckBox editor.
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
End Class
