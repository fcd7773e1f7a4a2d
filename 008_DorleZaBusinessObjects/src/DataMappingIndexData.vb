' Holds the list filters and paging inputs for DataMapping records, plus the query to page
' through. SetData must be called before PaginatedList is read, and each read builds a new page
' from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DataMappingIndexData
	Private _queryableItems As IQueryable(Of DataMapping)
	Public Sub SetData(ByVal queryableItems As IQueryable(Of DataMapping))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList() As PaginatedList(Of DataMapping)
		Get
			' When Page is Nothing, GetValueOrDefault passes 0 as the page number.
			Return New PaginatedList(Of DataMapping)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property
	Public Property Page As Integer?
	Public Property PageSize As Integer
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
	<DisplayName("Record Type")>
	Public Property DataMappingRecordTypeId As Integer
	<DisplayName("Entity Type")>
	Public Property EntityTypeId As Integer
	<DisplayName("Entity Address Type")>
	Public Property EntityAddressTypeId As Integer
End Class
