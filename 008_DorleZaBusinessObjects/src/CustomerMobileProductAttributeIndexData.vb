' Holds the state for a paged listing of customer mobile product attributes: the caller passes a
' queryable source to SetData, sets Page and PageSize, then reads PaginatedList, which builds a
' list from those values. HideDeleted and CustomerId hold filter choices for a form, but nothing
' in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers


Public Class CustomerMobileProductAttributeIndexData

#Region "Private Variables"
    Private _queryableItems As IQueryable(Of CustomerMobileProductAttribute)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _customerId As Integer

#End Region

#Region "Methods"

    ''' <summary>
    ''' Data is normally provided by the repository, as a queryable result, which is used to create the paginated list
    ''' of data for viewing.  
    ''' </summary>
    ''' <param name="queryableItems"></param>
    Public Sub SetData(queryableItems As IQueryable(Of CustomerMobileProductAttribute))
        ' Only the reference is stored, so call this before reading PaginatedList.
        _queryableItems = queryableItems
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerMobileProductAttribute)
        Get
            ' A new list is built on every read, so later changes to Page or PageSize show up; a
            ' Page of Nothing becomes 0, e.g. Page Nothing with PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of CustomerMobileProductAttribute)(_queryableItems,
                                                                        Page.GetValueOrDefault,
                                                                        PageSize)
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
    ''' These attributes give the label and the editor template used when the property is rendered.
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

    <DisplayName("Customer")>
    Public Property CustomerId As Integer
        Get
            Return _customerId
        End Get
        Set(value As Integer)
            _customerId = value
        End Set
    End Property

#End Region

End Class
