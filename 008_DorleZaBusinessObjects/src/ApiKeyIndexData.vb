Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ApiKeyIndexData
    Private _queryableItems As IQueryable(Of ApiKey)

    ''' <summary>
    ''' Use the expected input to set the data for this object
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ApiKey))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Get the PaginatedList with the data in the query and the given page number
    ''' </summary>
    Public ReadOnly Property PaginatedList() As PaginatedList(Of ApiKey)
        Get
            ' A missing Page is passed as 0, and every read builds a new list from the query
            ' SetData last stored, which is Nothing if SetData was never called.
            Return New PaginatedList(Of ApiKey)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    ''' <summary>
    ''' Stays 0 unless set.
    ''' </summary>
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
