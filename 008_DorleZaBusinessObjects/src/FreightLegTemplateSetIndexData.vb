' Holds an index page's listing state for FreightLegTemplateSet items: a query stored by SetData,
' paging settings and a hide-deleted flag. Each read of PaginatedList builds a new page object
' from whatever query, Page and PageSize are stored at that moment.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class FreightLegTemplateSetIndexData
    Dim _queryableItems As IQueryable(Of FreightLegTemplateSet)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean

    Sub New()

    End Sub

    Sub SetData(ByVal queryableItems As IQueryable(Of FreightLegTemplateSet))
        ' Keeps the query reference as given.
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of FreightLegTemplateSet)
        Get
            ' GetValueOrDefault turns an unset Page into 0, so a null Page with PageSize 10 passes
            ' 0 and 10.
            Return New Torvovia.Core.Helpers.PaginatedList(Of FreightLegTemplateSet)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal Value As Integer?)
            _page = Value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal Value As Integer)
            _pageSize = Value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName supplies the label and UIHint names a checkbox editor.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")> _
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal Value As Boolean)
            _hideDeleted = Value
        End Set
    End Property

End Class
