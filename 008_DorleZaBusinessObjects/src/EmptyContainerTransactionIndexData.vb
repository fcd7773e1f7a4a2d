' Holds the paging and filter state for a list of empty container transactions. A caller supplies
' a query through SetData and then reads PaginatedList, which pages that query using Page and
' PageSize. The other properties carry display labels for a filter form.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class EmptyContainerTransactionIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of EmptyContainerTransaction)

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Call this before reading PaginatedList; each call replaces the earlier query.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of EmptyContainerTransaction))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EmptyContainerTransaction)
        Get
            ' Builds a new list on every read. A null Page becomes 0, so Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of EmptyContainerTransaction)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property


    Public Property Page As Integer?
    Public Property PageSize As Integer
    ''' <summary>
    ''' The filter values below are not applied to the query inside this class.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
    <DisplayName("Empty Container Type")>
    Public Property EmptyContainerTypeId As Integer
    <DisplayName("Type")>
    Public Property EmptyContainerTransactionTypeId As Integer
    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer
    <DisplayName("Transaction Date")>
    Public Property TransactionDate As DateTime
    <DisplayName("Emailed")>
    Public Property Emailed As Boolean
    <DisplayName("Facility")>
    Public Property FacilityId As Integer
    <DisplayName("Transaction Processed")>
    Public Property TransactionProcessed As Boolean
    <DisplayName("Empty Container Account")>
    Public Property EmptyContainerAccountId As Integer
    <DisplayName("Customer")>
    Public Property CustomerId As Integer

End Class
