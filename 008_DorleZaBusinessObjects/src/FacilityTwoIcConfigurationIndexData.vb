' Holds the paging and filter settings for a list of facility configurations, and builds the
' requested page on demand from a query supplied through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FacilityTwoIcConfigurationIndexData
  Private _queryableItems As System.Linq.IQueryable(Of FacilityTwoIcConfiguration)

  Public Sub New()
  End Sub

  Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of FacilityTwoIcConfiguration))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of FacilityTwoIcConfiguration)
    Get
      ' A new page object is built on each read. A null Page becomes 0, and SetData must have been
      ' called first so that the query is set.
      Return New PaginatedList(Of FacilityTwoIcConfiguration)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page As System.Nullable(Of Integer)

  Public Property PageSize As Integer

  <DisplayName("Hide Deleted")> _
  <UIHint("CheckBox")> _
  Public Property HideDeleted As Boolean

  <DisplayName("Facility")> _
  Public Property FacilityId As Integer

  <DisplayName("Packaging Material Supplier")> _
  Public Property PackagingMaterialSupplierId As Integer

End Class
