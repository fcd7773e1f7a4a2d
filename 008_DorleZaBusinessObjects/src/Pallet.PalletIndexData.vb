' Holds the paging and filter state behind a pallet index view, and declares a nested enum on
' Pallet. A caller stores the pallet query with SetData, sets Page and PageSize, then reads
' PaginatedList, which wraps the stored query with those paging values on each read. The filter
' properties carry display names, and one carries a UI hint, for rendering in the view.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Core.Helpers

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Members take the values 0 through 9 in declaration order, so K is 0 and Y is 9.
    ''' </summary>
    Public Enum DateSubstitution
        K
        P
        H
        Q
        U
        A
        L
        I
        T
        Y
    End Enum

End Class

    ''' <summary>
    ''' Extension of pallet data to help index view 
    ''' </summary>
    Public Class PalletIndexData


        ''' <summary>
        ''' This is set from the data returned from the controller
        ''' </summary>
        Public Sub SetData(queryableItems As IQueryable(Of Pallet))
            ' The query is only stored here; PaginatedList reads it later, so SetData must run
            ' before that property is used.
            _queryableItems = queryableItems
        End Sub

        Private _queryableItems As IQueryable(Of Pallet)
        Public ReadOnly Property PaginatedList As PaginatedList(Of Pallet)
            Get
                ' A new list is built on every read from the current query and paging values; a
                ' Page of Nothing becomes 0 through GetValueOrDefault.
                Return New PaginatedList(Of Pallet)(_queryableItems, _page.GetValueOrDefault, _pageSize)
            End Get
        End Property

        Private _page As Int32?

        Public Property Page As Int32?
            Get
                Return _page
            End Get
            Set(value As Int32?)
                _page = value
            End Set
        End Property

        ''' <summary>
        ''' Stays 0 unless PageSize is assigned.
        ''' </summary>
        Private _pageSize As Int32
        Public Property PageSize As Int32
            Get
                Return _pageSize
            End Get
            Set(value As Integer)
                _pageSize = value
            End Set
        End Property

        ''' <summary>
        ''' The UIHint names a CheckBox template for editing this flag.
        ''' </summary>
        <DisplayName("Hide Deleted")>
        <UIHint("CheckBox")>
        Public Property HideDeleted As Boolean

        ''' <summary>
        ''' Each Id filter below is a plain Int32, so it reads 0 until it is bound or assigned.
        ''' </summary>
        <DisplayName("Status")>
        Public Property PalletStatusId As Int32

        <DisplayName("Type")>
        Public Property PalletTypeId As Int32

        <DisplayName("Inwards Receipt")>
        Public Property InwardsReceiptId As Int32


        <DisplayName("Facility")>
        Public Property FacilityId As Int32

        <DisplayName("Product")>
        Public Property ProductId As Int32

        <DisplayName("Location Room")>
        Public Property LocationRoomId As Int32

        <DisplayName("Location Row")>
        Public Property LocationRowId As Int32

        <DisplayName("Harvest Event")>
        Public Property HarvestEventId As Int32

        <DisplayName("Storage Type")>
        Public Property StorageTypeId As Int32

        <DisplayName("Pick Type")>
        Public Property PickTypeId As Int32

        <DisplayName("Location Column")>
        Public Property LocationColumnId As Int32

        <DisplayName("Location Height")>
        Public Property LocationHeightId As Int32

        <DisplayName("Location Room Area")>
        Public Property LocationRoomAreaId As Int32
    End Class
