' Supplies the table and column names, the SQL texts, a status enum and the filter builder that
' the rest of the ProcessStatus class relies on. FilterArguments gathers column, operator and
' value conditions that Torvovia.Core.Data turns into WHERE clauses. GetPropertysFieldName maps
' property names to those same columns for filter expressions. FieldNames keeps the column list
' and the single-record SELECT in one place, so the row schema and the queries agree.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ProcessStatus
    Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' This constant serves both as the display member and as the description column's name in the
    ''' row, the save parameters and the filters, so changing it changes all of them.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProcessStatusDescription"
    Public Const ClassNameToText As String = "Process Status"

    ''' <summary>
    ''' The bracketed, schema-qualified name also serves as the table key passed to SetFilter and
    ''' RadPropertyKey.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProcessStatus]"

    ''' <summary>
    ''' This text is attached to the ConcurTimeStamp field when IsTimeStampCurrent finds the stored
    ''' row has changed.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' ListAsDataTable places the filter's WHERE clause between LIST_SQL and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String =
        "SELECT ProcessStatusId, ProcessStatusCode As [Process Status Code], ProcessStatusDescription As [Process Status Description] " &
        "FROM [dbo].[ProcessStatus]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProcessStatusDescription"

    ''' <summary>
    ''' Queued and Waiting are aliases that share Pending's value of 1. Comparisons cannot tell them
    ''' apart, and converting 1 back to a name may return any of the three.
    ''' </summary>
    Public Enum ProcessStatusIndex
        Undefined = 0
        Pending = 1
        InProgress = 2
        Queued = Pending
        Waiting = Pending
    End Enum

#Region "Filter Arguments"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' ID maps to ProcessStatusId, and every other listed name maps to itself. Any other property
    ''' throws NotSupportedException, so filter expressions may use only these six properties.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ProcessStatusId"
            Case "ProcessStatusCode"
                Return "ProcessStatusCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Each indexed property takes a comparison operator that defaults to "=". The setter records a
    ''' condition for that column, and the getter returns the recorded value or a type default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ' Allow Id to be interchangeable with ProcessStatusId
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProcessStatus.TABLE_NAME, "ProcessStatusId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProcessStatus.TABLE_NAME, "ProcessStatusId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProcessStatusCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProcessStatus.TABLE_NAME, "ProcessStatusCode", "")
            End Get
            Set(ByVal value As String)
                ' Code and description filters are sent as AnsiString, while the save parameters
                ' use DbType.String.
                SetFilter(ProcessStatus.TABLE_NAME, "ProcessStatusCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProcessStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProcessStatus.TABLE_NAME, ProcessStatus.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProcessStatus.TABLE_NAME, ProcessStatus.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ProcessStatus.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ProcessStatus.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The from and to dates are stored as one range on DeletedDate through SetDateRange;
        ''' CreatedDateTimeRangeSet does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(ProcessStatus.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ProcessStatus.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ProcessStatus.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(ProcessStatus.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ProcessStatus.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(ProcessStatus.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter, before callers add
        ''' their own conditions.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(ProcessStatus.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Id and ProcessStatusId both name the key column. OpenRecordSelect lists the same six
    ''' columns, in the same order, as ToArray.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProcessStatusId"
        Public Const ProcessStatusId As String = "ProcessStatusId"
        Public Const ProcessStatusCode As String = "ProcessStatusCode"
        Public Const ProcessStatusDescription As String = "ProcessStatusDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  ProcessStatusId, ProcessStatusCode, ProcessStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProcessStatus]"

        ''' <summary>
        ''' The Id alias is left out, so each column appears once; InitDataRow and GetFieldNames use
        ''' this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.ProcessStatusId,
                                 FieldNames.ProcessStatusCode,
                                 FieldNames.ProcessStatusDescription,
                                 FieldNames.DeletedDate,
                                 FieldNames.CreatedDateTime,
                                 FieldNames.ConcurTimeStamp}
        End Function

    End Class

End Class
