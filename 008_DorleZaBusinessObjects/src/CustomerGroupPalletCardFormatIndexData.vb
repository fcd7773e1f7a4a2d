' Holds a query of customer group pallet card formats together with paging and filter values, and
' builds a page of results from them on request. SetData must be called before PaginatedList is
' read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomerGroupPalletCardFormatIndexData

    Private _queryableItems As IQueryable(Of CustomerGroupPalletCardFormat)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only stores the query; nothing runs until PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of CustomerGroupPalletCardFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerGroupPalletCardFormat)
        Get
            ' A new list is built on every read, and a missing Page is passed as 0.
            Return New PaginatedList(Of CustomerGroupPalletCardFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    ''' <summary>
    ''' Nothing in this class applies these filter values to the stored query.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Customer Group")>
    Public Property CustomerGroupId As Integer

    <DisplayName("Pallet Card Format")>
    Public Property PalletCardFormatId As Integer

    <DisplayName("Pallet Card Type")>
    Public Property PalletCardTypeId As Integer

End Class
