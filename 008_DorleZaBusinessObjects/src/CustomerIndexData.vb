' A paging and filter holder for a customer list. SetData stores a customer query, and
' PaginatedList wraps that query using Page and PageSize. The remaining properties carry filter
' choices, with display labels for the form.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core

Public Class CustomerIndexData

  ''' <summary>
  ''' Stays Nothing until SetData is called, and PaginatedList needs it to be set first.
  ''' </summary>
  Private _queryableItems As IQueryable(Of Customer)

  Public Sub SetData(queryableItems As IQueryable(Of Customer))
    Me._queryableItems = queryableItems
  End Sub

  ''' <summary>
  ''' Builds a new PaginatedList on every read and does not cache it. A null Page becomes 0 through
  ''' GetValueOrDefault.
  ''' </summary>
  Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of Customer)
    Get
      Return New Helpers.PaginatedList(Of Customer)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
    End Get
  End Property

  Public Property Page As System.Nullable(Of Integer)
  Public Property PageSize As Integer

  ''' <summary>
  ''' The UIHint asks the form to render this as a checkbox.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean

  ''' <summary>
  ''' The id filters default to 0 when the form leaves them unset.
  ''' </summary>
  <DisplayName("Entity")>
  Public Property EntityId As Integer

  <DisplayName("Group")>
  Public Property CustomerGroupId As Integer

  <DisplayName("Order Type")>
  Public Property OrderTypeId As Integer

  <DisplayName("Payment Terms")>
  Public Property PaymentTermsId As Integer

  <DisplayName("Order Import Format")>
  Public Property OrderImportFormatId As Integer

  <DisplayName("Debtor")>
  Public Property DebtorId As Integer


  <DisplayName("Freight Forwarder")>
  Public Property FreightForwarderId As Integer

  <DisplayName("Payment Method")>
  Public Property CustomerPaymentMethodId As Integer

  <DisplayName("Region")>
  Public Property RegionId As Integer

  <DisplayName("Accounting Branch")>
  Public Property AccountingBranchId As Integer

  <DisplayName("Default Trader")>
  Public Property DefaultTraderId As Integer

  <DisplayName("Freight Charge")>
  Public Property FreightChargeId As Integer

  <DisplayName("Empty Container Account")>
  Public Property EmptyContainerAccountId As Integer

End Class
