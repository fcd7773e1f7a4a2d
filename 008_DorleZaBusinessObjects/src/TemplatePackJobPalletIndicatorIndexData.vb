' Holds the paging settings and filter values for a list of TemplatePackJobPalletIndicator
' records, along with the query the list is built from. Callers store a query with SetData, set
' Page and PageSize, then read PaginatedList. The filter properties only store values.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class TemplatePackJobPalletIndicatorIndexData

    ''' <summary>
    ''' Stays Nothing until SetData runs, so SetData must come before any read of PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of TemplatePackJobPalletIndicator)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _templatePackJobId As Integer
    Private _palletIndicatorId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of TemplatePackJobPalletIndicator))

        _queryableItems = queryableItems

    End Sub


    Public ReadOnly Property PaginatedList As PaginatedList(Of TemplatePackJobPalletIndicator)

        Get

            ' A new list is built on every read from the last stored query. A null Page passes 0,
            ' so Page Nothing with PageSize 20 gives arguments (query, 0, 20).
            Return New PaginatedList(Of TemplatePackJobPalletIndicator)(_queryableItems, Page.GetValueOrDefault, PageSize)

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
    ''' DisplayName sets the label and UIHint names a checkbox editor for views that render this
    ''' model.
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


    <DisplayName("Template Pack Job")>
    Public Property TemplatePackJobId As Integer

        Get

            Return _templatePackJobId

        End Get

        Set(ByVal value As Integer)

            _templatePackJobId = value

        End Set

    End Property


    <DisplayName("Pallet Indicator")>
    Public Property PalletIndicatorId As Integer

        Get

            Return _palletIndicatorId

        End Get

        Set(ByVal value As Integer)

            _palletIndicatorId = value

        End Set

    End Property

End Class
