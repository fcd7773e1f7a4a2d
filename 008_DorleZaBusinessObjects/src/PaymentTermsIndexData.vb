' Holds the paging and filter settings for a payment terms index and, once SetData supplies the
' query, builds a new paginated list from it on every read of PaginatedList.
#Region " Imports "

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

#End Region

Public Class PaymentTermsIndexData

#Region " Private "

    Private _queryableItems As IQueryable(Of PaymentTerms)

#End Region


#Region " Public Functions "

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentTerms))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region " Public Properties "

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentTerms)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault; if SetData has not run,
            ' Nothing is passed as the source.
            Return New PaginatedList(Of PaymentTerms)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

#End Region

End Class
