' Holds paging settings and a Hide Deleted flag for a list of facility types, and builds the
' requested page from a query passed in through SetData, which must come before reading
' PaginatedList.
Imports DorleZa.Models.CalculatedFields
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class FacilityTypeIndexData
    Private _queryableItems As IQueryable(Of FacilityType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean


    ''' <summary>
    ''' Stores the query as given, with no filtering or ordering added here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of FacilityType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of FacilityType)
        Get
            ' A new list is built on every read; a null Page becomes 0 here.
            Return New PaginatedList(Of FacilityType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' Only stored; nothing in this class filters the query by it.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
