' Holds the inputs for a paged SubVarietyGroup listing: a caller passes the query to SetData and
' sets Page and PageSize, and each read of PaginatedList builds a new page from them.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SubVarietyGroupIndexData
	
	Private _queryableItems As IQueryable(Of SubVarietyGroup)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean
	
	Public Sub SetData(queryableItems As IQueryable(Of SubVarietyGroup))
		_queryableItems = queryableItems
	End Sub
	
	Public ReadOnly Property PaginatedList As PaginatedList(Of SubVarietyGroup)
		Get
			' Uses whatever query SetData last stored, so SetData must run first. A null Page is
			' passed as 0 by GetValueOrDefault.
			Return New PaginatedList(Of SubVarietyGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page As Integer?
		Get
			Return _page
		End Get
		Set(value As Integer?)
			_page = value
		End Set
	End Property

	Public Property PageSize As Integer
		Get
			Return _pageSize
		End Get
		Set(value As Integer)
			_pageSize = value
		End Set
	End Property

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(value As Boolean)
			_hideDeleted = value
		End Set
	End Property
	
End Class
