' Holds the paging settings and filter values for a list of pack-job-to-printing-station-area
' links, together with the query to page through. A caller sets Page and PageSize, passes the
' query to SetData, and then reads PaginatedList. The filter properties are only stored here, and
' nothing in this class applies them to the query.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class PackJobToPrintingStationAreaIndexData

    ''' <summary>
    ''' Only SetData assigns this. PaginatedList passes it on unchanged, so SetData must be called
    ''' before that property is read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackJobToPrintingStationArea)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _printingStationAreaId As Integer
    Private _packJobId As Integer

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackJobToPrintingStationArea))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackJobToPrintingStationArea)
        Get
            ' A Nothing page becomes 0 through GetValueOrDefault. A new PaginatedList is built on
            ' every read.
            Return New PaginatedList(Of PackJobToPrintingStationArea)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    ''' <summary>
    ''' An Integer, so it is 0 until set, as is PackJobId.
    ''' </summary>
    <DisplayName("Printing Station Area")>
    Public Property PrintingStationAreaId As Integer
        Get
            Return _printingStationAreaId
        End Get
        Set(ByVal value As Integer)
            _printingStationAreaId = value
        End Set
    End Property

    <DisplayName("Pack Job")>
    Public Property PackJobId As Integer
        Get
            Return _packJobId
        End Get
        Set(ByVal value As Integer)
            _packJobId = value
        End Set
    End Property


End Class
