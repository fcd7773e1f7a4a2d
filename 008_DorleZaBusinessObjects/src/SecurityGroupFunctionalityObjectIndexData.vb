' Holds the state of a paged index view over SecurityGroupFunctionalityObject records. SetData
' supplies the query, Page and PageSize choose the slice, and PaginatedList builds a page from
' these each time it is read, so SetData should come first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class SecurityGroupFunctionalityObjectIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs and is passed unchanged to PaginatedList.
    ''' </summary>
    Private _queryableItems As IQueryable(Of SecurityGroupFunctionalityObject)
    ''' <summary>
    ''' Nullable, so "no page chosen" differs from a chosen page.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _securityGroupFunctionalityId As Integer
    Private _attributeTypeId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of SecurityGroupFunctionalityObject))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SecurityGroupFunctionalityObject)
        Get
            ' Built anew on each read, so later changes to Page, PageSize or the query show at
            ' once; with Page Nothing and PageSize 10, GetValueOrDefault passes 0 and 10.
            Return New PaginatedList(Of SecurityGroupFunctionalityObject)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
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
    ''' DisplayName sets the label and UIHint names the editor template for rendering.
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

    <DisplayName("Security Group Functionality")>
    Public Property SecurityGroupFunctionalityId As Integer
        Get
            Return _securityGroupFunctionalityId
        End Get
        Set(value As Integer)
            _securityGroupFunctionalityId = value
        End Set
    End Property

    <DisplayName("Attribute Type")>
    Public Property AttributeTypeId As Integer
        Get
            Return _attributeTypeId
        End Get
        Set(value As Integer)
            _attributeTypeId = value
        End Set
    End Property

End Class
