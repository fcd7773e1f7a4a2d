Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

''' <summary>
''' A data structure to handle everything to do with displaying the EntityCommunicationType index
''' page (page number and how many rows are shown). Also sorting
''' </summary>
Public Class EntityCommunicationTypeIndexData

    Private _queryableItems As IQueryable(Of EntityCommunicationType) ' Holds the items to be displayed by the View

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Called with the final version of the list of items to be passed to the View
    ''' </summary>
    ''' <param name="queryableItems">The list of items to display as an IQueryable(Of EntityCommunicationType)</param>
    Public Sub SetData(queryableItems As IQueryable(Of EntityCommunicationType))
        ' Only the query is kept; nothing is evaluated here.
        _queryableItems = queryableItems
    End Sub


    ''' <summary>
    ''' Returns the final list of items to Display  in the View as a Paginated List (Of EntityCommunicationType)
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of EntityCommunicationType)
        Get
            ' Each read builds a new PaginatedList. An unset Page is passed as 0, and if
            ' SetData was never called the source passed is Nothing.
            Return New PaginatedList(Of EntityCommunicationType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Int32)
    ''' <summary>
    ''' Passed on unchanged, so it is 0 unless set.
    ''' </summary>
    Public Property PageSize As Int32

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
