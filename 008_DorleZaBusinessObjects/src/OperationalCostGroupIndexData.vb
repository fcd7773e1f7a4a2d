' Holds an operational cost group query together with paging and display options, and builds a new
' paginated list from them each time PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OperationalCostGroupIndexData
    Private _queryableItems As IQueryable(Of OperationalCostGroup)
    ''' <summary>
    ''' SetData must run before PaginatedList is read, since the query is passed on as given.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of OperationalCostGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OperationalCostGroup)
        Get
            ' A null Page is passed as 0 by GetValueOrDefault.
            Return New PaginatedList(Of OperationalCostGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
