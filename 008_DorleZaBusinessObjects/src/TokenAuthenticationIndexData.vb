' Holds paging and filter state for a token authentication listing; SetData supplies the query
' that PaginatedList pages using Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class TokenAuthenticationIndexData
	Private _queryableItems As IQueryable(Of TokenAuthentication)

	Public Sub New()

	End Sub


	Public Sub SetData(queryableItems As IQueryable(Of TokenAuthentication))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of TokenAuthentication)
		Get
			' Builds a new list on each read; a null Page becomes 0, and _queryableItems stays
			' Nothing until SetData is called.
			Return New PaginatedList(Of TokenAuthentication)(_queryableItems, _page.GetValueOrDefault, Me.PageSize)
		End Get
	End Property

	Private _page As Integer?
	Public Property Page As Integer?
		Get
			Return _page
		End Get
		Set(value As Integer?)
			_page = value
		End Set
	End Property

	Public Property PageSize As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	<DisplayName("Api Key")>
	Public Property ApiKeyId As Integer
End Class
