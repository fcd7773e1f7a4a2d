' Keeps the query given to SetData along with paging values and App User and Trans Type ids, and
' builds a new paginated list from them each time PaginatedList is read.
Imports System.ComponentModel

Public Class TransHeaderIndexData

    Private _queryableItems As IQueryable(Of TransHeader)
    Public Sub SetData(queryableItems As IQueryable(Of TransHeader))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of TransHeader)
        Get
            ' A null Page is passed on as 0 by GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of TransHeader)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer


    <DisplayName("App User")> Public Property AppUserId As Integer
    <DisplayName("Trans Type")> Public Property TransTypeId As Integer
End Class
