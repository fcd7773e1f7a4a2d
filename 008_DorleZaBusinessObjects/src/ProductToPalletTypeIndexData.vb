' Holds the filter choices and paging settings for a product-to-pallet-type listing, and pages a
' query that is handed in through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductToPalletTypeIndexData

    ''' <summary>
    ''' Set only by SetData and stays Nothing until that call.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ProductToPalletType)
    Public Sub SetData(queryableItems As IQueryable(Of ProductToPalletType))
        _queryableItems = queryableItems
    End Sub
    ''' <summary>
    ''' Builds a new paginated list on every read from the stored query, and a null Page is passed
    ''' as 0.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductToPalletType)
        Get
            Return New Torvovia.Core.Helpers.PaginatedList(Of ProductToPalletType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Product")>
    Public Property ProductId As Integer
    <DisplayName("Pallet Type")>
    Public Property PalletTypeId As Integer
    <DisplayName("Packaging Material Set")>
    Public Property PackagingMaterialSetId As Integer
End Class
