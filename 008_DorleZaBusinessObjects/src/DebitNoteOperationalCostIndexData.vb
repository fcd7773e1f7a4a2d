' Carries the filter choices and paging values for a list of debit note operational costs, and
' turns a stored query into one page of results. SetData must run before PaginatedList is read,
' because the page is built from the stored query.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class DebitNoteOperationalCostIndexData

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Private Methods"
#End Region

#Region "Private Properties"
    Private _queryableItems As IQueryable(Of DebitNoteOperationalCost)
#End Region

#Region "Public Methods"
    Public Sub SetData(queryableItems As IQueryable(Of DebitNoteOperationalCost))
        _queryableItems = queryableItems
    End Sub
#End Region

#Region "Public Properties"

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of DebitNoteOperationalCost)
        Get
            ' Each read builds a new list. An unset Page is passed as 0 by GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of DebitNoteOperationalCost)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    ''' <summary>
    ''' The attributes supply the label and the checkbox editor hint for the filter field.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Debit Note")>
    Public Property DebitNoteId As Integer

    <DisplayName("Sundry Cost Type")>
    Public Property SundryCostTypeId As Integer

    <DisplayName("Vendor")>
    Public Property VendorId As Integer

#End Region

End Class
