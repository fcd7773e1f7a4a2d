' Five partial index-page models, each holding a query supplied through SetData and wrapping it in
' a PaginatedList using the Page and PageSize values bound from the request. All five classes have
' the same shape, so SetData must be called before PaginatedList is read, because the property
' builds its list from the stored query. HideDeleted and the Id properties only carry display
' metadata here. PaginatedList passes the stored query through exactly as given, so any hiding or
' narrowing by those values has to be applied to the query before it is handed to SetData.
Imports Torvovia.Core.Helpers

Partial Public Class CriteriaMethodIndexData
  ''' <summary>
  ''' Stays Nothing until SetData runs. Reading PaginatedList before that passes Nothing to the
  ''' PaginatedList constructor.
  ''' </summary>
  Private _queryableItems As System.Linq.IQueryable(Of CriteriaMethod)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of CriteriaMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CriteriaMethod)
        Get
            ' A new PaginatedList is built on every read, so each read pages the stored query
            ' again. A missing Page becomes 0 through GetValueOrDefault, and PageSize is passed
            ' unchanged.
            Return New PaginatedList(Of CriteriaMethod)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable so that a request without a page value binds as Nothing instead of failing.
    ''' PaginatedList then receives 0.
    ''' </summary>
    Public Property Page() As Nullable(Of Integer)
    Public Property PageSize() As Integer


    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

End Class

Partial Public Class OutputSubscriptionIndexData
  Private _queryableItems As System.Linq.IQueryable(Of OutputSubscription)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of OutputSubscription))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OutputSubscription)
        Get
            Return New PaginatedList(Of OutputSubscription)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
    Public Property PageSize() As Integer


    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    ''' <summary>
    ''' These filter ids are plain Integers, so when the form does not post them they are 0, not
    ''' Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Subscription")>
    Public Property SubscriptionId As Integer
    <System.ComponentModel.DisplayName("Delivery Status")>
    Public Property DeliveryStatusId As Integer
    <System.ComponentModel.DisplayName("FTPAccess")>
    Public Property FTPAccessId As Integer

End Class

Partial Public Class DeliveryFormatIndexData
  Private _queryableItems As System.Linq.IQueryable(Of DeliveryFormat)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DeliveryFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DeliveryFormat)
        Get
            Return New PaginatedList(Of DeliveryFormat)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
    Public Property PageSize() As Integer


    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

End Class


Partial Public Class DeliveryMethodIndexData
  Private _queryableItems As System.Linq.IQueryable(Of DeliveryMethod)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DeliveryMethod))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DeliveryMethod)
        Get
            Return New PaginatedList(Of DeliveryMethod)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
    Public Property PageSize() As Integer


    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    ''' <summary>
    ''' Integer like the other ids, so an unselected mode reads as 0.
    ''' </summary>
    <System.ComponentModel.DisplayName("Mode")>
    Public Property DeliveryMethodModeId As Integer

End Class

Partial Public Class DeliveryMethodModeIndexData
  Private _queryableItems As System.Linq.IQueryable(Of DeliveryMethodMode)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DeliveryMethodMode))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DeliveryMethodMode)
        Get
            Return New PaginatedList(Of DeliveryMethodMode)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
    Public Property PageSize() As Integer


    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

End Class
