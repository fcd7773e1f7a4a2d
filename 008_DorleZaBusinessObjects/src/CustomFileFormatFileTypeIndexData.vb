' Holds the state of a paged list of CustomFileFormatFileType records: a query set through
' SetData, a page number, a page size and a hide-deleted flag, combined into a PaginatedList on
' each read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatFileTypeIndexData
	Private _queryableItems As IQueryable(Of CustomFileFormatFileType)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean

	Public Sub New()

	End Sub

	Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomFileFormatFileType))
		_queryableItems = queryableItems
	End Sub
	Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatFileType)
		Get
			' A null Page is passed as 0. Each read builds a new PaginatedList over whatever query
			' SetData last stored, or Nothing if SetData was never called.
			Return New PaginatedList(Of CustomFileFormatFileType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
	''' <summary>
	''' The DisplayName and UIHint attributes set the label and the checkbox editor used when this
	''' flag is rendered. This class does not apply the flag to the query.
	''' </summary>
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(ByVal value As Boolean)
			_hideDeleted = value
		End Set
	End Property

End Class
