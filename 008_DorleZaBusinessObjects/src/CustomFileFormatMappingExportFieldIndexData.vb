' Holds one listing of mapping export fields: a query over CustomFileFormatMappingExportField
' items, the requested page and page size, and choices for hiding deleted rows and for the primary
' and secondary export sources. SetData must run before PaginatedList is read, because that
' property wraps the stored query with Page and PageSize.
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatMappingExportFieldIndexData

    Private _queryableItems As IQueryable(Of CustomFileFormatMappingExportField)
    Private _page As System.Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _customFileFormatExportSourceId As Integer
    Private _customFileFormatSecondaryExportSourceId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Replaces the stored query, so later reads of PaginatedList page over the new one.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomFileFormatMappingExportField))

        _queryableItems = queryableItems

    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList on every read instead of caching one, so changes to Page,
    ''' PageSize or the query take effect on the next read.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatMappingExportField)

        Get
            ' An unset Page is passed as 0, so Page Nothing with PageSize 20 gives (items, 0, 20).
            Return New PaginatedList(Of CustomFileFormatMappingExportField)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get

    End Property

    Public Property Page As System.Nullable(Of Integer)

        Get
            Return _page
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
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

    <System.ComponentModel.DisplayName("Hide Deleted")> _
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property HideDeleted As Boolean

        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set

    End Property

    <System.ComponentModel.DisplayName("Custom File Format Export Source")>
    Public Property CustomFileFormatExportSourceId As Integer

        Get
            Return _customFileFormatExportSourceId
        End Get
        Set(ByVal value As Integer)
            _customFileFormatExportSourceId = value
        End Set

    End Property

    <System.ComponentModel.DisplayName("Custom File Format Secondary Export Source")>
    Public Property CustomFileFormatSecondaryExportSourceId As Integer

        Get
            Return _customFileFormatSecondaryExportSourceId
        End Get
        Set(ByVal value As Integer)
            _customFileFormatSecondaryExportSourceId = value
        End Set

    End Property

End Class
