' Holds what a paged list of bank account formats needs: a query given through SetData, a page
' number, a page size and a hide-deleted flag shown as a checkbox. PaginatedList builds a page
' from these values each time it is read, so SetData and the paging properties should be set
' before it is read.
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports DorleZa.FreshPlatformApiCommunication


Public Class BankAccountFormatIndexData

    Private _queryableItems As IQueryable(Of BankAccountFormat)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean


    Sub New()
    End Sub

    ''' <summary>
    ''' The query is only stored here and is passed unchanged to PaginatedList on each read.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of BankAccountFormat))
        _queryableItems = queryableItems
    End Sub
    ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of BankAccountFormat)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of BankAccountFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property


    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property


End Class
