' Holds paging and filter state for an index view of ReworkPackrunTemplateGrade records. A caller
' passes the query to SetData, then reads PaginatedList, which combines that query with Page and
' PageSize. SetData must come first, or PaginatedList is given Nothing as its query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ReworkPackrunTemplateGradeIndexData

    Private _queryableItems As IQueryable(Of ReworkPackrunTemplateGrade)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' The template and grade filter values are only stored; nothing in this class applies them, or
    ''' HideDeleted, to the query.
    ''' </summary>
    Private _reworkPackrunTemplateId As Integer
    Private _gradeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of ReworkPackrunTemplateGrade))
        _queryableItems = queryableItems

    End Sub

    ''' <summary>
    ''' Builds a new list on every read. An unset Page becomes 0, so Page Nothing with PageSize 20
    ''' passes (items, 0, 20).
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of ReworkPackrunTemplateGrade)
        Get
            Return New PaginatedList(Of ReworkPackrunTemplateGrade)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
        Set(ByVal value As Integer)
            _pageSize = value

        End Set

    End Property

    ''' <summary>
    ''' These attributes give views the label and the CheckBox editor template for this field.
    ''' </summary>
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

    <DisplayName("Rework Packrun Template")>
    Public Property ReworkPackrunTemplateId As Integer
        Get
            Return _reworkPackrunTemplateId
        End Get
        Set(ByVal value As Integer)
            _reworkPackrunTemplateId = value
        End Set
    End Property

    <DisplayName("Grade")>
    Public Property GradeId As Integer
        Get
            Return _gradeId
        End Get
        Set(ByVal value As Integer)
            _gradeId = value
        End Set
    End Property

End Class
