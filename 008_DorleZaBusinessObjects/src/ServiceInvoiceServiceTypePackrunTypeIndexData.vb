' Carries paging and filter settings for an index of ServiceInvoiceServiceTypePackrunType items,
' and builds a paged list from a query supplied through SetData. SetData must be called before
' PaginatedList is read, because the list is built from whatever query was last stored. A new list
' is built on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ServiceInvoiceServiceTypePackrunTypeIndexData

#Region "Parameters"

    ''' <summary>
    ''' Stays Nothing until SetData runs. PaginatedList passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ServiceInvoiceServiceTypePackrunType)

    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    Private _packrunTypeId As Integer

#End Region

#Region "Setup"

    Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoiceServiceTypePackrunType))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region "Readonly Public Properties"

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ServiceInvoiceServiceTypePackrunType)
        Get
            ' GetValueOrDefault turns an unset Page into 0, so a Page of Nothing and a Page of 0
            ' give the same list.
            Dim result = New PaginatedList(Of ServiceInvoiceServiceTypePackrunType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
            Return result
        End Get
    End Property

#End Region

#Region "Public Properties"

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
    ''' DisplayName and UIHint set the label and the editor template the UI uses for this value.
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
    <DisplayName("Packrun Type")>
    Public Property PackrunTypeId() As Integer
        Get
            Return _packrunTypeId
        End Get
        Set(ByVal value As Integer)
            _packrunTypeId = value
        End Set
    End Property

#End Region

End Class
