' Holds the state for one page of PrintingAreaDisplayMode items. A caller hands over the query
' through SetData and sets Page and PageSize, then reads PaginatedList, which builds a fresh page
' from those values on every read.
Imports System.Linq
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PrintingAreaDisplayModeIndexData

    Private _queryableItems As IQueryable(Of PrintingAreaDisplayMode)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the query as given without running it, so this must be called before PaginatedList is
    ''' read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PrintingAreaDisplayMode))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PrintingAreaDisplayMode)
        Get
            ' An unset Page becomes 0 through GetValueOrDefault, so a null page is passed on as 0.
            Return New PaginatedList(Of PrintingAreaDisplayMode)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' Only stored and exposed with display hints for a check box.
    ''' </summary>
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


End Class
