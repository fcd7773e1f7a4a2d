' Carries the paging and filter inputs of a variety index along with the query being listed.
' SetData stores the query, and PaginatedList pages it using Page and PageSize.
Imports DorleZa.Interfaces
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class VarietyIndexData
    Private _queryableItems As IQueryable(Of Variety)

    Public Sub SetData(queryableItems As IQueryable(Of Variety))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Variety)
        Get
            ' A new list is built on every read. A Nothing Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of Variety)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    ''' <summary>
    ''' UIHint asks MVC to render this property with the CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Produce")>
    Public Property ProduceId As Integer
    <DisplayName("Waste Product")>
    Public Property WasteProductId As Integer
    <DisplayName("Overpack Product")>
    Public Property OverpackProductId As Integer

End Class
