' Holds a LabelType query together with paging settings and filter values for a label-type index.
' SetData must store the query before PaginatedList is read, because that property builds its list
' from the stored query, Page and PageSize. The hide-deleted, template and format values are only
' stored here, and this class does not apply them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


Public Class LabelTypeIndexData
    ''' <summary>
    ''' This is set only through SetData and is read by PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of BusinessObjects.LabelType)
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _HideDeleted As Boolean
    Private _FixedLabelTemplateId As Integer
    Private _LabelTypeFormatId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of LabelType))
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList() As PaginatedList(Of LabelType)
        Get
            ' A new list is built on each read, and GetValueOrDefault turns a null Page into 0, so
            ' Page Nothing with PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of LabelType)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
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
    ''' These attributes give the display label and the checkbox editor hint for this flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _HideDeleted
        End Get
        Set(value As Boolean)
            _HideDeleted = value
        End Set
    End Property

    <DisplayName("Fixed Label Template")>
    Public Property FixedLabelTemplateId() As Integer
        Get
            Return _FixedLabelTemplateId
        End Get
        Set(value As Integer)
            _FixedLabelTemplateId = value
        End Set
    End Property

    <DisplayName("Format")>
    Public Property LabelTypeFormatId() As Integer
        Get
            Return _LabelTypeFormatId
        End Get
        Set(value As Integer)
            _LabelTypeFormatId = value
        End Set
    End Property

End Class
