' Holds the paging and filter inputs for a list of link varieties, and builds a page from the
' query stored by SetData each time PaginatedList is read.
Imports System.Web
Imports Torvovia.Core.Extensions
Imports Torvovia.Core.Helpers
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class LinkVarietyIndexData

    Dim _queryableItems As IQueryable(Of LinkVariety)
    ''' <summary>
    ''' PaginatedList reads the stored query, which stays Nothing until this is called.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of LinkVariety))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of LinkVariety)
        Get
            ' A missing Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of LinkVariety)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Primary Variety")>
    Public Property PrimaryVarietyId() As Integer

    <DisplayName("Link Variety")>
    Public Property LinkedVarietyId() As Integer

End Class
