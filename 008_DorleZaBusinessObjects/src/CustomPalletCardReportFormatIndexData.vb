' Holds the state for a paged list of CustomPalletCardReportFormat records. A caller supplies the
' query through SetData and sets Page and PageSize, and each read of PaginatedList builds a new
' page from those three values. HideDeleted is stored here alongside its checkbox display
' attributes.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class CustomPalletCardReportFormatIndexData

    ''' <summary>
    ''' Set only through SetData; this class neither filters nor sorts it.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CustomPalletCardReportFormat)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of CustomPalletCardReportFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomPalletCardReportFormat)
        Get
            ' A null Page is passed on as 0 by GetValueOrDefault, so SetData should run before
            ' this is read.
            Return New PaginatedList(Of CustomPalletCardReportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
