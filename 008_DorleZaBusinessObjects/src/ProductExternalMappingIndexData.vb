''' <summary>
''' Holds an index query of product external mappings together with paging and filter settings.
''' PaginatedList builds a new page object from the query stored by SetData each time it is read.
''' HideDeleted and ProductId are only stored here and are never applied to the query by this class.
''' </summary>
Public Class ProductExternalMappingIndexData

#Region "Backing Fields"

    ''' <summary>
    ''' Assigned only through SetData and stays Nothing until then.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of ProductExternalMapping)
    ''' <summary>
    ''' Nullable so that a missing page can be told apart from an explicit one.
    ''' </summary>
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _productId As Integer

#End Region

#Region "Constructor"

    Public Sub New()
    End Sub

#End Region

#Region "Set Data"

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductExternalMapping))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region "Public Properties"

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of ProductExternalMapping)
        Get
            ' A Nothing Page is passed as 0, so Page Nothing with PageSize 20 requests page 0 of
            ' size 20.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ProductExternalMapping)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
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
    ''' These attributes supply a display label and a checkbox editor hint for the UI.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted"), System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(ByVal value As Integer)
            _productId = value
        End Set
    End Property

#End Region

End Class
