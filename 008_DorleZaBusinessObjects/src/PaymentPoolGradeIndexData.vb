''' <summary>
''' Holds the state of a paged PaymentPoolGrade listing: a query supplied through SetData, plus page
''' number, page size and filter values labelled for display. Reading PaginatedList wraps the stored
''' query with the current paging values, so SetData and the paging properties must be set before it
''' is read.
''' </summary>
Public Class PaymentPoolGradeIndexData
    Private _queryableItems As System.Linq.IQueryable(Of PaymentPoolGrade)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _paymentPoolId As Integer
    Private _gradeId As Integer

    Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of PaymentPoolGrade))
        ' Stores the query without running it, and a later call replaces any earlier one.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PaymentPoolGrade)
        Get
            ' A new list is built on every read, and a null Page becomes 0 through
            ' GetValueOrDefault, so an unset page is passed as 0 rather than 1.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PaymentPoolGrade)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' HideDeleted, PaymentPoolId and GradeId are only stored here, and nothing in this class
    ''' applies them to the query.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Payment Pool")>
    Public Property PaymentPoolId As Integer
        Get
            Return _paymentPoolId
        End Get
        Set(ByVal value As Integer)
            _paymentPoolId = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Grade")>
    Public Property GradeId As Integer
        Get
            Return _gradeId
        End Get
        Set(ByVal value As Integer)
            _gradeId = value
        End Set
    End Property

End Class
