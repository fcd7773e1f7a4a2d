' Holds the state of a vendor index page: SetData stores the vendor query, and each read of
' PaginatedList builds a new page from it using Page (0 when unset) and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class VendorIndexData

	Private _queryableItems As IQueryable(Of Vendor)

	Public Sub New()
	End Sub

	''' <summary>
	''' Call this before reading PaginatedList, which passes the stored query on unchanged.
	''' </summary>
	Sub SetData(ByVal queryableItems As IQueryable(Of Vendor))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of Vendor)
		Get
			Return New PaginatedList(Of Vendor)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page() As Integer?

	Public Property PageSize() As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted() As Boolean

	<DisplayName("Entity")>
	Public Property EntityId As Integer
End Class
