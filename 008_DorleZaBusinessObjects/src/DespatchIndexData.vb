' Holds a despatch query along with paging settings and filter fields for an index view, and
' builds the paged result only when PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DespatchIndexData


    Private _queryableItems As IQueryable(Of Despatch)
    ''' <summary>
    ''' SetData has to run before PaginatedList is read; until it does, the stored query is Nothing.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of Despatch))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Despatch)
        Get
            ' A new PaginatedList is built on every read, and a Page of Nothing is passed as 0
            ' through GetValueOrDefault.
            Return New PaginatedList(Of Despatch)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer


    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean


    ''' <summary>
    ''' The id filters are plain Integers, so a filter that was never set reads as 0 rather than
    ''' Nothing.
    ''' </summary>
    <DisplayName("Order")>
    Public Property OrderId As Integer
    <DisplayName("Status")>
    Public Property DespatchStatusId As Integer
    <DisplayName("Entity Address")>
    Public Property EntityAddressId As Integer
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
    <DisplayName("Container Type")>
    Public Property ContainerTypeId As Integer
    <DisplayName("Freight Forwarder")>
    Public Property FreightForwarderId As Integer
    <DisplayName("Truck Load")>
    Public Property TruckLoadId As Integer
    <DisplayName("Freight Charge")>
    Public Property FreightChargeId As Integer


End Class
