' Holds a query of PackrunInstructions with the paging and hide-deleted settings for an index
' view. SetData supplies the query, and PaginatedList pages it using the current Page and
' PageSize.
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunInstructionsIndexData

#Region " Data "

    ''' <summary>
    ''' Stays Nothing until SetData is called, so set it before reading PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackrunInstructions)
    Private _page As Int32?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

#End Region

#Region " Methods "

    Public Sub SetData(queryableItems As IQueryable(Of PackrunInstructions))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunInstructions)
        Get
            ' Builds a new list on every read. A Nothing page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of PackrunInstructions)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Int32?
        Get
            Return _page
        End Get
        Set(value As Int32?)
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
    ''' Shown as a checkbox labelled "Hide Deleted" by UI that reads these attributes.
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

#End Region

End Class
