''' <summary>
''' Carries the query and paging settings for a listing of ProcessParentType items, plus a Hide
''' Deleted checkbox value; SetData stores the query, and PaginatedList wraps whatever query was
''' last stored using the current Page and PageSize.
''' </summary>
Public Class ProcessParentTypeIndexData

    Private _queryableItems As IQueryable(Of ProcessParentType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Sub New()

    End Sub

  Public Sub SetData(ByVal queryableItems As IQueryable(Of ProcessParentType))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ProcessParentType)
    Get
      ' A new list is built on every read, so later Page or PageSize changes take effect, and an
      ' unset Page passes 0.
      Return New Torvovia.Core.Helpers.PaginatedList(Of ProcessParentType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

  Public Property [Page] As Integer?
    Get
      Return _page
    End Get
    Set(ByVal Value As Integer?)
      _page = Value
    End Set
  End Property

  Public Property PageSize As Integer
    Get
      Return _pageSize
    End Get
    Set(ByVal Value As Integer)
      _pageSize = Value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Hide Deleted")>
  <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal Value As Boolean)
      _hideDeleted = Value
    End Set
  End Property

End Class
