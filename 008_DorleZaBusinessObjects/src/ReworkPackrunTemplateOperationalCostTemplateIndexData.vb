' Carries the paging and filter values for a listing of rework packrun template operational cost
' templates and wraps a query supplied through SetData. SetData must run before PaginatedList is
' read, which passes the stored query, Page and PageSize to a new list.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ReworkPackrunTemplateOperationalCostTemplateIndexData
	Private _queryableItems As IQueryable(Of ReworkPackrunTemplateOperationalCostTemplate)
	Public Sub SetData(queryableItems As IQueryable(Of ReworkPackrunTemplateOperationalCostTemplate))
		_queryableItems = queryableItems
	End Sub
	Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ReworkPackrunTemplateOperationalCostTemplate)
		Get
			' A new list is built on every read, and a null Page is passed as 0.
			Return New Torvovia.Core.Helpers.PaginatedList(Of ReworkPackrunTemplateOperationalCostTemplate)(
																		_queryableItems,
																		Page.GetValueOrDefault(),
																		Me.PageSize)
		End Get
	End Property
	Public Property Page As Integer?
	Public Property PageSize As Integer
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
	''' <summary>
	''' The ids are non-nullable, so an unset one reads as 0.
	''' </summary>
	<DisplayName("Rework Packrun Template")>
	Public Property ReworkPackrunTemplateId As Integer
	<DisplayName("Operational Cost Template")>
	Public Property OperationalCostTemplateId As Integer
End Class
