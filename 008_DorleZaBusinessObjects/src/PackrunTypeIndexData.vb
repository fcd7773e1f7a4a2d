' Holds paging and filter settings for a PackrunType list and, once SetData supplies the query,
' wraps that query in a PaginatedList on demand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunTypeIndexData

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunType))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackrunType)
        Get
            ' Each read builds a new list from the stored query, and a null Page is passed as 0;
            ' SetData must run first or the stored query is Nothing.
            Return New PaginatedList(Of PackrunType)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

#Region "Paging"

    Public Property Page As Integer?
    Public Property PageSize As Integer

#End Region


#Region "Filters"


    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean


#End Region

    Private _queryableItems As IQueryable(Of PackrunType)

End Class
