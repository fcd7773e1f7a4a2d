' Holds the filter and paging settings for a list of ReworkPackrunTemplate items, and pages a
' stored query on demand.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ReworkPackrunTemplateIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems as IQueryable(Of ReworkPackrunTemplate)

    Public Sub SetData(queryableItems As IQueryable(Of ReworkPackrunTemplate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ReworkPackrunTemplate)
        Get
            ' A new PaginatedList is built on every read, using whatever query SetData last
            ' stored; a null Page is passed as 0.
            Return New PaginatedList(Of ReworkPackrunTemplate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted as Boolean
    <DisplayName("Packrun Instructions Template")>
    Public Property PackrunInstructionsTemplateId as Integer


End Class
