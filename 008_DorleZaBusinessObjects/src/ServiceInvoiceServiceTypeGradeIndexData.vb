''' <summary>
''' Model for Index helpers
''' </summary>
Public Class ServiceInvoiceServiceTypeGradeIndexData

    Private _queryableItems As IQueryable(Of ServiceInvoiceServiceTypeGrade)

    ''' <summary>
    ''' Nullable so an absent page stays Nothing here; it becomes 0 only when PaginatedList is read.
    ''' </summary>
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _serviceInvoiceServiceTypeId As Integer
    Private _gradeId As Integer

    ''' <summary>
    ''' Not Entirely Required but Used to Have a Single Function Call from Within View.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ServiceInvoiceServiceTypeGrade))
        ' Each call replaces any earlier query, and a Nothing argument is stored as is.
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Should only be called after SetData is executed
    ''' </summary>
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ServiceInvoiceServiceTypeGrade)
        Get
            ' A new list is built on every read. An unset Page becomes 0 through
            ' GetValueOrDefault, and PageSize is 0 until assigned, so set both first unless 0 is a
            ' wanted value. _queryableItems goes in unchecked and stays Nothing until SetData
            ' runs.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ServiceInvoiceServiceTypeGrade)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    ''' Query String Property
    ''' </summary>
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
    ''' Hide Deleted Must be Set to Show
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted"), System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Service Invoice ServiceType.CommodityServiceTypeCode
    ''' </summary>
    <System.ComponentModel.DisplayName("Service Invoice Service Type")> _
    Public Property ServiceInvoiceServiceTypeId() As Integer
        Get
            Return _serviceInvoiceServiceTypeId
        End Get
        Set(ByVal value As Integer)
            _serviceInvoiceServiceTypeId = value
        End Set
    End Property

    ''' <summary>
    ''' Grade: Organic, Premium, etc.
    ''' </summary>
    <System.ComponentModel.DisplayName("Grade")> _
    Public Property GradeId() As Integer
        Get
            Return _gradeId
        End Get
        Set(ByVal value As Integer)
            _gradeId = value
        End Set
    End Property

#End Region

End Class
