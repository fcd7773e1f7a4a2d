' Holds a query of Batch records together with paging and filter settings for an index view.
' SetData must supply the query before PaginatedList is read, because that property builds its
' list from the stored query and the current Page and PageSize. The filter properties carry
' display labels and an editor hint for UI binding.
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports System.ComponentModel

Public Class BatchIndexData
    Dim _queryableItems As IQueryable(Of Batch)
    Dim _page As Nullable(Of Integer)
    Dim _pageSize As Integer

    Dim _hideDeleted As Boolean
    Dim _plantingId As Integer
    Dim _paymentRunId As Integer

    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of Batch))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Batch)
        Get
            ' Each read builds a new PaginatedList, and GetValueOrDefault turns a Page of Nothing
            ' into 0, so an unset page and Page = 0 pass the same value.
            Return New PaginatedList(Of Batch)(Me._queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _page = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 unless set, and the value goes to PaginatedList unchecked.
    ''' </summary>
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' PlantingId and PaymentRunId start at 0 when never set.
    ''' </summary>
    <DisplayName("Planting")>
    Public Property PlantingId() As Integer
        Get
            Return _plantingId
        End Get
        Set(ByVal value As Integer)
            _plantingId = value
        End Set
    End Property

    <DisplayName("Payment Run")>
    Public Property PaymentRunId() As Integer
        Get
            Return _paymentRunId
        End Get
        Set(ByVal value As Integer)
            _paymentRunId = value
        End Set
    End Property


End Class
