' Carries the paging and filter values for a list of packaging material to supplier links, along
' with the query supplied through SetData that PaginatedList pages.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackagingMaterialToPackagingMaterialSupplierIndexData

	Private _queryableItems As IQueryable(Of PackagingMaterialToPackagingMaterialSupplier)

	Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialToPackagingMaterialSupplier)
		Get
			' Builds a new list from the stored query on every read, and a null Page becomes 0.
			Return New PaginatedList(Of PackagingMaterialToPackagingMaterialSupplier)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
		End Get
	End Property

	''' <summary>
	''' Call this before reading PaginatedList, or Nothing is passed as the query.
	''' </summary>
	Public Sub SetData(queryableItems As IQueryable(Of PackagingMaterialToPackagingMaterialSupplier))
		_queryableItems = queryableItems
	End Sub

	Public Property Page As Integer?

	Public Property PageSize As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	<DisplayName("Packaging Material")>
	Public Property PackagingMaterialId As Integer

	<DisplayName("Packaging Material Supplier")>
	Public Property PackagingMaterialSupplierId As Integer

End Class
