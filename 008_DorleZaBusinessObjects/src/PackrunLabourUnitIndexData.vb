' Holds the filter and paging inputs for a packrun labour unit list and builds one page from a
' stored query; SetData must run before PaginatedList is read.
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports System.ComponentModel

Public Class PackrunLabourUnitIndexData

	Private _queryableItems As IQueryable(Of PackrunLabourUnit)

	Public Sub SetData(queryableItems As IQueryable(Of PackrunLabourUnit))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunLabourUnit)
		Get
			' A fresh page is built on every read, and a null Page is passed as 0.
			Return New PaginatedList(Of PackrunLabourUnit)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Integer?
	Public Property PageSize As Integer
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
	<DisplayName("Labour Role")>
	Public Property LabourRoleId As Integer
	<DisplayName("Packrun")>
	Public Property PackrunId As Integer
End Class
