' Holds the paging and filter inputs for an error-log index view, and turns the queryable set
' handed to SetData into one page of results on demand.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Partial Public Class ErrorLogIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ErrorLog)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ErrorLog))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is built on every read, so SetData, Page and PageSize must be set before
    ''' this is read.
    ''' </summary>
    Public ReadOnly Property PaginatedList() As PaginatedList(Of ErrorLog)
        Get

            Return New PaginatedList(Of ErrorLog)(_queryableItems, Me.Page, Me.PageSize)
        End Get

    End Property

    Public Property Page As Int32?

    Public Property PageSize As Int32

    <DisplayName("App User")>
    Public Property AppUserId As Int32
    <DisplayName("Submitted")>
    Public Property Submitted As Boolean


End Class
