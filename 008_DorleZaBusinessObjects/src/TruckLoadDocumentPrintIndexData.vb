''' <summary>
''' Holds a TruckLoadDocumentPrint query, which SetData supplies and the class does not run itself,
''' along with paging values and a hide-deleted flag, and turns the query and paging values into a
''' PaginatedList whenever that property is read.
''' </summary>
Public Class TruckLoadDocumentPrintIndexData

    Private _queryableItems As IQueryable(Of TruckLoadDocumentPrint)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of TruckLoadDocumentPrint))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of TruckLoadDocumentPrint)
        Get
            ' A new list is built on every read from the current query and paging values; a
            ' Nothing Page becomes 0 through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of TruckLoadDocumentPrint)(_queryableItems, Me.Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' These attributes give the flag its "Hide Deleted" label and a CheckBox UI hint for display.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
