' Holds filter and paging values for an email address index and, once SetData supplies the query,
' builds a paged list from it whenever PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class EntityDocumentEmailAddressIndexData
	Private _queryableItems As IQueryable(Of EntityDocumentEmailAddress)

	Public Sub New()

	End Sub

	''' <summary>
	''' Call this before reading PaginatedList; until then the stored query is Nothing.
	''' </summary>
	Public Sub SetData(ByVal queryableItems As IQueryable(Of EntityDocumentEmailAddress))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of EntityDocumentEmailAddress)
		Get
			' A null Page is passed as 0, and a new list is built on each read.
			Return New PaginatedList(Of EntityDocumentEmailAddress)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page As Integer?

	Public Property PageSize As Integer

	<DisplayName("Hide Deleted"), UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	<DisplayName("Entity")>
	Public Property EntityId As Integer

	<DisplayName("Despatch Document")>
	Public Property DespatchDocumentId As Integer

End Class
