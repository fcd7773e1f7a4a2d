' Holds the inputs for a paged index of fixed label templates: a query given through SetData, a
' page number, a page size and a hide-deleted flag. PaginatedList builds a new paged list from
' these values on each read, so SetData and the paging values must be set before it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class FixedLabelTemplateIndexData

#Region "Member Variables"
    Private _queryableItems As IQueryable(Of FixedLabelTemplate)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
#End Region

    ''' <summary>
    ''' Only the query reference is stored, so a later call replaces the source for the next
    ''' PaginatedList read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of FixedLabelTemplate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of FixedLabelTemplate)
        Get
            ' An unset Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of FixedLabelTemplate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' These attributes give the flag its form label and the checkbox editor template.
    ''' </summary>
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
End Class
