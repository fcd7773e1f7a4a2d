' Holds the item query, paging settings and filter choices for an index view of packaging material
' receipt materials. A caller sets the properties, hands over the query through SetData, then
' reads PaginatedList, which pages that query with the current Page and PageSize. The filter
' properties are only stored; nothing here applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackagingMaterialReceiptMaterialIndexData

#Region "Member Variables"

	''' <summary>
	''' Stays Nothing until SetData runs, and PaginatedList passes it on unchanged.
	''' </summary>
	Private _queryableItems As IQueryable(Of PackagingMaterialReceiptMaterial)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean
	Private _packagingMaterialReceiptId As Integer
	Private _packagingMaterialId As Integer
	Private _packagingLocationId As Integer

#End Region

#Region "Constructors"

	Sub New()

	End Sub

	''' <summary>
	''' Call before reading PaginatedList; a later call replaces the earlier query.
	''' </summary>
	Sub SetData(ByVal queryableItems As IQueryable(Of PackagingMaterialReceiptMaterial))
		_queryableItems = queryableItems
	End Sub

#End Region

	Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialReceiptMaterial)
		Get
			' A new list is built on every read; an unset Page becomes 0 through
			' GetValueOrDefault.
			Return New PaginatedList(Of PackagingMaterialReceiptMaterial)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	''' <summary>
	''' Nullable, so a missing page number stays distinguishable from a given one.
	''' </summary>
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

	<DisplayName("Hide Deleted")> <UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(value As Boolean)
			_hideDeleted = value
		End Set
	End Property

	<DisplayName("Packaging Material Receipt")>
	Public Property PackagingMaterialReceiptId As Integer
		Get
			Return _packagingMaterialReceiptId
		End Get
		Set(value As Integer)
			_packagingMaterialReceiptId = value
		End Set
	End Property

	<DisplayName("Packaging Material")>
	Public Property PackagingMaterialId As Integer
		Get
			Return _packagingMaterialId
		End Get
		Set(value As Integer)
			_packagingMaterialId = value
		End Set
	End Property

	<DisplayName("Packaging Location")>
	Public Property PackagingLocationId As Integer
		Get
			Return _packagingLocationId
		End Get
		Set(value As Integer)
			_packagingLocationId = value
		End Set
	End Property

End Class
