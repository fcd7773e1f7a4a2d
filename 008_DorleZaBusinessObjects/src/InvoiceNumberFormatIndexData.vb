''' <summary>
''' Holds the state for one paged listing of InvoiceNumberFormat items: a query given through
''' SetData, a page number and page size, and a hide-deleted flag. PaginatedList combines the stored
''' query with Page and PageSize each time it is read, so those should be set before it is read.
''' HideDeleted is only stored here and does not filter the query in this class.
''' </summary>
Public Class InvoiceNumberFormatIndexData

#Region " CONSTRUCTOR "


    Public Sub New()

 End Sub

#End Region

#Region " ITEMS "

    Private _queryableItems As System.Linq.IQueryable(Of InvoiceNumberFormat)


    ''' <summary>
    ''' Fill the collection of InvoiceNumberFormat based on the query parameter
    ''' </summary>
  Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of InvoiceNumberFormat))
        ' Only the query reference is kept; nothing is executed until PaginatedList is read.
        Me._queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of InvoiceNumberFormat)
        Get
            ' A null Page becomes 0, and every read builds a new PaginatedList over the query.
            Return New Torvovia.Core.Helpers.PaginatedList(Of InvoiceNumberFormat)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property


    Private _page As System.Nullable(Of Integer)


    Public Property Page() As System.Nullable(Of Integer)
        Get
            Return Me._page
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._page = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 unless a value is assigned.
    ''' </summary>
    Private _pageSize As Integer


    Public Property PageSize() As Integer
        Get
            Return Me._pageSize
        End Get
        Set(ByVal value As Integer)
            Me._pageSize = value
        End Set
    End Property
#End Region

#Region "PARAMETERS"
    Private _hideDeleted As Boolean

    <System.ComponentModel.DisplayName("Hide Deleted"), System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(ByVal value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

#End Region

End Class
