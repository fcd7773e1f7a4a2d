' Carries the paging state and filter values for an audit index: a stored query, page number and
' size, plus action, event date and user filters. PaginatedList applies Page and PageSize to
' whatever query SetData last stored.
Partial Public Class AuditIndexData
  Private _queryableItems As System.Linq.IQueryable(Of Audit)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _auditActionId As Integer
  ''' <summary>
  ''' Date is a value type, so an unset EventDate holds Date.MinValue rather than Nothing.
  ''' </summary>
  Private _eventDate As Date
  Private _appUserId As Integer

  Public Sub SetData(ByVal queryableItems As System.Linq.IQueryable(Of Audit))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of Audit)
    Get
      ' GetValueOrDefault maps a null Page to 0, e.g. Page = Nothing, PageSize = 50 gives (query,
      ' 0, 50); a new list object is made per read.
      Return New Helpers.PaginatedList(Of Audit)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
    End Get
  End Property

  Public Property Page As Integer?
    Get
      Return Me._page
    End Get
    Set(ByVal value As Integer?)
      Me._page = value
    End Set
  End Property

  Public Property PageSize As Integer
    Get
      Return Me._pageSize
    End Get
    Set(ByVal value As Integer)
      Me._pageSize = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Action")>
  Public Property AuditActionId() As Integer
    Get
      Return _auditActionId
    End Get
    Set(ByVal value As Integer)
      _auditActionId = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Event Date")>
  Public Property EventDate() As Date
    Get
      Return _eventDate
    End Get
    Set(ByVal value As Date)
      _eventDate = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("App User")>
  Public Property AppUserId() As Integer
    Get
      Return _appUserId
    End Get
    Set(ByVal value As Integer)
      _appUserId = value
    End Set
  End Property

End Class
