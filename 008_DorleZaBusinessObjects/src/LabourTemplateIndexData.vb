' Holds the paging and filter values of a labour template index together with the query set
' through SetData. The PaginatedList property pages over that query. None of the filter properties
' are applied to the query inside this class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core

Public Class LabourTemplateIndexData

#Region " Attributes "

    ''' <summary>
    ''' Kept as an IQueryable and not enumerated here. Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of LabourTemplate)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _labourTemplateTypeId As Integer
    Private _facilityId As Integer
    Private _graderId As Integer

#End Region

    Public Sub SetData(queryableItems As IQueryable(Of LabourTemplate))
        _queryableItems = queryableItems
    End Sub

#Region " Properties "

    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of LabourTemplate)
        Get
            ' A new list is built on each read. A Page of Nothing becomes 0, so Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New Helpers.PaginatedList(Of LabourTemplate)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' The DisplayName and UIHint attributes give this value the label "Hide Deleted" and a
    ''' CheckBox editor hint.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Like FacilityId and GraderId, this is 0 when unset.
    ''' </summary>
    <DisplayName("Type")>
    Public Property LabourTemplateTypeId As Integer
        Get
            Return _labourTemplateTypeId
        End Get
        Set(value As Integer)
            _labourTemplateTypeId = value
        End Set
    End Property

    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    <DisplayName("Grader")>
    Public Property GraderId As Integer
        Get
            Return _graderId
        End Get
        Set(value As Integer)
            _graderId = value
        End Set
    End Property


#End Region

End Class
