' Holds a query of operational cost template lines with paging and filter values, and wraps that
' query in a paginated list on request. SetData should run before PaginatedList is read, because
' the list uses whatever query is stored at that moment.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects

Public Class OperationalCostTemplateLineIndexData

  Private _queryableItems As System.Linq.IQueryable(Of OperationalCostTemplateLine)

  Public Sub New()

  End Sub

  Public Sub SetData(queryableItems As System.Linq.IQueryable(Of OperationalCostTemplateLine))
    _queryableItems = queryableItems
  End Sub

#Region "Collection Members"

  Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of OperationalCostTemplateLine)
    Get
      ' A new list is built on every read, and a Page of Nothing is passed as 0 through
      ' GetValueOrDefault.
      Return New Torvovia.Core.Helpers.PaginatedList(Of OperationalCostTemplateLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

  Public Property Page() As System.Nullable(Of Integer)
  Public Property PageSize() As Integer

#End Region

  ''' <summary>
  ''' These attributes give display names and a checkbox editor hint for rendering the filter fields
  ''' in a UI.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted() As Boolean

  <DisplayName("Operational Cost Template")>
  Public Property OperationalCostTemplateId() As Integer

  <DisplayName("Operational Cost Type")>
  Public Property SundryCostTypeId() As Integer

  <DisplayName("Vendor")>
  Public Property VendorId() As Integer

End Class
