' Carries an index listing's SubsidyParent query plus its paging and filter settings; callers pass
' the query to SetData, then read PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SubsidyParentIndexData
    Private _queryableItems As IQueryable(Of SubsidyParent)
    Public Sub SetData(queryableItems As IQueryable(Of SubsidyParent))
        _queryableItems = queryableItems
    End Sub
#Region "Pagination"
    Public ReadOnly Property PaginatedList As PaginatedList(Of SubsidyParent)
        Get
            ' A new list is built on every read, so SetData must run first; a null Page is passed
            ' as 0 by GetValueOrDefault.
            Return New PaginatedList(Of SubsidyParent)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer
#End Region

    ''' <summary>
    ''' These filter values are only stored here; nothing in this class applies them to the query.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean


    <DisplayName("Subsidy Type")>
    Public Property SubsidyTypeId As Integer

    <DisplayName("Subsidy")>
    Public Property SubsidyId As Integer
End Class
