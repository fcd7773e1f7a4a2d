' Holds a query of poor-quality lines given through SetData, plus paging, hide-deleted and
' service-type settings, and wraps that query in a PaginatedList each time that property is read.
Imports System.Linq
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports Torvovia.CoolstoreMap.Services
Imports DorleZa.Models

Public Class ServiceInvoiceServiceTypePoorQualityLineIndexData

	Private _queryableItems As IQueryable(Of ServiceInvoiceServiceTypePoorQualityLine)

	''' <summary>
	''' Call this before reading PaginatedList; only the query reference is stored, so any filtering
	''' or ordering applied to it beforehand carries into every page.
	''' </summary>
	Public Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoiceServiceTypePoorQualityLine))

		_queryableItems = queryableItems

	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of ServiceInvoiceServiceTypePoorQualityLine)
		Get
			' A new list is built on each read, and a Page of Nothing reaches PaginatedList as 0
			' through GetValueOrDefault.
			Return New PaginatedList(Of ServiceInvoiceServiceTypePoorQualityLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Private _page As Integer?
	Public Property Page() As Integer?
		Get

			Return _page

		End Get
		Set(value As Integer?)

			_page = value

		End Set
	End Property

	Private _pageSize As Integer
	''' <summary>
	''' Defaults to 0 until set and is passed to PaginatedList unchanged.
	''' </summary>
	Public Property PageSize() As Integer
		Get

			Return _pageSize

		End Get
		Set(value As Integer)

			_pageSize = value

		End Set
	End Property


	Private _hideDeleted As Boolean
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted() As Boolean
		Get

			Return _hideDeleted

		End Get
		Set(value As Boolean)

			_hideDeleted = value

		End Set
	End Property

	Private _serviceInvoiceServiceTypeid As Integer
	<DisplayName("Service Invoice Service Typeid")>
	Public Property ServiceInvoiceServiceTypeid As Integer
		Get
			Return _serviceInvoiceServiceTypeid
		End Get
		Set(value As Integer)
			_serviceInvoiceServiceTypeid = value
		End Set
	End Property
End Class
