' Holds a currency query with paging and display options, where SetData must run before
' PaginatedList is read so that the stored query is set.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class CurrencyIndexData
    Private _queryableItems As IQueryable(Of Currency)
    Public Sub SetData(queryableItems As IQueryable(Of Currency))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Currency)
        Get
            ' Each read builds a new list from the stored query, and an unset Page is passed as 0.
            PaginatedList = New PaginatedList(Of Currency)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

#Region "Display Options"
    Public Property Page() As Integer?

    ''' <summary>
    ''' Gets or sets the top items to display.
    ''' </summary>
    Public Property PageSize As Integer


    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
#End Region
End Class
