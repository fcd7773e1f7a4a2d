' Carries the inputs and output of a paged list of DowntimeReason records: SetData supplies the
' query, Page and PageSize are set, then PaginatedList yields one page. HideDeleted and
' LabourRoleOffsetId only store form values; nothing here applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DowntimeReasonIndexData
	Private _queryableItems As IQueryable(Of DowntimeReason)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean
	Private _labourRoleOffsetId As Integer

	Public Sub New()
	End Sub

	Public Sub SetData(queryableItems As IQueryable(Of DowntimeReason))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of DowntimeReason)
		Get
			' A new list is built on each read, and a null Page becomes 0. If SetData has not run,
			' the query passed is Nothing.
			Return New PaginatedList(Of DowntimeReason)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

	<DisplayName("Labour Role Offset")>
	Public Property LabourRoleOffsetId As Integer
		Get
			Return _labourRoleOffsetId
		End Get
		Set(value As Integer)
			_labourRoleOffsetId = value
		End Set
	End Property

End Class
