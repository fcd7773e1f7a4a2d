' Holds a picker query with paging and filter settings for an index view, and builds a paginated
' list from that query whenever PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PickerIndexData

    Private _queryableItems As IQueryable(Of Picker)

    ''' <summary>
    ''' Call this before reading PaginatedList, which pages whatever query was stored here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of Picker))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Picker)
        Get
            ' When Page is null, GetValueOrDefault passes 0. Each read builds a new list from the
            ' current Page and PageSize.
            Return New PaginatedList(Of Picker)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Payroll Season")>
    Public Property PayrollSeasonId() As Integer
    <DisplayName("Group")>
    Public Property PickerGroupId() As Integer

End Class
