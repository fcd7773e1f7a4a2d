' Holds what one page of the despatch product summary charge type index needs: a caller gives the
' query to SetData, sets Page and PageSize, and PaginatedList builds a page from that query on
' each read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DespatchProductSummaryChargeTypeIndexData
    Private _queryableItems As IQueryable(Of DespatchProductSummaryChargeType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchProductSummaryChargeType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchProductSummaryChargeType)
        Get
            ' GetValueOrDefault turns a null Page into 0, and each read builds a new list, so
            ' SetData must run first or the query passed is Nothing.
            Return New PaginatedList(Of DespatchProductSummaryChargeType)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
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

    ''' <summary>
    ''' These attributes give the label and editor template used when a form shows this flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set
            _hideDeleted = Value
        End Set
    End Property

End Class
