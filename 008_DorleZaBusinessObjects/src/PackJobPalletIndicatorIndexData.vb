' Holds a query of pack job pallet indicators along with paging and filter values, and wraps that
' query in a paginated list using the current page and page size. SetData supplies the query, so
' it should be called before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects
Imports Torvovia.Core.Helpers

Public Class PackJobPalletIndicatorIndexData

#Region "Private Variables"
    Private _queryableItems As IQueryable(Of PackJobPalletIndicator)
#End Region

#Region "Constructor"
    ' Constructor
    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackJobPalletIndicator))
        _queryableItems = queryableItems
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property PaginatedList As PaginatedList(Of PackJobPalletIndicator)
        Get
            ' A new list is built on every read, and a null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of PackJobPalletIndicator)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")> _
    <UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean

    <DisplayName("Pack Job")> _
    Public Property PackJobId() As Integer

    <DisplayName("Pallet Indicator")> _
    Public Property PalletIndicatorId() As Integer
#End Region

End Class
