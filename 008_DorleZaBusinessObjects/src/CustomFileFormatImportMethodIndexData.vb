' Holds a query of import methods with paging and filter settings, and builds a page from them on
' demand. SetData must supply the query before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class CustomFileFormatImportMethodIndexData
    ''' <summary>
    ''' Stored as given by SetData and passed on unchanged each time a page is built.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CustomFileFormatImportMethod)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

#Region "Methods"

    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomFileFormatImportMethod))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Builds a new list on every read from the current query, Page and PageSize.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatImportMethod)
        Get
            ' A null Page becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of CustomFileFormatImportMethod)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes set the label and editor template for this flag.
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
#End Region
End Class
