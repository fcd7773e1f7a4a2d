' Holds the paging settings and filter values for a list of TemplateGraderSetupToGrader items, and
' wraps a supplied query in a PaginatedList on request. Each read of PaginatedList builds a new
' list from whatever query SetData last stored, using the current Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class TemplateGraderSetupToGraderIndexData
    Private _queryableItems As IQueryable(Of TemplateGraderSetupToGrader)
    Private _page As Int32?
    Private _pageSize As Int32
    Private _hideDeleted As Boolean
    Private _templateGraderSetupId As Int32
    Private _graderId As Int32


    Public Sub New()

    End Sub

    ''' <summary>
    ''' The query is stored as given and is only read when PaginatedList is built.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of TemplateGraderSetupToGrader))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TemplateGraderSetupToGrader)
        Get
            ' GetValueOrDefault turns a Page of Nothing into 0, so an unset page and an explicit 0
            ' reach PaginatedList alike.
            Return New PaginatedList(Of TemplateGraderSetupToGrader)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    Public Property PageSize As Int32
        Get
            Return _pageSize
        End Get
        Set(value As Int32)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' UIHint and DisplayName affect how editor templates render and label this flag.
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

    ''' <summary>
    ''' Defaults to 0 until set, as does GraderId.
    ''' </summary>
    <DisplayName("Template Grader Setup")>
    Public Property TemplateGraderSetupId As Int32
        Get
            Return _templateGraderSetupId
        End Get
        Set(value As Int32)
            _templateGraderSetupId = value
        End Set
    End Property

    <DisplayName("Grader")>
    Public Property GraderId As Int32
        Get
            Return _graderId
        End Get
        Set(value As Int32)
            _graderId = value
        End Set
    End Property


End Class
