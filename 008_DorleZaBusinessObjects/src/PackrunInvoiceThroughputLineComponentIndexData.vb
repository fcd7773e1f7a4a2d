' Holds paging and filter settings for a list of packrun invoice throughput line components, and
' pages a query handed in through SetData.
Imports Torvovia.Core.Helpers

Public Class PackrunInvoiceThroughputLineComponentIndexData
    ''' <summary>
    ''' Set only by SetData, and stays Nothing until then.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackrunInvoiceThroughputLineComponent)

    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunInvoiceThroughputLineComponent))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackrunInvoiceThroughputLineComponent)
        Get
            ' Built anew from the stored query on every read, so SetData must run first; a null
            ' Page is passed on as 0.
            Return New PaginatedList(Of PackrunInvoiceThroughputLineComponent)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Int32)

    Public Property PageSize() As Int32

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <System.ComponentModel.DisplayName("Packrun Invoice Throughput Line")>
    Public Property PackrunInvoiceThroughputLineId As Int32

    <System.ComponentModel.DisplayName("Throughput Component")>
    Public Property ThroughputComponentId As Int32

End Class
