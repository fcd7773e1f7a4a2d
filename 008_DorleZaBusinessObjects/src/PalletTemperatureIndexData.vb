' Holds a pallet temperature query with paging and filter settings, and pages the query on demand;
' SetData must be called before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PalletTemperatureIndexData
	Private _queryableItems As IQueryable(Of PalletTemperature)
	Public Sub SetData(queryableItems As IQueryable(Of PalletTemperature))
        _queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of PalletTemperature)
		Get
            ' A new list is built on every read. When Page is Nothing, GetValueOrDefault passes 0.
            Return New PaginatedList(Of PalletTemperature)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property
	Public Property Page As Integer?
	Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Pallet")>
    Public Property PalletId As Integer
    <DisplayName("Temperature Type")>
    Public Property TemperatureTypeId As Integer

End Class
