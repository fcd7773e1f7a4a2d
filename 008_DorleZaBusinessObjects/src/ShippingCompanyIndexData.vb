' Holds a shipping-company query with paging settings and a hide-deleted flag, and builds a
' paginated list from them whenever that list is read.
Imports System.ComponentModel

Public Class ShippingCompanyIndexData

  Private _queryableItems As IQueryable(Of ShippingCompany)
  Private _page As Int32?
  Private _pageSize As Int32

  Sub SetData(queryableItems As IQueryable(Of ShippingCompany))
    _queryableItems = queryableItems
  End Sub
  Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ShippingCompany)
    Get
      ' Built anew on each read from the query SetData last stored; a Nothing Page is passed as 0
      ' through GetValueOrDefault.
      PaginatedList = New Torvovia.Core.Helpers.PaginatedList(Of ShippingCompany)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)

    End Get
  End Property
  Public Property Page As Int32?
    Get
      Page = _page
    End Get
    Set(value As Int32?)
      _page = value
    End Set
  End Property
  Public Property PageSize As Int32
    Get
      PageSize = _pageSize
    End Get
    Set(value As Int32)
      _pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' The attributes give the flag the label "Hide Deleted" and ask for a checkbox editor.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <DataAnnotations.UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
  
End Class
