' Holds the paging and filter values for a list of PackrunPackaging records and builds a page from
' a query passed to SetData. SetData must be called before PaginatedList is read, because the
' property builds from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunPackagingIndexData

	Private _queryableItems As IQueryable(Of PackrunPackaging)

	Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunPackaging))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunPackaging)
		Get
			' Builds a new list on each read; a null Page is passed as 0.
			Return New PaginatedList(Of PackrunPackaging)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Integer?
	Public Property PageSize As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	<DisplayName("Packaging Material")>
	Public Property PackagingMaterialId As Integer

	<DisplayName("Packaging Material Inventory")>
	Public Property PackagingMaterialInventoryId As Integer

	<DisplayName("Packaging Location")>
	Public Property PackagingLocationId As Integer

	<DisplayName("Packrun")>
	Public Property PackrunId As Integer

End Class
