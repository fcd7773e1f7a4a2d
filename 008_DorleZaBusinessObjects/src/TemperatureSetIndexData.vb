' Holds a hide-deleted flag and paging settings, and builds one paginated list from a query handed
' in beforehand.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class TemperatureSetIndexData
	Private _queryableItems As IQueryable(Of TemperatureSet)
	Private _page As Integer?, _pageSize As Integer
	<DisplayName("Hide Deleted")> _
	<UIHint("CheckBox")> _
	Public Property HideDeleted As Boolean

	''' <summary>
	''' Call this before reading PaginatedList, which reads the stored query.
	''' </summary>
	Public Sub SetData(queryableItems As IQueryable(Of TemperatureSet))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of TemperatureSet)
		Get
			' A new list is built on every read, and a null Page is passed as 0 through
			' GetValueOrDefault.
			Return New PaginatedList(Of TemperatureSet)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page As Integer?
		Get
			Return _page
		End Get
		Set(ByVal value As Integer?)
			_page = value
		End Set
	End Property

	Public Property PageSize As Integer
		Get
			Return _pageSize
		End Get
		Set(ByVal value As Integer)
			_pageSize = value
		End Set
	End Property
End Class
