' A List that holds one page of an IQueryable source, plus paging figures computed once in the
' constructor. The property setters are private, so the figures stay fixed after construction. The
' source is queried twice: once to count it and once to fetch the page.
Imports System.Collections.Generic
Imports System.Linq
Namespace Helpers
Public Class PaginatedList(Of T)
    Inherits List(Of T)

    Public Property PageIndex As Integer
        Get
            Return m_PageIndex
        End Get
        Private Set(value As Integer)
            m_PageIndex = value
        End Set
    End Property
    Private m_PageIndex As Integer

    Public Property PageSize As Integer
        Get
            Return m_PageSize
        End Get
        Private Set(value As Integer)
            m_PageSize = value
        End Set
    End Property
    Private m_PageSize As Integer


    Public Property TotalCount As Integer
        Get
            Return m_TotalCount
        End Get
        Private Set(value As Integer)
            m_TotalCount = value
        End Set
    End Property
    Private m_TotalCount As Integer


    Public Property TotalPages As Integer
        Get
            Return m_TotalPages
        End Get
        Private Set(value As Integer)
            m_TotalPages = value
        End Set
    End Property
    Private m_TotalPages As Integer

    ''' <summary>
    ''' pageIndex is zero-based, and PageSize must be positive. A PageSize of zero makes the
    ''' division non-finite, and the conversion to Integer then throws.
    ''' </summary>
    Public Sub New(source As IQueryable(Of T), pageIndex__1 As Integer, pageSize__2 As Integer)
        PageIndex = pageIndex__1
        PageSize = pageSize__2
        TotalCount = source.Count()
        ' With 23 items and a PageSize of 10, TotalPages is Ceiling(2.3) = 3; a source with 0
        ' items gives 0 pages.
        TotalPages = CType(Math.Ceiling(CDbl(TotalCount) / PageSize), Integer)

        ' In that example, PageIndex 2 skips 20 items and takes the remaining 3. An index past the
        ' end yields an empty page.
        Me.AddRange(source.Skip(PageIndex * PageSize).Take(PageSize))
    End Sub

    Public ReadOnly Property HasPreviousPage As Boolean
        Get
            Return (PageIndex > 0)
        End Get
    End Property

    Public ReadOnly Property HasNextPage As Boolean
        Get
            ' True while a later page exists: with 3 pages, index 1 gives 2 < 3, which is True,
            ' and index 2 gives 3 < 3, which is False.
            Return ((PageIndex + 1) < TotalPages)
        End Get
    End Property
End Class
End Namespace
