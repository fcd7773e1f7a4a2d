' Holds the paging settings and grade and scale-rebate selection for a scale rebate grades
' listing, and pages a query that is supplied through SetData. SetData must be called before
' PaginatedList is read, because the list wraps the stored query with the current Page and
' PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class ScaleRebateGradesIndexData
    Public Property Page As Integer?

    Private _pageSize As Integer
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' UIHint names the CheckBox template for UI frameworks that choose editors by hint.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    Private _gradeId As Integer
    <DisplayName("Grade")>
    Public Property GradeId As Integer
        Get
            Return _gradeId
        End Get
        Set(ByVal value As Integer)
            _gradeId = value
        End Set
    End Property

    Private _scaleRebateId As Integer
    <DisplayName("Scale Rebate")>
    Public Property ScaleRebateId As Integer
        Get
            Return _scaleRebateId
        End Get
        Set(ByVal value As Integer)
            _scaleRebateId = value
        End Set
    End Property

    Private _queryableItems As IQueryable(Of ScaleRebateGrades)
    ''' <summary>
    ''' Only the query reference is stored and nothing runs here, so later changes to Page or
    ''' PageSize still affect the next PaginatedList read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ScaleRebateGrades))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of ScaleRebateGrades)
        Get
            ' A Nothing Page is passed as 0, and a new list is built on every read of this
            ' property.
            Return New PaginatedList(Of ScaleRebateGrades)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
End Class
