' Holds a query of mapping format types with paging and filter settings, and builds a page of
' results from them whenever PaginatedList is read, so SetData should be called first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatMappingFormatTypeIndexData
    Private _queryableItems As IQueryable(Of CustomFileFormatMappingFormatType)
    Private _page As Integer?
    ''' <summary>
    ''' Stays 0 until set and is passed unchanged to the list.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
	
	Public Sub SetData(queryableItems As IQueryable(Of CustomFileFormatMappingFormatType))
		_queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of CustomFileFormatMappingFormatType)
        Get
            ' A new list is built on every read, and a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CustomFileFormatMappingFormatType)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(val As Integer)
            _pageSize = val
        End Set
    End Property
	
	''' <summary>
	''' These attributes set the label and editor template used when rendering this flag.
	''' </summary>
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
	
End Class
