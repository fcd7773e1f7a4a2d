' Holds the filter and paging values for a planting-market listing, and turns the query given to
' SetData into one page of results through PaginatedList.
Imports DorleZa.DapperObjects
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PlantingMarketIndexData

	Private _queryableItems As IQueryable(Of PlantingMarket)
	Public Sub SetData(ByVal queryableItems As IQueryable(Of PlantingMarket))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PlantingMarket)
		Get
			' Builds a new list on every read from whatever query SetData last stored, so SetData
			' must run first; a null Page is passed on as 0.
			Return New Torvovia.Core.Helpers.PaginatedList(Of PlantingMarket)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Nullable(Of Integer)

	Public Property PageSize As Integer
	<DisplayName("Hide Deleted"), UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

    <DisplayName("Planting")>
    Public Property PlantingId As Integer

    <DisplayName("Market")>
    Public Property MarketId As Integer
End Class
