' Holds a pallet indicator type query with paging and a hide-deleted flag, and pages it on demand.
' SetData must store the query before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.BusinessObjects.Contracts
Imports DorleZa.Common
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PalletIndicatorTypeIndexData

#Region "Members"

    Private _queryableItems As IQueryable(Of PalletIndicatorType)

#End Region

#Region "Methods"

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PalletIndicatorType))

        _queryableItems = queryableItems

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property PaginatedList As PaginatedList(Of PalletIndicatorType)
        Get
            ' Each read builds a new list from the current query, Page and PageSize, so later
            ' changes show up; a null Page is passed as 0.
            Return New PaginatedList(Of PalletIndicatorType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DataAnnotations.UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean

#End Region


End Class
