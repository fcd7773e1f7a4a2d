' Holds the state for one paged list of purchase order import types. A caller stores a query with
' SetData, sets Page and PageSize, then reads PaginatedList, which builds a new page object from
' those values on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers


Public Class PurchaseOrderImportTypeIndexData

#Region " Private members "
	Private _queryableItems As IQueryable(Of PurchaseOrderImportType)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean
#End Region

#Region " Properties "

	Public Sub SetData(ByVal queryableItems As IQueryable(Of PurchaseOrderImportType))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList() As PaginatedList(Of PurchaseOrderImportType)
		Get
			' An unset Page becomes 0 here, and SetData must run first or the query passed on is
			' Nothing.
			Return New PaginatedList(Of PurchaseOrderImportType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page() As Integer?
		Get
			Return _page
		End Get
		Set(ByVal value As Integer?)
			_page = value
		End Set
	End Property

	Public Property PageSize() As Integer
		Get
			Return _pageSize
		End Get
		Set(ByVal value As Integer)
			_pageSize = Value
		End Set
	End Property

	''' <summary>
	''' The label and CheckBox hint are metadata for the UI, not used by this class.
	''' </summary>
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted() As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(ByVal value As Boolean)
			_hideDeleted = Value
		End Set
	End Property
#End Region

End Class
