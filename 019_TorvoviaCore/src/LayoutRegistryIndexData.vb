Imports System.ComponentModel

''' <summary>
''' Created: 08/Aug/2017 0.0.1.0
''' Helper class for encapsulating the paged filtered search results.
''' It requires the page size which is generally known in the controller but the actual page number and query is determined within the view.
''' </summary>
''' <remarks></remarks>
Partial Public Class LayoutRegistryIndexData
  Private _queryableItems As System.Linq.IQueryable(Of LayoutRegistry)

    ''' <summary>
    ''' Must be called before PaginatedList is read. The stored query is paged again on every read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of LayoutRegistry))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of LayoutRegistry)
        Get
            ' A missing Page is passed as 0.
            Return New Helpers.PaginatedList(Of LayoutRegistry)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("App User")>
    Public Property AppUserID As Integer
End Class
