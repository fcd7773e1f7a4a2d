' Holds a query of rework packrun template produce records together with search and paging
' settings, and builds one page of results from them when asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ReworkPackrunTemplateProduceIndexData
	Private _queryableItems As IQueryable(Of ReworkPackrunTemplateProduce)

	Public Sub SetData(queryableItems As IQueryable(Of ReworkPackrunTemplateProduce))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ReworkPackrunTemplateProduce)
		Get
			' Built anew on each read from the query SetData last stored; a null Page is passed on
			' as 0.
			Return New Torvovia.Core.Helpers.PaginatedList(Of ReworkPackrunTemplateProduce)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

#Region " Search terms "
	Public Property Page As Integer?
	Public Property PageSize As Integer
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
	<DisplayName("Rework Packrun Template")>
	Public Property ReworkPackrunTemplateId As Integer
	<DisplayName("Produce")>
	Public Property ProduceId As Integer

#End Region

End Class
