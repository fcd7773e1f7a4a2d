' Holds the state behind a paged listing of OnlineBankingCode items: a query source, paging
' values, a hide-deleted flag and six integer enum ids for the originator and other party fields.
' SetData must be called before PaginatedList is read, because that property builds its list from
' the stored query. The flag and enum ids are only stored here and are never applied to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports Torvovia.Core.Helpers

Public Class OnlineBankingCodeIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs, so reading PaginatedList earlier passes Nothing as the
    ''' source.
    ''' </summary>
    Private _queryableItems As IQueryable(Of OnlineBankingCode)
    ''' <summary>
    ''' Nullable so an absent page can be told apart from a set one; PaginatedList turns Nothing
    ''' into 0.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Private _originatorPartyParticularsEnumId As Integer
    Private _originatorPartyCodeEnumId As Integer
    Private _originatorPartyReferenceEnumId As Integer

    Private _otherPartyParticularsEnumId As Integer
    Private _otherPartyCodeEnumId As Integer
    Private _otherPartyReferenceEnumId As Integer

    ''' <summary>
    ''' Keeps the query reference as given; no filtering or paging happens here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of OnlineBankingCode))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of OnlineBankingCode)
        Get
            ' Builds a new list on every read, so repeated reads each hand the query to a fresh
            ' PaginatedList; with Page Nothing and PageSize 20 it receives 0 and 20.
            Return New PaginatedList(Of OnlineBankingCode)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' The display name and CheckBox hint only shape how the flag is shown; nothing here filters
    ''' deleted rows.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Each enum id defaults to 0 until set.
    ''' </summary>
    <DisplayName("Originator Party Particulars Enum")>
    Public Property OriginatorPartyParticularsEnumId() As Integer
        Get
            Return _originatorPartyParticularsEnumId
        End Get
        Set(value As Integer)
            _originatorPartyParticularsEnumId = value
        End Set
    End Property

    <DisplayName("Originator Party Code Enum")>
    Public Property OriginatorPartyCodeEnumId() As Integer
        Get
            Return _originatorPartyCodeEnumId
        End Get
        Set(value As Integer)
            _originatorPartyCodeEnumId = value
        End Set
    End Property

    <DisplayName("Originator Party Reference Enum")>
    Public Property OriginatorPartyReferenceEnumId() As Integer
        Get
            Return _originatorPartyReferenceEnumId
        End Get
        Set(value As Integer)
            _originatorPartyReferenceEnumId = value
        End Set
    End Property


    <DisplayName("Other Party Particulars Enum")>
    Public Property OtherPartyParticularsEnumId() As Integer
        Get
            Return _otherPartyParticularsEnumId
        End Get
        Set(value As Integer)
            _otherPartyParticularsEnumId = value
        End Set
    End Property

    <DisplayName("Other Party Code Enum")>
    Public Property OtherPartyCodeEnumId() As Integer
        Get
            Return _otherPartyCodeEnumId
        End Get
        Set(value As Integer)
            _otherPartyCodeEnumId = value
        End Set
    End Property

    <DisplayName("Other Party Reference Enum")>
    Public Property OtherPartyReferenceEnumId() As Integer
        Get
            Return _otherPartyReferenceEnumId
        End Get
        Set(value As Integer)
            _otherPartyReferenceEnumId = value
        End Set
    End Property


End Class
