' Holds what is needed to show one page of SundryCostTypeProduce rows: a query given through
' SetData, the paging settings and filter values bound from the UI. PaginatedList pages that
' stored query, so SetData must be called before it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SundryCostTypeProduceIndexData
    Private _queryableItems As IQueryable(Of SundryCostTypeProduce)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _sundryCostTypeId As Integer
    Private _produceId As Integer

    ''' <summary>
    ''' The query is stored without running it, and the filter properties are not applied here, so
    ''' any filtering must already be in the query passed in.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of SundryCostTypeProduce))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SundryCostTypeProduce)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and a new list is built each time
            ' this property is read.
            Return New PaginatedList(Of SundryCostTypeProduce)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal Value As Integer?)
            _page = Value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal Value As Integer)
            _pageSize = Value
        End Set
    End Property

    ''' <summary>
    ''' UIHint picks the checkbox editor template, and DisplayName sets the label views show.
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer left unbound holds 0.
    ''' </summary>
    <DisplayName("Sundry Cost Type")>
    Public Property SundryCostTypeId As Integer
        Get
            Return _sundryCostTypeId
        End Get
        Set(value As Integer)
            _sundryCostTypeId = value
        End Set
    End Property

    <DisplayName("Produce")>
    Public Property ProduceId As Integer
        Get
            Return _produceId
        End Get
        Set(value As Integer)
            _produceId = value
        End Set
    End Property
End Class
