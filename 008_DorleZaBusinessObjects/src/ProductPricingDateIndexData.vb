' Holds a ProductPricingDate query plus paging and filter settings for an index view. SetData
' stores the query, which PaginatedList reads together with the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductPricingDateIndexData

  Private _queryableItems As IQueryable(Of ProductPricingDate)

  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean

  Public Sub New()
  End Sub

  Public Sub SetData(queryableItems As IQueryable(Of ProductPricingDate))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ProductPricingDate)
    Get
      ' A new list is built on every read, so later changes to Page or PageSize take effect. A
      ' null Page is passed as 0 through GetValueOrDefault.
      Return New Torvovia.Core.Helpers.PaginatedList(Of ProductPricingDate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

  Public Property Page As Integer?
    Get
      Return _page
    End Get
    Set(value As Integer?)
      _page = value
    End Set
  End Property

  Public Property PageSize As Integer
    Get
      Return _pageSize
    End Get
    Set(value As Integer)
      _pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' The attributes give the label and checkbox editor; this class only stores the flag.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property

End Class
