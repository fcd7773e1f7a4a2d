' Holds the state of a paged, filterable listing of ReworkRunPack records. The caller supplies a
' query through SetData, sets Page, PageSize and the filter values, then reads PaginatedList,
' which combines the stored query with the current paging values. The filter properties carry
' display labels for form rendering.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ReworkRunPackIndexData

 Private _queryableItems As IQueryable(Of ReworkRunPack)
 Private _page As Integer?
 Private _pageSize As Integer
 Private _hideDeleted As Boolean
 Private _reworkRunId As Integer
 Private _packId As Integer
 Private _reworkResultId As Integer
 Private _productId As Integer
 Private _palletId As Integer

 ''' <summary>
 ''' Call this before reading PaginatedList, because _queryableItems stays Nothing until it is set.
 ''' </summary>
 Public Sub SetData(ByVal queryableItems As IQueryable(Of ReworkRunPack))
  _queryableItems = queryableItems
 End Sub
 Public ReadOnly Property PaginatedList As PaginatedList(Of ReworkRunPack)
  Get
   ' A Nothing Page becomes 0 through GetValueOrDefault, and a new PaginatedList is constructed on
   ' every read, so it reflects whatever query and paging values are current.
   Return New PaginatedList(Of ReworkRunPack)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
 ''' UIHint asks the view to render this flag as a checkbox.
 ''' </summary>
 <DisplayName("Hide Deleted"), UIHint("CheckBox")>
 Public Property HideDeleted As Boolean
  Get
   Return _hideDeleted
  End Get
  Set(value As Boolean)
   _hideDeleted = value
  End Set
 End Property
 <DisplayName("Rework Run")>
 Public Property ReworkRunId As Integer
  Get
   Return _reworkRunId
  End Get
  Set(value As Integer)
   _reworkRunId = value
  End Set
 End Property
 <DisplayName("Pack")>
 Public Property PackId As Integer
  Get
   Return _packId
  End Get
  Set(value As Integer)
   _packId = value
  End Set
 End Property
 <DisplayName("Rework Result")>
 Public Property ReworkResultId As Integer
  Get
   Return _reworkResultId
  End Get
  Set(value As Integer)
   _reworkResultId = value
  End Set
 End Property
 <DisplayName("Product")>
 Public Property ProductId As Integer
  Get
   Return _productId
  End Get
  Set(value As Integer)
   _productId = value
  End Set
 End Property
 <DisplayName("Pallet")>
 Public Property PalletId As Integer
  Get
   Return _palletId
  End Get
  Set(value As Integer)
   _palletId = value
  End Set
 End Property
End Class
